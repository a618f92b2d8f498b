' Lists the pending cheques for the given rut: on load it sets the connection, runs the query,
' binds the rows to the grid and shows their summed amount.
Imports syroBex
Imports clsAdmin

Public Class ChequesPendientes
    Dim _clscheque As New syroBex.ChequesWeb
    ''' <summary>
    ''' Set this before the form loads, because the load handler reads it once for the query.
    ''' </summary>
    Public rut As String = ""
    Private Sub ChequesPendientes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            _clscheque.strConexion = _dtoEmpresa.Conexionbd

            _clscheque.Buscar_Pendientes(rut)
            ' With no rows the grid stays unbound and the total keeps its designer text.
            If _clscheque._dsCheques.Tables(0).Rows.Count > 0 Then
                dgvDatos.AutoGenerateColumns = False
                dgvDatos.DataSource = _clscheque._dsCheques.Tables(0)
                ' Sums CHACA_MONTO over all rows with thousands grouping, so 1234567 shows as
                ' 1,234,567 (the separator depends on the culture).
                txtTotal.text = Format(_clscheque._dsCheques.Tables(0).Compute("SUM(CHACA_MONTO)", ""), "#,##0")
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnSalir_Click(sender As Object, e As EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub
End Class
