' Main window of the program. Its menu opens the other forms of the application. On load, it
' styles the menu, recolors every menu entry through a recursive walk, and shows Presentacion as a
' non-modal child inside this window. Each click handler builds a fresh form, centers it on screen
' and shows it modally, so nothing is kept between openings. The handler stays blocked until that
' dialog closes.
Imports System.Windows.Forms

Public Class AdminEvretix

    Private Sub tlsmSalir_Click(sender As Object, e As EventArgs) Handles tlsmSalir.Click
        ' Closing this window also closes any MDI child it hosts, such as the Presentacion form
        ' opened on load.
        Me.Close()
    End Sub

    Private Sub tlsmUnidadDeMedida_Click(sender As Object, e As EventArgs) Handles tlsmUnidadDeMedida.Click
        ' Same pattern for every menu handler: a new instance on each click means no field values
        ' survive from an earlier opening, and ShowDialog keeps this window's menu unusable until
        ' the dialog is closed.
        Dim frm As New TablaUniMed
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub tlsmProductos_Click(sender As Object, e As EventArgs) Handles tlsmProductos.Click
        Dim frm As New MaestroProductos
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub tlsmListaDePrecios_Click(sender As Object, e As EventArgs) Handles tlsmListaDePrecios.Click
        Dim frm As New MaestroClientes
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub VentasPorProductoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VentasPorProductoToolStripMenuItem.Click
        Dim frm As New ConVentasporProducto
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub tlsmMovtoCargos_Click(sender As Object, e As EventArgs) Handles tlsmMovtoCargos.Click
        Dim frm As New RegCargos_Abonos
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub tlsmCargosAbonos_Click(sender As Object, e As EventArgs) Handles tlsmCargosAbonos.Click
        Dim frm As New CargosAbonos
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub BancosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BancosToolStripMenuItem.Click
        Dim frm As New BancoWeb
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub ConsultaMovimientosPorCargosAbonosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConsultaMovimientosPorCargosAbonosToolStripMenuItem.Click
        Dim frm As New frmConsultaMovto
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub tlsmRegCheques_Click(sender As Object, e As EventArgs) Handles tlsmRegCheques.Click
        Dim frm As New frmEditarCheque
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub tlsmDepositoCheques_Click(sender As Object, e As EventArgs) Handles tlsmDepositoCheques.Click
        Dim frm As New frmDespositos
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub AdminEvretix_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The renderer takes the color table passed to its constructor, so ColorPersonalizado sets
        ' the menu's background and highlight colors, while text color is set per item below.
        Me.MenuStrip1.Renderer = New ToolStripProfessionalRenderer(New ColorPersonalizado)
        ' Only the top-level entries are visited here; RecursiveItemsMenu reaches entries nested
        ' at any depth.
        For Each item As ToolStripItem In MenuStrip1.Items
            RecorrerItemsMenu(item)
        Next
        ' Presentacion becomes a child inside this window and is opened with Show rather than
        ' ShowDialog, so the Load handler returns and the menu stays usable while it is displayed.
        Dim frm As New Presentacion
        frm.MdiParent = Me
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.Show()
        ' Runs after the child is shown, so the menu, not the newly shown child, holds keyboard
        ' focus when the window first appears.
        Me.MenuStrip1.Focus()

    End Sub

    ''' <summary>
    ''' Depth-first walk that paints each item's text white before descending. For example, a top
    ''' entry whose submenu holds two items, one of which has its own single subitem, ends with four
    ''' items recolored.
    ''' </summary>
    Private Sub RecorrerItemsMenu(ByVal item As ToolStripItem)
        item.ForeColor = Drawing.Color.White
        ' TryCast yields Nothing instead of throwing for items that cannot own a dropdown, such as
        ' separators; those are still recolored but not descended into.
        Dim submenu As ToolStripDropDownItem = TryCast(item, ToolStripDropDownItem)
        ' An item that can own a dropdown but has an empty DropDownItems collection simply ends
        ' the recursion for that branch.
        If Not submenu Is Nothing Then
            For Each subitem As ToolStripItem In submenu.DropDownItems
                RecorrerItemsMenu(subitem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' No Handles clause is attached here, so no menu event reaches this method through this
    ''' declaration.
    ''' </summary>
    Private Sub RecordatoriosToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Opens the credits query ("Ver Créditos").
    ''' </summary>
    Private Sub mnuVerCreditos_Click(sender As Object, e As EventArgs) Handles mnuVerCreditos.Click
        Dim frm As New frmVerCreditos
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub MarcaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcaToolStripMenuItem.Click
        Dim frm As New TageMarcas
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub ModeloToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModeloToolStripMenuItem.Click
        Dim frm As New TageModelos
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub TipoVehiculoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TipoVehiculoToolStripMenuItem.Click
        Dim frm As New TageVehiculosTipo
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub TallerVehiculoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TallerVehiculoToolStripMenuItem.Click
        Dim frm As New TageTallerVehiculo
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub TipoReparacionMantenciónToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TipoReparacionMantenciónToolStripMenuItem.Click
        Dim frm As New TageTipoReparacionMantencion
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub MantenciónVehiculoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MantenciónVehiculoToolStripMenuItem.Click
        Dim frm As New TageVehiculosMantencion
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub VehículoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VehículoToolStripMenuItem.Click
        ' Handlers from here down follow the same modal, centered, new-instance pattern as the
        ' ones above.
        Dim frm As New TageVehiculos
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()

    End Sub

    Private Sub FichaVehículoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FichaVehículoToolStripMenuItem.Click
        Dim frm As New frmInfFicha
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub ProximaMantenciónToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProximaMantenciónToolStripMenuItem.Click
        Dim frm As New frmInfProximaMantencion
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub TrabajosTallerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TrabajosTallerToolStripMenuItem.Click
        Dim frm As New frmInfTrabajosTaller
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

    Private Sub ListaDePreciosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListaDePreciosToolStripMenuItem.Click
        ' As with every other handler, ShowDialog returns only after the user closes the form, and
        ' the instance is not reused afterward.
        Dim frm As New frmListaPrecio
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.ShowDialog()
    End Sub

End Class
