Partial Class frmEmpresa
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmpresa))
        Me.txtIDMobil = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmdLogo = New System.Windows.Forms.Button()
        Me.txtLogo = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboImpresoraDoc = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkCedible = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtNroCopiasDoc = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblDatos = New System.Windows.Forms.Label()
        Me.txtRUTSII = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtACTECO6 = New System.Windows.Forms.TextBox()
        Me.txtACTECO5 = New System.Windows.Forms.TextBox()
        Me.txtACTECO4 = New System.Windows.Forms.TextBox()
        Me.txtACTECO3 = New System.Windows.Forms.TextBox()
        Me.txtACTECO2 = New System.Windows.Forms.TextBox()
        Me.txtACTECO1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtRUTEnvia = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtNroRes = New System.Windows.Forms.TextBox()
        Me.dtpFecRes = New System.Windows.Forms.DateTimePicker()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdCertElec = New System.Windows.Forms.Button()
        Me.txtCertElec = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtGiroLargo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtKey = New System.Windows.Forms.MaskedTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRut = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboComuna = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboCiudad = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtRazonSocial = New System.Windows.Forms.TextBox()
        Me.txtGiro = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDireccion = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.cmdAceptar = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.txtURLSincronizado = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkBarraWindows = New System.Windows.Forms.CheckBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtDirectorioDatos = New System.Windows.Forms.TextBox()
        Me.btnDocEntrada = New System.Windows.Forms.Button()
        Me.SeleccionCarpeta = New System.Windows.Forms.FolderBrowserDialog()
        Me.txtSuscripcionSII = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboFormatoDoc = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtTasaIVA = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtURLBoletas = New System.Windows.Forms.TextBox()
        Me.cboFormatoBol = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtNroCopiasBol = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cboImpresoraBol = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ChkIECombustibles = New System.Windows.Forms.CheckBox()
        Me.ChkMontosBrutos = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtpassdb = New System.Windows.Forms.TextBox()
        Me.txtUsuariodb = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtNombredb = New System.Windows.Forms.TextBox()
        Me.txtServidordb = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabFacturas = New System.Windows.Forms.TabPage()
        Me.chkImpVenFac = New System.Windows.Forms.CheckBox()
        Me.txtDecCantidadFac = New System.Windows.Forms.TextBox()
        Me.txtDecPrecioFac = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TabBoletas = New System.Windows.Forms.TabPage()
        Me.chkBolCopiaCredito = New System.Windows.Forms.CheckBox()
        Me.chkImpVenBOL = New System.Windows.Forms.CheckBox()
        Me.txtDecCantidadBOL = New System.Windows.Forms.TextBox()
        Me.txtDecPrecioBOL = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Tabconexiones = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtCodigoBalanza = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkImpFrmpago = New System.Windows.Forms.CheckBox()
        Me.chkImpVuelto = New System.Windows.Forms.CheckBox()
        Me.chkSolVendedor = New System.Windows.Forms.CheckBox()
        Me.chkCaja = New System.Windows.Forms.CheckBox()
        Me.chkClienteBoleta = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtCodsucursal = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TabFacturas.SuspendLayout()
        Me.TabBoletas.SuspendLayout()
        Me.Tabconexiones.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtIDMobil
        '
        Me.txtIDMobil.BackColor = System.Drawing.SystemColors.Window
        Me.txtIDMobil.Location = New System.Drawing.Point(429, 12)
        Me.txtIDMobil.MaxLength = 20
        Me.txtIDMobil.Name = "txtIDMobil"
        Me.txtIDMobil.Size = New System.Drawing.Size(185, 20)
        Me.txtIDMobil.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(382, 15)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(46, 13)
        Me.Label20.TabIndex = 101
        Me.Label20.Text = "ID Mobil"
        '
        'cmdLogo
        '
        Me.cmdLogo.Image = CType(resources.GetObject("cmdLogo.Image"), System.Drawing.Image)
        Me.cmdLogo.Location = New System.Drawing.Point(541, 31)
        Me.cmdLogo.Name = "cmdLogo"
        Me.cmdLogo.Size = New System.Drawing.Size(26, 22)
        Me.cmdLogo.TabIndex = 28
        Me.cmdLogo.UseVisualStyleBackColor = True
        '
        'txtLogo
        '
        Me.txtLogo.Location = New System.Drawing.Point(93, 32)
        Me.txtLogo.Name = "txtLogo"
        Me.txtLogo.Size = New System.Drawing.Size(449, 20)
        Me.txtLogo.TabIndex = 27
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(59, 35)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(31, 13)
        Me.Label14.TabIndex = 99
        Me.Label14.Text = "Logo"
        '
        'cboImpresoraDoc
        '
        Me.cboImpresoraDoc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboImpresoraDoc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboImpresoraDoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImpresoraDoc.FormattingEnabled = True
        Me.cboImpresoraDoc.Location = New System.Drawing.Point(100, 16)
        Me.cboImpresoraDoc.Name = "cboImpresoraDoc"
        Me.cboImpresoraDoc.Size = New System.Drawing.Size(431, 21)
        Me.cboImpresoraDoc.TabIndex = 23
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(7, 19)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(90, 13)
        Me.Label15.TabIndex = 96
        Me.Label15.Text = "Impresora Doctos"
        '
        'chkCedible
        '
        Me.chkCedible.AutoSize = True
        Me.chkCedible.Location = New System.Drawing.Point(563, 46)
        Me.chkCedible.Name = "chkCedible"
        Me.chkCedible.Size = New System.Drawing.Size(15, 14)
        Me.chkCedible.TabIndex = 26
        Me.chkCedible.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(480, 47)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 13)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Imprime cedible"
        '
        'txtNroCopiasDoc
        '
        Me.txtNroCopiasDoc.Location = New System.Drawing.Point(410, 43)
        Me.txtNroCopiasDoc.Name = "txtNroCopiasDoc"
        Me.txtNroCopiasDoc.Size = New System.Drawing.Size(64, 20)
        Me.txtNroCopiasDoc.TabIndex = 25
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(348, 46)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(59, 13)
        Me.Label18.TabIndex = 94
        Me.Label18.Text = "Nro Copias"
        '
        'lblDatos
        '
        Me.lblDatos.BackColor = System.Drawing.Color.Transparent
        Me.lblDatos.Location = New System.Drawing.Point(126, 318)
        Me.lblDatos.Name = "lblDatos"
        Me.lblDatos.Size = New System.Drawing.Size(488, 52)
        Me.lblDatos.TabIndex = 90
        Me.lblDatos.Text = "DATOS DEL CERTIFICADO"
        '
        'txtRUTSII
        '
        Me.txtRUTSII.Location = New System.Drawing.Point(471, 180)
        Me.txtRUTSII.MaxLength = 20
        Me.txtRUTSII.Name = "txtRUTSII"
        Me.txtRUTSII.Size = New System.Drawing.Size(103, 20)
        Me.txtRUTSII.TabIndex = 9
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(410, 185)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 13)
        Me.Label13.TabIndex = 88
        Me.Label13.Text = "R.U.T. SII"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtACTECO6
        '
        Me.txtACTECO6.Location = New System.Drawing.Point(330, 249)
        Me.txtACTECO6.MaxLength = 6
        Me.txtACTECO6.Name = "txtACTECO6"
        Me.txtACTECO6.Size = New System.Drawing.Size(55, 20)
        Me.txtACTECO6.TabIndex = 18
        '
        'txtACTECO5
        '
        Me.txtACTECO5.Location = New System.Drawing.Point(227, 249)
        Me.txtACTECO5.MaxLength = 6
        Me.txtACTECO5.Name = "txtACTECO5"
        Me.txtACTECO5.Size = New System.Drawing.Size(55, 20)
        Me.txtACTECO5.TabIndex = 17
        '
        'txtACTECO4
        '
        Me.txtACTECO4.Location = New System.Drawing.Point(129, 249)
        Me.txtACTECO4.MaxLength = 6
        Me.txtACTECO4.Name = "txtACTECO4"
        Me.txtACTECO4.Size = New System.Drawing.Size(55, 20)
        Me.txtACTECO4.TabIndex = 16
        '
        'txtACTECO3
        '
        Me.txtACTECO3.Location = New System.Drawing.Point(330, 226)
        Me.txtACTECO3.MaxLength = 6
        Me.txtACTECO3.Name = "txtACTECO3"
        Me.txtACTECO3.Size = New System.Drawing.Size(55, 20)
        Me.txtACTECO3.TabIndex = 15
        '
        'txtACTECO2
        '
        Me.txtACTECO2.Location = New System.Drawing.Point(227, 226)
        Me.txtACTECO2.MaxLength = 6
        Me.txtACTECO2.Name = "txtACTECO2"
        Me.txtACTECO2.Size = New System.Drawing.Size(55, 20)
        Me.txtACTECO2.TabIndex = 14
        '
        'txtACTECO1
        '
        Me.txtACTECO1.Location = New System.Drawing.Point(129, 226)
        Me.txtACTECO1.MaxLength = 6
        Me.txtACTECO1.Name = "txtACTECO1"
        Me.txtACTECO1.Size = New System.Drawing.Size(55, 20)
        Me.txtACTECO1.TabIndex = 13
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(29, 226)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(94, 30)
        Me.Label9.TabIndex = 86
        Me.Label9.Text = "Código Actividad Económica"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRUTEnvia
        '
        Me.txtRUTEnvia.Location = New System.Drawing.Point(429, 298)
        Me.txtRUTEnvia.MaxLength = 20
        Me.txtRUTEnvia.Name = "txtRUTEnvia"
        Me.txtRUTEnvia.Size = New System.Drawing.Size(103, 20)
        Me.txtRUTEnvia.TabIndex = 22
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(384, 301)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 13)
        Me.Label8.TabIndex = 85
        Me.Label8.Text = "R.U.T."
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNroRes
        '
        Me.txtNroRes.Location = New System.Drawing.Point(330, 203)
        Me.txtNroRes.MaxLength = 100
        Me.txtNroRes.Name = "txtNroRes"
        Me.txtNroRes.Size = New System.Drawing.Size(38, 20)
        Me.txtNroRes.TabIndex = 11
        '
        'dtpFecRes
        '
        Me.dtpFecRes.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFecRes.Location = New System.Drawing.Point(129, 203)
        Me.dtpFecRes.Name = "dtpFecRes"
        Me.dtpFecRes.Size = New System.Drawing.Size(93, 20)
        Me.dtpFecRes.TabIndex = 10
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(129, 295)
        Me.txtPassword.MaxLength = 20
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(173, 20)
        Me.txtPassword.TabIndex = 21
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(70, 298)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(53, 13)
        Me.Label19.TabIndex = 84
        Me.Label19.Text = "Password"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 275)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(113, 13)
        Me.Label10.TabIndex = 83
        Me.Label10.Text = "Certificado Electrónico"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdCertElec
        '
        Me.cmdCertElec.Image = CType(resources.GetObject("cmdCertElec.Image"), System.Drawing.Image)
        Me.cmdCertElec.Location = New System.Drawing.Point(576, 271)
        Me.cmdCertElec.Name = "cmdCertElec"
        Me.cmdCertElec.Size = New System.Drawing.Size(26, 22)
        Me.cmdCertElec.TabIndex = 20
        Me.cmdCertElec.UseVisualStyleBackColor = True
        '
        'txtCertElec
        '
        Me.txtCertElec.Location = New System.Drawing.Point(129, 272)
        Me.txtCertElec.MaxLength = 255
        Me.txtCertElec.Name = "txtCertElec"
        Me.txtCertElec.Size = New System.Drawing.Size(448, 20)
        Me.txtCertElec.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(249, 206)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(75, 13)
        Me.Label11.TabIndex = 72
        Me.Label11.Text = "N° Resolución"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(30, 206)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(93, 13)
        Me.Label12.TabIndex = 70
        Me.Label12.Text = "Fecha Resolución"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtGiroLargo
        '
        Me.txtGiroLargo.Location = New System.Drawing.Point(129, 82)
        Me.txtGiroLargo.MaxLength = 255
        Me.txtGiroLargo.Multiline = True
        Me.txtGiroLargo.Name = "txtGiroLargo"
        Me.txtGiroLargo.Size = New System.Drawing.Size(485, 46)
        Me.txtGiroLargo.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(28, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "Giro Largo (Boleta)"
        '
        'txtKey
        '
        Me.txtKey.Location = New System.Drawing.Point(129, 180)
        Me.txtKey.Mask = "CCCCCC-CCCCCC-CCCCCC-CCCCCC-CCCCCC"
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(270, 20)
        Me.txtKey.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(95, 185)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 66
        Me.Label1.Text = "Key"
        '
        'txtRut
        '
        Me.txtRut.BackColor = System.Drawing.SystemColors.Window
        Me.txtRut.Location = New System.Drawing.Point(129, 12)
        Me.txtRut.MaxLength = 9
        Me.txtRut.Name = "txtRut"
        Me.txtRut.Size = New System.Drawing.Size(90, 20)
        Me.txtRut.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(82, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "R.U.T."
        '
        'cboComuna
        '
        Me.cboComuna.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboComuna.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboComuna.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboComuna.FormattingEnabled = True
        Me.cboComuna.Location = New System.Drawing.Point(472, 155)
        Me.cboComuna.Name = "cboComuna"
        Me.cboComuna.Size = New System.Drawing.Size(142, 21)
        Me.cboComuna.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(51, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 51
        Me.Label4.Text = "Razón Social"
        '
        'cboCiudad
        '
        Me.cboCiudad.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCiudad.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCiudad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCiudad.FormattingEnabled = True
        Me.cboCiudad.Location = New System.Drawing.Point(129, 155)
        Me.cboCiudad.Name = "cboCiudad"
        Me.cboCiudad.Size = New System.Drawing.Size(142, 21)
        Me.cboCiudad.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(69, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "Dirección"
        '
        'txtRazonSocial
        '
        Me.txtRazonSocial.Location = New System.Drawing.Point(129, 35)
        Me.txtRazonSocial.MaxLength = 100
        Me.txtRazonSocial.Name = "txtRazonSocial"
        Me.txtRazonSocial.Size = New System.Drawing.Size(485, 20)
        Me.txtRazonSocial.TabIndex = 2
        '
        'txtGiro
        '
        Me.txtGiro.Location = New System.Drawing.Point(129, 59)
        Me.txtGiro.MaxLength = 80
        Me.txtGiro.Name = "txtGiro"
        Me.txtGiro.Size = New System.Drawing.Size(485, 20)
        Me.txtGiro.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(82, 159)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Ciudad"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(421, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "Comuna"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDireccion
        '
        Me.txtDireccion.Location = New System.Drawing.Point(129, 131)
        Me.txtDireccion.MaxLength = 100
        Me.txtDireccion.Name = "txtDireccion"
        Me.txtDireccion.Size = New System.Drawing.Size(485, 20)
        Me.txtDireccion.TabIndex = 5
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(95, 62)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(26, 13)
        Me.Label16.TabIndex = 60
        Me.Label16.Text = "Giro"
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = Global.DalbeLio.My.Resources.Resources.Salirx39
        Me.cmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancelar.Location = New System.Drawing.Point(672, 239)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(118, 45)
        Me.cmdCancelar.TabIndex = 34
        Me.cmdCancelar.Text = "Salir"
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancelar.UseVisualStyleBackColor = True
        '
        'cmdAceptar
        '
        Me.cmdAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAceptar.ForeColor = System.Drawing.Color.Black
        Me.cmdAceptar.Image = Global.DalbeLio.My.Resources.Resources.OKx39
        Me.cmdAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAceptar.Location = New System.Drawing.Point(672, 133)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Size = New System.Drawing.Size(118, 45)
        Me.cmdAceptar.TabIndex = 33
        Me.cmdAceptar.Text = "Aceptar"
        Me.cmdAceptar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAceptar.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtURLSincronizado
        '
        Me.txtURLSincronizado.Location = New System.Drawing.Point(122, 17)
        Me.txtURLSincronizado.Name = "txtURLSincronizado"
        Me.txtURLSincronizado.Size = New System.Drawing.Size(503, 20)
        Me.txtURLSincronizado.TabIndex = 29
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(6, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(108, 30)
        Me.Label21.TabIndex = 103
        Me.Label21.Text = "URL Web Services Sincronizado"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkBarraWindows
        '
        Me.chkBarraWindows.AutoSize = True
        Me.chkBarraWindows.Location = New System.Drawing.Point(14, 159)
        Me.chkBarraWindows.Name = "chkBarraWindows"
        Me.chkBarraWindows.Size = New System.Drawing.Size(135, 17)
        Me.chkBarraWindows.TabIndex = 30
        Me.chkBarraWindows.Text = "Ocultar Barra Windows"
        Me.chkBarraWindows.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(2, 9)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(83, 13)
        Me.Label23.TabIndex = 107
        Me.Label23.Text = "Directorio Datos"
        '
        'txtDirectorioDatos
        '
        Me.txtDirectorioDatos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDirectorioDatos.Location = New System.Drawing.Point(93, 6)
        Me.txtDirectorioDatos.MaxLength = 100
        Me.txtDirectorioDatos.Name = "txtDirectorioDatos"
        Me.txtDirectorioDatos.Size = New System.Drawing.Size(448, 20)
        Me.txtDirectorioDatos.TabIndex = 31
        '
        'btnDocEntrada
        '
        Me.btnDocEntrada.Image = CType(resources.GetObject("btnDocEntrada.Image"), System.Drawing.Image)
        Me.btnDocEntrada.Location = New System.Drawing.Point(540, 5)
        Me.btnDocEntrada.Name = "btnDocEntrada"
        Me.btnDocEntrada.Size = New System.Drawing.Size(26, 22)
        Me.btnDocEntrada.TabIndex = 32
        Me.btnDocEntrada.UseVisualStyleBackColor = True
        '
        'txtSuscripcionSII
        '
        Me.txtSuscripcionSII.Location = New System.Drawing.Point(471, 203)
        Me.txtSuscripcionSII.MaxLength = 20
        Me.txtSuscripcionSII.Name = "txtSuscripcionSII"
        Me.txtSuscripcionSII.Size = New System.Drawing.Size(143, 20)
        Me.txtSuscripcionSII.TabIndex = 12
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(387, 210)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(78, 13)
        Me.Label24.TabIndex = 111
        Me.Label24.Text = "Suscripcion SII"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFormatoDoc
        '
        Me.cboFormatoDoc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFormatoDoc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFormatoDoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormatoDoc.FormattingEnabled = True
        Me.cboFormatoDoc.Location = New System.Drawing.Point(100, 42)
        Me.cboFormatoDoc.Name = "cboFormatoDoc"
        Me.cboFormatoDoc.Size = New System.Drawing.Size(242, 21)
        Me.cboFormatoDoc.TabIndex = 24
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(52, 44)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(45, 13)
        Me.Label25.TabIndex = 113
        Me.Label25.Text = "Formato"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(37, 62)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(51, 13)
        Me.Label26.TabIndex = 115
        Me.Label26.Text = "Tasa IVA"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTasaIVA
        '
        Me.txtTasaIVA.Location = New System.Drawing.Point(93, 58)
        Me.txtTasaIVA.MaxLength = 100
        Me.txtTasaIVA.Name = "txtTasaIVA"
        Me.txtTasaIVA.Size = New System.Drawing.Size(38, 20)
        Me.txtTasaIVA.TabIndex = 114
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(9, 49)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(108, 30)
        Me.Label31.TabIndex = 107
        Me.Label31.Text = "URL consulta boleta"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtURLBoletas
        '
        Me.txtURLBoletas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtURLBoletas.Location = New System.Drawing.Point(124, 58)
        Me.txtURLBoletas.Name = "txtURLBoletas"
        Me.txtURLBoletas.Size = New System.Drawing.Size(485, 20)
        Me.txtURLBoletas.TabIndex = 106
        '
        'cboFormatoBol
        '
        Me.cboFormatoBol.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFormatoBol.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFormatoBol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormatoBol.FormattingEnabled = True
        Me.cboFormatoBol.Location = New System.Drawing.Point(124, 31)
        Me.cboFormatoBol.Name = "cboFormatoBol"
        Me.cboFormatoBol.Size = New System.Drawing.Size(268, 21)
        Me.cboFormatoBol.TabIndex = 73
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(76, 34)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(45, 13)
        Me.Label28.TabIndex = 76
        Me.Label28.Text = "Formato"
        '
        'txtNroCopiasBol
        '
        Me.txtNroCopiasBol.Location = New System.Drawing.Point(460, 32)
        Me.txtNroCopiasBol.Name = "txtNroCopiasBol"
        Me.txtNroCopiasBol.Size = New System.Drawing.Size(64, 20)
        Me.txtNroCopiasBol.TabIndex = 74
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(398, 35)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(59, 13)
        Me.Label29.TabIndex = 75
        Me.Label29.Text = "Nro Copias"
        '
        'cboImpresoraBol
        '
        Me.cboImpresoraBol.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboImpresoraBol.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboImpresoraBol.BackColor = System.Drawing.SystemColors.Window
        Me.cboImpresoraBol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImpresoraBol.FormattingEnabled = True
        Me.cboImpresoraBol.Location = New System.Drawing.Point(124, 6)
        Me.cboImpresoraBol.Name = "cboImpresoraBol"
        Me.cboImpresoraBol.Size = New System.Drawing.Size(431, 21)
        Me.cboImpresoraBol.TabIndex = 72
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(31, 9)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(91, 13)
        Me.Label30.TabIndex = 71
        Me.Label30.Text = "Impresora Boletas"
        '
        'ChkIECombustibles
        '
        Me.ChkIECombustibles.AutoSize = True
        Me.ChkIECombustibles.Location = New System.Drawing.Point(14, 113)
        Me.ChkIECombustibles.Name = "ChkIECombustibles"
        Me.ChkIECombustibles.Size = New System.Drawing.Size(194, 17)
        Me.ChkIECombustibles.TabIndex = 123
        Me.ChkIECombustibles.Text = "Impuesto Específico al Combustible"
        Me.ChkIECombustibles.UseVisualStyleBackColor = True
        '
        'ChkMontosBrutos
        '
        Me.ChkMontosBrutos.AutoSize = True
        Me.ChkMontosBrutos.Location = New System.Drawing.Point(14, 136)
        Me.ChkMontosBrutos.Name = "ChkMontosBrutos"
        Me.ChkMontosBrutos.Size = New System.Drawing.Size(94, 17)
        Me.ChkMontosBrutos.TabIndex = 125
        Me.ChkMontosBrutos.Text = "Montos Brutos"
        Me.ChkMontosBrutos.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtpassdb)
        Me.GroupBox1.Controls.Add(Me.txtUsuariodb)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.txtNombredb)
        Me.GroupBox1.Controls.Add(Me.txtServidordb)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.Label37)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 210)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(613, 84)
        Me.GroupBox1.TabIndex = 136
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Conexión Base de Datos"
        '
        'txtpassdb
        '
        Me.txtpassdb.Location = New System.Drawing.Point(392, 51)
        Me.txtpassdb.Name = "txtpassdb"
        Me.txtpassdb.Size = New System.Drawing.Size(176, 20)
        Me.txtpassdb.TabIndex = 143
        '
        'txtUsuariodb
        '
        Me.txtUsuariodb.Location = New System.Drawing.Point(392, 29)
        Me.txtUsuariodb.Name = "txtUsuariodb"
        Me.txtUsuariodb.Size = New System.Drawing.Size(176, 20)
        Me.txtUsuariodb.TabIndex = 142
        Me.txtUsuariodb.Text = "sa"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(337, 55)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(53, 13)
        Me.Label39.TabIndex = 141
        Me.Label39.Text = "Password"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(346, 32)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(43, 13)
        Me.Label40.TabIndex = 140
        Me.Label40.Text = "Usuario"
        '
        'txtNombredb
        '
        Me.txtNombredb.Location = New System.Drawing.Point(125, 50)
        Me.txtNombredb.Name = "txtNombredb"
        Me.txtNombredb.Size = New System.Drawing.Size(179, 20)
        Me.txtNombredb.TabIndex = 139
        Me.txtNombredb.Text = "GDPOS_"
        '
        'txtServidordb
        '
        Me.txtServidordb.Location = New System.Drawing.Point(125, 28)
        Me.txtServidordb.Name = "txtServidordb"
        Me.txtServidordb.Size = New System.Drawing.Size(179, 20)
        Me.txtServidordb.TabIndex = 138
        Me.txtServidordb.Text = "localhost"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(7, 54)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(117, 13)
        Me.Label38.TabIndex = 137
        Me.Label38.Text = "Nombre Base de Datos"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(38, 32)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(86, 13)
        Me.Label37.TabIndex = 136
        Me.Label37.Text = "Nombre Servidor"
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabFacturas)
        Me.TabControl.Controls.Add(Me.TabBoletas)
        Me.TabControl.Controls.Add(Me.Tabconexiones)
        Me.TabControl.Controls.Add(Me.TabPage1)
        Me.TabControl.Location = New System.Drawing.Point(1, 373)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(647, 326)
        Me.TabControl.TabIndex = 137
        '
        'TabFacturas
        '
        Me.TabFacturas.BackColor = System.Drawing.Color.LightGray
        Me.TabFacturas.Controls.Add(Me.chkImpVenFac)
        Me.TabFacturas.Controls.Add(Me.txtDecCantidadFac)
        Me.TabFacturas.Controls.Add(Me.txtDecPrecioFac)
        Me.TabFacturas.Controls.Add(Me.Label27)
        Me.TabFacturas.Controls.Add(Me.Label22)
        Me.TabFacturas.Controls.Add(Me.cboImpresoraDoc)
        Me.TabFacturas.Controls.Add(Me.Label15)
        Me.TabFacturas.Controls.Add(Me.Label18)
        Me.TabFacturas.Controls.Add(Me.Label25)
        Me.TabFacturas.Controls.Add(Me.txtNroCopiasDoc)
        Me.TabFacturas.Controls.Add(Me.cboFormatoDoc)
        Me.TabFacturas.Controls.Add(Me.Label17)
        Me.TabFacturas.Controls.Add(Me.chkCedible)
        Me.TabFacturas.Location = New System.Drawing.Point(4, 22)
        Me.TabFacturas.Name = "TabFacturas"
        Me.TabFacturas.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFacturas.Size = New System.Drawing.Size(639, 300)
        Me.TabFacturas.TabIndex = 0
        Me.TabFacturas.Text = "Factura"
        '
        'chkImpVenFac
        '
        Me.chkImpVenFac.AutoSize = True
        Me.chkImpVenFac.Location = New System.Drawing.Point(280, 80)
        Me.chkImpVenFac.Name = "chkImpVenFac"
        Me.chkImpVenFac.Size = New System.Drawing.Size(111, 17)
        Me.chkImpVenFac.TabIndex = 129
        Me.chkImpVenFac.Text = "Imprime Vendedor"
        Me.chkImpVenFac.UseVisualStyleBackColor = True
        '
        'txtDecCantidadFac
        '
        Me.txtDecCantidadFac.Location = New System.Drawing.Point(229, 79)
        Me.txtDecCantidadFac.MaxLength = 1
        Me.txtDecCantidadFac.Name = "txtDecCantidadFac"
        Me.txtDecCantidadFac.Size = New System.Drawing.Size(20, 20)
        Me.txtDecCantidadFac.TabIndex = 117
        Me.txtDecCantidadFac.Text = "0"
        '
        'txtDecPrecioFac
        '
        Me.txtDecPrecioFac.Location = New System.Drawing.Point(100, 78)
        Me.txtDecPrecioFac.MaxLength = 1
        Me.txtDecPrecioFac.Name = "txtDecPrecioFac"
        Me.txtDecPrecioFac.Size = New System.Drawing.Size(20, 20)
        Me.txtDecPrecioFac.TabIndex = 116
        Me.txtDecPrecioFac.Text = "0"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(125, 82)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(101, 13)
        Me.Label27.TabIndex = 115
        Me.Label27.Text = "Decimales Cantidad"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(8, 81)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(89, 13)
        Me.Label22.TabIndex = 114
        Me.Label22.Text = "Decimales Precio"
        '
        'TabBoletas
        '
        Me.TabBoletas.BackColor = System.Drawing.Color.LightGray
        Me.TabBoletas.Controls.Add(Me.chkBolCopiaCredito)
        Me.TabBoletas.Controls.Add(Me.chkImpVenBOL)
        Me.TabBoletas.Controls.Add(Me.txtDecCantidadBOL)
        Me.TabBoletas.Controls.Add(Me.txtDecPrecioBOL)
        Me.TabBoletas.Controls.Add(Me.Label32)
        Me.TabBoletas.Controls.Add(Me.Label34)
        Me.TabBoletas.Controls.Add(Me.Label31)
        Me.TabBoletas.Controls.Add(Me.cboImpresoraBol)
        Me.TabBoletas.Controls.Add(Me.txtURLBoletas)
        Me.TabBoletas.Controls.Add(Me.Label30)
        Me.TabBoletas.Controls.Add(Me.cboFormatoBol)
        Me.TabBoletas.Controls.Add(Me.Label29)
        Me.TabBoletas.Controls.Add(Me.Label28)
        Me.TabBoletas.Controls.Add(Me.txtNroCopiasBol)
        Me.TabBoletas.Location = New System.Drawing.Point(4, 22)
        Me.TabBoletas.Name = "TabBoletas"
        Me.TabBoletas.Padding = New System.Windows.Forms.Padding(3)
        Me.TabBoletas.Size = New System.Drawing.Size(639, 300)
        Me.TabBoletas.TabIndex = 1
        Me.TabBoletas.Text = "Boletas"
        '
        'chkBolCopiaCredito
        '
        Me.chkBolCopiaCredito.AutoSize = True
        Me.chkBolCopiaCredito.Location = New System.Drawing.Point(447, 93)
        Me.chkBolCopiaCredito.Name = "chkBolCopiaCredito"
        Me.chkBolCopiaCredito.Size = New System.Drawing.Size(150, 17)
        Me.chkBolCopiaCredito.TabIndex = 131
        Me.chkBolCopiaCredito.Text = "Imprime Copia Con Crédito"
        Me.chkBolCopiaCredito.UseVisualStyleBackColor = True
        '
        'chkImpVenBOL
        '
        Me.chkImpVenBOL.AutoSize = True
        Me.chkImpVenBOL.Location = New System.Drawing.Point(307, 93)
        Me.chkImpVenBOL.Name = "chkImpVenBOL"
        Me.chkImpVenBOL.Size = New System.Drawing.Size(111, 17)
        Me.chkImpVenBOL.TabIndex = 130
        Me.chkImpVenBOL.Text = "Imprime Vendedor"
        Me.chkImpVenBOL.UseVisualStyleBackColor = True
        '
        'txtDecCantidadBOL
        '
        Me.txtDecCantidadBOL.Location = New System.Drawing.Point(253, 90)
        Me.txtDecCantidadBOL.MaxLength = 1
        Me.txtDecCantidadBOL.Name = "txtDecCantidadBOL"
        Me.txtDecCantidadBOL.Size = New System.Drawing.Size(20, 20)
        Me.txtDecCantidadBOL.TabIndex = 121
        Me.txtDecCantidadBOL.Text = "0"
        '
        'txtDecPrecioBOL
        '
        Me.txtDecPrecioBOL.Location = New System.Drawing.Point(124, 89)
        Me.txtDecPrecioBOL.MaxLength = 1
        Me.txtDecPrecioBOL.Name = "txtDecPrecioBOL"
        Me.txtDecPrecioBOL.Size = New System.Drawing.Size(20, 20)
        Me.txtDecPrecioBOL.TabIndex = 120
        Me.txtDecPrecioBOL.Text = "0"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(149, 93)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(101, 13)
        Me.Label32.TabIndex = 119
        Me.Label32.Text = "Decimales Cantidad"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(32, 92)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(89, 13)
        Me.Label34.TabIndex = 118
        Me.Label34.Text = "Decimales Precio"
        '
        'Tabconexiones
        '
        Me.Tabconexiones.BackColor = System.Drawing.Color.LightGray
        Me.Tabconexiones.Controls.Add(Me.txtURLSincronizado)
        Me.Tabconexiones.Controls.Add(Me.GroupBox1)
        Me.Tabconexiones.Controls.Add(Me.Label21)
        Me.Tabconexiones.Location = New System.Drawing.Point(4, 22)
        Me.Tabconexiones.Name = "Tabconexiones"
        Me.Tabconexiones.Padding = New System.Windows.Forms.Padding(3)
        Me.Tabconexiones.Size = New System.Drawing.Size(639, 300)
        Me.Tabconexiones.TabIndex = 2
        Me.Tabconexiones.Text = "Conexiones"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.LightGray
        Me.TabPage1.Controls.Add(Me.Label35)
        Me.TabPage1.Controls.Add(Me.txtCodigoBalanza)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.txtLogo)
        Me.TabPage1.Controls.Add(Me.cmdLogo)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.TabPage1.Controls.Add(Me.txtCodsucursal)
        Me.TabPage1.Controls.Add(Me.btnDocEntrada)
        Me.TabPage1.Controls.Add(Me.txtDirectorioDatos)
        Me.TabPage1.Controls.Add(Me.txtTasaIVA)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(639, 300)
        Me.TabPage1.TabIndex = 3
        Me.TabPage1.Text = "Parametros"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(335, 61)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(81, 13)
        Me.Label35.TabIndex = 130
        Me.Label35.Text = "Codigo Balanza"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCodigoBalanza
        '
        Me.txtCodigoBalanza.Location = New System.Drawing.Point(424, 58)
        Me.txtCodigoBalanza.MaxLength = 2
        Me.txtCodigoBalanza.Name = "txtCodigoBalanza"
        Me.txtCodigoBalanza.Size = New System.Drawing.Size(25, 20)
        Me.txtCodigoBalanza.TabIndex = 129
        Me.txtCodigoBalanza.Text = "00"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkImpFrmpago)
        Me.GroupBox2.Controls.Add(Me.chkImpVuelto)
        Me.GroupBox2.Controls.Add(Me.chkSolVendedor)
        Me.GroupBox2.Controls.Add(Me.chkCaja)
        Me.GroupBox2.Controls.Add(Me.chkBarraWindows)
        Me.GroupBox2.Controls.Add(Me.chkClienteBoleta)
        Me.GroupBox2.Controls.Add(Me.ChkIECombustibles)
        Me.GroupBox2.Controls.Add(Me.ChkMontosBrutos)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 89)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(625, 205)
        Me.GroupBox2.TabIndex = 128
        Me.GroupBox2.TabStop = False
        '
        'chkImpFrmpago
        '
        Me.chkImpFrmpago.AutoSize = True
        Me.chkImpFrmpago.Location = New System.Drawing.Point(14, 68)
        Me.chkImpFrmpago.Name = "chkImpFrmpago"
        Me.chkImpFrmpago.Size = New System.Drawing.Size(133, 17)
        Me.chkImpFrmpago.TabIndex = 130
        Me.chkImpFrmpago.Text = "ImprimirForma de Pago"
        Me.chkImpFrmpago.UseVisualStyleBackColor = True
        '
        'chkImpVuelto
        '
        Me.chkImpVuelto.AutoSize = True
        Me.chkImpVuelto.Location = New System.Drawing.Point(14, 45)
        Me.chkImpVuelto.Name = "chkImpVuelto"
        Me.chkImpVuelto.Size = New System.Drawing.Size(94, 17)
        Me.chkImpVuelto.TabIndex = 129
        Me.chkImpVuelto.Text = "Imprimir Vuelto"
        Me.chkImpVuelto.UseVisualStyleBackColor = True
        '
        'chkSolVendedor
        '
        Me.chkSolVendedor.AutoSize = True
        Me.chkSolVendedor.Location = New System.Drawing.Point(14, 182)
        Me.chkSolVendedor.Name = "chkSolVendedor"
        Me.chkSolVendedor.Size = New System.Drawing.Size(109, 17)
        Me.chkSolVendedor.TabIndex = 128
        Me.chkSolVendedor.Text = "Solicita Vendedor"
        Me.chkSolVendedor.UseVisualStyleBackColor = True
        '
        'chkCaja
        '
        Me.chkCaja.AutoSize = True
        Me.chkCaja.Location = New System.Drawing.Point(14, 22)
        Me.chkCaja.Name = "chkCaja"
        Me.chkCaja.Size = New System.Drawing.Size(85, 17)
        Me.chkCaja.TabIndex = 127
        Me.chkCaja.Text = "Imprimir Caja"
        Me.chkCaja.UseVisualStyleBackColor = True
        '
        'chkClienteBoleta
        '
        Me.chkClienteBoleta.AutoSize = True
        Me.chkClienteBoleta.Location = New System.Drawing.Point(14, 91)
        Me.chkClienteBoleta.Name = "chkClienteBoleta"
        Me.chkClienteBoleta.Size = New System.Drawing.Size(96, 17)
        Me.chkClienteBoleta.TabIndex = 126
        Me.chkClienteBoleta.Text = "Clientes Boleta"
        Me.chkClienteBoleta.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(133, 61)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(84, 13)
        Me.Label33.TabIndex = 122
        Me.Label33.Text = "Codigo Sucursal"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCodsucursal
        '
        Me.txtCodsucursal.Location = New System.Drawing.Point(222, 58)
        Me.txtCodsucursal.MaxLength = 100
        Me.txtCodsucursal.Name = "txtCodsucursal"
        Me.txtCodsucursal.Size = New System.Drawing.Size(109, 20)
        Me.txtCodsucursal.TabIndex = 121
        '
        'frmEmpresa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(799, 727)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.txtSuscripcionSII)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.txtIDMobil)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.cmdAceptar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtDireccion)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtGiro)
        Me.Controls.Add(Me.txtRazonSocial)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblDatos)
        Me.Controls.Add(Me.cboCiudad)
        Me.Controls.Add(Me.txtRUTSII)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.cboComuna)
        Me.Controls.Add(Me.txtACTECO6)
        Me.Controls.Add(Me.txtRut)
        Me.Controls.Add(Me.txtACTECO5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtACTECO4)
        Me.Controls.Add(Me.txtKey)
        Me.Controls.Add(Me.txtACTECO3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtACTECO2)
        Me.Controls.Add(Me.txtGiroLargo)
        Me.Controls.Add(Me.txtACTECO1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtRUTEnvia)
        Me.Controls.Add(Me.txtCertElec)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmdCertElec)
        Me.Controls.Add(Me.txtNroRes)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.dtpFecRes)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtPassword)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuración y Datos Empresa"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.TabFacturas.ResumeLayout(False)
        Me.TabFacturas.PerformLayout()
        Me.TabBoletas.ResumeLayout(False)
        Me.TabBoletas.PerformLayout()
        Me.Tabconexiones.ResumeLayout(False)
        Me.Tabconexiones.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
