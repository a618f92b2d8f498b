Imports clsValviria

''' <summary>
''' Master of vehicles (syroBex.Vehiculos): a plate looks the vehicle up; Guardar creates or
''' updates it, Eliminar removes it, Imprimir shows infVehiculos. The model list follows the
''' chosen brand and vehicle type.
''' </summary>
Public Class TageVehiculos

    ''' <summary>
    ''' Carries the vehicle's id and fields from Buscar_Datos to Grabar and Eliminar.
    ''' </summary>
    Private _clsVehiculo As New syroBex.Vehiculos
    Private _clsMarca As New syroBex.Marcas
    Private _clsVehiculosTipo As New syroBex.VehiculosTipo
    Private _clsModelo As New syroBex.Modelos
    ''' <summary>
    ''' Parses the typed R.U.T. on save into the number and check digit stored in the DTO.
    ''' </summary>
    Private _rut As New clsValviria.RUT
    Private dsCboVehiculosTipo As New DataSet
    ''' <summary>
    ''' Reused each time the model list is refilled for a new brand and type pair.
    ''' </summary>
    Private dsCboModelo As New DataSet

    Private Sub TageVehiculos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Every business object needs the connection before the list fills below run.
            _clsVehiculo.strConexion = _dtoEmpresa.Conexionbd
            _clsMarca.strConexion = _dtoEmpresa.Conexionbd
            _clsVehiculosTipo.strConexion = _dtoEmpresa.Conexionbd
            _clsModelo.strConexion = _dtoEmpresa.Conexionbd
            ' Brand and type lists are filled once. The model list depends on both choices, so it
            ' is filled later by Llenar_Modelos.
            _clsMarca.Llenar_cboMarcaWForms(cboMarca)
            _clsVehiculosTipo.Llenar_cboVehiculosTipoWForms2(cboVehiculosTipo, dsCboVehiculosTipo, False)
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to lookup mode. The model list is unbound because it is only valid for a
    ''' brand and type pair. Active starts unchecked, so a new vehicle is saved as "N" unless the
    ''' user checks it.
    ''' </summary>
    Sub Limpiar_Campos()
        For Each txt As TextBox In New TextBox() {txtPatente, txtAno, txtKilometraje, txtVin, txtRut, txtChofer}
            txt.Text = ""
        Next
        cboMarca.SelectedIndex = -1
        cboVehiculosTipo.SelectedIndex = -1
        cboModelo.DataSource = Nothing
        chkVigente.Checked = False
        _clsVehiculo.DTO = New syroBex.dtoVehiculos
        txtPatente.Enabled = True
        btnBuscar.Enabled = True
        cmdGuardar.Enabled = False
        cmdEliminar.Enabled = False
        cmdImprimir.Enabled = True
    End Sub

    ''' <summary>
    ''' Val of the selection &amp; "" turns no selection into 0. For example, with no brand chosen,
    ''' IDMarca is 0.
    ''' </summary>
    Private Sub Llenar_Modelos()
        Try
            _clsModelo.DTO.IDMarca = Val(cboMarca.SelectedValue & "")
            _clsModelo.DTO.IDVehiculos = Val(cboVehiculosTipo.SelectedValue & "")
            _clsModelo.Llenar_cboModeloWForms(cboModelo, dsCboModelo, False)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both lists. SelectionChangeCommitted fires only on user changes, not when
    ''' code sets SelectedValue, which is why Buscar_Datos calls Llenar_Modelos itself.
    ''' </summary>
    Private Sub cboMarca_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMarca.SelectionChangeCommitted, cboVehiculosTipo.SelectionChangeCommitted
        Llenar_Modelos()
    End Sub

    Private Sub txtPatente_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPatente.Validating
        If txtPatente.Text <> "" Then Buscar_Datos()
    End Sub

    ''' <summary>
    ''' Order matters: brand and type are selected first, then the models are refilled for them, and
    ''' only then is the model selected. Setting the model before the refill would find no matching
    ''' item in the list.
    ''' </summary>
    Sub Buscar_Datos()
        Try
            ' Upper-casing means "ab12" and "AB12" look up the same vehicle.
            _clsVehiculo.DTO.VEHI_PATENTE = UCase(txtPatente.Text)
            _clsVehiculo.Buscar()
            If _clsVehiculo.Existe Then
                cboMarca.SelectedValue = Val(_clsVehiculo.DTO.MARC_ID)
                cboVehiculosTipo.SelectedValue = Val(_clsVehiculo.DTO.VETI_ID)
                Llenar_Modelos()
                cboModelo.SelectedValue = Val(_clsVehiculo.DTO.MODE_ID)
                txtAno.Text = _clsVehiculo.DTO.VEHI_ANO
                txtKilometraje.Text = _clsVehiculo.DTO.VEHI_KILOMETRAJE
                txtVin.Text = _clsVehiculo.DTO.VEHI_VIN
                ' Number and check digit are joined with no separator. For example, "12345678" and
                ' "9" show as "123456789".
                txtRut.Text = _clsVehiculo.DTO.VEHI_RUT & _clsVehiculo.DTO.VEHI_DV
                txtChofer.Text = _clsVehiculo.DTO.VEHI_CHOFER
                ' Only "S" checks the box. Any other value shows the vehicle as inactive.
                chkVigente.Checked = _clsVehiculo.DTO.VEHI_VIGENCIA = "S"
            End If
            ' The box shows the plate in the same case that was searched and that Grabar stores.
            txtPatente.Text = UCase(txtPatente.Text)
            cmdEliminar.Enabled = _clsVehiculo.Existe
            cmdGuardar.Enabled = True
            txtPatente.Enabled = False
            btnBuscar.Enabled = False
            cmdImprimir.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Dim frm As New BVehiculos
        str_retorno = ""
        frm.ShowDialog()
        If Trim(str_retorno) <> "" Then
            ' Unlike the workshop form, the whole returned value is used as the plate, with no "|"
            ' split.
            txtPatente.Text = str_retorno
            Buscar_Datos()
        End If
        str_retorno = ""
    End Sub

    Private Sub cmdGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGuardar.Click
        Try
            ' Assigned first because RUT and DV_Rut are read from it further down.
            _rut.Rut_Con_Formato = txtRut.Text
            ' The DTO keeps the id the search loaded ("0" for a new vehicle).
            If _clsVehiculo.DTO.VEHI_ID = "" Then _clsVehiculo.DTO.VEHI_ID = "0"
            _clsVehiculo.DTO.MARC_ID = Val(cboMarca.SelectedValue & "")
            _clsVehiculo.DTO.VETI_ID = Val(cboVehiculosTipo.SelectedValue & "")
            ' The model id stays text, so no chosen model is sent as "" rather than 0.
            _clsVehiculo.DTO.MODE_ID = cboModelo.SelectedValue & ""
            _clsVehiculo.DTO.VEHI_PATENTE = UCase(txtPatente.Text)
            _clsVehiculo.DTO.VEHI_ANO = txtAno.Text
            _clsVehiculo.DTO.VEHI_KILOMETRAJE = txtKilometraje.Text
            _clsVehiculo.DTO.VEHI_VIN = UCase(txtVin.Text)
            _clsVehiculo.DTO.VEHI_RUT = _rut.RUT
            _clsVehiculo.DTO.VEHI_DV = _rut.DV_Rut
            _clsVehiculo.DTO.VEHI_CHOFER = UCase(txtChofer.Text)
            _clsVehiculo.DTO.VEHI_VIGENCIA = IIf(chkVigente.Checked, "S", "N")
            _clsVehiculo.Grabar()
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        If MsgBox("¿Seguro que desea eliminar este Vehículo?", MsgBoxStyle.Question + vbSystemModal + MsgBoxStyle.YesNo, "Cuidado") = vbNo Then Exit Sub
        Try
            _clsVehiculo.Eliminar()
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' After the company heading from Cargar_Informes, the five report parameters get fixed values
    ''' that do not depend on the plate on screen.
    ''' </summary>
    Private Sub cmdImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click
        Cursor = Cursors.WaitCursor
        Try
            Dim Infe As New infVehiculos
            Call Cargar_Informes(Infe)
            Infe.SetParameterValue("@Patente", "")
            Infe.SetParameterValue("@Vigencia", "")
            Infe.SetParameterValue("@Buscar", "")
            Infe.SetParameterValue("@Orden", "A")
            Infe.SetParameterValue("@Forma", "A")
            Dim Visor As New VisorReporte
            Visor.crvReportes.ReportSource = Infe
            Visor.Text = "Reporte de Vehículos"
            Visor.MdiParent = Me.ParentForm
            Visor.ShowDialog()
            Visor.Dispose()
            Infe.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Imprimir", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Limpiar_Campos()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub
End Class
