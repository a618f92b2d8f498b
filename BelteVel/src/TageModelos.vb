''' <summary>
''' Maintains vehicle model records keyed by brand, vehicle type and numeric code, reading, saving,
''' deleting and printing them through a syroBex.Modelos object. On load each data object gets the
''' company connection string and the brand and type combos are filled. Leaving the code box,
''' pressing F2 in it, or using the search button runs Buscar_Datos, which fills the fields and
''' enables the buttons. The search paths read the shared str_retorno as a pipe-separated string
''' after the BModelos dialog closes. Save and delete write through a fresh Modelos instance, and
''' both end by resetting the form through Limpiar_Campos.
''' </summary>
Public Class TageModelos

    ''' <summary>
    ''' Holds the record found by the last lookup; cmdEliminar takes the ID to delete from its DTO.
    ''' </summary>
    Private _clsModelo As New syroBex.Modelos
    Private _clsMarca As New syroBex.Marcas
    Private _clsVehiculosTipo As New syroBex.VehiculosTipo
    ''' <summary>
    ''' Passed to every refill of the vehicle-type combo, at load and again in btnBuscar.
    ''' </summary>
    Private dsCboVehiculosTipo As New DataSet
    Private dsCboMarca As New DataSet
    Dim Destino As String = ""
    Dim Archivo As String = ""

    Private Sub TageModelos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Lets the form-level KeyDown see Enter before the focused control does, so Enter can
            ' act as Tab.
            Me.KeyPreview = True
            _clsModelo.strConexion = _dtoEmpresa.Conexionbd
            _clsVehiculosTipo.strConexion = _dtoEmpresa.Conexionbd
            _clsMarca.strConexion = _dtoEmpresa.Conexionbd

            _clsVehiculosTipo.Llenar_cboVehiculosTipoWForms2(cboVehiculosTipo, dsCboVehiculosTipo, False)
            cboVehiculosTipo.SelectedIndex = -1

            _clsMarca.Llenar_cboMarcaWForms(cboMarca)

            Call Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to entry state: the key fields are editable, and save and delete stay off
    ''' until a lookup has run. Load, cancel, save and delete all end here.
    ''' </summary>
    Sub Limpiar_Campos()
        Try
            TxtCodigo.Text = ""
            TxtDescripcion.Text = ""
            cboMarca.Enabled = True
            cboMarca.SelectedIndex = -1
            cboVehiculosTipo.Enabled = True
            cboVehiculosTipo.SelectedIndex = -1
            chkVigente.Checked = False

            TxtCodigo.Enabled = True

            cmdGuardar.Enabled = False
            cmdEliminar.Enabled = False
            btnBuscar.Enabled = True
            cmdImprimir.Enabled = True

            cboMarca.Focus()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub txtCodigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCodigo.KeyDown
        If e.KeyCode = Keys.F2 Then
            Dim f As New BModelos
            str_retorno = ""
            f.ShowDialog()
            If Trim(str_retorno) <> "" Then
                ' As on btnBuscar, field 2 is the vehicle type and field 3 the code. The brand
                ' combo is left as the user set it.
                cboVehiculosTipo.SelectedValue = Val(str_retorno.Split("|")(2))
                TxtCodigo.Text = str_retorno.Split("|")(3)

                Call Buscar_Datos()
            End If
            str_retorno = ""
        End If
    End Sub

    Private Sub txtCodigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtCodigo.KeyPress
        ' Only digits, Backspace and Enter get through; any other key is replaced by the null
        ' character, which the text box ignores.
        If InStr(1, "0123456789" & vbBack & vbCr, e.KeyChar, CompareMethod.Binary) = 0 Then e.KeyChar = ChrW(0)
    End Sub

    Private Sub txtCodigo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtCodigo.Validating
        ' An empty code skips the lookup so the user can leave the box without searching.
        If TxtCodigo.Text <> "" Then
            If Not Buscar_Datos() Then e.Cancel = False
        End If
    End Sub

    Function Buscar_Datos() As Boolean
        Try
            ' Clearing the dataset keeps rows from the previous search out of this result.
            _clsModelo.dsDataSet.Clear()
            _clsModelo.DTO.IDMarca = cboMarca.SelectedValue
            _clsModelo.DTO.IDVehiculos = cboVehiculosTipo.SelectedValue
            _clsModelo.DTO.Codigo = Val(TxtCodigo.Text)
            _clsModelo.Buscar()

            ' A found record fills the fields and locks the code, so the key stays the one just
            ' read; an unknown code enables only save, because there is no ID to delete.
            If _clsModelo.Existe Then
                TxtDescripcion.Text = _clsModelo.DTO.Descripcion
                ' Only "S" checks the box, matching the S/N value that cmdGuardar writes.
                chkVigente.Checked = IIf(_clsModelo.DTO.Vigencia = "S", True, False)

                cmdCancelar.Enabled = True
                cmdGuardar.Enabled = True
                cmdEliminar.Enabled = True

                TxtCodigo.Enabled = False
            Else
                cmdGuardar.Enabled = True
                cmdEliminar.Enabled = False
            End If

            ' Search and print stay disabled in both branches until Limpiar_Campos turns them back
            ' on.
            btnBuscar.Enabled = False
            cmdImprimir.Enabled = False

            ' Returns True even when no record exists; False only when an exception was shown.
            Buscar_Datos = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
            Buscar_Datos = False
        End Try
    End Function

    Private Sub cboVehiculosTipo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboVehiculosTipo.SelectionChangeCommitted
        TxtCodigo.Focus()
    End Sub

    Private Sub TageModelos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            ' Enter moves focus to the next control, and Shift+Enter moves it back.
            Me.ProcessTabKey(Not e.Shift)
        End If
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call Limpiar_Campos()
    End Sub

    Private Sub cmdGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGuardar.Click
        Try
            ' The new instance carries nothing from the earlier lookup; Grabar gets only brand,
            ' type, code, the upper-cased description and S or N.
            _clsModelo = New syroBex.Modelos
            _clsModelo.strConexion = _dtoEmpresa.Conexionbd

            _clsModelo.DTO.IDMarca = cboMarca.SelectedValue
            _clsModelo.DTO.IDVehiculos = cboVehiculosTipo.SelectedValue
            _clsModelo.DTO.Codigo = Val(TxtCodigo.Text)
            _clsModelo.DTO.Descripcion = UCase(TxtDescripcion.Text)
            _clsModelo.DTO.Vigencia = IIf(chkVigente.Checked, "S", "N")
            _clsModelo.Grabar()

            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        If MsgBox("¿Seguro que desea eliminar este Modelo?", MsgBoxStyle.Question + vbSystemModal + MsgBoxStyle.YesNo, "Cuidado") = vbNo Then Exit Sub

        Try
            ' The ID is read before _clsModelo is replaced, because the fresh instance starts
            ' without it.
            Dim idActual As Integer = _clsModelo.DTO.ID

            _clsModelo = New syroBex.Modelos
            _clsModelo.strConexion = _dtoEmpresa.Conexionbd

            _clsModelo.DTO.ID = idActual
            _clsModelo.Eliminar()

            Call Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Dim f As New BModelos
        str_retorno = ""
        f.ShowDialog()
        If Trim(str_retorno) <> "" Then
            ' Field 0 is the brand. The type combo is refilled for that brand through MARC_ID
            ' before field 2 is selected, and field 1 is not read. For "3|x|7|15" this gives brand
            ' 3, type 7 and code "15".
            cboMarca.SelectedValue = Val(str_retorno.Split("|")(0))
            _clsVehiculosTipo.DTO.MARC_ID = cboMarca.SelectedValue
            _clsVehiculosTipo.Llenar_cboVehiculosTipoWForms2(cboVehiculosTipo, dsCboVehiculosTipo, False)
            cboVehiculosTipo.SelectedIndex = -1

            cboVehiculosTipo.SelectedValue = Val(str_retorno.Split("|")(2))
            TxtCodigo.Text = str_retorno.Split("|")(3)
            Call Buscar_Datos()
        End If
        ' Cleared so a later dialog closed without a choice is not read as this one.
        str_retorno = ""
    End Sub

    Private Sub cmdImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click
        ' The cursor is reset after the Try block, so it comes back even when the report fails.
        Cursor = Cursors.WaitCursor

        Try
            Dim Infe As New infModelos

            Call Cargar_Informes(Infe)
            Dim Visor As New VisorReporte
            Visor.crvReportes.ReportSource = Infe
            Visor.Text = "Reporte de Modelos"
            Visor.MdiParent = Me.ParentForm
            Visor.ShowDialog()
            ' The report objects are freed only once the modal viewer has closed.
            Visor.Dispose()
            Infe.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Imprimir", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Cursor = Cursors.Default
    End Sub
End Class
