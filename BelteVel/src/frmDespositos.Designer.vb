<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDespositos
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dtpFechaI = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboCuenta = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dgvDatos = New System.Windows.Forms.DataGridView()
        Me.Depositar = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CLTE_RUT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CLTE_RAZON_SOCIAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHCA_FECHA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BAN_ID_BANCO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHCA_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BAN_DESCRIPCION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHCA_NRO_DOCTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHACA_MONTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Estado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHCA_FECHA_REGISTRO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.cmdSalir = New System.Windows.Forms.Button()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.btnImprimir = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(43, 63)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(119, 16)
        Me.Label12.TabIndex = 155
        Me.Label12.Text = "Fecha a Depositar"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtpFechaI
        '
        Me.dtpFechaI.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFechaI.Location = New System.Drawing.Point(168, 58)
        Me.dtpFechaI.Name = "dtpFechaI"
        Me.dtpFechaI.Size = New System.Drawing.Size(93, 22)
        Me.dtpFechaI.TabIndex = 154
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.cboCuenta)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.dtpFechaI)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(12, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(503, 86)
        Me.GroupBox1.TabIndex = 104
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selección Información"
        '
        'cboCuenta
        '
        Me.cboCuenta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCuenta.FormattingEnabled = True
        Me.cboCuenta.Location = New System.Drawing.Point(168, 30)
        Me.cboCuenta.Name = "cboCuenta"
        Me.cboCuenta.Size = New System.Drawing.Size(329, 24)
        Me.cboCuenta.TabIndex = 173
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(39, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(123, 16)
        Me.Label7.TabIndex = 172
        Me.Label7.Text = "Cuenta a Depositar"
        '
        'dgvDatos
        '
        Me.dgvDatos.AllowUserToAddRows = False
        Me.dgvDatos.AllowUserToDeleteRows = False
        Me.dgvDatos.AllowUserToResizeColumns = False
        Me.dgvDatos.AllowUserToResizeRows = False
        Me.dgvDatos.BackgroundColor = System.Drawing.Color.DimGray
        Me.dgvDatos.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgvDatos.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDatos.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDatos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDatos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Depositar, Me.CLTE_RUT, Me.CLTE_RAZON_SOCIAL, Me.CHCA_FECHA, Me.BAN_ID_BANCO, Me.CHCA_ID, Me.BAN_DESCRIPCION, Me.CHCA_NRO_DOCTO, Me.CHACA_MONTO, Me.Estado, Me.CHCA_FECHA_REGISTRO})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDatos.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDatos.EnableHeadersVisualStyles = False
        Me.dgvDatos.Location = New System.Drawing.Point(12, 102)
        Me.dgvDatos.Name = "dgvDatos"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDatos.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDatos.RowHeadersVisible = False
        Me.dgvDatos.RowHeadersWidth = 80
        Me.dgvDatos.Size = New System.Drawing.Size(1134, 521)
        Me.dgvDatos.TabIndex = 103
        '
        'Depositar
        '
        Me.Depositar.HeaderText = "Depositar"
        Me.Depositar.MinimumWidth = 80
        Me.Depositar.Name = "Depositar"
        Me.Depositar.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Depositar.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Depositar.Width = 80
        '
        'CLTE_RUT
        '
        Me.CLTE_RUT.DataPropertyName = "CLTE_RUT"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopRight
        Me.CLTE_RUT.DefaultCellStyle = DataGridViewCellStyle4
        Me.CLTE_RUT.HeaderText = "RUT"
        Me.CLTE_RUT.MinimumWidth = 90
        Me.CLTE_RUT.Name = "CLTE_RUT"
        Me.CLTE_RUT.Width = 90
        '
        'CLTE_RAZON_SOCIAL
        '
        Me.CLTE_RAZON_SOCIAL.DataPropertyName = "CLTE_RAZON_SOCIAL"
        Me.CLTE_RAZON_SOCIAL.HeaderText = "Razón Social"
        Me.CLTE_RAZON_SOCIAL.MinimumWidth = 300
        Me.CLTE_RAZON_SOCIAL.Name = "CLTE_RAZON_SOCIAL"
        Me.CLTE_RAZON_SOCIAL.Width = 300
        '
        'CHCA_FECHA
        '
        Me.CHCA_FECHA.DataPropertyName = "CHCA_FECHA"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.Format = "d"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.CHCA_FECHA.DefaultCellStyle = DataGridViewCellStyle5
        Me.CHCA_FECHA.HeaderText = "Fecha"
        Me.CHCA_FECHA.MinimumWidth = 80
        Me.CHCA_FECHA.Name = "CHCA_FECHA"
        Me.CHCA_FECHA.ReadOnly = True
        Me.CHCA_FECHA.Width = 80
        '
        'BAN_ID_BANCO
        '
        Me.BAN_ID_BANCO.DataPropertyName = "BAN_ID_BANCO"
        Me.BAN_ID_BANCO.HeaderText = "Codigo"
        Me.BAN_ID_BANCO.MinimumWidth = 50
        Me.BAN_ID_BANCO.Name = "BAN_ID_BANCO"
        Me.BAN_ID_BANCO.ReadOnly = True
        Me.BAN_ID_BANCO.Visible = False
        Me.BAN_ID_BANCO.Width = 50
        '
        'CHCA_ID
        '
        Me.CHCA_ID.DataPropertyName = "CHCA_ID"
        Me.CHCA_ID.HeaderText = "Correlativo"
        Me.CHCA_ID.Name = "CHCA_ID"
        Me.CHCA_ID.ReadOnly = True
        Me.CHCA_ID.Visible = False
        '
        'BAN_DESCRIPCION
        '
        Me.BAN_DESCRIPCION.DataPropertyName = "BAN_DESCRIPCION"
        Me.BAN_DESCRIPCION.HeaderText = "Banco"
        Me.BAN_DESCRIPCION.MinimumWidth = 200
        Me.BAN_DESCRIPCION.Name = "BAN_DESCRIPCION"
        Me.BAN_DESCRIPCION.ReadOnly = True
        Me.BAN_DESCRIPCION.Width = 200
        '
        'CHCA_NRO_DOCTO
        '
        Me.CHCA_NRO_DOCTO.DataPropertyName = "CHCA_NRO_DOCTO"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.CHCA_NRO_DOCTO.DefaultCellStyle = DataGridViewCellStyle6
        Me.CHCA_NRO_DOCTO.HeaderText = "Nro Docto"
        Me.CHCA_NRO_DOCTO.MinimumWidth = 80
        Me.CHCA_NRO_DOCTO.Name = "CHCA_NRO_DOCTO"
        Me.CHCA_NRO_DOCTO.ReadOnly = True
        Me.CHCA_NRO_DOCTO.Width = 80
        '
        'CHACA_MONTO
        '
        Me.CHACA_MONTO.DataPropertyName = "CHACA_MONTO"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N0"
        Me.CHACA_MONTO.DefaultCellStyle = DataGridViewCellStyle7
        Me.CHACA_MONTO.HeaderText = "Monto"
        Me.CHACA_MONTO.MinimumWidth = 100
        Me.CHACA_MONTO.Name = "CHACA_MONTO"
        Me.CHACA_MONTO.ReadOnly = True
        '
        'Estado
        '
        Me.Estado.DataPropertyName = "Estado"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.Format = "N0"
        Me.Estado.DefaultCellStyle = DataGridViewCellStyle8
        Me.Estado.HeaderText = "Estado"
        Me.Estado.MinimumWidth = 100
        Me.Estado.Name = "Estado"
        Me.Estado.ReadOnly = True
        '
        'CHCA_FECHA_REGISTRO
        '
        Me.CHCA_FECHA_REGISTRO.DataPropertyName = "CHCA_FECHA_REGISTRO"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.Format = "d"
        DataGridViewCellStyle9.NullValue = " "
        Me.CHCA_FECHA_REGISTRO.DefaultCellStyle = DataGridViewCellStyle9
        Me.CHCA_FECHA_REGISTRO.HeaderText = "Fecha Registro"
        Me.CHCA_FECHA_REGISTRO.MinimumWidth = 80
        Me.CHCA_FECHA_REGISTRO.Name = "CHCA_FECHA_REGISTRO"
        Me.CHCA_FECHA_REGISTRO.Width = 80
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox1.ForeColor = System.Drawing.Color.White
        Me.CheckBox1.Location = New System.Drawing.Point(12, 630)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(328, 20)
        Me.CheckBox1.TabIndex = 162
        Me.CheckBox1.Text = "Seleccionar todos los documentos para depositar."
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'cmdSalir
        '
        Me.cmdSalir.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSalir.ForeColor = System.Drawing.Color.Black
        Me.cmdSalir.Image = Global.BelteVel.My.Resources.Resources.Salirx39
        Me.cmdSalir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSalir.Location = New System.Drawing.Point(1025, 36)
        Me.cmdSalir.Name = "cmdSalir"
        Me.cmdSalir.Size = New System.Drawing.Size(122, 45)
        Me.cmdSalir.TabIndex = 161
        Me.cmdSalir.Text = "Salir"
        Me.cmdSalir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSalir.UseVisualStyleBackColor = False
        '
        'btnBuscar
        '
        Me.btnBuscar.BackColor = System.Drawing.SystemColors.Control
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Image = Global.BelteVel.My.Resources.Resources.Buscarx39
        Me.btnBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscar.Location = New System.Drawing.Point(726, 36)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(121, 45)
        Me.btnBuscar.TabIndex = 160
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscar.UseVisualStyleBackColor = False
        '
        'btnImprimir
        '
        Me.btnImprimir.BackColor = System.Drawing.SystemColors.Control
        Me.btnImprimir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImprimir.ForeColor = System.Drawing.Color.Black
        Me.btnImprimir.Image = Global.BelteVel.My.Resources.Resources.Imprimirx39
        Me.btnImprimir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnImprimir.Location = New System.Drawing.Point(874, 36)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.Size = New System.Drawing.Size(121, 45)
        Me.btnImprimir.TabIndex = 103
        Me.btnImprimir.Text = "Imprimir"
        Me.btnImprimir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnImprimir.UseVisualStyleBackColor = False
        '
        'frmDespositos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1157, 655)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSalir)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.dgvDatos)
        Me.Controls.Add(Me.btnImprimir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmDespositos"
        Me.Text = "Deposito de Cheques"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgvDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents dtpFechaI As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnImprimir As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvDatos As System.Windows.Forms.DataGridView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboCuenta As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Depositar As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CLTE_RUT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CLTE_RAZON_SOCIAL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHCA_FECHA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BAN_ID_BANCO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHCA_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BAN_DESCRIPCION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHCA_NRO_DOCTO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHACA_MONTO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Estado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHCA_FECHA_REGISTRO As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
