''' <summary>
''' Master of charges and credits (syroBex.CargoAbonoWeb): a code looks the entry up, Guardar
''' creates or updates it. The type is C (cargo) or A (abono).
''' </summary>
Public Class CargosAbonos

    Private _clsCargoAbono As New syroBex.CargoAbonoWeb

    Private Sub CargosAbonos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _clsCargoAbono.strConexion = _dtoEmpresa.Conexionbd
        cboTipo.Items.AddRange(New Object() {"C", "A"})
        Limpiar_Campos()
    End Sub

    Sub Limpiar_Campos()
        txtCodigo.Text = ""
        txtDescripcion.Text = ""
        cboTipo.SelectedIndex = -1
        chkVigente.Checked = False
        txtCodigo.Enabled = True
        btnBuscar.Enabled = True
        cmdGuardar.Enabled = False
    End Sub

    Private Sub txtCodigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigo.KeyPress
        If InStr(1, "0123456789" & vbBack & vbCr, e.KeyChar, CompareMethod.Binary) = 0 Then e.KeyChar = ChrW(0)
    End Sub

    Private Sub txtCodigo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCodigo.Validating
        If txtCodigo.Text <> "" Then Buscar_Datos()
    End Sub

    Sub Buscar_Datos()
        Try
            _clsCargoAbono.Codigo = Val(txtCodigo.Text)
            _clsCargoAbono.Buscar()
            If _clsCargoAbono.Existe Then
                txtDescripcion.Text = _clsCargoAbono.dtoCargoAbono.CABO_DESCRIPCION
                cboTipo.SelectedItem = _clsCargoAbono.dtoCargoAbono.CABO_TIPO
                chkVigente.Checked = _clsCargoAbono.dtoCargoAbono.CABO_VIGENCIA = "S"
            End If
            txtCodigo.Enabled = False
            btnBuscar.Enabled = False
            cmdGuardar.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Dim frm As New BCargoAbono
        str_retorno = ""
        frm.ShowDialog()
        If Trim(str_retorno) <> "" Then
            txtCodigo.Text = str_retorno
            Buscar_Datos()
        End If
        str_retorno = ""
    End Sub

    Private Sub cmdGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGuardar.Click
        Try
            _clsCargoAbono.dtoCargoAbono = New syroBex.dtoCargoAbono
            _clsCargoAbono.dtoCargoAbono.CABO_CODIGO = Val(txtCodigo.Text)
            _clsCargoAbono.dtoCargoAbono.CABO_DESCRIPCION = UCase(txtDescripcion.Text)
            _clsCargoAbono.dtoCargoAbono.CABO_TIPO = cboTipo.Text
            _clsCargoAbono.dtoCargoAbono.CABO_VIGENCIA = IIf(chkVigente.Checked, "S", "N")
            _clsCargoAbono.Grabar()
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
