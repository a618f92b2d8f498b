<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdminEvretix
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MantencíonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsmUnidadDeMedida = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsmProductos = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsmListaDePrecios = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsmCargosAbonos = New System.Windows.Forms.ToolStripMenuItem()
        Me.BancosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VehículosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarcaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoVehiculoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModeloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TallerVehiculoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TipoReparacionMantenciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VehículoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsmMovtoCargos = New System.Windows.Forms.ToolStripMenuItem()
        Me.MantenciónVehiculoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChequesEnCarteraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsmRegCheques = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsmDepositoCheques = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsultasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VentasPorProductoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsultaMovimientosPorCargosAbonosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVerCreditos = New System.Windows.Forms.ToolStripMenuItem()
        Me.FichaVehículoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProximaMantenciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrabajosTallerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsmSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListaDePreciosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MantencíonToolStripMenuItem, Me.tlsmMovtoCargos, Me.MantenciónVehiculoToolStripMenuItem, Me.ChequesEnCarteraToolStripMenuItem, Me.ConsultasToolStripMenuItem, Me.tlsmSalir})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip1.Size = New System.Drawing.Size(790, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MantencíonToolStripMenuItem
        '
        Me.MantencíonToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsmUnidadDeMedida, Me.tlsmProductos, Me.ListaDePreciosToolStripMenuItem, Me.tlsmListaDePrecios, Me.tlsmCargosAbonos, Me.BancosToolStripMenuItem, Me.VehículosToolStripMenuItem})
        Me.MantencíonToolStripMenuItem.Name = "MantencíonToolStripMenuItem"
        Me.MantencíonToolStripMenuItem.Size = New System.Drawing.Size(88, 22)
        Me.MantencíonToolStripMenuItem.Text = "Mantención"
        '
        'tlsmUnidadDeMedida
        '
        Me.tlsmUnidadDeMedida.Name = "tlsmUnidadDeMedida"
        Me.tlsmUnidadDeMedida.Size = New System.Drawing.Size(186, 22)
        Me.tlsmUnidadDeMedida.Text = "Unidad de Medida"
        '
        'tlsmProductos
        '
        Me.tlsmProductos.Name = "tlsmProductos"
        Me.tlsmProductos.Size = New System.Drawing.Size(186, 22)
        Me.tlsmProductos.Text = "Productos"
        '
        'tlsmListaDePrecios
        '
        Me.tlsmListaDePrecios.Name = "tlsmListaDePrecios"
        Me.tlsmListaDePrecios.Size = New System.Drawing.Size(186, 22)
        Me.tlsmListaDePrecios.Text = "Clientes"
        '
        'tlsmCargosAbonos
        '
        Me.tlsmCargosAbonos.Name = "tlsmCargosAbonos"
        Me.tlsmCargosAbonos.Size = New System.Drawing.Size(186, 22)
        Me.tlsmCargosAbonos.Text = "Cargos/Abonos"
        '
        'BancosToolStripMenuItem
        '
        Me.BancosToolStripMenuItem.Name = "BancosToolStripMenuItem"
        Me.BancosToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.BancosToolStripMenuItem.Text = "Bancos"
        '
        'VehículosToolStripMenuItem
        '
        Me.VehículosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarcaToolStripMenuItem, Me.TipoVehiculoToolStripMenuItem, Me.ModeloToolStripMenuItem, Me.TallerVehiculoToolStripMenuItem, Me.TipoReparacionMantenciónToolStripMenuItem, Me.VehículoToolStripMenuItem})
        Me.VehículosToolStripMenuItem.Name = "VehículosToolStripMenuItem"
        Me.VehículosToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.VehículosToolStripMenuItem.Text = "Vehículos"
        '
        'MarcaToolStripMenuItem
        '
        Me.MarcaToolStripMenuItem.Name = "MarcaToolStripMenuItem"
        Me.MarcaToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.MarcaToolStripMenuItem.Text = "Marca"
        '
        'TipoVehiculoToolStripMenuItem
        '
        Me.TipoVehiculoToolStripMenuItem.Name = "TipoVehiculoToolStripMenuItem"
        Me.TipoVehiculoToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.TipoVehiculoToolStripMenuItem.Text = "Tipo Vehiculo"
        '
        'ModeloToolStripMenuItem
        '
        Me.ModeloToolStripMenuItem.Name = "ModeloToolStripMenuItem"
        Me.ModeloToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.ModeloToolStripMenuItem.Text = "Modelo"
        '
        'TallerVehiculoToolStripMenuItem
        '
        Me.TallerVehiculoToolStripMenuItem.Name = "TallerVehiculoToolStripMenuItem"
        Me.TallerVehiculoToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.TallerVehiculoToolStripMenuItem.Text = "Taller Vehiculo"
        '
        'TipoReparacionMantenciónToolStripMenuItem
        '
        Me.TipoReparacionMantenciónToolStripMenuItem.Name = "TipoReparacionMantenciónToolStripMenuItem"
        Me.TipoReparacionMantenciónToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.TipoReparacionMantenciónToolStripMenuItem.Text = "Tipo Reparacion/Mantención"
        '
        'VehículoToolStripMenuItem
        '
        Me.VehículoToolStripMenuItem.Name = "VehículoToolStripMenuItem"
        Me.VehículoToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.VehículoToolStripMenuItem.Text = "Vehículo"
        '
        'tlsmMovtoCargos
        '
        Me.tlsmMovtoCargos.Name = "tlsmMovtoCargos"
        Me.tlsmMovtoCargos.Size = New System.Drawing.Size(213, 22)
        Me.tlsmMovtoCargos.Text = "Movimiento de Cargos y Abonos"
        '
        'MantenciónVehiculoToolStripMenuItem
        '
        Me.MantenciónVehiculoToolStripMenuItem.Name = "MantenciónVehiculoToolStripMenuItem"
        Me.MantenciónVehiculoToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.MantenciónVehiculoToolStripMenuItem.Text = "Mantención Vehiculo"
        '
        'ChequesEnCarteraToolStripMenuItem
        '
        Me.ChequesEnCarteraToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsmRegCheques, Me.tlsmDepositoCheques})
        Me.ChequesEnCarteraToolStripMenuItem.Name = "ChequesEnCarteraToolStripMenuItem"
        Me.ChequesEnCarteraToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.ChequesEnCarteraToolStripMenuItem.Text = "Cheques en Cartera"
        '
        'tlsmRegCheques
        '
        Me.tlsmRegCheques.Name = "tlsmRegCheques"
        Me.tlsmRegCheques.Size = New System.Drawing.Size(202, 22)
        Me.tlsmRegCheques.Text = "Registro Cheque"
        '
        'tlsmDepositoCheques
        '
        Me.tlsmDepositoCheques.Name = "tlsmDepositoCheques"
        Me.tlsmDepositoCheques.Size = New System.Drawing.Size(202, 22)
        Me.tlsmDepositoCheques.Text = "Deposito de Cheques"
        '
        'ConsultasToolStripMenuItem
        '
        Me.ConsultasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VentasPorProductoToolStripMenuItem, Me.ConsultaMovimientosPorCargosAbonosToolStripMenuItem, Me.mnuVerCreditos, Me.FichaVehículoToolStripMenuItem, Me.ProximaMantenciónToolStripMenuItem, Me.TrabajosTallerToolStripMenuItem})
        Me.ConsultasToolStripMenuItem.Name = "ConsultasToolStripMenuItem"
        Me.ConsultasToolStripMenuItem.Size = New System.Drawing.Size(76, 22)
        Me.ConsultasToolStripMenuItem.Text = "Consultas"
        '
        'VentasPorProductoToolStripMenuItem
        '
        Me.VentasPorProductoToolStripMenuItem.Name = "VentasPorProductoToolStripMenuItem"
        Me.VentasPorProductoToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.VentasPorProductoToolStripMenuItem.Text = "Ventas por Producto"
        '
        'ConsultaMovimientosPorCargosAbonosToolStripMenuItem
        '
        Me.ConsultaMovimientosPorCargosAbonosToolStripMenuItem.Name = "ConsultaMovimientosPorCargosAbonosToolStripMenuItem"
        Me.ConsultaMovimientosPorCargosAbonosToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.ConsultaMovimientosPorCargosAbonosToolStripMenuItem.Text = "Consulta Movimientos Cargos/Abonos"
        '
        'mnuVerCreditos
        '
        Me.mnuVerCreditos.Name = "mnuVerCreditos"
        Me.mnuVerCreditos.Size = New System.Drawing.Size(301, 22)
        Me.mnuVerCreditos.Text = "Ver Créditos"
        '
        'FichaVehículoToolStripMenuItem
        '
        Me.FichaVehículoToolStripMenuItem.Name = "FichaVehículoToolStripMenuItem"
        Me.FichaVehículoToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.FichaVehículoToolStripMenuItem.Text = "Ficha Vehículo"
        '
        'ProximaMantenciónToolStripMenuItem
        '
        Me.ProximaMantenciónToolStripMenuItem.Name = "ProximaMantenciónToolStripMenuItem"
        Me.ProximaMantenciónToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.ProximaMantenciónToolStripMenuItem.Text = "Proxima Mantención"
        '
        'TrabajosTallerToolStripMenuItem
        '
        Me.TrabajosTallerToolStripMenuItem.Name = "TrabajosTallerToolStripMenuItem"
        Me.TrabajosTallerToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.TrabajosTallerToolStripMenuItem.Text = "Trabajos Taller"
        '
        'tlsmSalir
        '
        Me.tlsmSalir.Name = "tlsmSalir"
        Me.tlsmSalir.Size = New System.Drawing.Size(45, 22)
        Me.tlsmSalir.Text = "Salir"
        '
        'ListaDePreciosToolStripMenuItem
        '
        Me.ListaDePreciosToolStripMenuItem.Name = "ListaDePreciosToolStripMenuItem"
        Me.ListaDePreciosToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ListaDePreciosToolStripMenuItem.Text = "Lista de Precios"
        '
        'AdminEvretix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(790, 406)
        Me.ControlBox = False
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.IsMdiContainer = True
        Me.Name = "AdminEvretix"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Administración"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MantencíonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsmUnidadDeMedida As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsmProductos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsmListaDePrecios As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsmMovtoCargos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsmSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConsultasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VentasPorProductoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsmCargosAbonos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BancosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConsultaMovimientosPorCargosAbonosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChequesEnCarteraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsmRegCheques As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsmDepositoCheques As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVerCreditos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VehículosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarcaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModeloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TipoVehiculoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TallerVehiculoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TipoReparacionMantenciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MantenciónVehiculoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VehículoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FichaVehículoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProximaMantenciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrabajosTallerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListaDePreciosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
