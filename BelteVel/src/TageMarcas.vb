''' <summary>
''' Master of vehicle brands (syroBex.Marcas): a code looks the brand up; Guardar creates or
''' updates it, Eliminar removes it, Imprimir shows infMarcas.
''' </summary>
Public Class TageMarcas

    Private _clsMarca As New syroBex.Marcas

    Private Sub TageMarcas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.KeyPreview = True
            _clsMarca.strConexion = _dtoEmpresa.Conexionbd
            Call Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Sub Limpiar_Campos()
        TxtCodigo.Text = ""
        TxtDescripcion.Text = ""
        chkVigente.Checked = False
        TxtCodigo.Enabled = True
        cmdGuardar.Enabled = False
        cmdEliminar.Enabled = False
        cmdImprimir.Enabled = True
        TxtCodigo.Focus()
    End Sub

    Private Sub TxtCodigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtCodigo.KeyPress
        If InStr(1, "0123456789" & vbBack & vbCr, e.KeyChar, CompareMethod.Binary) = 0 Then e.KeyChar = ChrW(0)
    End Sub

    Private Sub TxtCodigo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtCodigo.Validating
        If TxtCodigo.Text <> "" Then Buscar_Datos()
    End Sub

    Function Buscar_Datos() As Boolean
        Try
            _clsMarca.dsDataSet.Clear()
            _clsMarca.DTO.Codigo = Val(TxtCodigo.Text)
            _clsMarca.Buscar()
            TxtDescripcion.Text = _clsMarca.DTO.Descripcion
            chkVigente.Checked = _clsMarca.DTO.Vigencia = "S"
            cmdEliminar.Enabled = _clsMarca.Existe
            cmdGuardar.Enabled = True
            TxtCodigo.Enabled = False
            cmdImprimir.Enabled = False
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
            Return False
        End Try
    End Function

    Private Sub TageMarcas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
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
            _clsMarca = New syroBex.Marcas
            _clsMarca.strConexion = _dtoEmpresa.Conexionbd
            _clsMarca.DTO.Codigo = Val(TxtCodigo.Text)
            _clsMarca.DTO.Descripcion = UCase(TxtDescripcion.Text)
            _clsMarca.DTO.Vigencia = IIf(chkVigente.Checked, "S", "N")
            _clsMarca.Grabar()
            Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        If MsgBox("¿Seguro que desea eliminar esta Marca?", MsgBoxStyle.Question + vbSystemModal + MsgBoxStyle.YesNo, "Cuidado") = vbNo Then Exit Sub
        Try
            _clsMarca.DTO.Codigo = Val(TxtCodigo.Text)
            _clsMarca.Eliminar()
            Call Limpiar_Campos()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImprimir.Click
        Cursor = Cursors.WaitCursor
        Try
            Dim Infe As New infMarcas
            Call Cargar_Informes(Infe)
            Dim Visor As New VisorReporte
            Visor.crvReportes.ReportSource = Infe
            Visor.Text = "Reporte de Marcas"
            Visor.MdiParent = Me.ParentForm
            Visor.ShowDialog()
            Visor.Dispose()
            Infe.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Imprimir", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Cursor = Cursors.Default
    End Sub
End Class
