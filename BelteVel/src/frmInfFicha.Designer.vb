<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfFicha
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
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfFicha))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.dgvFicha = New System.Windows.Forms.DataGridView()
        Me.Vehiculo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Fecha = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RepMant = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FIVE_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FIVE_DESCRIPCION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FIVE_KILOMETRAJE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FIVE_KILOMETRAJE_PROX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FIVE_FECHA_PROX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TIPO_TRABAJO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TALLER = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnBuscarPatetnte = New System.Windows.Forms.Button()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.cmdImprimir = New System.Windows.Forms.Button()
        Me.txtPatente = New System.Windows.Forms.TextBox()
        Me.cmdSalir = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpHasta = New System.Windows.Forms.DateTimePicker()
        Me.lblHasta = New System.Windows.Forms.Label()
        Me.dtpDesde = New System.Windows.Forms.DateTimePicker()
        Me.lblDesde = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Imprimir = New System.Windows.Forms.Button()
        Me.Grabar = New System.Windows.Forms.Button()
        Me.Buscar = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Eliminar = New System.Windows.Forms.Button()
        Me.chkConFecha = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvFicha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.dgvFicha)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(6, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1167, 544)
        Me.Panel1.TabIndex = 33
        '
        'dgvFicha
        '
        Me.dgvFicha.AllowUserToAddRows = False
        Me.dgvFicha.AllowUserToDeleteRows = False
        Me.dgvFicha.AllowUserToResizeColumns = False
        Me.dgvFicha.AllowUserToResizeRows = False
        Me.dgvFicha.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvFicha.BackgroundColor = System.Drawing.Color.DimGray
        Me.dgvFicha.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFicha.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.dgvFicha.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFicha.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Vehiculo, Me.Fecha, Me.RepMant, Me.FIVE_ID, Me.FIVE_DESCRIPCION, Me.FIVE_KILOMETRAJE, Me.FIVE_KILOMETRAJE_PROX, Me.FIVE_FECHA_PROX, Me.TIPO_TRABAJO, Me.TALLER})
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFicha.DefaultCellStyle = DataGridViewCellStyle18
        Me.dgvFicha.EnableHeadersVisualStyles = False
        Me.dgvFicha.Location = New System.Drawing.Point(3, 85)
        Me.dgvFicha.MultiSelect = False
        Me.dgvFicha.Name = "dgvFicha"
        Me.dgvFicha.ReadOnly = True
        Me.dgvFicha.RowHeadersVisible = False
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFicha.RowsDefaultCellStyle = DataGridViewCellStyle23
        Me.dgvFicha.Size = New System.Drawing.Size(1157, 452)
        Me.dgvFicha.TabIndex = 115
        Me.dgvFicha.TabStop = False
        '
        'Vehiculo
        '
        Me.Vehiculo.DataPropertyName = "VEHI_PATENTE"
        Me.Vehiculo.FillWeight = 80.0!
        Me.Vehiculo.Frozen = True
        Me.Vehiculo.HeaderText = "Vehículo"
        Me.Vehiculo.MinimumWidth = 80
        Me.Vehiculo.Name = "Vehiculo"
        Me.Vehiculo.ReadOnly = True
        Me.Vehiculo.Width = 80
        '
        'Fecha
        '
        Me.Fecha.DataPropertyName = "FIVE_FECHA"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Fecha.DefaultCellStyle = DataGridViewCellStyle19
        Me.Fecha.Frozen = True
        Me.Fecha.HeaderText = "Fecha"
        Me.Fecha.MinimumWidth = 80
        Me.Fecha.Name = "Fecha"
        Me.Fecha.ReadOnly = True
        Me.Fecha.Width = 80
        '
        'RepMant
        '
        Me.RepMant.DataPropertyName = "REPARACION_MANTENCION"
        Me.RepMant.FillWeight = 80.0!
        Me.RepMant.Frozen = True
        Me.RepMant.HeaderText = "Reparación/Mantención"
        Me.RepMant.MinimumWidth = 200
        Me.RepMant.Name = "RepMant"
        Me.RepMant.ReadOnly = True
        Me.RepMant.Width = 200
        '
        'FIVE_ID
        '
        Me.FIVE_ID.DataPropertyName = "FIVE_ID"
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.NullValue = Nothing
        Me.FIVE_ID.DefaultCellStyle = DataGridViewCellStyle20
        Me.FIVE_ID.Frozen = True
        Me.FIVE_ID.HeaderText = "Nro Ficha"
        Me.FIVE_ID.MinimumWidth = 80
        Me.FIVE_ID.Name = "FIVE_ID"
        Me.FIVE_ID.ReadOnly = True
        Me.FIVE_ID.Width = 80
        '
        'FIVE_DESCRIPCION
        '
        Me.FIVE_DESCRIPCION.DataPropertyName = "FIVE_DESCRIPCION"
        Me.FIVE_DESCRIPCION.HeaderText = "Descripción"
        Me.FIVE_DESCRIPCION.MinimumWidth = 300
        Me.FIVE_DESCRIPCION.Name = "FIVE_DESCRIPCION"
        Me.FIVE_DESCRIPCION.ReadOnly = True
        Me.FIVE_DESCRIPCION.Width = 300
        '
        'FIVE_KILOMETRAJE
        '
        Me.FIVE_KILOMETRAJE.DataPropertyName = "FIVE_KILOMETRAJE"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle21.Format = "N0"
        Me.FIVE_KILOMETRAJE.DefaultCellStyle = DataGridViewCellStyle21
        Me.FIVE_KILOMETRAJE.HeaderText = "Kilometraje"
        Me.FIVE_KILOMETRAJE.MinimumWidth = 80
        Me.FIVE_KILOMETRAJE.Name = "FIVE_KILOMETRAJE"
        Me.FIVE_KILOMETRAJE.ReadOnly = True
        Me.FIVE_KILOMETRAJE.Width = 80
        '
        'FIVE_KILOMETRAJE_PROX
        '
        Me.FIVE_KILOMETRAJE_PROX.DataPropertyName = "FIVE_KILOMETRAJE_PROX"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle22.Format = "N0"
        DataGridViewCellStyle22.NullValue = Nothing
        Me.FIVE_KILOMETRAJE_PROX.DefaultCellStyle = DataGridViewCellStyle22
        Me.FIVE_KILOMETRAJE_PROX.HeaderText = "Kilometraje prox. Mant."
        Me.FIVE_KILOMETRAJE_PROX.MinimumWidth = 80
        Me.FIVE_KILOMETRAJE_PROX.Name = "FIVE_KILOMETRAJE_PROX"
        Me.FIVE_KILOMETRAJE_PROX.ReadOnly = True
        Me.FIVE_KILOMETRAJE_PROX.Width = 80
        '
        'FIVE_FECHA_PROX
        '
        Me.FIVE_FECHA_PROX.DataPropertyName = "FIVE_FECHA_PROX"
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.FIVE_FECHA_PROX.DefaultCellStyle = DataGridViewCellStyle24
        Me.FIVE_FECHA_PROX.HeaderText = "Fecha prox. Mant"
        Me.FIVE_FECHA_PROX.MinimumWidth = 80
        Me.FIVE_FECHA_PROX.Name = "FIVE_FECHA_PROX"
        Me.FIVE_FECHA_PROX.ReadOnly = True
        Me.FIVE_FECHA_PROX.Width = 80
        '
        'TIPO_TRABAJO
        '
        Me.TIPO_TRABAJO.DataPropertyName = "TIPO_TRABAJO"
        Me.TIPO_TRABAJO.HeaderText = "Tipo de Trabajo"
        Me.TIPO_TRABAJO.MinimumWidth = 120
        Me.TIPO_TRABAJO.Name = "TIPO_TRABAJO"
        Me.TIPO_TRABAJO.ReadOnly = True
        Me.TIPO_TRABAJO.Width = 120
        '
        'TALLER
        '
        Me.TALLER.DataPropertyName = "TALLER"
        Me.TALLER.HeaderText = "Taller"
        Me.TALLER.MinimumWidth = 250
        Me.TALLER.Name = "TALLER"
        Me.TALLER.ReadOnly = True
        Me.TALLER.Width = 250
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkConFecha)
        Me.GroupBox1.Controls.Add(Me.btnBuscarPatetnte)
        Me.GroupBox1.Controls.Add(Me.btnBuscar)
        Me.GroupBox1.Controls.Add(Me.cmdImprimir)
        Me.GroupBox1.Controls.Add(Me.txtPatente)
        Me.GroupBox1.Controls.Add(Me.cmdSalir)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.dtpHasta)
        Me.GroupBox1.Controls.Add(Me.lblHasta)
        Me.GroupBox1.Controls.Add(Me.dtpDesde)
        Me.GroupBox1.Controls.Add(Me.lblDesde)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1157, 76)
        Me.GroupBox1.TabIndex = 112
        Me.GroupBox1.TabStop = False
        '
        'btnBuscarPatetnte
        '
        Me.btnBuscarPatetnte.BackColor = System.Drawing.SystemColors.Control
        Me.btnBuscarPatetnte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarPatetnte.ForeColor = System.Drawing.Color.Black
        Me.btnBuscarPatetnte.Image = CType(resources.GetObject("btnBuscarPatetnte.Image"), System.Drawing.Image)
        Me.btnBuscarPatetnte.Location = New System.Drawing.Point(250, 17)
        Me.btnBuscarPatetnte.Name = "btnBuscarPatetnte"
        Me.btnBuscarPatetnte.Size = New System.Drawing.Size(31, 25)
        Me.btnBuscarPatetnte.TabIndex = 110
        Me.btnBuscarPatetnte.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscarPatetnte.UseVisualStyleBackColor = False
        '
        'btnBuscar
        '
        Me.btnBuscar.BackColor = System.Drawing.SystemColors.Control
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Image = My.Resources.Resources.Buscarx39
        Me.btnBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscar.Location = New System.Drawing.Point(773, 18)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(120, 45)
        Me.btnBuscar.TabIndex = 109
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscar.UseVisualStyleBackColor = False
        '
        'cmdImprimir
        '
        Me.cmdImprimir.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImprimir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImprimir.ForeColor = System.Drawing.Color.Black
        Me.cmdImprimir.Image = My.Resources.Resources.Imprimirx39
        Me.cmdImprimir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdImprimir.Location = New System.Drawing.Point(899, 18)
        Me.cmdImprimir.Name = "cmdImprimir"
        Me.cmdImprimir.Size = New System.Drawing.Size(120, 45)
        Me.cmdImprimir.TabIndex = 36
        Me.cmdImprimir.Text = "Imprimir"
        Me.cmdImprimir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdImprimir.UseVisualStyleBackColor = False
        '
        'txtPatente
        '
        Me.txtPatente.Location = New System.Drawing.Point(151, 18)
        Me.txtPatente.Name = "txtPatente"
        Me.txtPatente.Size = New System.Drawing.Size(93, 22)
        Me.txtPatente.TabIndex = 108
        '
        'cmdSalir
        '
        Me.cmdSalir.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSalir.ForeColor = System.Drawing.Color.Black
        Me.cmdSalir.Image = My.Resources.Resources.Salirx39
        Me.cmdSalir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSalir.Location = New System.Drawing.Point(1026, 18)
        Me.cmdSalir.Name = "cmdSalir"
        Me.cmdSalir.Size = New System.Drawing.Size(120, 45)
        Me.cmdSalir.TabIndex = 37
        Me.cmdSalir.Text = "Salir"
        Me.cmdSalir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSalir.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 16)
        Me.Label2.TabIndex = 107
        Me.Label2.Text = "Patente Vehículo"
        '
        'dtpHasta
        '
        Me.dtpHasta.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpHasta.Location = New System.Drawing.Point(622, 41)
        Me.dtpHasta.Name = "dtpHasta"
        Me.dtpHasta.Size = New System.Drawing.Size(96, 22)
        Me.dtpHasta.TabIndex = 106
        '
        'lblHasta
        '
        Me.lblHasta.AutoSize = True
        Me.lblHasta.ForeColor = System.Drawing.Color.White
        Me.lblHasta.Location = New System.Drawing.Point(531, 44)
        Me.lblHasta.Name = "lblHasta"
        Me.lblHasta.Size = New System.Drawing.Size(85, 16)
        Me.lblHasta.TabIndex = 105
        Me.lblHasta.Text = "Fecha Hasta"
        '
        'dtpDesde
        '
        Me.dtpDesde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDesde.Location = New System.Drawing.Point(419, 41)
        Me.dtpDesde.Name = "dtpDesde"
        Me.dtpDesde.Size = New System.Drawing.Size(90, 22)
        Me.dtpDesde.TabIndex = 104
        '
        'lblDesde
        '
        Me.lblDesde.AutoSize = True
        Me.lblDesde.ForeColor = System.Drawing.Color.White
        Me.lblDesde.Location = New System.Drawing.Point(327, 44)
        Me.lblDesde.Name = "lblDesde"
        Me.lblDesde.Size = New System.Drawing.Size(90, 16)
        Me.lblDesde.TabIndex = 8
        Me.lblDesde.Text = "Fecha Desde"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Imprimir)
        Me.Panel2.Controls.Add(Me.Grabar)
        Me.Panel2.Controls.Add(Me.Buscar)
        Me.Panel2.Controls.Add(Me.Cancelar)
        Me.Panel2.Controls.Add(Me.Eliminar)
        Me.Panel2.Location = New System.Drawing.Point(752, 517)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(209, 42)
        Me.Panel2.TabIndex = 35
        Me.Panel2.Visible = False
        '
        'Imprimir
        '
        Me.Imprimir.Image = My.Resources.Resources.Imprimir_32x32
        Me.Imprimir.Location = New System.Drawing.Point(168, 6)
        Me.Imprimir.Margin = New System.Windows.Forms.Padding(2)
        Me.Imprimir.Name = "Imprimir"
        Me.Imprimir.Size = New System.Drawing.Size(30, 33)
        Me.Imprimir.TabIndex = 4
        Me.Imprimir.UseVisualStyleBackColor = True
        '
        'Grabar
        '
        Me.Grabar.Image = My.Resources.Resources.Excel_32x32
        Me.Grabar.Location = New System.Drawing.Point(68, 6)
        Me.Grabar.Margin = New System.Windows.Forms.Padding(2)
        Me.Grabar.Name = "Grabar"
        Me.Grabar.Size = New System.Drawing.Size(30, 33)
        Me.Grabar.TabIndex = 2
        Me.Grabar.UseVisualStyleBackColor = True
        '
        'Buscar
        '
        Me.Buscar.Image = My.Resources.Resources.Buscar_32x32
        Me.Buscar.Location = New System.Drawing.Point(134, 6)
        Me.Buscar.Margin = New System.Windows.Forms.Padding(2)
        Me.Buscar.Name = "Buscar"
        Me.Buscar.Size = New System.Drawing.Size(30, 33)
        Me.Buscar.TabIndex = 3
        Me.Buscar.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.Image = My.Resources.Resources.Cancelar_32x32
        Me.Cancelar.Location = New System.Drawing.Point(34, 6)
        Me.Cancelar.Margin = New System.Windows.Forms.Padding(2)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(30, 33)
        Me.Cancelar.TabIndex = 0
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Eliminar
        '
        Me.Eliminar.Image = My.Resources.Resources.Eliminar_32x32
        Me.Eliminar.Location = New System.Drawing.Point(101, 6)
        Me.Eliminar.Margin = New System.Windows.Forms.Padding(2)
        Me.Eliminar.Name = "Eliminar"
        Me.Eliminar.Size = New System.Drawing.Size(30, 33)
        Me.Eliminar.TabIndex = 1
        Me.Eliminar.UseVisualStyleBackColor = True
        '
        'chkConFecha
        '
        Me.chkConFecha.AutoSize = True
        Me.chkConFecha.Checked = True
        Me.chkConFecha.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConFecha.Location = New System.Drawing.Point(330, 18)
        Me.chkConFecha.Name = "chkConFecha"
        Me.chkConFecha.Size = New System.Drawing.Size(164, 20)
        Me.chkConFecha.TabIndex = 115
        Me.chkConFecha.Text = "Definir Filtro de Fechas"
        Me.chkConFecha.UseVisualStyleBackColor = True
        '
        'frmInfFicha
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1176, 556)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmInfFicha"
        Me.ShowIcon = False
        Me.Text = "Ficha Vehiculo"
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgvFicha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDesde As System.Windows.Forms.Label
    Friend WithEvents txtPatente As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpHasta As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblHasta As System.Windows.Forms.Label
    Friend WithEvents dtpDesde As System.Windows.Forms.DateTimePicker
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Imprimir As System.Windows.Forms.Button
    Friend WithEvents Grabar As System.Windows.Forms.Button
    Friend WithEvents Buscar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Eliminar As System.Windows.Forms.Button

    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents dgvFicha As System.Windows.Forms.DataGridView
    Friend WithEvents Vehiculo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Fecha As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RepMant As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FIVE_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FIVE_DESCRIPCION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FIVE_KILOMETRAJE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FIVE_KILOMETRAJE_PROX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FIVE_FECHA_PROX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TIPO_TRABAJO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TALLER As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdImprimir As System.Windows.Forms.Button
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
    Friend WithEvents btnBuscarPatetnte As System.Windows.Forms.Button
    Friend WithEvents chkConFecha As System.Windows.Forms.CheckBox
End Class
