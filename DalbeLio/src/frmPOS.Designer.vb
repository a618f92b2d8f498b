Partial Class frmPOS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOS))
        Me.lblDatosEmpresa = New System.Windows.Forms.Label()
        Me.dgvDetalle = New System.Windows.Forms.DataGridView()
        Me.Codigo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Descripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UniMed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PreUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PreUnitNet = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Descto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Exento = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cllDelete = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.CodigoImpto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PctImptoFijo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PctImptoVar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MontoDescto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorImptoFijo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalImptoFijo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValorImptoVar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TotalImptoVar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescLarga = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PanelBotnera = New System.Windows.Forms.Panel()
        Me.btnOtros = New System.Windows.Forms.Button()
        Me.btn0 = New System.Windows.Forms.Button()
        Me.btnComa = New System.Windows.Forms.Button()
        Me.btnMas = New System.Windows.Forms.Button()
        Me.btnMenos = New System.Windows.Forms.Button()
        Me.btn8 = New System.Windows.Forms.Button()
        Me.btnFactura = New System.Windows.Forms.Button()
        Me.btn9 = New System.Windows.Forms.Button()
        Me.btnBackSpace = New System.Windows.Forms.Button()
        Me.btnBoleta = New System.Windows.Forms.Button()
        Me.btnSuprimir = New System.Windows.Forms.Button()
        Me.btn4 = New System.Windows.Forms.Button()
        Me.btn5 = New System.Windows.Forms.Button()
        Me.btn6 = New System.Windows.Forms.Button()
        Me.btnAsterisco = New System.Windows.Forms.Button()
        Me.btnGato = New System.Windows.Forms.Button()
        Me.btn1 = New System.Windows.Forms.Button()
        Me.btn2 = New System.Windows.Forms.Button()
        Me.btn3 = New System.Windows.Forms.Button()
        Me.btnEnter = New System.Windows.Forms.Button()
        Me.btn7 = New System.Windows.Forms.Button()
        Me.lblCaja = New System.Windows.Forms.Label()
        Me.lblCajero = New System.Windows.Forms.Label()
        Me.lblFecha = New System.Windows.Forms.Label()
        Me.txtIngreso = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTotal = New System.Windows.Forms.TextBox()
        Me.lblSucursal = New System.Windows.Forms.Label()
        Me.lblTipoDocto = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblCliente = New System.Windows.Forms.TextBox()
        Me.grbDescuentosYRecargos = New System.Windows.Forms.GroupBox()
        Me.txtExento = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOtImpuestos = New System.Windows.Forms.TextBox()
        Me.lbOtrimp = New System.Windows.Forms.Label()
        Me.txtIVA = New System.Windows.Forms.TextBox()
        Me.lblIVA = New System.Windows.Forms.Label()
        Me.txtNeto = New System.Windows.Forms.TextBox()
        Me.lblNeto = New System.Windows.Forms.Label()
        Me.txtDescuentos = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtRecargos = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnDeshacerVenta = New System.Windows.Forms.Button()
        Me.cmdDesctRec = New System.Windows.Forms.Button()
        Me.btnCerrarVenta = New System.Windows.Forms.Button()
        Me.txtAPagar = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnRef = New System.Windows.Forms.Button()
        Me.btnProd = New System.Windows.Forms.Button()
        Me.cmdConfig = New System.Windows.Forms.Button()
        Me.pnlAcceso = New System.Windows.Forms.Panel()
        Me.cmdCancelarAcceso = New System.Windows.Forms.Button()
        Me.cmdAceptarAcceso = New System.Windows.Forms.Button()
        Me.txtPasswordAcceso = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.pnlPassword = New System.Windows.Forms.Panel()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.cmdAceptar = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtConfirmar = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.menuPOS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.IngresoGastosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CobranzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DetalleVentasCajaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InformeDetalleDeChequesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SincronizarInformaciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SolicitarFoliosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AperturaDeCajaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CierreDeCajaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuBoleta = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeStyle1 = New DalbeLio.ChangeStyle()
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelBotnera.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grbDescuentosYRecargos.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlAcceso.SuspendLayout()
        Me.pnlPassword.SuspendLayout()
        Me.menuPOS.SuspendLayout()
        Me.menuBoleta.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDatosEmpresa
        '
        Me.lblDatosEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatosEmpresa.Location = New System.Drawing.Point(173, 3)
        Me.lblDatosEmpresa.Name = "lblDatosEmpresa"
        Me.lblDatosEmpresa.Size = New System.Drawing.Size(576, 77)
        Me.lblDatosEmpresa.TabIndex = 1
        Me.lblDatosEmpresa.Text = "Label1ssss"
        Me.lblDatosEmpresa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dgvDetalle
        '
        Me.dgvDetalle.AllowUserToDeleteRows = False
        Me.dgvDetalle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetalle.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvDetalle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetalle.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Codigo, Me.Descripcion, Me.Cantidad, Me.UniMed, Me.PreUnit, Me.PreUnitNet, Me.Descto, Me.Total, Me.Exento, Me.cllDelete, Me.CodigoImpto, Me.PctImptoFijo, Me.PctImptoVar, Me.MontoDescto, Me.ValorImptoFijo, Me.TotalImptoFijo, Me.ValorImptoVar, Me.TotalImptoVar, Me.DescLarga})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDetalle.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetalle.Location = New System.Drawing.Point(10, 115)
        Me.dgvDetalle.Name = "dgvDetalle"
        Me.dgvDetalle.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetalle.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDetalle.RowHeadersVisible = False
        Me.dgvDetalle.Size = New System.Drawing.Size(1005, 343)
        Me.dgvDetalle.TabIndex = 4
        '
        'Codigo
        '
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Codigo.DefaultCellStyle = DataGridViewCellStyle5
        Me.Codigo.FillWeight = 60.0!
        Me.Codigo.Frozen = True
        Me.Codigo.HeaderText = "Código"
        Me.Codigo.MaxInputLength = 20
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Width = 120
        '
        'Descripcion
        '
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Descripcion.DefaultCellStyle = DataGridViewCellStyle6
        Me.Descripcion.HeaderText = "Descripción"
        Me.Descripcion.Name = "Descripcion"
        Me.Descripcion.ReadOnly = True
        Me.Descripcion.Width = 380
        '
        'Cantidad
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cantidad.DefaultCellStyle = DataGridViewCellStyle7
        Me.Cantidad.HeaderText = "Cantidad"
        Me.Cantidad.MaxInputLength = 10
        Me.Cantidad.MinimumWidth = 12
        Me.Cantidad.Name = "Cantidad"
        Me.Cantidad.Width = 80
        '
        'UniMed
        '
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UniMed.DefaultCellStyle = DataGridViewCellStyle9
        Me.UniMed.HeaderText = "U.M."
        Me.UniMed.MinimumWidth = 4
        Me.UniMed.Name = "UniMed"
        Me.UniMed.ReadOnly = True
        Me.UniMed.Width = 60
        '
        'PreUnit
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.Format = "N3"
        DataGridViewCellStyle11.NullValue = Nothing
        Me.PreUnit.DefaultCellStyle = DataGridViewCellStyle11
        Me.PreUnit.FillWeight = 120.0!
        Me.PreUnit.HeaderText = "P. Unitario"
        Me.PreUnit.MaxInputLength = 15
        Me.PreUnit.Name = "PreUnit"
        '
        'PreUnitNet
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.PreUnitNet.DefaultCellStyle = DataGridViewCellStyle3
        Me.PreUnitNet.FillWeight = 120.0!
        Me.PreUnitNet.HeaderText = "P. Unitario"
        Me.PreUnitNet.MaxInputLength = 1000
        Me.PreUnitNet.Name = "PreUnitNet"
        Me.PreUnitNet.Visible = False
        '
        'Descto
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Descto.DefaultCellStyle = DataGridViewCellStyle8
        Me.Descto.HeaderText = "Descto."
        Me.Descto.MaxInputLength = 2
        Me.Descto.Name = "Descto"
        Me.Descto.Width = 70
        '
        'Total
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle10.Format = "N0"
        Me.Total.DefaultCellStyle = DataGridViewCellStyle10
        Me.Total.HeaderText = "TOTAL"
        Me.Total.Name = "Total"
        Me.Total.ReadOnly = True
        '
        'Exento
        '
        Me.Exento.HeaderText = "Exento"
        Me.Exento.Name = "Exento"
        Me.Exento.ReadOnly = True
        Me.Exento.Width = 50
        '
        'cllDelete
        '
        Me.cllDelete.HeaderText = ""
        Me.cllDelete.Name = "cllDelete"
        Me.cllDelete.Width = 20
        '
        'CodigoImpto
        '
        Me.CodigoImpto.HeaderText = "CodigoImpto"
        Me.CodigoImpto.Name = "CodigoImpto"
        Me.CodigoImpto.Visible = False
        '
        'PctImptoFijo
        '
        Me.PctImptoFijo.HeaderText = "PctImptoFijo"
        Me.PctImptoFijo.Name = "PctImptoFijo"
        Me.PctImptoFijo.Visible = False
        '
        'PctImptoVar
        '
        Me.PctImptoVar.HeaderText = "PctImptoVar"
        Me.PctImptoVar.Name = "PctImptoVar"
        Me.PctImptoVar.Visible = False
        '
        'MontoDescto
        '
        Me.MontoDescto.HeaderText = "MontoDescto"
        Me.MontoDescto.Name = "MontoDescto"
        Me.MontoDescto.Visible = False
        '
        'ValorImptoFijo
        '
        Me.ValorImptoFijo.HeaderText = "ValorImptoFijo"
        Me.ValorImptoFijo.Name = "ValorImptoFijo"
        Me.ValorImptoFijo.Visible = False
        '
        'TotalImptoFijo
        '
        Me.TotalImptoFijo.HeaderText = "TotalImptoFijo"
        Me.TotalImptoFijo.Name = "TotalImptoFijo"
        Me.TotalImptoFijo.Visible = False
        '
        'ValorImptoVar
        '
        Me.ValorImptoVar.HeaderText = "ValorImptoVar"
        Me.ValorImptoVar.Name = "ValorImptoVar"
        Me.ValorImptoVar.Visible = False
        '
        'TotalImptoVar
        '
        Me.TotalImptoVar.HeaderText = "TotalImptoVar"
        Me.TotalImptoVar.Name = "TotalImptoVar"
        Me.TotalImptoVar.Visible = False
        '
        'DescLarga
        '
        Me.DescLarga.HeaderText = "DescLarga"
        Me.DescLarga.Name = "DescLarga"
        Me.DescLarga.Visible = False
        '
        'PanelBotnera
        '
        Me.PanelBotnera.Controls.Add(Me.btnOtros)
        Me.PanelBotnera.Controls.Add(Me.btn0)
        Me.PanelBotnera.Controls.Add(Me.btnComa)
        Me.PanelBotnera.Controls.Add(Me.btnMas)
        Me.PanelBotnera.Controls.Add(Me.btnMenos)
        Me.PanelBotnera.Controls.Add(Me.btn8)
        Me.PanelBotnera.Controls.Add(Me.btnFactura)
        Me.PanelBotnera.Controls.Add(Me.btn9)
        Me.PanelBotnera.Controls.Add(Me.btnBackSpace)
        Me.PanelBotnera.Controls.Add(Me.btnBoleta)
        Me.PanelBotnera.Controls.Add(Me.btnSuprimir)
        Me.PanelBotnera.Controls.Add(Me.btn4)
        Me.PanelBotnera.Controls.Add(Me.btn5)
        Me.PanelBotnera.Controls.Add(Me.btn6)
        Me.PanelBotnera.Controls.Add(Me.btnAsterisco)
        Me.PanelBotnera.Controls.Add(Me.btnGato)
        Me.PanelBotnera.Controls.Add(Me.btn1)
        Me.PanelBotnera.Controls.Add(Me.btn2)
        Me.PanelBotnera.Controls.Add(Me.btn3)
        Me.PanelBotnera.Controls.Add(Me.btnEnter)
        Me.PanelBotnera.Controls.Add(Me.btn7)
        Me.PanelBotnera.Location = New System.Drawing.Point(377, 490)
        Me.PanelBotnera.Name = "PanelBotnera"
        Me.PanelBotnera.Size = New System.Drawing.Size(245, 239)
        Me.PanelBotnera.TabIndex = 5
        '
        'btnOtros
        '
        Me.btnOtros.BackgroundImage = CType(resources.GetObject("btnOtros.BackgroundImage"), System.Drawing.Image)
        Me.btnOtros.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnOtros.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnOtros.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOtros.Location = New System.Drawing.Point(206, 3)
        Me.btnOtros.Name = "btnOtros"
        Me.btnOtros.Size = New System.Drawing.Size(34, 45)
        Me.btnOtros.TabIndex = 18
        Me.btnOtros.UseVisualStyleBackColor = True
        '
        'btn0
        '
        Me.btn0.BackgroundImage = CType(resources.GetObject("btn0.BackgroundImage"), System.Drawing.Image)
        Me.btn0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn0.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btn0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn0.Location = New System.Drawing.Point(2, 190)
        Me.btn0.Name = "btn0"
        Me.ChangeStyle1.SetSelectable(Me.btn0, False)
        Me.btn0.Size = New System.Drawing.Size(90, 45)
        Me.btn0.TabIndex = 17
        Me.btn0.UseVisualStyleBackColor = True
        '
        'btnComa
        '
        Me.btnComa.BackgroundImage = CType(resources.GetObject("btnComa.BackgroundImage"), System.Drawing.Image)
        Me.btnComa.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnComa.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnComa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnComa.Location = New System.Drawing.Point(92, 190)
        Me.btnComa.Name = "btnComa"
        Me.ChangeStyle1.SetSelectable(Me.btnComa, False)
        Me.btnComa.Size = New System.Drawing.Size(45, 45)
        Me.btnComa.TabIndex = 16
        Me.btnComa.UseVisualStyleBackColor = True
        '
        'btnMas
        '
        Me.btnMas.BackgroundImage = CType(resources.GetObject("btnMas.BackgroundImage"), System.Drawing.Image)
        Me.btnMas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnMas.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnMas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMas.Location = New System.Drawing.Point(195, 144)
        Me.btnMas.Name = "btnMas"
        Me.ChangeStyle1.SetSelectable(Me.btnMas, False)
        Me.btnMas.Size = New System.Drawing.Size(45, 45)
        Me.btnMas.TabIndex = 15
        Me.btnMas.UseVisualStyleBackColor = True
        '
        'btnMenos
        '
        Me.btnMenos.BackgroundImage = CType(resources.GetObject("btnMenos.BackgroundImage"), System.Drawing.Image)
        Me.btnMenos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnMenos.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnMenos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenos.Location = New System.Drawing.Point(195, 190)
        Me.btnMenos.Name = "btnMenos"
        Me.ChangeStyle1.SetSelectable(Me.btnMenos, False)
        Me.btnMenos.Size = New System.Drawing.Size(45, 45)
        Me.btnMenos.TabIndex = 14
        Me.btnMenos.UseVisualStyleBackColor = True
        '
        'btn8
        '
        Me.btn8.BackgroundImage = CType(resources.GetObject("btn8.BackgroundImage"), System.Drawing.Image)
        Me.btn8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn8.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btn8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn8.Location = New System.Drawing.Point(47, 54)
        Me.btn8.Name = "btn8"
        Me.ChangeStyle1.SetSelectable(Me.btn8, False)
        Me.btn8.Size = New System.Drawing.Size(45, 45)
        Me.btn8.TabIndex = 13
        Me.btn8.UseVisualStyleBackColor = True
        '
        'btnFactura
        '
        Me.btnFactura.BackgroundImage = CType(resources.GetObject("btnFactura.BackgroundImage"), System.Drawing.Image)
        Me.btnFactura.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnFactura.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnFactura.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFactura.Location = New System.Drawing.Point(104, 3)
        Me.btnFactura.Name = "btnFactura"
        Me.ChangeStyle1.SetSelectable(Me.btnFactura, False)
        Me.btnFactura.Size = New System.Drawing.Size(101, 45)
        Me.btnFactura.TabIndex = 15
        Me.btnFactura.UseVisualStyleBackColor = True
        '
        'btn9
        '
        Me.btn9.BackgroundImage = CType(resources.GetObject("btn9.BackgroundImage"), System.Drawing.Image)
        Me.btn9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn9.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btn9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn9.Location = New System.Drawing.Point(92, 54)
        Me.btn9.Name = "btn9"
        Me.ChangeStyle1.SetSelectable(Me.btn9, False)
        Me.btn9.Size = New System.Drawing.Size(45, 45)
        Me.btn9.TabIndex = 12
        Me.btn9.UseVisualStyleBackColor = True
        '
        'btnBackSpace
        '
        Me.btnBackSpace.BackgroundImage = CType(resources.GetObject("btnBackSpace.BackgroundImage"), System.Drawing.Image)
        Me.btnBackSpace.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnBackSpace.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnBackSpace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackSpace.Location = New System.Drawing.Point(150, 54)
        Me.btnBackSpace.Name = "btnBackSpace"
        Me.ChangeStyle1.SetSelectable(Me.btnBackSpace, False)
        Me.btnBackSpace.Size = New System.Drawing.Size(45, 45)
        Me.btnBackSpace.TabIndex = 11
        Me.btnBackSpace.UseVisualStyleBackColor = True
        '
        'btnBoleta
        '
        Me.btnBoleta.BackgroundImage = CType(resources.GetObject("btnBoleta.BackgroundImage"), System.Drawing.Image)
        Me.btnBoleta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnBoleta.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnBoleta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBoleta.Location = New System.Drawing.Point(2, 3)
        Me.btnBoleta.Name = "btnBoleta"
        Me.ChangeStyle1.SetSelectable(Me.btnBoleta, False)
        Me.btnBoleta.Size = New System.Drawing.Size(101, 45)
        Me.btnBoleta.TabIndex = 14
        Me.btnBoleta.UseVisualStyleBackColor = True
        '
        'btnSuprimir
        '
        Me.btnSuprimir.BackgroundImage = CType(resources.GetObject("btnSuprimir.BackgroundImage"), System.Drawing.Image)
        Me.btnSuprimir.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnSuprimir.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnSuprimir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSuprimir.Location = New System.Drawing.Point(195, 54)
        Me.btnSuprimir.Name = "btnSuprimir"
        Me.ChangeStyle1.SetSelectable(Me.btnSuprimir, False)
        Me.btnSuprimir.Size = New System.Drawing.Size(45, 45)
        Me.btnSuprimir.TabIndex = 10
        Me.btnSuprimir.UseVisualStyleBackColor = True
        '
        'btn4
        '
        Me.btn4.BackgroundImage = CType(resources.GetObject("btn4.BackgroundImage"), System.Drawing.Image)
        Me.btn4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn4.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btn4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn4.Location = New System.Drawing.Point(2, 99)
        Me.btn4.Name = "btn4"
        Me.ChangeStyle1.SetSelectable(Me.btn4, False)
        Me.btn4.Size = New System.Drawing.Size(45, 45)
        Me.btn4.TabIndex = 9
        Me.btn4.UseVisualStyleBackColor = True
        '
        'btn5
        '
        Me.btn5.BackgroundImage = CType(resources.GetObject("btn5.BackgroundImage"), System.Drawing.Image)
        Me.btn5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn5.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btn5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn5.Location = New System.Drawing.Point(47, 99)
        Me.btn5.Name = "btn5"
        Me.ChangeStyle1.SetSelectable(Me.btn5, False)
        Me.btn5.Size = New System.Drawing.Size(45, 45)
        Me.btn5.TabIndex = 8
        Me.btn5.UseVisualStyleBackColor = True
        '
        'btn6
        '
        Me.btn6.BackgroundImage = CType(resources.GetObject("btn6.BackgroundImage"), System.Drawing.Image)
        Me.btn6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn6.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btn6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn6.Location = New System.Drawing.Point(92, 99)
        Me.btn6.Name = "btn6"
        Me.ChangeStyle1.SetSelectable(Me.btn6, False)
        Me.btn6.Size = New System.Drawing.Size(45, 45)
        Me.btn6.TabIndex = 7
        Me.btn6.UseVisualStyleBackColor = True
        '
        'btnAsterisco
        '
        Me.btnAsterisco.BackgroundImage = CType(resources.GetObject("btnAsterisco.BackgroundImage"), System.Drawing.Image)
        Me.btnAsterisco.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnAsterisco.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnAsterisco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAsterisco.Location = New System.Drawing.Point(150, 99)
        Me.btnAsterisco.Name = "btnAsterisco"
        Me.ChangeStyle1.SetSelectable(Me.btnAsterisco, False)
        Me.btnAsterisco.Size = New System.Drawing.Size(45, 45)
        Me.btnAsterisco.TabIndex = 6
        Me.btnAsterisco.UseVisualStyleBackColor = True
        '
        'btnGato
        '
        Me.btnGato.BackgroundImage = CType(resources.GetObject("btnGato.BackgroundImage"), System.Drawing.Image)
        Me.btnGato.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnGato.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnGato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGato.Location = New System.Drawing.Point(195, 99)
        Me.btnGato.Name = "btnGato"
        Me.ChangeStyle1.SetSelectable(Me.btnGato, False)
        Me.btnGato.Size = New System.Drawing.Size(45, 45)
        Me.btnGato.TabIndex = 5
        Me.btnGato.UseVisualStyleBackColor = True
        '
        'btn1
        '
        Me.btn1.BackgroundImage = CType(resources.GetObject("btn1.BackgroundImage"), System.Drawing.Image)
        Me.btn1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn1.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btn1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn1.Location = New System.Drawing.Point(2, 144)
        Me.btn1.Name = "btn1"
        Me.ChangeStyle1.SetSelectable(Me.btn1, False)
        Me.btn1.Size = New System.Drawing.Size(45, 45)
        Me.btn1.TabIndex = 4
        Me.btn1.UseVisualStyleBackColor = True
        '
        'btn2
        '
        Me.btn2.BackgroundImage = CType(resources.GetObject("btn2.BackgroundImage"), System.Drawing.Image)
        Me.btn2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn2.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btn2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn2.Location = New System.Drawing.Point(47, 144)
        Me.btn2.Name = "btn2"
        Me.ChangeStyle1.SetSelectable(Me.btn2, False)
        Me.btn2.Size = New System.Drawing.Size(45, 45)
        Me.btn2.TabIndex = 3
        Me.btn2.UseVisualStyleBackColor = True
        '
        'btn3
        '
        Me.btn3.BackgroundImage = CType(resources.GetObject("btn3.BackgroundImage"), System.Drawing.Image)
        Me.btn3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn3.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btn3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn3.Location = New System.Drawing.Point(92, 144)
        Me.btn3.Name = "btn3"
        Me.ChangeStyle1.SetSelectable(Me.btn3, False)
        Me.btn3.Size = New System.Drawing.Size(45, 45)
        Me.btn3.TabIndex = 2
        Me.btn3.UseVisualStyleBackColor = True
        '
        'btnEnter
        '
        Me.btnEnter.BackgroundImage = CType(resources.GetObject("btnEnter.BackgroundImage"), System.Drawing.Image)
        Me.btnEnter.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnEnter.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnEnter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnter.Location = New System.Drawing.Point(150, 146)
        Me.btnEnter.Name = "btnEnter"
        Me.ChangeStyle1.SetSelectable(Me.btnEnter, False)
        Me.btnEnter.Size = New System.Drawing.Size(45, 90)
        Me.btnEnter.TabIndex = 1
        Me.btnEnter.UseVisualStyleBackColor = True
        '
        'btn7
        '
        Me.btn7.BackgroundImage = CType(resources.GetObject("btn7.BackgroundImage"), System.Drawing.Image)
        Me.btn7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btn7.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btn7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn7.Location = New System.Drawing.Point(2, 54)
        Me.btn7.Name = "btn7"
        Me.ChangeStyle1.SetSelectable(Me.btn7, False)
        Me.btn7.Size = New System.Drawing.Size(45, 45)
        Me.btn7.TabIndex = 0
        Me.btn7.UseVisualStyleBackColor = True
        '
        'lblCaja
        '
        Me.lblCaja.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaja.Location = New System.Drawing.Point(11, 535)
        Me.lblCaja.Name = "lblCaja"
        Me.lblCaja.Size = New System.Drawing.Size(356, 17)
        Me.lblCaja.TabIndex = 6
        Me.lblCaja.Text = "Caja:"
        Me.lblCaja.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCajero
        '
        Me.lblCajero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCajero.Location = New System.Drawing.Point(11, 552)
        Me.lblCajero.Name = "lblCajero"
        Me.lblCajero.Size = New System.Drawing.Size(356, 16)
        Me.lblCajero.TabIndex = 7
        Me.lblCajero.Text = "Cajero:"
        Me.lblCajero.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFecha
        '
        Me.lblFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFecha.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblFecha.Location = New System.Drawing.Point(11, 89)
        Me.lblFecha.Name = "lblFecha"
        Me.lblFecha.Size = New System.Drawing.Size(286, 23)
        Me.lblFecha.TabIndex = 8
        Me.lblFecha.Text = "Fecha:"
        Me.lblFecha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtIngreso
        '
        Me.txtIngreso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIngreso.Location = New System.Drawing.Point(378, 462)
        Me.txtIngreso.Name = "txtIngreso"
        Me.txtIngreso.Size = New System.Drawing.Size(237, 22)
        Me.txtIngreso.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(1053, 468)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 21)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "TOTAL"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTotal
        '
        Me.txtTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal.ForeColor = System.Drawing.Color.Navy
        Me.txtTotal.Location = New System.Drawing.Point(1121, 465)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.ReadOnly = True
        Me.txtTotal.Size = New System.Drawing.Size(150, 26)
        Me.txtTotal.TabIndex = 11
        Me.txtTotal.Text = "123456"
        Me.txtTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTotal.Visible = False
        '
        'lblSucursal
        '
        Me.lblSucursal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSucursal.Location = New System.Drawing.Point(11, 516)
        Me.lblSucursal.Name = "lblSucursal"
        Me.lblSucursal.Size = New System.Drawing.Size(356, 17)
        Me.lblSucursal.TabIndex = 13
        Me.lblSucursal.Text = "Sucursal:"
        Me.lblSucursal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTipoDocto
        '
        Me.lblTipoDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoDocto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTipoDocto.Location = New System.Drawing.Point(760, 25)
        Me.lblTipoDocto.Name = "lblTipoDocto"
        Me.lblTipoDocto.Size = New System.Drawing.Size(198, 67)
        Me.lblTipoDocto.TabIndex = 18
        Me.lblTipoDocto.Text = "Label1"
        Me.lblTipoDocto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblCliente)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(10, 574)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(361, 140)
        Me.GroupBox2.TabIndex = 20
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Datos del Cliente"
        '
        'lblCliente
        '
        Me.lblCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCliente.Location = New System.Drawing.Point(8, 21)
        Me.lblCliente.Multiline = True
        Me.lblCliente.Name = "lblCliente"
        Me.lblCliente.ReadOnly = True
        Me.lblCliente.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.lblCliente.Size = New System.Drawing.Size(347, 112)
        Me.lblCliente.TabIndex = 10
        Me.lblCliente.WordWrap = False
        '
        'grbDescuentosYRecargos
        '
        Me.grbDescuentosYRecargos.Controls.Add(Me.txtExento)
        Me.grbDescuentosYRecargos.Controls.Add(Me.Label1)
        Me.grbDescuentosYRecargos.Controls.Add(Me.txtOtImpuestos)
        Me.grbDescuentosYRecargos.Controls.Add(Me.lbOtrimp)
        Me.grbDescuentosYRecargos.Controls.Add(Me.txtIVA)
        Me.grbDescuentosYRecargos.Controls.Add(Me.lblIVA)
        Me.grbDescuentosYRecargos.Controls.Add(Me.txtNeto)
        Me.grbDescuentosYRecargos.Controls.Add(Me.lblNeto)
        Me.grbDescuentosYRecargos.Controls.Add(Me.txtDescuentos)
        Me.grbDescuentosYRecargos.Controls.Add(Me.Label7)
        Me.grbDescuentosYRecargos.Controls.Add(Me.txtRecargos)
        Me.grbDescuentosYRecargos.Controls.Add(Me.Label6)
        Me.grbDescuentosYRecargos.Controls.Add(Me.btnDeshacerVenta)
        Me.grbDescuentosYRecargos.Controls.Add(Me.cmdDesctRec)
        Me.grbDescuentosYRecargos.Controls.Add(Me.btnCerrarVenta)
        Me.grbDescuentosYRecargos.Controls.Add(Me.txtAPagar)
        Me.grbDescuentosYRecargos.Controls.Add(Me.Label5)
        Me.grbDescuentosYRecargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbDescuentosYRecargos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.grbDescuentosYRecargos.Location = New System.Drawing.Point(628, 464)
        Me.grbDescuentosYRecargos.Name = "grbDescuentosYRecargos"
        Me.grbDescuentosYRecargos.Size = New System.Drawing.Size(379, 258)
        Me.grbDescuentosYRecargos.TabIndex = 19
        Me.grbDescuentosYRecargos.TabStop = False
        Me.grbDescuentosYRecargos.Text = "Descuentos y Recargos"
        '
        'txtExento
        '
        Me.txtExento.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExento.ForeColor = System.Drawing.Color.Navy
        Me.txtExento.Location = New System.Drawing.Point(194, 92)
        Me.txtExento.Name = "txtExento"
        Me.txtExento.ReadOnly = True
        Me.txtExento.Size = New System.Drawing.Size(150, 26)
        Me.txtExento.TabIndex = 27
        Me.txtExento.Text = "123456"
        Me.txtExento.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(25, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(163, 21)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Valor Exento"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtOtImpuestos
        '
        Me.txtOtImpuestos.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOtImpuestos.ForeColor = System.Drawing.Color.Navy
        Me.txtOtImpuestos.Location = New System.Drawing.Point(194, 142)
        Me.txtOtImpuestos.Name = "txtOtImpuestos"
        Me.txtOtImpuestos.ReadOnly = True
        Me.txtOtImpuestos.Size = New System.Drawing.Size(150, 26)
        Me.txtOtImpuestos.TabIndex = 25
        Me.txtOtImpuestos.Text = "123456"
        Me.txtOtImpuestos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbOtrimp
        '
        Me.lbOtrimp.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOtrimp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbOtrimp.Location = New System.Drawing.Point(-5, 145)
        Me.lbOtrimp.Name = "lbOtrimp"
        Me.lbOtrimp.Size = New System.Drawing.Size(193, 21)
        Me.lbOtrimp.TabIndex = 24
        Me.lbOtrimp.Text = "Valor Otros Impuestos"
        Me.lbOtrimp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtIVA
        '
        Me.txtIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIVA.ForeColor = System.Drawing.Color.Navy
        Me.txtIVA.Location = New System.Drawing.Point(194, 117)
        Me.txtIVA.Name = "txtIVA"
        Me.txtIVA.ReadOnly = True
        Me.txtIVA.Size = New System.Drawing.Size(150, 26)
        Me.txtIVA.TabIndex = 23
        Me.txtIVA.Text = "123456"
        Me.txtIVA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblIVA
        '
        Me.lblIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIVA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblIVA.Location = New System.Drawing.Point(24, 120)
        Me.lblIVA.Name = "lblIVA"
        Me.lblIVA.Size = New System.Drawing.Size(163, 21)
        Me.lblIVA.TabIndex = 22
        Me.lblIVA.Text = "I.V.A."
        Me.lblIVA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNeto
        '
        Me.txtNeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNeto.ForeColor = System.Drawing.Color.Navy
        Me.txtNeto.Location = New System.Drawing.Point(194, 67)
        Me.txtNeto.Name = "txtNeto"
        Me.txtNeto.ReadOnly = True
        Me.txtNeto.Size = New System.Drawing.Size(150, 26)
        Me.txtNeto.TabIndex = 21
        Me.txtNeto.Text = "123456"
        Me.txtNeto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblNeto
        '
        Me.lblNeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNeto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblNeto.Location = New System.Drawing.Point(25, 70)
        Me.lblNeto.Name = "lblNeto"
        Me.lblNeto.Size = New System.Drawing.Size(163, 21)
        Me.lblNeto.TabIndex = 20
        Me.lblNeto.Text = "Valor Neto"
        Me.lblNeto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDescuentos
        '
        Me.txtDescuentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescuentos.ForeColor = System.Drawing.Color.Navy
        Me.txtDescuentos.Location = New System.Drawing.Point(194, 17)
        Me.txtDescuentos.Name = "txtDescuentos"
        Me.txtDescuentos.ReadOnly = True
        Me.txtDescuentos.Size = New System.Drawing.Size(150, 26)
        Me.txtDescuentos.TabIndex = 19
        Me.txtDescuentos.Text = "123456"
        Me.txtDescuentos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(15, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(173, 21)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "TOTAL Descuentos"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRecargos
        '
        Me.txtRecargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecargos.ForeColor = System.Drawing.Color.Navy
        Me.txtRecargos.Location = New System.Drawing.Point(194, 42)
        Me.txtRecargos.Name = "txtRecargos"
        Me.txtRecargos.ReadOnly = True
        Me.txtRecargos.Size = New System.Drawing.Size(150, 26)
        Me.txtRecargos.TabIndex = 17
        Me.txtRecargos.Text = "123456"
        Me.txtRecargos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(25, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(163, 21)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "TOTAL Recargos"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnDeshacerVenta
        '
        Me.btnDeshacerVenta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDeshacerVenta.Image = CType(resources.GetObject("btnDeshacerVenta.Image"), System.Drawing.Image)
        Me.btnDeshacerVenta.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDeshacerVenta.Location = New System.Drawing.Point(49, 194)
        Me.btnDeshacerVenta.Name = "btnDeshacerVenta"
        Me.btnDeshacerVenta.Size = New System.Drawing.Size(127, 55)
        Me.btnDeshacerVenta.TabIndex = 15
        Me.btnDeshacerVenta.Text = "Deshacer Venta"
        Me.btnDeshacerVenta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDeshacerVenta.UseVisualStyleBackColor = True
        '
        'cmdDesctRec
        '
        Me.cmdDesctRec.BackgroundImage = CType(resources.GetObject("cmdDesctRec.BackgroundImage"), System.Drawing.Image)
        Me.cmdDesctRec.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdDesctRec.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.cmdDesctRec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDesctRec.Location = New System.Drawing.Point(347, 11)
        Me.cmdDesctRec.Name = "cmdDesctRec"
        Me.cmdDesctRec.Size = New System.Drawing.Size(26, 26)
        Me.cmdDesctRec.TabIndex = 12
        Me.cmdDesctRec.UseVisualStyleBackColor = True
        '
        'btnCerrarVenta
        '
        Me.btnCerrarVenta.ForeColor = System.Drawing.Color.Green
        Me.btnCerrarVenta.Image = CType(resources.GetObject("btnCerrarVenta.Image"), System.Drawing.Image)
        Me.btnCerrarVenta.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCerrarVenta.Location = New System.Drawing.Point(223, 194)
        Me.btnCerrarVenta.Name = "btnCerrarVenta"
        Me.btnCerrarVenta.Size = New System.Drawing.Size(127, 55)
        Me.btnCerrarVenta.TabIndex = 14
        Me.btnCerrarVenta.Text = "Cerrar Venta"
        Me.btnCerrarVenta.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCerrarVenta.UseVisualStyleBackColor = True
        '
        'txtAPagar
        '
        Me.txtAPagar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAPagar.ForeColor = System.Drawing.Color.Navy
        Me.txtAPagar.Location = New System.Drawing.Point(194, 167)
        Me.txtAPagar.Name = "txtAPagar"
        Me.txtAPagar.ReadOnly = True
        Me.txtAPagar.Size = New System.Drawing.Size(150, 26)
        Me.txtAPagar.TabIndex = 13
        Me.txtAPagar.Text = "123456"
        Me.txtAPagar.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(25, 170)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(163, 21)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "TOTAL A PAGAR"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(755, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(206, 83)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 17
        Me.PictureBox2.TabStop = False
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(3, 3)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(173, 77)
        Me.picLogo.TabIndex = 0
        Me.picLogo.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.btnRef)
        Me.Panel1.Controls.Add(Me.btnProd)
        Me.Panel1.Controls.Add(Me.cmdConfig)
        Me.Panel1.Controls.Add(Me.picLogo)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.lblDatosEmpresa)
        Me.Panel1.Controls.Add(Me.grbDescuentosYRecargos)
        Me.Panel1.Controls.Add(Me.dgvDetalle)
        Me.Panel1.Controls.Add(Me.lblTipoDocto)
        Me.Panel1.Controls.Add(Me.PanelBotnera)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.lblCaja)
        Me.Panel1.Controls.Add(Me.lblSucursal)
        Me.Panel1.Controls.Add(Me.lblCajero)
        Me.Panel1.Controls.Add(Me.lblFecha)
        Me.Panel1.Controls.Add(Me.txtIngreso)
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1019, 724)
        Me.Panel1.TabIndex = 21
        '
        'btnRef
        '
        Me.btnRef.Location = New System.Drawing.Point(146, 460)
        Me.btnRef.Name = "btnRef"
        Me.btnRef.Size = New System.Drawing.Size(122, 55)
        Me.btnRef.TabIndex = 23
        Me.btnRef.Text = "Documentos de Referencia"
        Me.btnRef.UseVisualStyleBackColor = True
        '
        'btnProd
        '
        Me.btnProd.ForeColor = System.Drawing.Color.Maroon
        Me.btnProd.Image = CType(resources.GetObject("btnProd.Image"), System.Drawing.Image)
        Me.btnProd.Location = New System.Drawing.Point(10, 460)
        Me.btnProd.Name = "btnProd"
        Me.btnProd.Size = New System.Drawing.Size(130, 55)
        Me.btnProd.TabIndex = 22
        Me.btnProd.Tag = "Buscar Producto"
        Me.btnProd.UseVisualStyleBackColor = True
        '
        'cmdConfig
        '
        Me.cmdConfig.BackgroundImage = CType(resources.GetObject("cmdConfig.BackgroundImage"), System.Drawing.Image)
        Me.cmdConfig.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdConfig.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.cmdConfig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConfig.Location = New System.Drawing.Point(981, 16)
        Me.cmdConfig.Name = "cmdConfig"
        Me.cmdConfig.Size = New System.Drawing.Size(26, 26)
        Me.cmdConfig.TabIndex = 21
        Me.cmdConfig.UseVisualStyleBackColor = True
        '
        'pnlAcceso
        '
        Me.pnlAcceso.Controls.Add(Me.cmdCancelarAcceso)
        Me.pnlAcceso.Controls.Add(Me.cmdAceptarAcceso)
        Me.pnlAcceso.Controls.Add(Me.txtPasswordAcceso)
        Me.pnlAcceso.Controls.Add(Me.Label15)
        Me.pnlAcceso.Location = New System.Drawing.Point(1026, 86)
        Me.pnlAcceso.Name = "pnlAcceso"
        Me.pnlAcceso.Size = New System.Drawing.Size(293, 144)
        Me.pnlAcceso.TabIndex = 110
        Me.pnlAcceso.Visible = False
        '
        'cmdCancelarAcceso
        '
        Me.cmdCancelarAcceso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelarAcceso.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelarAcceso.Image = CType(resources.GetObject("cmdCancelarAcceso.Image"), System.Drawing.Image)
        Me.cmdCancelarAcceso.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancelarAcceso.Location = New System.Drawing.Point(165, 78)
        Me.cmdCancelarAcceso.Name = "cmdCancelarAcceso"
        Me.cmdCancelarAcceso.Size = New System.Drawing.Size(118, 45)
        Me.cmdCancelarAcceso.TabIndex = 109
        Me.cmdCancelarAcceso.Text = "Salir"
        Me.cmdCancelarAcceso.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancelarAcceso.UseVisualStyleBackColor = True
        '
        'cmdAceptarAcceso
        '
        Me.cmdAceptarAcceso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAceptarAcceso.ForeColor = System.Drawing.Color.Black
        Me.cmdAceptarAcceso.Image = CType(resources.GetObject("cmdAceptarAcceso.Image"), System.Drawing.Image)
        Me.cmdAceptarAcceso.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAceptarAcceso.Location = New System.Drawing.Point(14, 78)
        Me.cmdAceptarAcceso.Name = "cmdAceptarAcceso"
        Me.cmdAceptarAcceso.Size = New System.Drawing.Size(118, 45)
        Me.cmdAceptarAcceso.TabIndex = 108
        Me.cmdAceptarAcceso.Text = "Aceptar"
        Me.cmdAceptarAcceso.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAceptarAcceso.UseVisualStyleBackColor = True
        '
        'txtPasswordAcceso
        '
        Me.txtPasswordAcceso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPasswordAcceso.Location = New System.Drawing.Point(59, 42)
        Me.txtPasswordAcceso.Name = "txtPasswordAcceso"
        Me.txtPasswordAcceso.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswordAcceso.Size = New System.Drawing.Size(186, 22)
        Me.txtPasswordAcceso.TabIndex = 3
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.MidnightBlue
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(0, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(294, 22)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Ingrese Password"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPassword
        '
        Me.pnlPassword.Controls.Add(Me.cmdCancelar)
        Me.pnlPassword.Controls.Add(Me.cmdAceptar)
        Me.pnlPassword.Controls.Add(Me.Label11)
        Me.pnlPassword.Controls.Add(Me.txtConfirmar)
        Me.pnlPassword.Controls.Add(Me.txtPassword)
        Me.pnlPassword.Controls.Add(Me.Label10)
        Me.pnlPassword.Controls.Add(Me.Label9)
        Me.pnlPassword.Controls.Add(Me.Label8)
        Me.pnlPassword.Location = New System.Drawing.Point(1026, 236)
        Me.pnlPassword.Name = "pnlPassword"
        Me.pnlPassword.Size = New System.Drawing.Size(293, 223)
        Me.pnlPassword.TabIndex = 21
        Me.pnlPassword.Visible = False
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = CType(resources.GetObject("cmdCancelar.Image"), System.Drawing.Image)
        Me.cmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancelar.Location = New System.Drawing.Point(166, 113)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(118, 45)
        Me.cmdCancelar.TabIndex = 109
        Me.cmdCancelar.Text = "Salir"
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancelar.UseVisualStyleBackColor = True
        '
        'cmdAceptar
        '
        Me.cmdAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAceptar.ForeColor = System.Drawing.Color.Black
        Me.cmdAceptar.Image = CType(resources.GetObject("cmdAceptar.Image"), System.Drawing.Image)
        Me.cmdAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAceptar.Location = New System.Drawing.Point(13, 113)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Size = New System.Drawing.Size(118, 45)
        Me.cmdAceptar.TabIndex = 108
        Me.cmdAceptar.Text = "Aceptar"
        Me.cmdAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAceptar.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(10, 173)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(284, 50)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Permite inicializar la password para configuración de GD-POS por unica vez, no pu" & _
    "ede olvidar la claque que se ingresa."
        '
        'txtConfirmar
        '
        Me.txtConfirmar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConfirmar.Location = New System.Drawing.Point(77, 75)
        Me.txtConfirmar.Name = "txtConfirmar"
        Me.txtConfirmar.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmar.Size = New System.Drawing.Size(186, 21)
        Me.txtConfirmar.TabIndex = 4
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(77, 42)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(186, 21)
        Me.txtPassword.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(10, 78)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 15)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Confirme"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(10, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(61, 15)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Password"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.MidnightBlue
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(294, 22)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Inicializar Password de Acceso"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'menuPOS
        '
        Me.menuPOS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IngresoGastosToolStripMenuItem, Me.CobranzaToolStripMenuItem, Me.ToolStripMenuItem2, Me.DetalleVentasCajaToolStripMenuItem, Me.InformeDetalleDeChequesToolStripMenuItem, Me.ToolStripMenuItem1, Me.SincronizarInformaciónToolStripMenuItem, Me.SolicitarFoliosToolStripMenuItem, Me.ToolStripSeparator1, Me.AperturaDeCajaToolStripMenuItem, Me.CierreDeCajaToolStripMenuItem, Me.ToolStripMenuItem3, Me.SalirToolStripMenuItem})
        Me.menuPOS.Name = "ContextMenuStrip2"
        Me.menuPOS.Size = New System.Drawing.Size(221, 226)
        '
        'IngresoGastosToolStripMenuItem
        '
        Me.IngresoGastosToolStripMenuItem.Name = "IngresoGastosToolStripMenuItem"
        Me.IngresoGastosToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.IngresoGastosToolStripMenuItem.Text = "Ingreso Gastos"
        '
        'CobranzaToolStripMenuItem
        '
        Me.CobranzaToolStripMenuItem.Name = "CobranzaToolStripMenuItem"
        Me.CobranzaToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.CobranzaToolStripMenuItem.Text = "Cobranza"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(217, 6)
        '
        'DetalleVentasCajaToolStripMenuItem
        '
        Me.DetalleVentasCajaToolStripMenuItem.Name = "DetalleVentasCajaToolStripMenuItem"
        Me.DetalleVentasCajaToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.DetalleVentasCajaToolStripMenuItem.Text = "Detalle Ventas"
        '
        'InformeDetalleDeChequesToolStripMenuItem
        '
        Me.InformeDetalleDeChequesToolStripMenuItem.Name = "InformeDetalleDeChequesToolStripMenuItem"
        Me.InformeDetalleDeChequesToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.InformeDetalleDeChequesToolStripMenuItem.Text = "Informe Detalle de Cheques"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(217, 6)
        '
        'SincronizarInformaciónToolStripMenuItem
        '
        Me.SincronizarInformaciónToolStripMenuItem.Name = "SincronizarInformaciónToolStripMenuItem"
        Me.SincronizarInformaciónToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.SincronizarInformaciónToolStripMenuItem.Text = "Sincronizar Información"
        '
        'SolicitarFoliosToolStripMenuItem
        '
        Me.SolicitarFoliosToolStripMenuItem.Name = "SolicitarFoliosToolStripMenuItem"
        Me.SolicitarFoliosToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.SolicitarFoliosToolStripMenuItem.Text = "Solicitar Folios"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(217, 6)
        '
        'AperturaDeCajaToolStripMenuItem
        '
        Me.AperturaDeCajaToolStripMenuItem.Name = "AperturaDeCajaToolStripMenuItem"
        Me.AperturaDeCajaToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.AperturaDeCajaToolStripMenuItem.Text = "Apertura de Caja"
        '
        'CierreDeCajaToolStripMenuItem
        '
        Me.CierreDeCajaToolStripMenuItem.Name = "CierreDeCajaToolStripMenuItem"
        Me.CierreDeCajaToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.CierreDeCajaToolStripMenuItem.Text = "Cierre de Caja"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(217, 6)
        '
        'SalirToolStripMenuItem
        '
        Me.SalirToolStripMenuItem.Name = "SalirToolStripMenuItem"
        Me.SalirToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.SalirToolStripMenuItem.Text = "Salir"
        '
        'menuBoleta
        '
        Me.menuBoleta.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5, Me.ToolStripSeparator2, Me.ToolStripMenuItem6})
        Me.menuBoleta.Name = "ContextMenuStrip2"
        Me.menuBoleta.Size = New System.Drawing.Size(225, 54)
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(224, 22)
        Me.ToolStripMenuItem5.Text = "Boleta General"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(221, 6)
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(224, 22)
        Me.ToolStripMenuItem6.Text = "Boleta Identicicación Cliente"
        '
        'frmPOS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(1315, 728)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlPassword)
        Me.Controls.Add(Me.pnlAcceso)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtTotal)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmPOS"
        Me.Text = "Registro de Ventas"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelBotnera.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grbDescuentosYRecargos.ResumeLayout(False)
        Me.grbDescuentosYRecargos.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlAcceso.ResumeLayout(False)
        Me.pnlAcceso.PerformLayout()
        Me.pnlPassword.ResumeLayout(False)
        Me.pnlPassword.PerformLayout()
        Me.menuPOS.ResumeLayout(False)
        Me.menuBoleta.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
