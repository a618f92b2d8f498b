' Searches vehicle record entries by the text in txtPatente and a date range, shows them in a
' grid, exports them to a semicolon-separated file or prints them through a report. The date
' pickers always hold a range. When chkConFecha is checked the range starts at today, and when it
' is unchecked it is 01/01/1900 to 31/12/2050, which leaves the dates unbounded. Search and report
' both read the same fields, and the export reads back the table the search bound to the grid.
Imports clsAdmin
Imports Conection
Imports System.IO
Imports BelteVel.modGeneral
Imports BelteVel.syroBex
Imports BelteVel.clsFactura


Public Class frmInfFicha

    ''' <summary>
    ''' Supplies the connection string, the search and the DataSet that each search refills, for as
    ''' long as the form lives.
    ''' </summary>
    Private _clsFicha As New syroBex.FichaVehiculo

    Private Sub frmInfFicha_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Eliminar.Visible = False
            _clsFicha.strConexion = modGeneral._dtoEmpresa.Conexionbd
            chkConFecha.Checked = False
            ' limpiar_campos sets both pickers to today, so the wide default range has to be
            ' assigned after it or the first search would cover only today.
            Me.limpiar_campos()
            dtpDesde.Value = New Date(1900, 1, 1)
            dtpHasta.Value = New Date(2050, 12, 31)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub limpiar_campos()

        dtpDesde.Value = Now.Date
        dtpHasta.Value = Now.Date
        txtPatente.Text = ""

    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.limpiar_campos()
        ' With the filter off the pickers are hidden, so the unbounded range is put back after
        ' limpiar_campos moved it to today.
        If Not chkConFecha.Checked Then
            dtpDesde.Value = New Date(1900, 1, 1)
            dtpHasta.Value = New Date(2050, 12, 31)
        End If
    End Sub

    Private Sub mostrar_datos()
        Try
            ' Emptying the DataSet first stops rows of an earlier search from being kept alongside
            ' the new ones.
            _clsFicha.dsDataSet.Clear()
            ' Dates are passed as day/month/year text, for example 31/12/2050.
            _clsFicha.BuscarFicha(txtPatente.Text, Format(dtpDesde.Value, "dd/MM/yyyy"), Format(dtpHasta.Value, "dd/MM/yyyy"))
            ' When nothing is found, the DataSource is not reassigned.
            If _clsFicha.Existe Then
                ' Only the columns defined on the grid are shown, so a new result column needs a
                ' grid column to appear.
                dgvFicha.AutoGenerateColumns = False
                dgvFicha.DataSource = _clsFicha.dsDataSet.Tables(0)
            End If


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub ExportToExcel(ByVal dt As System.Data.DataTable, ByVal fileName As String)
        Try
            Dim strLine As String = String.Empty
            Dim strHeader As String = String.Empty

            Using objWriter As New System.IO.StreamWriter(fileName)

            strHeader = String.Empty
            ' Fields are joined with ";" as ToString gives them; a value holding ";" is quoted.
            For count As Integer = 0 To dt.Columns.Count - 1
                strHeader &= String.Format("{0};", dt.Columns(count).ToString())
            Next
            ' Drops the trailing separator. The length check keeps a table with no columns from
            ' failing here.
            If strHeader.Length > 0 Then strHeader = strHeader.Remove(strHeader.Length - 1)

            objWriter.WriteLine(strHeader.ToString())

            For rowcount As Integer = 0 To dt.Rows.Count - 1
                strLine = String.Empty
                For count As Integer = 0 To dt.Columns.Count - 1
                    Dim strCampo As String = dt.Rows(rowcount)(count).ToString
                    ' A value is quoted only if it contains ";", and its own quotes are doubled.
                    ' For example, a"b;c is written as "a""b;c", while a"b stays as it is.
                    If strCampo.Contains(";") Then strCampo = """" & strCampo.Replace("""", """""") & """"
                    strLine &= strCampo + ";"
                Next

                ' Removes the final ";" left by the loop.
                strLine = strLine.Remove(strLine.Length - 1).ToString
                objWriter.WriteLine(strLine.ToString())

            Next

            End Using

        Catch ex As Exception
            ' Passes the error to the caller. Grabar_Click shows its message, and the Using block
            ' has already closed the file.
            Throw
        End Try

    End Sub

    Private Sub Grabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grabar.Click
        Try
            ' An empty grid gets a message instead of a save dialog.
            If dgvFicha.Rows.Count > 0 Then
                Me.SaveFileDialog1.Filter = "CSV|*.csv"
                Me.SaveFileDialog1.FileName = "Informe_FichaVehiculo_" & Format(Now.Date, "ddMMyyyy")
                Dim ds = Me.SaveFileDialog1.ShowDialog()
                If ds = DialogResult.OK Then
                    Dim file As String = SaveFileDialog1.FileName
                    ' The DataSource is the DataTable bound by mostrar_datos.
                    Me.ExportToExcel(dgvFicha.DataSource, file)
                End If
            Else
                MsgBox("No existen datos para exportar.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Try
            Call mostrar_datos()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click

        Try
            Dim rptMovtos As New infFichaVehiculo
            Dim SeleccionFormula As String = ""
            Cargar_Informes(rptMovtos)


            ' The report gets the same day/month/year text as the search. With the filter off this
            ' is 01/01/1900 to 31/12/2050.
            rptMovtos.SetParameterValue("@FechI", Format(dtpDesde.Value, "dd/MM/yyyy") & "")
            rptMovtos.SetParameterValue("@FechT", Format(dtpHasta.Value, "dd/MM/yyyy") & "")
            rptMovtos.SetParameterValue("@Patente", txtPatente.Text & "")

            Dim visor As New VisorReporte
            visor.crvReportes.ReportSource = rptMovtos
            visor.Text = "Informe Nomina de Despacho"
            visor.MdiParent = Me.ParentForm
            visor.ShowDialog()
            visor.Dispose()
            rptMovtos.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub btnBuscarPatetnte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarPatetnte.Click
        Dim Buscar As New BVehiculos
        ' str_retorno is cleared before the dialog so a stale value is not taken, and cleared
        ' again afterwards.
        str_retorno = ""
        Buscar.ShowDialog()
        ' A blank or whitespace-only return keeps the current text.
        If Trim(str_retorno) <> "" Then
            txtPatente.Text = str_retorno
        End If
        str_retorno = ""
    End Sub

    Private Sub dgvFicha_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFicha.CellContentClick

    End Sub

    Private Sub chkConFecha_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConFecha.CheckedChanged

        If chkConFecha.Checked Then
            dtpDesde.Value = Now.Date
            dtpHasta.Value = Now.Date
            dtpDesde.Visible = True
            dtpHasta.Visible = True
            lblDesde.Visible = True
            lblHasta.Visible = True
        Else
            dtpDesde.Visible = False
            dtpHasta.Visible = False
            lblDesde.Visible = False
            lblHasta.Visible = False
            ' Restores the unbounded range that both the search and the report use while the
            ' filter is off.
            dtpDesde.Value = New Date(1900, 1, 1)
            dtpHasta.Value = New Date(2050, 12, 31)
        End If
    End Sub
End Class
