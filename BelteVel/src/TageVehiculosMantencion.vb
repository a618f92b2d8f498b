''' <summary>
''' Maintenance record of a vehicle (syroBex.FichaVehiculo): a plate lists the vehicle's work
''' records; a double-click loads one. Guardar records a new one or updates the loaded one,
''' Eliminar removes the loaded one.
''' </summary>
Public Class TageVehiculosMantencion

    ''' <summary>
    ''' Holds the work record being edited. A FIVE_ID of "0" marks a new one.
    ''' </summary>
    Private _clsFicha As New syroBex.FichaVehiculo
    ''' <summary>
    ''' Found by plate. Its VEHI_ID links every work record saved on this form.
    ''' </summary>
    Private _clsVehiculo As New syroBex.Vehiculos
    Private _clsReparacion As New syroBex.ReparacionMantencion
    Private _clsTaller As New syroBex.TallerVehiculo
    Private dsCboReparacion As New DataSet
    Private dsCboTaller As New DataSet

    Private Sub TageVehiculosMantencion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            _clsFicha.strConexion = _dtoEmpresa.Conexionbd
            _clsVehiculo.strConexion = _dtoEmpresa.Conexionbd
            _clsReparacion.strConexion = _dtoEmpresa.Conexionbd
            _clsTaller.strConexion = _dtoEmpresa.Conexionbd
            ' Repair types and workshops are loaded once and reused for every vehicle.
            _clsReparacion.Llenar_cboReparacionMantencion(cboReparacion, dsCboReparacion, False)
            _clsTaller.Llenar_cboTallerVehiculo(cboTaller, dsCboTaller, False)
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Back to plate entry: the record fields are cleared, the grid is unbound and Save is turned
    ''' off until a vehicle is found.
    ''' </summary>
    Sub Limpiar_Campos()
        txtPatente.Text = ""
        Limpiar_Ficha()
        grdFichas.DataSource = Nothing
        txtPatente.Enabled = True
        btnBuscarPatente.Enabled = True
        cmdGuardar.Enabled = False
    End Sub

    ''' <summary>
    ''' Starts a blank record for the current vehicle. FIVE_ID "0" and the vehicle's id make the
    ''' next Grabar create a new record. Dates start at today and both mileages at "0". Delete stays
    ''' off until a grid row is double-clicked.
    ''' </summary>
    Private Sub Limpiar_Ficha()
        _clsFicha.DTO = New syroBex.dtoFichaVehiculo
        _clsFicha.DTO.FIVE_ID = "0"
        _clsFicha.DTO.VEHI_ID = _clsVehiculo.DTO.VEHI_ID
        cboReparacion.SelectedIndex = -1
        cboTaller.SelectedIndex = -1
        dtpFecha.Value = Now.Date
        dtpFechaProx.Value = Now.Date
        txtDescripcion.Text = ""
        txtTipoTrabajo.Text = ""
        txtKilometraje.Text = "0"
        txtKilometrajeProx.Text = "0"
        cmdEliminar.Enabled = False
    End Sub

    Private Sub txtPatente_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPatente.Validating
        If txtPatente.Text <> "" Then Buscar_Vehiculo()
    End Sub

    Sub Buscar_Vehiculo()
        Try
            _clsVehiculo.DTO.VEHI_PATENTE = UCase(txtPatente.Text)
            _clsVehiculo.Buscar()
            ' An unknown plate only shows a message. The form stays in plate-entry mode.
            If Not _clsVehiculo.Existe Then
                MsgBox("No existe el vehículo.", MsgBoxStyle.Information)
                Exit Sub
            End If
            txtPatente.Text = _clsVehiculo.DTO.VEHI_PATENTE
            txtPatente.Enabled = False
            btnBuscarPatente.Enabled = False
            cmdGuardar.Enabled = True
            ' Runs after the vehicle lookup so the new record DTO gets this vehicle's id.
            Limpiar_Ficha()
            Mostrar_Fichas()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' The grid is listed by the plate text. With AutoGenerateColumns off, only the designer's
    ''' columns show, and the double-click handler needs one named FIVE_ID.
    ''' </summary>
    Private Sub Mostrar_Fichas()
        _clsFicha.BuscarVehiculo(txtPatente.Text)
        grdFichas.AutoGenerateColumns = False
        ' With no records the grid is unbound rather than bound to an empty table.
        grdFichas.DataSource = IIf(_clsFicha.Existe, _clsFicha.dsDataSet.Tables(0), Nothing)
    End Sub

    Private Sub btnBuscarPatente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscarPatente.Click
        Dim frm As New BVehiculos
        str_retorno = ""
        frm.ShowDialog()
        If Trim(str_retorno) <> "" Then
            txtPatente.Text = str_retorno
            Buscar_Vehiculo()
        End If
        str_retorno = ""
    End Sub

    Private Sub grdFichas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFichas.DoubleClick
        ' The grid may have no current row, for example when it is empty.
        If grdFichas.CurrentRow Is Nothing Then Exit Sub
        Try
            ' Only the id comes from the grid row. The full record is read again by that id.
            _clsFicha.Buscar(Val(grdFichas.CurrentRow.Cells("FIVE_ID").Value & ""))
            If _clsFicha.Existe Then
                Dim fila As DataRow = _clsFicha.dsDataSet.Tables(0).Rows(0)
                ' Setting the loaded id makes the next Grabar update this record instead of
                ' creating one.
                _clsFicha.DTO.FIVE_ID = fila("FIVE_ID") & ""
                cboReparacion.SelectedValue = fila("REMA_ID")
                cboTaller.SelectedValue = fila("TAVE_ID")
                dtpFecha.Value = fila("FIVE_FECHA")
                dtpFechaProx.Value = fila("FIVE_FECHA_PROX")
                txtDescripcion.Text = fila("FIVE_DESCRIPCION") & ""
                txtTipoTrabajo.Text = fila("FIVE_TIPO_TRABAJO") & ""
                txtKilometraje.Text = fila("FIVE_KILOMETRAJE") & ""
                txtKilometrajeProx.Text = fila("FIVE_KILOMETRAJE_PROX") & ""
                cmdEliminar.Enabled = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Saves under whatever FIVE_ID the DTO holds: "0" for a new record or the id of the
    ''' double-clicked one. Dates go as dd/MM/yyyy text, so 5 March 2024 becomes "05/03/2024".
    ''' Mileage goes through Val, so "12a" gives 12 and an empty box gives 0.
    ''' </summary>
    Private Sub cmdGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGuardar.Click
        Try
            _clsFicha.DTO.VEHI_ID = _clsVehiculo.DTO.VEHI_ID
            _clsFicha.DTO.REMA_ID = cboReparacion.SelectedValue & ""
            _clsFicha.DTO.TAVE_ID = cboTaller.SelectedValue & ""
            _clsFicha.DTO.FIVE_FECHA = Format(dtpFecha.Value, "dd/MM/yyyy")
            _clsFicha.DTO.FIVE_FECHA_PROX = Format(dtpFechaProx.Value, "dd/MM/yyyy")
            _clsFicha.DTO.FIVE_DESCRIPCION = UCase(txtDescripcion.Text)
            _clsFicha.DTO.FIVE_TIPO_TRABAJO = UCase(txtTipoTrabajo.Text)
            _clsFicha.DTO.FIVE_KILOMETRAJE = Val(txtKilometraje.Text)
            _clsFicha.DTO.FIVE_KILOMETRAJE_PROX = Val(txtKilometrajeProx.Text)
            _clsFicha.Grabar()
            ' The vehicle stays selected. Only the record fields are reset, and the grid is
            ' reloaded to show the change.
            Limpiar_Ficha()
            Mostrar_Fichas()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        If MsgBox("¿Seguro que desea eliminar este registro?", MsgBoxStyle.Question + vbSystemModal + MsgBoxStyle.YesNo, "Cuidado") = vbNo Then Exit Sub
        Try
            ' Removes the record loaded by the last double-click. Delete is only enabled after
            ' one.
            _clsFicha.Eliminar()
            Limpiar_Ficha()
            Mostrar_Fichas()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the vehicle as well as the record, back to plate entry.
    ''' </summary>
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Limpiar_Campos()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub
End Class
