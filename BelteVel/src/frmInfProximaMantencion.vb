' Looks up upcoming vehicle maintenance by licence plate and shows it in a grid, with export to a
' semicolon-separated file and a printable report. The plate is read from the text box, which the
' user types or fills from a vehicle lookup dialog through the shared str_retorno value. A search
' fills the FichaVehiculo dataset, and its first table becomes the grid's source. Export writes
' that same bound table, so a search must run first. The report receives the plate as its @Patente
' parameter.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports syroBex

Public Class frmInfProximaMantencion
    Private _clsFicha As New FichaVehiculo

    Private Sub frmInfProximaMantencion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Eliminar.Visible = False

            ' The connection must be set here, before any search, because every query in this form
            ' goes through this one FichaVehiculo instance.
            _clsFicha.strConexion = _dtoEmpresa.Conexionbd
            limpiar_campos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub limpiar_campos()
        txtPatente.Text = ""
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        limpiar_campos()
    End Sub

    Private Sub mostrar_datos()
        Try
            ' Emptying the dataset first stops rows from an earlier search mixing with the new
            ' results.
            _clsFicha.dsDataSet.Clear()
            _clsFicha.BuscarProximaMantencion(txtPatente.Text)
            If _clsFicha.Existe Then
                ' Columns come from the designer rather than from the table, so only fields with a
                ' matching grid column are shown.
                dgvFicha.AutoGenerateColumns = False
                dgvFicha.DataSource = _clsFicha.dsDataSet.Tables(0)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub Grabar_Click(sender As Object, e As EventArgs) Handles Grabar.Click
        Try
            ' Only the row count is checked here; the data written is the whole bound table,
            ' including columns the grid does not show.
            If dgvFicha.Rows.Count > 0 Then
                SaveFileDialog1.Filter = "CSV|*.csv"
                ' The suggested name ends with the current date as day, month and four-digit year,
                ' with no separators.
                SaveFileDialog1.FileName = "Informe_ProximaMantencion_" & Format(Now.Date, "ddMMyyyy")
                If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                    Dim fileName As String = SaveFileDialog1.FileName
                    ExportToExcel(dgvFicha.DataSource, fileName)
                End If
            Else
                MsgBox("No existen datos para exportar.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Public Sub ExportToExcel(ByVal dt As DataTable, ByVal fileName As String)
        Try
            Dim i As Integer
            Dim sLine As String = String.Empty
            Dim strLine As String = String.Empty
            Using myStreamWriter As New System.IO.StreamWriter(fileName)

            strLine = String.Empty
            For i = 0 To dt.Columns.Count - 1
                ' The header row joins column names with semicolons, and the trailing separator is
                ' then trimmed.
                strLine &= String.Format("{0};", dt.Columns(i).ToString)
            Next
            If strLine.Length > 0 Then strLine = strLine.Remove(strLine.Length - 1)
            myStreamWriter.WriteLine(strLine.ToString)

            For r As Integer = 0 To dt.Rows.Count - 1
                sLine = String.Empty
                For f As Integer = 0 To dt.Columns.Count - 1
                    Dim strCampo As String = dt.Rows(r)(f).ToString
                    ' A field containing the separator is quoted and its quotes are doubled, so
                    ' a;b"c is written as "a;b""c". Any other field is written unchanged.
                    If strCampo.Contains(";") Then strCampo = """" & strCampo.Replace("""", """""") & """"
                    sLine = sLine & strCampo & ";"
                Next
                sLine = sLine.Remove(sLine.Length - 1).ToString
                myStreamWriter.WriteLine(sLine.ToString)
            Next

            End Using

        Catch ex As Exception
            ' Rethrown so that Grabar_Click reports the error in its message box.
            Throw
        End Try
    End Sub


    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub cmdImprimir_Click(sender As Object, e As EventArgs) Handles cmdImprimir.Click
        Try
            Using repForm As New InfProximaMantencion
            Cargar_Informes(repForm)
            repForm.SetParameterValue("@Patente", txtPatente.Text & "")


            Using frm As New VisorReporte()
            frm.crvReportes.ReportSource = repForm
            frm.Text = "Informe Nomina de Despacho"
            frm.MdiParent = Me.ParentForm
            frm.ShowDialog()
            End Using
            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Try
            mostrar_datos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnBuscarPatetnte_Click(sender As Object, e As EventArgs) Handles btnBuscarPatetnte.Click
        Dim frm As New BVehiculos

        ' Clearing the value before the dialog opens keeps a value left from an earlier lookup
        ' from being taken as this one's choice.
        str_retorno = ""
        frm.ShowDialog()
        If Trim(str_retorno) <> "" Then
            txtPatente.Text = str_retorno
        End If
        str_retorno = ""
    End Sub

End Class
