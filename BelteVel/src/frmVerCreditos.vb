' Lists client credit balances, filters them by company name as the user types, and shows the
' selected client's limits in the side labels. On load it sets the connection string and then
' fills the grid through a shared DataView. The document dialog is keyed on the current labels,
' and the list reloads once that dialog closes.
Imports syroBex

Public Class frmVerCreditos
    Private _clsCreditos As panPrincipal = New panPrincipal
    Private _dv As DataView = New DataView

    Private Sub btbSalir_Click(sender As Object, e As EventArgs) Handles btbSalir.Click
        Me.Close()
    End Sub


    Private Sub frmVerCreditos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The connection string must be set before Buscar_Informacion runs, because the search
        ' uses it.
        _clsCreditos.strConexion = _dtoEmpresa.Conexionbd
        Buscar_Informacion()
    End Sub

    Public Sub Buscar_Informacion()

        _clsCreditos.Buscar_Creditos()
        ' When Existe is false, the grid and total keep whatever they showed before.
        If _clsCreditos.Existe = True Then
            dgvDatos.AutoGenerateColumns = False

            ' The same DataView is reused on each reload, so a RowFilter already typed into
            ' txtBuscar still applies to fresh data.
            _dv.Table = _clsCreditos.dsCreditos.Tables(0)
            dgvDatos.DataSource = _dv

            ' Compute sums the whole table and ignores the view's filter, so the total stays the
            ' same while filtering. For example, Utilizado values 1500 and 2500 give "4,000".
            txtTotal.Text = Format(_clsCreditos.dsCreditos.Tables(0).Compute("SUM(Utilizado)", ""), "#,##0")


        End If

    End Sub

    Private Sub txtBuscar_TextChanged(sender As Object, e As EventArgs) Handles txtBuscar.TextChanged
        ' Empty text gives '%%', which shows every row.
        _dv.RowFilter = String.Format("CLTE_RAZON_SOCIAL like '%{0}%'", Filtro_Like(txtBuscar.Text))
    End Sub

    Private Sub dgvDatos_SelectionChanged(sender As Object, e As EventArgs) Handles dgvDatos.SelectionChanged
        If dgvDatos.SelectedRows.Count > 0 Then
            Dim dgvr = dgvDatos.CurrentRow
            If dgvr Is Nothing = False Then
                lblRUT.Text = dgvr.Cells("CLTE_RUT").Value.ToString
                lblNombre.Text = dgvr.Cells("CLTE_RAZON_SOCIAL").Value.ToString
                lblCredMax.Text = "$ " & Format(dgvr.Cells("CLTE_CREDITO_APROBADO").Value, "#,##0")
                lblCredUti.Text = "$ " & Format(dgvr.Cells("Utilizado").Value, "#,##0")
                lblCantDocto.Text = Format(dgvr.Cells("Cantidad").Value, "#,##0") & " doctos."
                lblPlazo.Text = dgvr.Cells("CLTE_PLAZO_MAXIMO").Value.ToString & " días"
                ' Available credit is the approved limit minus the amount used. For example,
                ' 100000 − 40000 shows "$ 60,000".
                lblCreDispo.Text = "$ " & Format(dgvr.Cells("CLTE_CREDITO_APROBADO").Value - dgvr.Cells("Utilizado").Value, "#,##0")
            End If
        End If

    End Sub

    Private Sub btnVerChueques_Click(sender As Object, e As EventArgs) Handles btnVerChueques.Click
        Dim frm As New frmVerDocumentos
        frm.StartPosition = FormStartPosition.CenterScreen
        ' The dialog identifies the client from these labels, so it shows whichever row was last
        ' selected.
        frm.lblRUT.Text = lblRUT.Text
        frm.lblNombre.Text = lblNombre.Text

        frm.ShowDialog()
        ' Reloading after the modal dialog closes picks up any changes to the used amounts.
        Buscar_Informacion()

    End Sub
End Class
