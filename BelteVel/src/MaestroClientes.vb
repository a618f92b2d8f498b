Imports clsValviria

''' <summary>
''' Customer master (syroBex.ClientesEvretix): a R.U.T. looks the customer up, Guardar creates or
''' updates it. BClientesEvretix picks a customer from the list.
''' </summary>
Public Class MaestroClientes

    Private _clsCliente As New syroBex.ClientesEvretix
    Private _rut As New clsValviria.RUT

    Private Sub MaestroClientes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _clsCliente.strConexion = _dtoEmpresa.Conexionbd
        Limpiar_Campos()
    End Sub

    Sub Limpiar_Campos()
        For Each txt As TextBox In New TextBox() {txtRUT, txtRazonSocial, txtGiro, txtDireccion, txtComuna, txtCiudad, txtTelefono, txtMail}
            txt.Text = ""
        Next
        txtRUT.Enabled = True
        btnBuscar.Enabled = True
        cmdGuardar.Enabled = False
    End Sub

    Private Sub txtRUT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRUT.Validating
        If txtRUT.Text <> "" Then Buscar_Datos()
    End Sub

    Sub Buscar_Datos()
        Try
            _rut.Rut_Con_Formato = txtRUT.Text
            _clsCliente.RUT = _rut.RUT
            _clsCliente.Buscar()
            If _clsCliente.Existe Then
                Dim fila As DataRow = _clsCliente.dsClientes.Tables(0).Rows(0)
                txtRazonSocial.Text = fila("CLTE_RAZON_SOCIAL") & ""
                txtGiro.Text = fila("CLTE_GIRO") & ""
                txtDireccion.Text = fila("CLTE_DIRECCION") & ""
                txtComuna.Text = fila("CLTE_COMUNA") & ""
                txtCiudad.Text = fila("CLTE_CIUDAD") & ""
                txtTelefono.Text = fila("CLTE_TELEFONO") & ""
                txtMail.Text = fila("CLTE_MAIL_CONTACTO") & ""
            End If
            txtRUT.Text = _rut.Rut_Con_Formato
            txtRUT.Enabled = False
            btnBuscar.Enabled = False
            cmdGuardar.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Dim frm As New BClientesEvretix
        str_retorno = ""
        frm.ShowDialog()
        If Trim(str_retorno) <> "" Then
            txtRUT.Text = str_retorno
            Buscar_Datos()
        End If
        str_retorno = ""
    End Sub

    Private Sub cmdGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGuardar.Click
        Try
            Dim dto As New syroBex.dtoClientesEvretix
            dto.CLTE_RUT = _rut.RUT
            dto.CLTE_DV = _rut.DV_Rut
            dto.CLTE_RAZON_SOCIAL = UCase(txtRazonSocial.Text)
            dto.CLTE_GIRO = UCase(txtGiro.Text)
            dto.CLTE_DIRECCION = UCase(txtDireccion.Text)
            dto.CLTE_COMUNA = UCase(txtComuna.Text)
            dto.CLTE_CIUDAD = UCase(txtCiudad.Text)
            dto.CLTE_TELEFONO = txtTelefono.Text
            dto.CLTE_MAIL_CONTACTO = txtMail.Text
            _clsCliente.Grabar(dto)
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Limpiar_Campos()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub
End Class
