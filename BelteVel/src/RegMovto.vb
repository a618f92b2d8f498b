''' <summary>
''' A form for creating, editing or deleting one record through a syroBex.RegMovto helper. On load
''' it points the helper at the company connection, fills the account combo and resets the fields;
''' when IDMOV is not "0" it loads that record into the controls and shows Delete instead of Cancel.
''' Save and Delete each copy every control into a new dtoMovimientosCargosAbonos on the helper,
''' call Grabar or Eliminar, and close the form on success. IDMOV must be set before the form loads,
''' because only the load handler reads it to choose the mode.
''' </summary>
Public Class RegMovto
    Dim _clsRegMovto As New syroBex.RegMovto
    Dim dsCuentas As New DataSet
    ''' <summary>
    ''' "0" marks a new record; any other value is the ID to load. It is also copied into MOCA_ID on
    ''' save, so a new record is sent with "0".
    ''' </summary>
    Public IDMOV As String = "0"

    Private Sub cmdSalir_Click(sender As System.Object, e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub cmdCancelar_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancelar.Click
        limpiar()
    End Sub
    ''' <summary>
    ''' Restores new-record defaults and disables Save, which only the account combo's Validating
    ''' handler turns back on.
    ''' </summary>
    Sub limpiar()
        txtDetalle.Text = ""
        txtMonto.Text = "0"
        txtNroDocto.Text = "0"
        ' An account value of 0 is what Save and the combo's Validating handler treat as no
        ' account chosen.
        cboCuenta.SelectedValue = 0
        dtpFecha.Value = Now
        cmdCancelar.Visible = True
        btnEliminar.Visible = False
        btnGuardar.Enabled = False
    End Sub

    Private Sub RegMovto_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            _clsRegMovto.strConexion = _dtoEmpresa.Conexionbd
            ' The combo is filled before limpiar, so the reset to 0 applies to the loaded list.
            _clsRegMovto.Llenar_cboCuentas(Me.cboCuenta, dsCuentas, True)
            limpiar()
            ' Edit mode is applied after limpiar so its visibility changes are not reset. Save
            ' stays disabled here until the combo is validated.
            If IDMOV <> "0" Then
                cmdCancelar.Visible = False
                btnEliminar.Visible = True
                buscarMov()
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub buscarMov()
        Try
            _clsRegMovto.BuscarMov(IDMOV)
            ' Only the first row is used; with no rows the controls keep the cleared defaults.
            If _clsRegMovto.dsConsulta.Tables(0).Rows.Count <> 0 Then
                cboCuenta.SelectedValue = _clsRegMovto.dsConsulta.Tables(0).Rows(0).Item("CTAC_CODIGO").ToString()
                lblCodigo.Text = _clsRegMovto.dsConsulta.Tables(0).Rows(0).Item("CABO_CODIGO").ToString()
                lblDescripcion.Text = _clsRegMovto.dsConsulta.Tables(0).Rows(0).Item("CABO_DESCRIPCION").ToString()
                lblTipoMovto.Text = _clsRegMovto.dsConsulta.Tables(0).Rows(0).Item("MOCA_TIPO").ToString()
                ' The date text is converted to Date implicitly, so it is parsed with the current
                ' culture.
                dtpFecha.Value = _clsRegMovto.dsConsulta.Tables(0).Rows(0).Item("MOCA_FECHA").ToString()
                txtDetalle.Text = _clsRegMovto.dsConsulta.Tables(0).Rows(0).Item("MOCA_DESCRIPCION").ToString()
                txtMonto.Text = _clsRegMovto.dsConsulta.Tables(0).Rows(0).Item("MOCA_MONTO").ToString()
                txtNroDocto.Text = _clsRegMovto.dsConsulta.Tables(0).Rows(0).Item("MOCA_NRODOCTO").ToString()
            End If
        Catch ex As Exception
            ' Only the message is passed on, so the load handler's MsgBox shows it.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub btnGuardar_Click(sender As System.Object, e As System.EventArgs) Handles btnGuardar.Click
        Try
            Dim sMsgValida As String = ""
            If cboCuenta.SelectedValue = 0 Then
                sMsgValida &= "Se debe ingresar la cuenta a la cual pertenece el movimiento" & Chr(13)
            End If
            _clsRegMovto.DtoRegMovto = New syroBex.dtoMovimientosCargosAbonos
            _clsRegMovto.DtoRegMovto.CABO_CODIGO = lblCodigo.Text
            _clsRegMovto.DtoRegMovto.CTAC_CODIGO = Me.cboCuenta.SelectedValue
            _clsRegMovto.DtoRegMovto.MOCA_DESCRIPCION = txtDetalle.Text
            ' The date is sent as text with day first, two-digit day and month, and a four-digit
            ' year.
            _clsRegMovto.DtoRegMovto.MOCA_FECHA = Format(dtpFecha.Value, "dd/MM/yyyy")
            _clsRegMovto.DtoRegMovto.MOCA_ID = IDMOV
            _clsRegMovto.DtoRegMovto.MOCA_MONTO = txtMonto.Text
            _clsRegMovto.DtoRegMovto.MOCA_NRODOCTO = txtNroDocto.Text
            _clsRegMovto.DtoRegMovto.MOCA_TIPO = lblTipoMovto.Text

            ' If Grabar throws, the message is shown and the form stays open with its data.
            _clsRegMovto.Grabar()
            MsgBox("Informacion Grabada correctamente.")
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub txtMonto_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtMonto.Validating
        Try
            ' Non-numeric text such as "12a" becomes 0 instead of cancelling validation, so focus
            ' can still leave the box.
            If IsNumeric(txtMonto.Text) = False Then
                txtMonto.Text = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtNroDocto_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtNroDocto.Validating
        Try
            If IsNumeric(txtNroDocto.Text) = False Then
                txtNroDocto.Text = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cboCuenta_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles cboCuenta.Validating
        ' Save becomes usable only after focus leaves the combo with a non-zero account.
        If Me.cboCuenta.SelectedValue = 0 Then
            btnGuardar.Enabled = False
        Else
            btnGuardar.Enabled = True
        End If
    End Sub

    Private Sub btnEliminar_Click(sender As System.Object, e As System.EventArgs) Handles btnEliminar.Click
        Try
            Try
                Dim sMsgValida As String = ""
                ' Builds the same DTO from the current controls as btnGuardar_Click before calling
                ' Eliminar.
                _clsRegMovto.DtoRegMovto = New syroBex.dtoMovimientosCargosAbonos
                _clsRegMovto.DtoRegMovto.CABO_CODIGO = lblCodigo.Text
                _clsRegMovto.DtoRegMovto.CTAC_CODIGO = Me.cboCuenta.SelectedValue
                _clsRegMovto.DtoRegMovto.MOCA_DESCRIPCION = txtDetalle.Text
                _clsRegMovto.DtoRegMovto.MOCA_FECHA = Format(dtpFecha.Value, "dd/MM/yyyy")
                _clsRegMovto.DtoRegMovto.MOCA_ID = IDMOV
                _clsRegMovto.DtoRegMovto.MOCA_MONTO = txtMonto.Text
                _clsRegMovto.DtoRegMovto.MOCA_NRODOCTO = txtNroDocto.Text
                _clsRegMovto.DtoRegMovto.MOCA_TIPO = lblTipoMovto.Text

                _clsRegMovto.Eliminar()
                MsgBox("Informacion Eliminada.")
                Me.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
