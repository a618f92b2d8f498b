Public Class Pant000
    Private _RUT As New clsValviria.RUT

    Private Sub Pant000_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Dock = DockStyle.Fill
        Try
            If General.datos.ConfigServices.General.RUTEmpresa = "" Then
                Me.txtRUTEmpresa.Text = General.datos.ConfigServices.General.RUTEmpresa
            Else
                _RUT.Rut_Sin_Formato = General.datos.ConfigServices.General.RUTEmpresa
                Me.txtRUTEmpresa.Text = _RUT.Rut_Con_Formato
            End If
            Me.txtProducto.Text = General.datos.ConfigServices.General.NPROD
            Me.txtTerminal.Text = General.datos.ConfigServices.General.NombreTerminal
            Me.txtRUTEmpresa.Focus()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtRUTEmpresa_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRUTEmpresa.GotFocus
        Me.lblHelp.Text = "Corresponde al R.U.T. de la empresa emisora de los documentos electrónicos."
    End Sub

    Private Sub txtRUTEmpresa_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRUTEmpresa.Validating
        Try
            If Me.txtRUTEmpresa.Text <> "" Then
                _RUT.Rut_Sin_Formato = Me.txtRUTEmpresa.Text
                Me.txtRUTEmpresa.Text = _RUT.RutConFormato
                General.datos.ConfigServices.General.RUTEmpresa = _RUT.Rut_Con_Guion
                Me.txtRUTEmpresa.BackColor = Color.White
            Else
                General.datos.ConfigServices.General.RUTEmpresa = ""
                Me.txtRUTEmpresa.BackColor = Color.MistyRose
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtProducto_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProducto.GotFocus
        Me.lblHelp.Text = "Código del producto licenciado (debe ser entregado el proveedor de este producto)."
    End Sub

    Private Sub txtProducto_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtProducto.Validating
        General.datos.ConfigServices.General.NPROD = Me.txtProducto.Text
        If Me.txtProducto.Text <> "" Then
            Me.txtProducto.BackColor = Color.White
        Else
            Me.txtProducto.BackColor = Color.MistyRose
        End If
    End Sub

    Private Sub txtTerminal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTerminal.GotFocus
        Me.lblHelp.Text = "Nombre con que se identifica este terminal ante el servicio de sincronización."
    End Sub

    Private Sub txtTerminal_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTerminal.Validating
        General.datos.ConfigServices.General.NombreTerminal = Me.txtTerminal.Text
        If Me.txtTerminal.Text <> "" Then
            Me.txtTerminal.BackColor = Color.White
        Else
            Me.txtTerminal.BackColor = Color.MistyRose
        End If
    End Sub
End Class
