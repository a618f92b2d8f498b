' Shows one customer's cheques in a grid, filtered by a date range and by state checkboxes, and
' colours each row by its state. Load sets the connection string on the shared ChequesWeb instance
' and a default date window, then runs Buscar_Informacion. The search button and closing the edit
' dialog both run it again. That method rebuilds the grid from the first table of the dataset that
' ChequesWeb fills.
Imports syroBex
Imports clsValviria

Public Class frmVerDocumentos
    Private _clsCheques As New ChequesWeb
    Private Sub frmVerDocumentos_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        _clsCheques.strConexion = _dtoEmpresa.Conexionbd
        Dim intMes As Integer = Month(Now)
        Dim intYear As Integer = Year(Now)
        ' The end date is derived from the first of the current month before the start moves back.
        ' This gives a seven-month window: from the first of the month three months ago to the
        ' last day of the month three months ahead.
        dtpFInicio.Value = New Date(intYear, intMes, 1)
        dtpFFin.Value = DateAdd(DateInterval.Month, 4, dtpFInicio.Value)
        dtpFFin.Value = DateAdd(DateInterval.Day, -1, dtpFFin.Value)
        dtpFInicio.Value = DateAdd(DateInterval.Month, -3, dtpFInicio.Value)
        Buscar_Informacion()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub
    Private _rut As New RUT
    Public Sub Buscar_Informacion()
        Try
            ' With no state checked, the thrown message reaches the Catch below, and the grid
            ' keeps its previous data.
            If chkCobrado.Checked = False And chkDepositado.Checked = False And
                chkGarantia.Checked = False And chkProtestado.Checked = False And
                chkEnCartera.Checked = False Then
                Throw New Exception("Debe seleccionar al menos un estado")
            End If
            ' Builds one letter per checked state in a fixed order; for example, Cobrado plus
            ' Protestado gives "CP".
            Dim _estado As String = ""
            If chkCobrado.Checked = True Then _estado &= "C"
            If chkDepositado.Checked = True Then _estado &= "D"
            If chkGarantia.Checked = True Then _estado &= "G"
            If chkProtestado.Checked = True Then _estado &= "P"
            If chkEnCartera.Checked = True Then _estado &= "E"
            ' The label text is set as the formatted value, and the RUT property read from that
            ' object is what the search receives.
            _rut.Rut_Con_Formato = lblRUT.Text
            _clsCheques.Buscar_Cheques_Cliente(_rut.RUT, dtpFInicio.Value, dtpFFin.Value, _estado)
            dgvDatos.DataSource = _clsCheques._dsCheques.Tables(0)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnBuscar_Click(sender As System.Object, e As System.EventArgs) Handles btnBuscar.Click
        Buscar_Informacion()
    End Sub

    Private Sub dgvDatos_DoubleClick(sender As Object, e As System.EventArgs) Handles dgvDatos.DoubleClick
        Try
            Using frm As New frmEditarCheque
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.txtRUT.Text = lblRUT.Text
                frm.txtRazonSocial.Text = lblNombre.Text
                frm.txtIDCheque.Text = dgvDatos.CurrentRow.Cells("CHCA_ID").Value
                frm.ShowDialog()
            End Using
            ' Reloads after the dialog closes so the grid reflects any edit to the cheque.
            Buscar_Informacion()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for each cell painted, so the row style is reassigned per cell. States not listed below
    ''' keep the grid's default colours.
    ''' </summary>
    Private Sub dgvDatos_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvDatos.CellFormatting
        Dim fila As DataGridViewRow = dgvDatos.Rows(e.RowIndex)  'capturamos la fila actual
        If fila.Cells("CHCA_ESTADO").Value Is Nothing = False Then
            Select Case fila.Cells("CHCA_ESTADO").Value.ToString
                Case "En Cartera"
                    fila.DefaultCellStyle.BackColor = Color.Turquoise
                    fila.DefaultCellStyle.ForeColor = Color.Black
                Case "Depositado"
                    fila.DefaultCellStyle.BackColor = Color.Blue
                    fila.DefaultCellStyle.ForeColor = Color.White
                Case "Garantia"
                    fila.DefaultCellStyle.BackColor = Color.Lime
                    fila.DefaultCellStyle.ForeColor = Color.Black
                Case "Cobrado"
                    fila.DefaultCellStyle.BackColor = Color.DimGray
                    fila.DefaultCellStyle.ForeColor = Color.White
                Case "Protestado"
                    fila.DefaultCellStyle.BackColor = Color.Red
                    fila.DefaultCellStyle.ForeColor = Color.White
            End Select
        End If
    End Sub
End Class
