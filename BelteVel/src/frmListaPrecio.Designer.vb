<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListaPrecio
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListaPrecio))
        Me.txtDescripcion = New System.Windows.Forms.TextBox()
        Me.txtidlista = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.dgvVarios = New System.Windows.Forms.DataGridView()
        Me.Prod_id_codigoVarios = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Prod_DescripcionVarios = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LPDE_PRECIO_VENTAVarios = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UNIM_ID_UNIDAD_MEDIDAVarios = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.dgvColor = New System.Windows.Forms.DataGridView()
        Me.Prod_id_codigoColor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Prod_DescripcionColor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LPDE_PRECIO_VENTAColor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UNIM_ID_UNIDAD_MEDIDAColor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.dgvBlanco = New System.Windows.Forms.DataGridView()
        Me.Prod_id_codigoBlanco = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Prod_DescripcionBlanco = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LPDE_PRECIO_VENTABlanco = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UNIM_ID_UNIDAD_MEDIDABlanco = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.BtnSalir = New System.Windows.Forms.Button()
        Me.btnGuardar = New System.Windows.Forms.Button()
        Me.txtFechaMod = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnLimpiarGrillas = New System.Windows.Forms.Button()
        Me.GroupBox5.SuspendLayout()
        CType(Me.dgvVarios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgvBlanco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDescripcion
        '
        Me.txtDescripcion.BackColor = System.Drawing.Color.Linen
        Me.txtDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcion.Location = New System.Drawing.Point(299, 16)
        Me.txtDescripcion.Margin = New System.Windows.Forms.Padding(2)
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.ReadOnly = True
        Me.txtDescripcion.Size = New System.Drawing.Size(447, 22)
        Me.txtDescripcion.TabIndex = 13
        '
        'txtidlista
        '
        Me.txtidlista.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtidlista.Location = New System.Drawing.Point(111, 15)
        Me.txtidlista.Margin = New System.Windows.Forms.Padding(2)
        Me.txtidlista.MaxLength = 4
        Me.txtidlista.Name = "txtidlista"
        Me.txtidlista.Size = New System.Drawing.Size(43, 22)
        Me.txtidlista.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(215, 19)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Descripción"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(10, 19)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Lista de Precio"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.dgvVarios)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.White
        Me.GroupBox5.Location = New System.Drawing.Point(722, 54)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(350, 314)
        Me.GroupBox5.TabIndex = 111
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Otros (Varios)"
        '
        'dgvVarios
        '
        Me.dgvVarios.AllowUserToAddRows = False
        Me.dgvVarios.AllowUserToDeleteRows = False
        Me.dgvVarios.AllowUserToResizeColumns = False
        Me.dgvVarios.AllowUserToResizeRows = False
        Me.dgvVarios.BackgroundColor = System.Drawing.Color.DimGray
        Me.dgvVarios.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgvVarios.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvVarios.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvVarios.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVarios.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Prod_id_codigoVarios, Me.Prod_DescripcionVarios, Me.LPDE_PRECIO_VENTAVarios, Me.UNIM_ID_UNIDAD_MEDIDAVarios})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvVarios.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvVarios.EnableHeadersVisualStyles = False
        Me.dgvVarios.Location = New System.Drawing.Point(6, 19)
        Me.dgvVarios.Name = "dgvVarios"
        Me.dgvVarios.RowHeadersVisible = False
        Me.dgvVarios.RowHeadersWidth = 80
        Me.dgvVarios.Size = New System.Drawing.Size(338, 289)
        Me.dgvVarios.TabIndex = 11
        '
        'Prod_id_codigoVarios
        '
        Me.Prod_id_codigoVarios.DataPropertyName = "Prod_id_codigo"
        Me.Prod_id_codigoVarios.HeaderText = "Cod."
        Me.Prod_id_codigoVarios.MinimumWidth = 50
        Me.Prod_id_codigoVarios.Name = "Prod_id_codigoVarios"
        Me.Prod_id_codigoVarios.ReadOnly = True
        Me.Prod_id_codigoVarios.Width = 50
        '
        'Prod_DescripcionVarios
        '
        Me.Prod_DescripcionVarios.DataPropertyName = "Prod_Descripcion"
        Me.Prod_DescripcionVarios.HeaderText = "Descripcion"
        Me.Prod_DescripcionVarios.MinimumWidth = 170
        Me.Prod_DescripcionVarios.Name = "Prod_DescripcionVarios"
        Me.Prod_DescripcionVarios.ReadOnly = True
        Me.Prod_DescripcionVarios.Width = 170
        '
        'LPDE_PRECIO_VENTAVarios
        '
        Me.LPDE_PRECIO_VENTAVarios.DataPropertyName = "LPDE_PRECIO_VENTA"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N2"
        DataGridViewCellStyle3.NullValue = "0"
        Me.LPDE_PRECIO_VENTAVarios.DefaultCellStyle = DataGridViewCellStyle3
        Me.LPDE_PRECIO_VENTAVarios.HeaderText = "Precio ($)"
        Me.LPDE_PRECIO_VENTAVarios.MinimumWidth = 90
        Me.LPDE_PRECIO_VENTAVarios.Name = "LPDE_PRECIO_VENTAVarios"
        Me.LPDE_PRECIO_VENTAVarios.Width = 90
        '
        'UNIM_ID_UNIDAD_MEDIDAVarios
        '
        Me.UNIM_ID_UNIDAD_MEDIDAVarios.DataPropertyName = "UNIM_ID_UNIDAD_MEDIDA"
        Me.UNIM_ID_UNIDAD_MEDIDAVarios.HeaderText = "UNIM_ID_UNIDAD_MEDIDA"
        Me.UNIM_ID_UNIDAD_MEDIDAVarios.Name = "UNIM_ID_UNIDAD_MEDIDAVarios"
        Me.UNIM_ID_UNIDAD_MEDIDAVarios.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.dgvColor)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.White
        Me.GroupBox4.Location = New System.Drawing.Point(366, 54)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(350, 314)
        Me.GroupBox4.TabIndex = 110
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Huevo Color"
        '
        'dgvColor
        '
        Me.dgvColor.AllowUserToAddRows = False
        Me.dgvColor.AllowUserToDeleteRows = False
        Me.dgvColor.AllowUserToResizeColumns = False
        Me.dgvColor.AllowUserToResizeRows = False
        Me.dgvColor.BackgroundColor = System.Drawing.Color.DimGray
        Me.dgvColor.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgvColor.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.OrangeRed
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvColor.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvColor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvColor.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Prod_id_codigoColor, Me.Prod_DescripcionColor, Me.LPDE_PRECIO_VENTAColor, Me.UNIM_ID_UNIDAD_MEDIDAColor})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvColor.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvColor.EnableHeadersVisualStyles = False
        Me.dgvColor.Location = New System.Drawing.Point(6, 19)
        Me.dgvColor.Name = "dgvColor"
        Me.dgvColor.RowHeadersVisible = False
        Me.dgvColor.RowHeadersWidth = 80
        Me.dgvColor.Size = New System.Drawing.Size(338, 289)
        Me.dgvColor.TabIndex = 12
        '
        'Prod_id_codigoColor
        '
        Me.Prod_id_codigoColor.DataPropertyName = "Prod_id_codigo"
        Me.Prod_id_codigoColor.HeaderText = "Cod."
        Me.Prod_id_codigoColor.MinimumWidth = 50
        Me.Prod_id_codigoColor.Name = "Prod_id_codigoColor"
        Me.Prod_id_codigoColor.ReadOnly = True
        Me.Prod_id_codigoColor.Width = 50
        '
        'Prod_DescripcionColor
        '
        Me.Prod_DescripcionColor.DataPropertyName = "Prod_Descripcion"
        Me.Prod_DescripcionColor.HeaderText = "Descripcion"
        Me.Prod_DescripcionColor.MinimumWidth = 170
        Me.Prod_DescripcionColor.Name = "Prod_DescripcionColor"
        Me.Prod_DescripcionColor.ReadOnly = True
        Me.Prod_DescripcionColor.Width = 170
        '
        'LPDE_PRECIO_VENTAColor
        '
        Me.LPDE_PRECIO_VENTAColor.DataPropertyName = "LPDE_PRECIO_VENTA"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N2"
        DataGridViewCellStyle6.NullValue = "0"
        Me.LPDE_PRECIO_VENTAColor.DefaultCellStyle = DataGridViewCellStyle6
        Me.LPDE_PRECIO_VENTAColor.HeaderText = "Precio ($)"
        Me.LPDE_PRECIO_VENTAColor.MinimumWidth = 90
        Me.LPDE_PRECIO_VENTAColor.Name = "LPDE_PRECIO_VENTAColor"
        Me.LPDE_PRECIO_VENTAColor.Width = 90
        '
        'UNIM_ID_UNIDAD_MEDIDAColor
        '
        Me.UNIM_ID_UNIDAD_MEDIDAColor.DataPropertyName = "UNIM_ID_UNIDAD_MEDIDA"
        Me.UNIM_ID_UNIDAD_MEDIDAColor.HeaderText = "UNIM_ID_UNIDAD_MEDIDA"
        Me.UNIM_ID_UNIDAD_MEDIDAColor.Name = "UNIM_ID_UNIDAD_MEDIDAColor"
        Me.UNIM_ID_UNIDAD_MEDIDAColor.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.dgvBlanco)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(10, 53)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(350, 315)
        Me.GroupBox3.TabIndex = 109
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Huevo Blanco"
        '
        'dgvBlanco
        '
        Me.dgvBlanco.AllowUserToAddRows = False
        Me.dgvBlanco.AllowUserToDeleteRows = False
        Me.dgvBlanco.AllowUserToResizeColumns = False
        Me.dgvBlanco.AllowUserToResizeRows = False
        Me.dgvBlanco.BackgroundColor = System.Drawing.Color.DimGray
        Me.dgvBlanco.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgvBlanco.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.DeepSkyBlue
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvBlanco.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvBlanco.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBlanco.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Prod_id_codigoBlanco, Me.Prod_DescripcionBlanco, Me.LPDE_PRECIO_VENTABlanco, Me.UNIM_ID_UNIDAD_MEDIDABlanco})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvBlanco.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgvBlanco.EnableHeadersVisualStyles = False
        Me.dgvBlanco.Location = New System.Drawing.Point(6, 19)
        Me.dgvBlanco.Name = "dgvBlanco"
        Me.dgvBlanco.RowHeadersVisible = False
        Me.dgvBlanco.RowHeadersWidth = 80
        Me.dgvBlanco.Size = New System.Drawing.Size(338, 290)
        Me.dgvBlanco.TabIndex = 12
        '
        'Prod_id_codigoBlanco
        '
        Me.Prod_id_codigoBlanco.DataPropertyName = "Prod_id_codigo"
        Me.Prod_id_codigoBlanco.HeaderText = "Cod."
        Me.Prod_id_codigoBlanco.MinimumWidth = 50
        Me.Prod_id_codigoBlanco.Name = "Prod_id_codigoBlanco"
        Me.Prod_id_codigoBlanco.ReadOnly = True
        Me.Prod_id_codigoBlanco.Width = 50
        '
        'Prod_DescripcionBlanco
        '
        Me.Prod_DescripcionBlanco.DataPropertyName = "Prod_Descripcion"
        Me.Prod_DescripcionBlanco.HeaderText = "Descripcion"
        Me.Prod_DescripcionBlanco.MinimumWidth = 170
        Me.Prod_DescripcionBlanco.Name = "Prod_DescripcionBlanco"
        Me.Prod_DescripcionBlanco.ReadOnly = True
        Me.Prod_DescripcionBlanco.Width = 170
        '
        'LPDE_PRECIO_VENTABlanco
        '
        Me.LPDE_PRECIO_VENTABlanco.DataPropertyName = "LPDE_PRECIO_VENTA"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N2"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.LPDE_PRECIO_VENTABlanco.DefaultCellStyle = DataGridViewCellStyle9
        Me.LPDE_PRECIO_VENTABlanco.HeaderText = "Precio ($)"
        Me.LPDE_PRECIO_VENTABlanco.MinimumWidth = 90
        Me.LPDE_PRECIO_VENTABlanco.Name = "LPDE_PRECIO_VENTABlanco"
        Me.LPDE_PRECIO_VENTABlanco.Width = 90
        '
        'UNIM_ID_UNIDAD_MEDIDABlanco
        '
        Me.UNIM_ID_UNIDAD_MEDIDABlanco.DataPropertyName = "UNIM_ID_UNIDAD_MEDIDA"
        Me.UNIM_ID_UNIDAD_MEDIDABlanco.HeaderText = "UNIM_ID_UNIDAD_MEDIDA"
        Me.UNIM_ID_UNIDAD_MEDIDABlanco.Name = "UNIM_ID_UNIDAD_MEDIDABlanco"
        Me.UNIM_ID_UNIDAD_MEDIDABlanco.Visible = False
        '
        'btnBuscar
        '
        Me.btnBuscar.BackColor = System.Drawing.SystemColors.Control
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Image = CType(resources.GetObject("btnBuscar.Image"), System.Drawing.Image)
        Me.btnBuscar.Location = New System.Drawing.Point(159, 13)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(31, 25)
        Me.btnBuscar.TabIndex = 163
        Me.btnBuscar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscar.UseVisualStyleBackColor = False
        '
        'cmdCancelar
        '
        Me.cmdCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = CType(resources.GetObject("cmdCancelar.Image"), System.Drawing.Image)
        Me.cmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancelar.Location = New System.Drawing.Point(504, 388)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(138, 45)
        Me.cmdCancelar.TabIndex = 162
        Me.cmdCancelar.Text = "Cancelar"
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancelar.UseVisualStyleBackColor = False
        '
        'BtnSalir
        '
        Me.BtnSalir.BackColor = System.Drawing.SystemColors.Control
        Me.BtnSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSalir.ForeColor = System.Drawing.Color.Black
        Me.BtnSalir.Image = CType(resources.GetObject("BtnSalir.Image"), System.Drawing.Image)
        Me.BtnSalir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSalir.Location = New System.Drawing.Point(935, 388)
        Me.BtnSalir.Name = "BtnSalir"
        Me.BtnSalir.Size = New System.Drawing.Size(137, 45)
        Me.BtnSalir.TabIndex = 161
        Me.BtnSalir.Text = "Salir"
        Me.BtnSalir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSalir.UseVisualStyleBackColor = False
        '
        'btnGuardar
        '
        Me.btnGuardar.BackColor = System.Drawing.SystemColors.Control
        Me.btnGuardar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGuardar.ForeColor = System.Drawing.Color.Black
        Me.btnGuardar.Image = CType(resources.GetObject("btnGuardar.Image"), System.Drawing.Image)
        Me.btnGuardar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGuardar.Location = New System.Drawing.Point(728, 388)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(137, 45)
        Me.btnGuardar.TabIndex = 160
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGuardar.UseVisualStyleBackColor = False
        '
        'txtFechaMod
        '
        Me.txtFechaMod.BackColor = System.Drawing.Color.Linen
        Me.txtFechaMod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaMod.Location = New System.Drawing.Point(935, 16)
        Me.txtFechaMod.Name = "txtFechaMod"
        Me.txtFechaMod.ReadOnly = True
        Me.txtFechaMod.Size = New System.Drawing.Size(137, 22)
        Me.txtFechaMod.TabIndex = 165
        Me.txtFechaMod.Text = "99/99/9999 99:99:99"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(770, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(166, 16)
        Me.Label6.TabIndex = 164
        Me.Label6.Text = "Fecha Ultima Modificación"
        '
        'btnLimpiarGrillas
        '
        Me.btnLimpiarGrillas.BackColor = System.Drawing.SystemColors.Control
        Me.btnLimpiarGrillas.Image = CType(resources.GetObject("btnLimpiarGrillas.Image"), System.Drawing.Image)
        Me.btnLimpiarGrillas.Location = New System.Drawing.Point(10, 374)
        Me.btnLimpiarGrillas.Name = "btnLimpiarGrillas"
        Me.btnLimpiarGrillas.Size = New System.Drawing.Size(31, 25)
        Me.btnLimpiarGrillas.TabIndex = 166
        Me.btnLimpiarGrillas.UseVisualStyleBackColor = False
        '
        'frmListaPrecio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1084, 452)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnLimpiarGrillas)
        Me.Controls.Add(Me.txtFechaMod)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.BtnSalir)
        Me.Controls.Add(Me.btnGuardar)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.txtDescripcion)
        Me.Controls.Add(Me.txtidlista)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmListaPrecio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mantención Lista de Precios"
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.dgvVarios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.dgvColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.dgvBlanco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents txtidlista As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvVarios As System.Windows.Forms.DataGridView
    Friend WithEvents Prod_id_codigoVarios As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Prod_DescripcionVarios As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LPDE_PRECIO_VENTAVarios As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UNIM_ID_UNIDAD_MEDIDAVarios As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvColor As System.Windows.Forms.DataGridView
    Friend WithEvents Prod_id_codigoColor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Prod_DescripcionColor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LPDE_PRECIO_VENTAColor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UNIM_ID_UNIDAD_MEDIDAColor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvBlanco As System.Windows.Forms.DataGridView
    Friend WithEvents Prod_id_codigoBlanco As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Prod_DescripcionBlanco As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LPDE_PRECIO_VENTABlanco As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UNIM_ID_UNIDAD_MEDIDABlanco As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents BtnSalir As System.Windows.Forms.Button
    Friend WithEvents btnGuardar As System.Windows.Forms.Button
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents txtFechaMod As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnLimpiarGrillas As System.Windows.Forms.Button
End Class
