' Takes a code, looks it up through a syroBex.Vendedor object on the company SQL connection and
' hands the found name back in shared grl_vendedor; Load sets the connection before any search.
Imports syroBex

Public Class CodVendedor
    Dim clsVendedor As New syroBex.Vendedor
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        clsVendedor.CodigoVendedor = txtcodVendedor.Text
        clsVendedor.Buscar()
        If clsVendedor.Existe = True Then
            grl_vendedor = clsVendedor.NombreVendedor
            Me.Close()
        Else
            ' A failed lookup blanks grl_vendedor and keeps the form open for another try.
            grl_vendedor = ""
            MsgBox("Código Vendedor ingresado inválido.")
        End If
    End Sub

    Private Sub CodVendedor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        clsVendedor.strConexion = _dtoEmpresa.ConexionSQL
        txtcodVendedor.Text = ""
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        grl_vendedor = ""
        Me.Close()
    End Sub
End Class
