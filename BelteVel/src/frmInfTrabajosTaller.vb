' A Windows Forms report screen that searches workshop repair jobs by RUT and a date range, shows
' them in a grid, saves them as a semicolon-separated CSV file and prints them through a report
' viewer. The date pickers always hold a range. With the date checkbox off, the range is
' 1900-01-01 to 2050-12-31, so searches and reports cover every date. mostrar_datos binds the
' record object's first table to the grid. Grabar_Click exports that same table, and
' cmdImprimir_Click sends the same RUT and dates to the report as parameters.
Imports syroBex
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO
Imports System.ComponentModel

Public Class frmInfTrabajosTaller

    ''' <summary>
    ''' Holds the connection string and the data set that each search fills and the grid binds to.
    ''' Load must set its connection before any search runs.
    ''' </summary>
    Private _clsFicha As New syroBex.FichaVehiculo

    Private _rut As New clsValviria.RUT

#Region "Formulario"

    Private Sub frmInfTrabajosTaller_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Eliminar.Visible = False
            ' The connection is set first, so a failure here skips the date setup below and only
            ' shows the message.
            _clsFicha.strConexion = _dtoEmpresa.Conexionbd
            chkConFecha.Checked = False
            limpiar_campos()
            ' These override the today values that limpiar_campos just set, because the date
            ' filter starts unchecked.
            dtpDesde.Value = New Date(1900, 1, 1)
            dtpHasta.Value = New Date(2050, 12, 31)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

#End Region

#Region "Métodos privados"

    Private Sub limpiar_campos()
        Me.dtpDesde.Value = Now.Date
        Me.dtpHasta.Value = Now.Date
        Me.txtRut.Text = ""
    End Sub

#End Region

#Region "Opciones"

    Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click

        limpiar_campos()
        ' limpiar_campos puts today into both pickers. Without this reset, a search with the
        ' filter off would be limited to a single day.
        If Not chkConFecha.Checked Then
            Me.dtpDesde.Value = New Date(1900, 1, 1)
            Me.dtpHasta.Value = New Date(2050, 12, 31)
        End If

    End Sub

#End Region

#Region "Eventos Formulario"

    Private Sub mostrar_datos()
        Try
            ' The data set is cleared first so rows from the previous search don't mix with the
            ' new results.
            _clsFicha.dsDataSet.Clear()
            ' Dots are removed from the RUT, so "12.345.678-5" is sent as "12345678-5". Both dates
            ' are sent as dd/MM/yyyy strings.
            _clsFicha.BuscarReparacionesTaller(txtRut.Text.Replace(".", ""), Format(Me.dtpDesde.Value, "dd/MM/yyyy"), Format(Me.dtpHasta.Value, "dd/MM/yyyy"))
            If _clsFicha.Existe Then
                ' Only the columns defined in the designer are shown, even when the table has
                ' more.
                dgvFicha.AutoGenerateColumns = False
                dgvFicha.DataSource = _clsFicha.dsDataSet.Tables(0)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "Validaciones"

    Private Sub txtRut_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtRut.KeyPress
        ' Only digits, the check digit K, backspace (8) and Enter (13) get through. Replacing any
        ' other key with ChrW(0) discards it.
        If InStr(1, "0123456789Kk" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = ChrW(0)
            Exit Sub
        End If
    End Sub

    Private Sub txtRut_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtRut.Validating


        Try
            ' An empty box passes without a check. Otherwise any message left in RutException is
            ' raised, shown, and e.Cancel keeps focus in the box.
            If txtRut.Text <> "" Then
                _rut.RutValidar(txtRut.Text)
                _rut.Rut_Con_Formato = txtRut.Text
                If _rut.RutException <> "" Then
                    Throw New Exception("- " & _rut.RutException)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            e.Cancel = True
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Writes one header line of column names, then one line per row. Fields are joined with ";"
    ''' and the trailing separator is removed. An exception is passed on to the caller, and the
    ''' writer is closed in either case.
    ''' </summary>
    Public Sub ExportToExcel(dt As DataTable, fileName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim strLinea As String = System.String.Empty
            Dim strCabecera As String = System.String.Empty
            sw = New StreamWriter(fileName)
            strCabecera = System.String.Empty
            For i As Integer = 0 To dt.Columns.Count - 1
                strCabecera += [String].Format("{0};", dt.Columns(i).ToString())
            Next
            If strCabecera.Length > 0 Then strCabecera = strCabecera.Remove(strCabecera.Length - 1)

            'write out the header information for the output file  
            sw.WriteLine(strCabecera.ToString())
            For Each row As DataRow In dt.Rows
                strLinea = System.String.Empty
                For i As Integer = 0 To dt.Columns.Count - 1
                    Dim strCampo As String = row(i).ToString()
                    ' Only fields containing the separator are quoted, with inner quotes doubled,
                    ' so a;b"c is written as "a;b""c".
                    If strCampo.Contains(";") Then strCampo = """" & strCampo.Replace("""", """""") & """"
                    strLinea = strLinea + strCampo & ";"
                Next
                strLinea = strLinea.Remove(strLinea.Length - 1).ToString()
                sw.WriteLine(strLinea.ToString())
            Next
        Catch ex As Exception
            Throw
        Finally
            If sw IsNot Nothing Then sw.Close()
        End Try
    End Sub


    Private Sub Grabar_Click(sender As Object, e As EventArgs) Handles Grabar.Click
        Try

            If dgvFicha.Rows.Count > 0 Then


                Me.SaveFileDialog1.Filter = "CSV|*.csv"
                Me.SaveFileDialog1.FileName = "Informe_TrabajoTaller_" & Format(Now.Date, "ddMMyyyy")
                If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                    Dim strArchivo As String = SaveFileDialog1.FileName
                    ' The bound DataTable is exported whole, including any columns the grid
                    ' doesn't show.
                    ExportToExcel(Me.dgvFicha.DataSource, strArchivo)
                End If

            Else
                MsgBox("No existen datos para exportar.")
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    Private Sub btnBuscar_Click(sender As System.Object, e As System.EventArgs) Handles btnBuscar.Click
        Try
            mostrar_datos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdImprimir_Click(sender As System.Object, e As System.EventArgs) Handles cmdImprimir.Click
        Try

            Dim InfRep As New infTrabajosTaller
            Dim ws As String = ""

            ' The report is loaded before its parameters are set, and the parameters use the same
            ' formatting as the search.
            Call Cargar_Informes(InfRep)

            InfRep.SetParameterValue("@FechI", Format(Me.dtpDesde.Value, "dd/MM/yyyy") & ws)
            InfRep.SetParameterValue("@FechT", Format(Me.dtpHasta.Value, "dd/MM/yyyy") & ws)
            InfRep.SetParameterValue("@Rut", Me.txtRut.Text.Replace(".", "") & ws)

            Dim frm As New VisorReporte
            frm.crvReportes.ReportSource = InfRep
            frm.Text = "Informe Nomina de Despacho"
            frm.MdiParent = Me.ParentForm

            frm.ShowDialog()
            ' Both are disposed only after the modal viewer closes.
            frm.Dispose()
            InfRep.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub btnBuscarPatetnte_Click(sender As Object, e As EventArgs) Handles btnBuscarPatetnte.Click
        Dim frm As New BTallerVehiculo
        ' The lookup dialog hands its result back through str_retorno. Clearing it before and
        ' after means a stale value can't start a search.
        str_retorno = ""

        frm.ShowDialog()

        If Trim(str_retorno) <> "" Then
            ' The second pipe-separated field of the result becomes the RUT, and the search runs
            ' right away.
            Me.txtRut.Text = str_retorno.Split("|"c)(1)
            mostrar_datos()
        End If

        str_retorno = ""
    End Sub

    Private Sub chkConFecha_CheckedChanged(sender As Object, e As EventArgs) Handles chkConFecha.CheckedChanged
        ' Turning the filter on shows the pickers starting at today. Turning it off hides them and
        ' restores the full range.
        If chkConFecha.Checked Then
            Me.dtpDesde.Value = Now.Date
            Me.dtpHasta.Value = Now.Date
            Me.dtpDesde.Visible = True
            Me.dtpHasta.Visible = True
            Me.lblDesde.Visible = True
            Me.lblHasta.Visible = True
        Else
            Me.dtpDesde.Visible = False
            Me.dtpHasta.Visible = False
            Me.lblDesde.Visible = False
            Me.lblHasta.Visible = False
            Me.dtpDesde.Value = New Date(1900, 1, 1)
            Me.dtpHasta.Value = New Date(2050, 12, 31)
        End If
    End Sub
End Class
