''' <summary>
''' Master of workshops (syroBex.TallerVehiculo): a R.U.T. looks the workshop up; Guardar creates
''' or updates it, Eliminar removes it, Imprimir shows infTallerVehiculo.
''' </summary>
Public Class TageTallerVehiculo

    ''' <summary>
    ''' Holds the current workshop between lookup and save or delete. Its DTO is replaced by
    ''' Limpiar_Campos and filled by Buscar_Datos, so Grabar and Eliminar act on whatever the last
    ''' lookup left in it.
    ''' </summary>
    Private _clsTaller As New syroBex.TallerVehiculo

    Private Sub TageTallerVehiculo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set once on load, before any Buscar, Grabar or Eliminar that the buttons can reach.
        _clsTaller.strConexion = _dtoEmpresa.Conexionbd
        Limpiar_Campos()
    End Sub

    ''' <summary>
    ''' Puts the form back into lookup mode: the R.U.T. box and Search are open, Save and Delete are
    ''' off, and Print is on. The new DTO drops the id and every value the last lookup loaded, so
    ''' the next save starts from an empty record.
    ''' </summary>
    Sub Limpiar_Campos()
        For Each txt As TextBox In New TextBox() {txtRut, txtDescripcion, txtDireccion, txtTelefono, txtMail, txtTipoTaller}
            txt.Text = ""
        Next
        _clsTaller.DTO = New syroBex.dtoTallerVehiculo
        txtRut.Enabled = True
        btnBuscar.Enabled = True
        cmdGuardar.Enabled = False
        cmdEliminar.Enabled = False
        cmdImprimir.Enabled = True
    End Sub

    ''' <summary>
    ''' An empty R.U.T. skips the lookup. Cancel is never set, so focus always leaves the box.
    ''' </summary>
    Private Sub txtRut_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRut.Validating
        If txtRut.Text <> "" Then Buscar_Datos()
    End Sub

    ''' <summary>
    ''' Switches to edit mode whether or not the workshop exists. When it is not found, the boxes
    ''' keep what the user typed. If Buscar throws, the buttons below are not touched, so the form
    ''' stays in lookup mode.
    ''' </summary>
    Sub Buscar_Datos()
        Try
            ' Only the R.U.T. is copied in here. Everything else Buscar loads stays in the DTO for
            ' Grabar.
            _clsTaller.DTO.TAVE_RUT = txtRut.Text
            _clsTaller.Buscar()
            If _clsTaller.Existe Then
                txtDescripcion.Text = _clsTaller.DTO.TAVE_DESCRIPCION
                txtDireccion.Text = _clsTaller.DTO.TAVE_DIRECCION
                txtTelefono.Text = _clsTaller.DTO.TAVE_TELEFONO
                txtMail.Text = _clsTaller.DTO.TAVE_MAIL
                txtTipoTaller.Text = _clsTaller.DTO.TAVE_TIPO_TALLER
            End If
            cmdEliminar.Enabled = _clsTaller.Existe
            cmdGuardar.Enabled = True
            txtRut.Enabled = False
            btnBuscar.Enabled = False
            cmdImprimir.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Dim frm As New BTallerVehiculo
        str_retorno = ""
        frm.ShowDialog()
        If Trim(str_retorno) <> "" Then
            ' Takes the second "|"-separated field of the dialog's value, so "A|B" puts "B" in the
            ' box.
            txtRut.Text = str_retorno.Split("|"c)(1)
            Buscar_Datos()
        End If
        str_retorno = ""
    End Sub

    ''' <summary>
    ''' Description, address and type are saved upper-cased, while the R.U.T., phone and mail are
    ''' saved as typed. The fields are cleared only if Grabar did not throw, so on an error they
    ''' stay for another try.
    ''' </summary>
    Private Sub cmdGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGuardar.Click
        Try
            ' The DTO keeps the id and the commune, province, region and city the search loaded.
            _clsTaller.DTO.TAVE_RUT = txtRut.Text
            _clsTaller.DTO.TAVE_DESCRIPCION = UCase(txtDescripcion.Text)
            _clsTaller.DTO.TAVE_DIRECCION = UCase(txtDireccion.Text)
            _clsTaller.DTO.TAVE_TELEFONO = txtTelefono.Text
            _clsTaller.DTO.TAVE_MAIL = txtMail.Text
            _clsTaller.DTO.TAVE_TIPO_TALLER = UCase(txtTipoTaller.Text)
            _clsTaller.Grabar()
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        ' Any answer other than No goes ahead.
        If MsgBox("¿Seguro que desea eliminar este Taller?", MsgBoxStyle.Question + vbSystemModal + MsgBoxStyle.YesNo, "Cuidado") = vbNo Then Exit Sub
        Try
            ' Acts on the DTO as Buscar_Datos left it. The boxes are not copied back first, so
            ' unsaved edits do not matter here.
            _clsTaller.Eliminar()
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click
        Cursor = Cursors.WaitCursor
        Try
            Dim Infe As New infTallerVehiculo
            Call Cargar_Informes(Infe)
            Dim Visor As New VisorReporte
            Visor.crvReportes.ReportSource = Infe
            Visor.Text = "Reporte de Talleres"
            Visor.MdiParent = Me.ParentForm
            Visor.ShowDialog()
            Visor.Dispose()
            Infe.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Imprimir", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Runs after the Try block, so the cursor is restored even when the report fails.
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Drops any edits without saving.
    ''' </summary>
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Limpiar_Campos()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub
End Class
