' A maintenance form for one unit-of-measure record: the user types an id or picks one from the
' BUniMedWeb dialog, and the stored values are shown. The id is then locked while Guardar writes
' the fields back through the shared _clProducto. Cancelar and a successful save both call Limpiar
' to reset the form. _clProducto needs its connection string, set on Load, before it can search or
' save.
Imports syroBex
Public Class TablaUniMed
    Dim _clProducto As New ProductoWeb


    Private Sub TablaUniMed_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The connection must be assigned before Limpiar or any search or save uses _clProducto.
        _clProducto.strConexion = _dtoEmpresa.Conexionbd
        Limpiar()
    End Sub

    ''' <summary>
    ''' Resets to entry mode: only the id and the search button are usable until a record is loaded.
    ''' </summary>
    Public Sub Limpiar()
        txtId.Text = ""
        txtDescrip.Text = ""
        txtAbre.Text = ""
        chkVigencia.Checked = False
        cmdCancelar.Enabled = False
        btnGuardar.Enabled = False
        btnBproducto.Enabled = True
        txtId.Enabled = True
        txtId.Focus()
    End Sub

    Public Sub Mostrar_Datos()
        Try
            ' When Existe is false the other fields keep their current text but saving is still
            ' enabled, so the same path also creates a record for an id that isn't found.
            _clProducto.IdUnidMedida = txtId.Text
            _clProducto.Buscar_UnidadMedida_Evretix()
            If _clProducto.Existe Then
                txtDescrip.Text = _clProducto.dtoUnidadMedida.UNIM_DESCRIPCION
                txtAbre.Text = _clProducto.dtoUnidadMedida.UNIM_ABREVIACION
                chkVigencia.Checked = IIf(_clProducto.dtoUnidadMedida.UNIM_VIGENCIA = "S", True, False)
            End If
            cmdCancelar.Enabled = True
            btnGuardar.Enabled = True
            txtId.Enabled = False
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub txtId_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtId.Validating
        Try
            ' A blank id skips the lookup, and lookup errors appear here as a message box.
            If txtId.Text <> "" Then
                Mostrar_Datos()
                btnBproducto.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Try
            If txtId.Text <> "" Then
                ' A new dto is built for each save, so nothing from the last lookup carries over.
                _clProducto.dtoUnidadMedida = New dtoUnidadMedida
                _clProducto.dtoUnidadMedida.UNIM_ABREVIACION = txtAbre.Text
                _clProducto.dtoUnidadMedida.UNIM_DESCRIPCION = txtDescrip.Text
                _clProducto.dtoUnidadMedida.UNIM_ID_UNIDAD_MEDIDA = txtId.Text
                _clProducto.dtoUnidadMedida.UNIM_USER_CUENTA = grl_usuario
                _clProducto.dtoUnidadMedida.UNIM_USR_FECHA = ""
                _clProducto.dtoUnidadMedida.UNIM_VIGENCIA = IIf(chkVigencia.Checked, "S", "N")
                _clProducto.Grabar_UnidadMedida_Evretix()
                MsgBox("Datos grabados")
                Limpiar()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdCancelar_Click(sender As Object, e As EventArgs) Handles cmdCancelar.Click
        Limpiar()
    End Sub

    Private Sub btnBproducto_Click(sender As Object, e As EventArgs) Handles btnBproducto.Click
        Try
            ' str_retorno is shared with the dialog and cleared first, so a record loads only if
            ' the dialog set a value during this ShowDialog.
            str_retorno = ""
            Dim _fm As New BUniMedWeb
            _fm.ShowDialog()
            If str_retorno <> "" Then
                If str_retorno <> "" Then
                    txtId.Text = str_retorno
                    Mostrar_Datos()
                    btnBproducto.Enabled = False
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
