''' <summary>
''' Welcome screen, the main window's only MDI child: shows the company the program runs for.
''' </summary>
Public Class Presentacion

    Private Sub Presentacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblEmpresa.Text = _dtoEmpresa.RazonSocial & ""
        lblGiro.Text = _dtoEmpresa.Giro & ""
    End Sub

End Class
