''' <summary>
''' Bank query (syroBex.Banco): the banks in a list, and one bank by its code.
''' </summary>
Public Class BancoWeb

    Private _clsBanco As New syroBex.Banco
    Private _dsBancos As New DataSet

    Private Sub BancoWeb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            _clsBanco.strConexion = _dtoEmpresa.Conexionbd
            _clsBanco.Llenar_cboBancoWINF(cboBanco, _dsBancos)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Try
            _clsBanco.IDBanco = txtCodigo.Text
            _clsBanco.Buscar()
            lblDescripcion.Text = IIf(_clsBanco.Existe, _clsBanco.DescBanco, "No existe el banco.")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cboBanco_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBanco.SelectionChangeCommitted
        txtCodigo.Text = cboBanco.SelectedValue & ""
        lblDescripcion.Text = cboBanco.Text
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub
End Class
