Public Class Pant004

    Private Sub Pant004_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Dock = DockStyle.Fill
        Try
            ' Hours and minutes are kept as text, read as a pair by the services' timers.
            nudSincHoras.Value = Val(General.datos.ConfigServices.Sincronizador.Horas)
            nudSincMinutos.Value = Val(General.datos.ConfigServices.Sincronizador.Minutos)
            nudFolHoras.Value = Val(General.datos.ConfigServices.SolicitarFolios.Horas)
            nudFolMinutos.Value = Val(General.datos.ConfigServices.SolicitarFolios.Minutos)

            dgvFolios.Columns.Add("TipoDocto", "Tipo")
            dgvFolios.Columns.Add("DescDocto", "Documento")
            dgvFolios.Columns.Add("MinimoFolios", "Mínimo Folios")
            dgvFolios.Columns.Add("CantidadFolios", "Folios a Solicitar")
            dgvFolios.Columns(0).ReadOnly = True
            dgvFolios.Columns(1).ReadOnly = True
            For Each Folio As clsSII.ClteConfigServicesSolicitarFoliosFolios In General.datos.ConfigServices.SolicitarFolios.Folios
                dgvFolios.Rows.Add(Folio.TipoDocto, Folio.DescDocto, Folio.MinimoFolios, Folio.CantidadFolios)
            Next
            nudSincHoras.Focus()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub nudSinc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSincHoras.GotFocus, nudSincMinutos.GotFocus
        lblHelp.Text = "Cada cuánto tiempo (horas y minutos) el servicio envía los documentos (DTE) al servicio de sincronización."
    End Sub

    Private Sub nudFol_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudFolHoras.GotFocus, nudFolMinutos.GotFocus
        lblHelp.Text = "Cada cuánto tiempo (horas y minutos) el servicio revisa los folios disponibles y solicita nuevos."
    End Sub

    Private Sub dgvFolios_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvFolios.GotFocus
        lblHelp.Text = "Por tipo de documento: cuando quedan menos folios que el mínimo, se solicita la cantidad indicada."
    End Sub

    Private Sub nudSincHoras_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSincHoras.ValueChanged
        General.datos.ConfigServices.Sincronizador.Horas = nudSincHoras.Value.ToString
    End Sub

    Private Sub nudSincMinutos_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSincMinutos.ValueChanged
        General.datos.ConfigServices.Sincronizador.Minutos = nudSincMinutos.Value.ToString
    End Sub

    Private Sub nudFolHoras_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudFolHoras.ValueChanged
        General.datos.ConfigServices.SolicitarFolios.Horas = nudFolHoras.Value.ToString
    End Sub

    Private Sub nudFolMinutos_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudFolMinutos.ValueChanged
        General.datos.ConfigServices.SolicitarFolios.Minutos = nudFolMinutos.Value.ToString
    End Sub

    Private Sub dgvFolios_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFolios.CellEndEdit
        ' The settings hold whole numbers; text that is not a number is kept as 0.
        Dim valor As String = CStr(CLng(Fix(Val(dgvFolios.Rows(e.RowIndex).Cells(e.ColumnIndex).Value & ""))))
        dgvFolios.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = valor
        With General.datos.ConfigServices.SolicitarFolios.Folios(e.RowIndex)
            If e.ColumnIndex = 2 Then .MinimoFolios = valor
            If e.ColumnIndex = 3 Then .CantidadFolios = valor
        End With
    End Sub

    Private Sub cmdGuardar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGuardar.GotFocus
        lblHelp.Text = "Graba la configuración para los servicios."
    End Sub

    Private Sub cmdGuardar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGuardar.Click
        CType(Me.MdiParent, Config).Validar_Datos()
    End Sub
End Class
