<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Pant003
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

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Pant003))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblHelp = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dudNroDecimales = New System.Windows.Forms.DomainUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.dudDisRespaldo = New System.Windows.Forms.DomainUpDown()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtNroRes = New System.Windows.Forms.TextBox()
        Me.dtpFecRes = New System.Windows.Forms.DateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkAuto = New System.Windows.Forms.CheckBox()
        Me.cmdLogo = New System.Windows.Forms.Button()
        Me.txtLogo = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtSuscripcion = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboFormatoBol = New System.Windows.Forms.ComboBox()
        Me.cboFormatoDoc = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtNroCopiasBol = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboImpresoraDoc = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboImpresoraBol = New System.Windows.Forms.ComboBox()
        Me.chkCedible = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtNroCopiasDoc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnProgImpr = New System.Windows.Forms.Button()
        Me.txtProgImpresion = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.chkGenPDF = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblHelp)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 339)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(635, 81)
        Me.Panel1.TabIndex = 57
        '
        'lblHelp
        '
        Me.lblHelp.BackColor = System.Drawing.Color.Transparent
        Me.lblHelp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblHelp.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelp.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblHelp.Location = New System.Drawing.Point(4, 1)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(611, 51)
        Me.lblHelp.TabIndex = 46
        Me.lblHelp.Text = "Configuración de los datos necesarios para los documentos Electronica"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label1.Location = New System.Drawing.Point(6, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(520, 50)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "Identificación del modo de impresión, formato que se utilizara y datos adicionale" & _
            "s relacionados con la impresión del documento electrónico."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkGenPDF)
        Me.GroupBox1.Controls.Add(Me.dudNroDecimales)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.dudDisRespaldo)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.chkAuto)
        Me.GroupBox1.Controls.Add(Me.cmdLogo)
        Me.GroupBox1.Controls.Add(Me.txtLogo)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtSuscripcion)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.cboFormatoBol)
        Me.GroupBox1.Controls.Add(Me.cboFormatoDoc)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtNroCopiasBol)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cboImpresoraDoc)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cboImpresoraBol)
        Me.GroupBox1.Controls.Add(Me.chkCedible)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtNroCopiasDoc)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnProgImpr)
        Me.GroupBox1.Controls.Add(Me.txtProgImpresion)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 83)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(616, 244)
        Me.GroupBox1.TabIndex = 58
        Me.GroupBox1.TabStop = False
        '
        'dudNroDecimales
        '
        Me.dudNroDecimales.Items.Add("0")
        Me.dudNroDecimales.Items.Add("1")
        Me.dudNroDecimales.Items.Add("2")
        Me.dudNroDecimales.Items.Add("3")
        Me.dudNroDecimales.Items.Add("4")
        Me.dudNroDecimales.Items.Add("5")
        Me.dudNroDecimales.Items.Add("6")
        Me.dudNroDecimales.Location = New System.Drawing.Point(569, 192)
        Me.dudNroDecimales.Name = "dudNroDecimales"
        Me.dudNroDecimales.ReadOnly = True
        Me.dudNroDecimales.Size = New System.Drawing.Size(36, 20)
        Me.dudNroDecimales.TabIndex = 80
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(489, 196)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(76, 13)
        Me.Label15.TabIndex = 79
        Me.Label15.Text = "Nro Decimales"
        '
        'dudDisRespaldo
        '
        Me.dudDisRespaldo.Items.Add("5")
        Me.dudDisRespaldo.Items.Add("6")
        Me.dudDisRespaldo.Items.Add("7")
        Me.dudDisRespaldo.Items.Add("8")
        Me.dudDisRespaldo.Items.Add("9")
        Me.dudDisRespaldo.Items.Add("10")
        Me.dudDisRespaldo.Items.Add("11")
        Me.dudDisRespaldo.Items.Add("12")
        Me.dudDisRespaldo.Items.Add("13")
        Me.dudDisRespaldo.Items.Add("14")
        Me.dudDisRespaldo.Items.Add("15")
        Me.dudDisRespaldo.Items.Add("16")
        Me.dudDisRespaldo.Items.Add("17")
        Me.dudDisRespaldo.Items.Add("18")
        Me.dudDisRespaldo.Items.Add("19")
        Me.dudDisRespaldo.Items.Add("20")
        Me.dudDisRespaldo.Items.Add("21")
        Me.dudDisRespaldo.Items.Add("22")
        Me.dudDisRespaldo.Items.Add("23")
        Me.dudDisRespaldo.Items.Add("24")
        Me.dudDisRespaldo.Items.Add("25")
        Me.dudDisRespaldo.Items.Add("26")
        Me.dudDisRespaldo.Items.Add("27")
        Me.dudDisRespaldo.Items.Add("28")
        Me.dudDisRespaldo.Items.Add("29")
        Me.dudDisRespaldo.Items.Add("30")
        Me.dudDisRespaldo.Location = New System.Drawing.Point(446, 192)
        Me.dudDisRespaldo.Name = "dudDisRespaldo"
        Me.dudDisRespaldo.ReadOnly = True
        Me.dudDisRespaldo.Size = New System.Drawing.Size(36, 20)
        Me.dudDisRespaldo.TabIndex = 78
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(350, 196)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(93, 13)
        Me.Label14.TabIndex = 77
        Me.Label14.Text = "Días de Respaldo"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtNroRes)
        Me.GroupBox2.Controls.Add(Me.dtpFecRes)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Location = New System.Drawing.Point(288, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 43)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Resolución SII"
        '
        'txtNroRes
        '
        Me.txtNroRes.Location = New System.Drawing.Point(270, 16)
        Me.txtNroRes.MaxLength = 100
        Me.txtNroRes.Name = "txtNroRes"
        Me.txtNroRes.Size = New System.Drawing.Size(38, 20)
        Me.txtNroRes.TabIndex = 2
        '
        'dtpFecRes
        '
        Me.dtpFecRes.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFecRes.Location = New System.Drawing.Point(127, 14)
        Me.dtpFecRes.Name = "dtpFecRes"
        Me.dtpFecRes.Size = New System.Drawing.Size(93, 20)
        Me.dtpFecRes.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(242, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(22, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "N° "
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(84, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(37, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Fecha"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAuto
        '
        Me.chkAuto.AutoSize = True
        Me.chkAuto.Location = New System.Drawing.Point(116, 17)
        Me.chkAuto.Name = "chkAuto"
        Me.chkAuto.Size = New System.Drawing.Size(145, 17)
        Me.chkAuto.TabIndex = 0
        Me.chkAuto.Text = "Imprimir automáticamente"
        Me.chkAuto.UseVisualStyleBackColor = True
        '
        'cmdLogo
        '
        Me.cmdLogo.Image = CType(resources.GetObject("cmdLogo.Image"), System.Drawing.Image)
        Me.cmdLogo.Location = New System.Drawing.Point(540, 217)
        Me.cmdLogo.Name = "cmdLogo"
        Me.cmdLogo.Size = New System.Drawing.Size(26, 22)
        Me.cmdLogo.TabIndex = 14
        Me.cmdLogo.UseVisualStyleBackColor = True
        '
        'txtLogo
        '
        Me.txtLogo.Location = New System.Drawing.Point(110, 218)
        Me.txtLogo.Name = "txtLogo"
        Me.txtLogo.Size = New System.Drawing.Size(431, 20)
        Me.txtLogo.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(76, 221)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(31, 13)
        Me.Label11.TabIndex = 75
        Me.Label11.Text = "Logo"
        '
        'txtSuscripcion
        '
        Me.txtSuscripcion.Location = New System.Drawing.Point(110, 193)
        Me.txtSuscripcion.Name = "txtSuscripcion"
        Me.txtSuscripcion.Size = New System.Drawing.Size(183, 20)
        Me.txtSuscripcion.TabIndex = 12
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(30, 196)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 72
        Me.Label10.Text = "Suscripción SII"
        '
        'cboFormatoBol
        '
        Me.cboFormatoBol.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFormatoBol.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFormatoBol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormatoBol.FormattingEnabled = True
        Me.cboFormatoBol.Location = New System.Drawing.Point(110, 166)
        Me.cboFormatoBol.Name = "cboFormatoBol"
        Me.cboFormatoBol.Size = New System.Drawing.Size(268, 21)
        Me.cboFormatoBol.TabIndex = 10
        '
        'cboFormatoDoc
        '
        Me.cboFormatoDoc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFormatoDoc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFormatoDoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormatoDoc.FormattingEnabled = True
        Me.cboFormatoDoc.Location = New System.Drawing.Point(110, 114)
        Me.cboFormatoDoc.Name = "cboFormatoDoc"
        Me.cboFormatoDoc.Size = New System.Drawing.Size(268, 21)
        Me.cboFormatoDoc.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(62, 169)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 13)
        Me.Label9.TabIndex = 70
        Me.Label9.Text = "Formato"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(62, 116)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 13)
        Me.Label8.TabIndex = 67
        Me.Label8.Text = "Formato"
        '
        'txtNroCopiasBol
        '
        Me.txtNroCopiasBol.Location = New System.Drawing.Point(446, 167)
        Me.txtNroCopiasBol.Name = "txtNroCopiasBol"
        Me.txtNroCopiasBol.Size = New System.Drawing.Size(64, 20)
        Me.txtNroCopiasBol.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(384, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 13)
        Me.Label7.TabIndex = 63
        Me.Label7.Text = "Nro Copias"
        '
        'cboImpresoraDoc
        '
        Me.cboImpresoraDoc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboImpresoraDoc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboImpresoraDoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImpresoraDoc.FormattingEnabled = True
        Me.cboImpresoraDoc.Location = New System.Drawing.Point(110, 88)
        Me.cboImpresoraDoc.Name = "cboImpresoraDoc"
        Me.cboImpresoraDoc.Size = New System.Drawing.Size(431, 21)
        Me.cboImpresoraDoc.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 60
        Me.Label6.Text = "Impresora Doctos"
        '
        'cboImpresoraBol
        '
        Me.cboImpresoraBol.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboImpresoraBol.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboImpresoraBol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImpresoraBol.FormattingEnabled = True
        Me.cboImpresoraBol.Location = New System.Drawing.Point(110, 141)
        Me.cboImpresoraBol.Name = "cboImpresoraBol"
        Me.cboImpresoraBol.Size = New System.Drawing.Size(431, 21)
        Me.cboImpresoraBol.TabIndex = 9
        '
        'chkCedible
        '
        Me.chkCedible.AutoSize = True
        Me.chkCedible.Location = New System.Drawing.Point(593, 117)
        Me.chkCedible.Name = "chkCedible"
        Me.chkCedible.Size = New System.Drawing.Size(15, 14)
        Me.chkCedible.TabIndex = 8
        Me.chkCedible.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(510, 118)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Imprime cedible"
        '
        'txtNroCopiasDoc
        '
        Me.txtNroCopiasDoc.Location = New System.Drawing.Point(446, 114)
        Me.txtNroCopiasDoc.Name = "txtNroCopiasDoc"
        Me.txtNroCopiasDoc.Size = New System.Drawing.Size(64, 20)
        Me.txtNroCopiasDoc.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(384, 117)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Nro Copias"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Impresora Boletas"
        '
        'btnProgImpr
        '
        Me.btnProgImpr.Image = CType(resources.GetObject("btnProgImpr.Image"), System.Drawing.Image)
        Me.btnProgImpr.Location = New System.Drawing.Point(539, 61)
        Me.btnProgImpr.Name = "btnProgImpr"
        Me.btnProgImpr.Size = New System.Drawing.Size(26, 22)
        Me.btnProgImpr.TabIndex = 4
        Me.btnProgImpr.UseVisualStyleBackColor = True
        '
        'txtProgImpresion
        '
        Me.txtProgImpresion.Location = New System.Drawing.Point(110, 62)
        Me.txtProgImpresion.Name = "txtProgImpresion"
        Me.txtProgImpresion.Size = New System.Drawing.Size(431, 20)
        Me.txtProgImpresion.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Programa impresión"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(530, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(87, 87)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 56
        Me.PictureBox1.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'chkGenPDF
        '
        Me.chkGenPDF.AutoSize = True
        Me.chkGenPDF.Location = New System.Drawing.Point(116, 40)
        Me.chkGenPDF.Name = "chkGenPDF"
        Me.chkGenPDF.Size = New System.Drawing.Size(85, 17)
        Me.chkGenPDF.TabIndex = 81
        Me.chkGenPDF.Text = "Genera PDF"
        Me.chkGenPDF.UseVisualStyleBackColor = True
        '
        'Pant003
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(635, 420)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Pant003"
        Me.Text = "Pant003"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtNroRes As System.Windows.Forms.TextBox
    Friend WithEvents dtpFecRes As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkAuto As System.Windows.Forms.CheckBox
    Friend WithEvents cmdLogo As System.Windows.Forms.Button
    Friend WithEvents txtLogo As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSuscripcion As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboFormatoBol As System.Windows.Forms.ComboBox
    Friend WithEvents cboFormatoDoc As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtNroCopiasBol As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboImpresoraDoc As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboImpresoraBol As System.Windows.Forms.ComboBox
    Friend WithEvents chkCedible As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtNroCopiasDoc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnProgImpr As System.Windows.Forms.Button
    Friend WithEvents txtProgImpresion As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents dudDisRespaldo As System.Windows.Forms.DomainUpDown
    Friend WithEvents dudNroDecimales As System.Windows.Forms.DomainUpDown
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkGenPDF As System.Windows.Forms.CheckBox
End Class
