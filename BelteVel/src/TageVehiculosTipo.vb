' Windows form for maintaining vehicle types: a numeric code is typed or picked from a lookup
' dialog, the record is loaded through the syroBex.VehiculosTipo object, and it can then be saved
' or deleted, or the list printed as a Crystal report. Button states mark two modes:
' Limpiar_Campos returns to code entry, and Buscar_Datos switches to editing with the code locked.
' Saving and deleting each replace the data object with a fresh one on the same connection, then
' reset the form. The lookup dialog returns its choice through the shared str_retorno string,
' which is cleared before and after each use.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Imports System.Data.SqlClient
Public Class TageVehiculosTipo
    ''' <summary>
    ''' Holds the record last loaded by Buscar_Datos, so the VETI_ID that delete sends is the one
    ''' from the last search.
    ''' </summary>
    Private _clsVehiculosTipo As New syroBex.VehiculosTipo
    Private _clsMarca As New syroBex.Marcas

    Private Sub TageVehiculosTipo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter acts like Tab, and Shift+Enter moves backward because ProcessTabKey gets Not
        ' e.Shift as its forward flag; Handled keeps the Enter from reaching the control.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            Me.ProcessTabKey(Not e.Shift)
        End If
    End Sub

    Private Sub TageVehiculosTipo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Needed so the form's KeyDown sees keys before the focused control does.
            Me.KeyPreview = True
            ' The connection strings must be set before any Buscar call.
            _clsVehiculosTipo.strConexion = _dtoEmpresa.Conexionbd
            _clsMarca.strConexion = _dtoEmpresa.Conexionbd
            Limpiar_Campos()
            txtCodigo.Focus()
        Catch ex As Exception

            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Entry mode: the code is editable, search and print are offered, and save and delete stay off
    ''' until a record is loaded.
    ''' </summary>
    Sub Limpiar_Campos()
        txtCodigo.Text = ""
        txtDescripcion.Text = ""
        chkVigente.Checked = False

        txtCodigo.Enabled = True
        cmdGuardar.Enabled = False
        cmdEliminar.Enabled = False
        btnBuscar.Enabled = True
        cmdImprimir.Enabled = True
    End Sub

    Private Sub txtCodigo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodigo.KeyDown
        Try
            If e.KeyCode = Keys.F2 Then
                Dim frm As New BVehiculosTipo()
                str_retorno = ""
                frm.ShowDialog()
                ' An empty return means the dialog closed without a choice; otherwise the second
                ' "|"-separated field is the code, so a return of "x|15" loads code 15.
                If Trim(str_retorno) <> "" Then
                    txtCodigo.Text = str_retorno.Split("|"c)(1)
                    Buscar_Datos()
                End If
                str_retorno = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtCodigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigo.KeyPress
        ' Only digits, Backspace (Chr 8) and Enter (Chr 13) pass; any other key becomes Chr(0) and
        ' is dropped.
        If InStr(1, "0123456789" & Chr(8) & Chr(13), e.KeyChar) = 0 Then
            e.KeyChar = Chr(0)
        End If
    End Sub

    Private Sub txtCodigo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtCodigo.Validating
        Try
            If txtCodigo.Text <> "" Then
                ' Leaving a non-empty code field triggers the load; e.Cancel stays False, so focus
                ' moves on even when the load fails.
                If Not Buscar_Datos() Then
                    e.Cancel = False
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Function Buscar_Datos() As Boolean
        Try
            ' Clearing first keeps rows from an earlier search out of this result.
            _clsVehiculosTipo.dsDataSet.Clear()
            _clsVehiculosTipo.DTO.VETI_CODIGO = Val(txtCodigo.Text)
            _clsVehiculosTipo.Buscar()
            txtDescripcion.Text = _clsVehiculosTipo.DTO.VETI_DESCRIPCION
            ' A stored "S" checks the box; any other value leaves it clear.
            chkVigente.Checked = _clsVehiculosTipo.DTO.VETI_VIGENCIA = "S"
            cmdCancelar.Enabled = True
            ' Only an existing record can be deleted, but saving is enabled either way, so an
            ' unknown code is treated as a new entry.
            If _clsVehiculosTipo.Existe Then
                cmdEliminar.Enabled = True
            Else
                cmdEliminar.Enabled = False
            End If
            cmdGuardar.Enabled = True
            txtCodigo.Enabled = False
            btnBuscar.Enabled = False
            cmdImprimir.Enabled = False
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation)
            Return False
        End Try
    End Function

    Private Sub Grabar_Click(sender As Object, e As EventArgs)
        Try
            ' A fresh instance, with VETI_ID cleared, means only the code, uppercased description
            ' and S/N flag are sent.
            _clsVehiculosTipo = New syroBex.VehiculosTipo()
            _clsVehiculosTipo.strConexion = _dtoEmpresa.Conexionbd

            _clsVehiculosTipo.DTO.VETI_ID = Nothing
            _clsVehiculosTipo.DTO.VETI_CODIGO = Val(Me.txtCodigo.Text)
            _clsVehiculosTipo.DTO.VETI_DESCRIPCION = UCase(Me.txtDescripcion.Text)
            _clsVehiculosTipo.DTO.VETI_VIGENCIA = IIf(chkVigente.Checked, "S", "N")
            _clsVehiculosTipo.Grabar()
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation)
        End Try
    End Sub

    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub cmdCancelar_Click(sender As Object, e As EventArgs) Handles cmdCancelar.Click
        Limpiar_Campos()
    End Sub

    Private Sub cmdGuardar_Click(sender As Object, e As EventArgs) Handles cmdGuardar.Click
        Try
            ' A fresh instance, with VETI_ID cleared, means only the code, uppercased description
            ' and S/N flag are sent to Grabar.
            _clsVehiculosTipo = New syroBex.VehiculosTipo()
            _clsVehiculosTipo.strConexion = _dtoEmpresa.Conexionbd

            _clsVehiculosTipo.DTO.VETI_ID = Nothing
            _clsVehiculosTipo.DTO.VETI_CODIGO = Val(Me.txtCodigo.Text)
            _clsVehiculosTipo.DTO.VETI_DESCRIPCION = UCase(Me.txtDescripcion.Text)
            _clsVehiculosTipo.DTO.VETI_VIGENCIA = IIf(chkVigente.Checked, "S", "N")
            _clsVehiculosTipo.Grabar()
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation)
        End Try
    End Sub

    Private Sub cmdEliminar_Click(sender As Object, e As EventArgs) Handles cmdEliminar.Click
        ' Answering No returns before anything is changed.
        If MsgBox("¿Seguro que desea eliminar este tipo de vehículo?", vbQuestion + vbSystemModal + vbYesNo, "Cuidado") = vbNo Then
            Exit Sub
        End If

        Try
            ' The ID is read before the object is replaced, because the new instance does not
            ' carry the loaded record.
            Dim idferco As Integer = _clsVehiculosTipo.DTO.VETI_ID
            _clsVehiculosTipo = New syroBex.VehiculosTipo()
            _clsVehiculosTipo.strConexion = _dtoEmpresa.Conexionbd

            _clsVehiculosTipo.DTO.VETI_ID = idferco
            _clsVehiculosTipo.Eliminar()
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation)
        End Try
    End Sub

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        Try


            Dim frm As New BVehiculosTipo()
            str_retorno = ""
            frm.ShowDialog()
            If Trim(str_retorno) <> "" Then
                ' As on F2, the code is the second "|"-separated field.
                txtCodigo.Text = str_retorno.Split("|"c)(1)
                Buscar_Datos()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Cleared after the Try, so a failed load leaves no value behind for the next dialog.
        str_retorno = ""
    End Sub

    Private Sub cmdImprimir_Click(sender As Object, e As EventArgs) Handles cmdImprimir.Click
        ' The cursor is restored after the Try, so it resets even when the report fails.
        Me.Cursor = Cursors.WaitCursor


        Try
            Dim Reporte As New infVehiculosTipo

            ' Cargar_Informes prepares the report before it is bound to the viewer.
            Cargar_Informes(Reporte)

            Dim frmVisor As New VisorReporte
            frmVisor.crvReportes.ReportSource = Reporte
            frmVisor.Text = "Reporte de Típo Vehículos "
            frmVisor.MdiParent = Me.ParentForm
            ' The viewer is modal, so the report and viewer are disposed only after the user
            ' closes it.
            frmVisor.ShowDialog()
            frmVisor.Dispose()
            Reporte.Dispose()

        Catch ex As Exception

            MessageBox.Show(ex.Message, "Imprimir", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub txtCodigo_TextChanged(sender As Object, e As EventArgs) Handles txtCodigo.TextChanged

    End Sub
End Class
