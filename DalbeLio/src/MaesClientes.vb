''' <summary>
''' Picks the sale's customer: the RUT typed (or chosen in BClientes) is looked up with
''' syroBex.Clientes, and the customer's data and price list go to the clt_ values the sale and
''' its document read. Closing without a customer leaves them as they were.
''' </summary>
Public Class MaesClientes
    Private _clsCliente As New syroBex.Clientes
    Private _rut As New clsValviria.RUT

    Private Sub MaesClientes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        _clsCliente.strConexion = _dtoEmpresa.ConexionSQL
        txtRut.Text = ""
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        str_retorno = ""
        Dim frm As New BClientes
        frm.ShowDialog()
        If str_retorno <> "" Then
            txtRut.Text = str_retorno
            btnAceptar_Click(sender, e)
        End If
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Try
            _rut.Rut_Sin_Formato = txtRut.Text
            _clsCliente.RUT = _rut.RUT
            _clsCliente.Buscar()
            If Not _clsCliente.Existe Then Throw New Exception("Cliente no existe.")
            Dim Fila As DataRow = _clsCliente.dsClientes.Tables(0).Rows(0)
            clt_RUT = Fila("CLTE_RUT")
            clt_DV = Fila("CLTE_DV").ToString
            clt_RazonSocial = Fila("CLTE_Razon_Social").ToString
            clt_Direccion = Fila("CLTE_Direccion").ToString
            clt_IDComuna = Fila("CLTE_Comuna").ToString
            clt_Comuna = Fila("COMU_DESCRIPCION").ToString
            clt_IDCiudad = Fila("CLTE_Ciudad").ToString
            clt_Ciudad = Fila("CIUD_DESCRIPCION").ToString
            clt_Giro = Fila("CLTE_Giro").ToString
            clt_IDLPrecio = Fila("LPCA_ID_LISTA")
            clt_LPrecio = Fila("LPCA_DESCRIPCION").ToString
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalir.Click
        Me.Close()
    End Sub
End Class
