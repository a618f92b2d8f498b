' Maintains a single repair/maintenance type record, read and written through one
' syroBex.ReparacionMantencion object whose DTO carries the code, description, type ("R"/"M"),
' control ("F"/"K") and vigencia ("S"/"N"). Load sets the connection and resets the form. A code,
' either typed or picked from the search dialog, goes through Buscar_Datos, which fills the fields
' when the record exists, locks the code and enables saving. Save and delete copy the fields back
' into the DTO, call Grabar or Eliminar, and then reset the form.
Imports syroBex

Public Class TageTipoReparacionMantencion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One instance serves every search, save and delete, so its DTO keeps the last search's values
    ''' until the next step overwrites them.
    ''' </summary>
    Private _clsReparacionMantencion As New syroBex.ReparacionMantencion

    Private Sub TageTipoReparacionMantencion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The connection string must be set before any Buscar, Grabar or Eliminar call on this
            ' object.
            _clsReparacionMantencion.strConexion = _dtoEmpresa.Conexionbd
            limpiar_Campos()
            TxtCodigo.Focus()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to its entry state: the code is editable, search and print are on, and save
    ''' and delete stay off until a code has been looked up. The defaults are repair, date control
    ''' and vigente.
    ''' </summary>
    Private Sub limpiar_Campos()
        TxtCodigo.Text = ""
        TxtDescripcion.Text = ""
        chkFecha.Checked = True
        chkKilometraje.Checked = False
        chkReparacion.Checked = True
        chkMantencion.Checked = False
        cmdGuardar.Enabled = False
        btnBuscar.Enabled = True
        cmdImprimir.Enabled = True
        cmdEliminar.Enabled = False
        TxtCodigo.Enabled = True
        chkVigente.Checked = True
    End Sub

    ''' <summary>
    ''' Reparacion and Mantencion behave like a radio pair, so exactly one stays checked. Checking
    ''' Mantencion while Reparacion is checked unchecks Reparacion, which raises this handler again
    ''' with nothing left to change. Unchecking the only checked box re-checks it.
    ''' </summary>
    Private Sub chkReparacion_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkReparacion.CheckedChanged
        If chkReparacion.Checked And chkMantencion.Checked Then
            chkMantencion.Checked = False
        End If

        If chkReparacion.Checked = False And chkMantencion.Checked = False Then
            chkReparacion.Checked = True
        End If
    End Sub

    Private Sub chkMantencion_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkMantencion.CheckedChanged
        If chkReparacion.Checked And chkMantencion.Checked Then
            chkReparacion.Checked = False
        End If

        If chkReparacion.Checked = False And chkMantencion.Checked = False Then
            chkMantencion.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Fecha and Kilometraje follow the same one-of-two rule as Reparacion and Mantencion.
    ''' </summary>
    Private Sub chkFecha_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFecha.CheckedChanged
        If chkFecha.Checked And chkKilometraje.Checked Then
            chkKilometraje.Checked = False
        End If

        If chkFecha.Checked = False And chkKilometraje.Checked = False Then
            chkFecha.Checked = True
        End If
    End Sub

    Private Sub chkKilometraje_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkKilometraje.CheckedChanged
        If chkFecha.Checked And chkKilometraje.Checked Then
            chkFecha.Checked = False
        End If

        If chkFecha.Checked = False And chkKilometraje.Checked = False Then
            chkKilometraje.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' When no record is found, the typed fields are left as they are so the code can be saved as a
    ''' new record. In either case the code is locked and saving is enabled. The function returns
    ''' False only after an exception has been shown.
    ''' </summary>
    Public Function Buscar_Datos() As Boolean
        Try
            ' Clearing the dataset first keeps rows from an earlier search out of this one.
            _clsReparacionMantencion.dsDataSet.Clear()
            _clsReparacionMantencion.DTO.REMA_CODE = TxtCodigo.Text
            _clsReparacionMantencion.Buscar()

            If _clsReparacionMantencion.Existe = False Then
                cmdEliminar.Enabled = False
            Else
                TxtDescripcion.Text = _clsReparacionMantencion.DTO.REMA_DESCRIPCION

                ' Any REMA_TIPO other than "R" shows as mantencion, and any REMA_TIPO_CONTROL
                ' other than "F" shows as kilometraje.
                If _clsReparacionMantencion.DTO.REMA_TIPO = "R" Then
                    chkReparacion.Checked = True
                    chkMantencion.Checked = False
                Else
                    chkReparacion.Checked = False
                    chkMantencion.Checked = True
                End If

                If _clsReparacionMantencion.DTO.REMA_TIPO_CONTROL = "F" Then
                    chkFecha.Checked = True
                    chkKilometraje.Checked = False
                Else
                    chkFecha.Checked = False
                    chkKilometraje.Checked = True
                End If

                ' Only "S" counts as vigente; every other value leaves the box unchecked.
                chkVigente.Checked = _clsReparacionMantencion.DTO.REMA_VIGENCIA = "S"

                cmdEliminar.Enabled = True
            End If

            TxtCodigo.Enabled = False
            cmdGuardar.Enabled = True
            btnBuscar.Enabled = False
            cmdImprimir.Enabled = False

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
            Return False
        End Try
    End Function

    Private Sub TxtCodigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtCodigo.KeyPress
        ' InStr returns 0 when the key is not a digit, backspace (8) or Enter (13), and such keys
        ' are replaced so they are not typed.
        If InStr(1, "0123456789" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = ""
        End If
    End Sub

    Private Sub TxtCodigo_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtCodigo.Validating
        ' An empty code skips the search. A failed search does not cancel validation, so focus
        ' still leaves the box.
        If TxtCodigo.Text <> "" Then
            If Not Buscar_Datos() Then
                e.Cancel = False
                Exit Sub
            End If
        End If
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        limpiar_Campos()
    End Sub

    Private Sub cmdGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGuardar.Click
        Try
            Dim strTipoReparacionMantencion As String = ""
            Dim strTipoKmFecha As String = ""

            _clsReparacionMantencion.DTO.REMA_CODE = TxtCodigo.Text
            _clsReparacionMantencion.DTO.REMA_DESCRIPCION = TxtDescripcion.Text

            ' The paired checkboxes guarantee one choice each: fecha maps to "F", otherwise "K";
            ' mantencion maps to "M", otherwise "R".
            strTipoKmFecha = IIf(chkFecha.Checked = True, "F", "K")
            strTipoReparacionMantencion = IIf(chkMantencion.Checked = True, "M", "R")

            _clsReparacionMantencion.DTO.REMA_TIPO = strTipoReparacionMantencion
            _clsReparacionMantencion.DTO.REMA_TIPO_CONTROL = strTipoKmFecha
            _clsReparacionMantencion.DTO.REMA_VIGENCIA = IIf(chkVigente.Checked = True, "S", "N")


            _clsReparacionMantencion.Grabar()
            limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' A Yes/No prompt guards the delete. The DTO is then filled with the same mapping as saving
    ''' before Eliminar is called.
    ''' </summary>
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Dim Rpta As MsgBoxResult = MsgBox("¿Seguro que desea eliminar este registro?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.SystemModal, "Cuidado")

        If Rpta = vbNo Then
            Exit Sub
        End If

        Try
            Dim strTipoKmFecha As String = ""
            Dim strTipoReparacionMantencion As String = ""
            _clsReparacionMantencion.DTO.REMA_CODE = TxtCodigo.Text
            _clsReparacionMantencion.DTO.REMA_DESCRIPCION = TxtDescripcion.Text

            strTipoKmFecha = IIf(chkFecha.Checked = True, "F", "K")
            strTipoReparacionMantencion = IIf(chkMantencion.Checked = True, "M", "R")

            _clsReparacionMantencion.DTO.REMA_TIPO = strTipoReparacionMantencion
            _clsReparacionMantencion.DTO.REMA_TIPO_CONTROL = strTipoKmFecha
            _clsReparacionMantencion.DTO.REMA_VIGENCIA = IIf(chkVigente.Checked = True, "S", "N")

            _clsReparacionMantencion.Eliminar()
            limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Dim frmExec As New BReparacionMantencion

        ' str_retorno is cleared before the dialog so a leftover value is not taken as a pick. The
        ' dialog's result is "|"-separated and the code is its second field, so "a|15|b" loads
        ' code 15.
        str_retorno = ""

        frmExec.ShowDialog()

        If Trim(str_retorno) <> "" Then
            TxtCodigo.Text = str_retorno.Split("|")(1)
            Buscar_Datos()
        End If

        ' Clearing the value again leaves no stale selection for the next search.
        str_retorno = ""
    End Sub

    Private Sub cmdImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click
        ' The wait cursor covers report loading. Because the reset sits after the Try block, it
        ' also runs when an error is shown.
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim frmRpt As infReparacionMantencion
            Dim frmVisor As VisorReporte

            frmRpt = New infReparacionMantencion()

            Cargar_Informes(frmRpt)

            frmVisor = New VisorReporte
            frmVisor.crvReportes.ReportSource = frmRpt
            frmVisor.Text = "Reporte de Reparacion/Mantencion"
            frmVisor.MdiParent = Me.ParentForm
            ' ShowDialog blocks until the viewer closes, so the viewer and the report are disposed
            ' only after the user is done with them.
            frmVisor.ShowDialog()
            frmVisor.Dispose()
            frmRpt.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Imprimir", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Me.Cursor = Cursors.Default
    End Sub
End Class
