<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerCreditos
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
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgvDatos = New System.Windows.Forms.DataGridView()
        Me.CLTE_RUT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CLTE_RAZON_SOCIAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Utilizado = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cantidad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CLTE_CREDITO_APROBADO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CLTE_PLAZO_MAXIMO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblPlazo = New System.Windows.Forms.Label()
        Me.lblCantDocto = New System.Windows.Forms.Label()
        Me.lblCredUti = New System.Windows.Forms.Label()
        Me.lblCredMax = New System.Windows.Forms.Label()
        Me.lblNombre = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblCreDispo = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnVerChueques = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblRUT = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTotal = New System.Windows.Forms.TextBox()
        Me.btbSalir = New System.Windows.Forms.Button()
        CType(Me.dgvDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtBuscar
        '
        Me.txtBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBuscar.Location = New System.Drawing.Point(77, 10)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(512, 22)
        Me.txtBuscar.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(22, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Cliente"
        '
        'dgvDatos
        '
        Me.dgvDatos.AllowUserToAddRows = False
        Me.dgvDatos.AllowUserToDeleteRows = False
        Me.dgvDatos.AllowUserToResizeColumns = False
        Me.dgvDatos.AllowUserToResizeRows = False
        Me.dgvDatos.BackgroundColor = System.Drawing.Color.DimGray
        Me.dgvDatos.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDatos.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDatos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvDatos.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CLTE_RUT, Me.CLTE_RAZON_SOCIAL, Me.Utilizado, Me.Cantidad, Me.CLTE_CREDITO_APROBADO, Me.CLTE_PLAZO_MAXIMO})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.DimGray
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDatos.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDatos.EnableHeadersVisualStyles = False
        Me.dgvDatos.Location = New System.Drawing.Point(11, 51)
        Me.dgvDatos.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvDatos.MultiSelect = False
        Me.dgvDatos.Name = "dgvDatos"
        Me.dgvDatos.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDatos.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDatos.RowHeadersVisible = False
        Me.dgvDatos.RowHeadersWidth = 82
        Me.dgvDatos.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDatos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDatos.Size = New System.Drawing.Size(578, 396)
        Me.dgvDatos.TabIndex = 2
        '
        'CLTE_RUT
        '
        Me.CLTE_RUT.DataPropertyName = "CLTE_RUT"
        Me.CLTE_RUT.HeaderText = "RUT"
        Me.CLTE_RUT.MinimumWidth = 80
        Me.CLTE_RUT.Name = "CLTE_RUT"
        Me.CLTE_RUT.ReadOnly = True
        Me.CLTE_RUT.Visible = False
        Me.CLTE_RUT.Width = 80
        '
        'CLTE_RAZON_SOCIAL
        '
        Me.CLTE_RAZON_SOCIAL.DataPropertyName = "CLTE_RAZON_SOCIAL"
        Me.CLTE_RAZON_SOCIAL.HeaderText = "Cliente"
        Me.CLTE_RAZON_SOCIAL.MinimumWidth = 400
        Me.CLTE_RAZON_SOCIAL.Name = "CLTE_RAZON_SOCIAL"
        Me.CLTE_RAZON_SOCIAL.ReadOnly = True
        Me.CLTE_RAZON_SOCIAL.Width = 400
        '
        'Utilizado
        '
        Me.Utilizado.DataPropertyName = "Utilizado"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N0"
        Me.Utilizado.DefaultCellStyle = DataGridViewCellStyle4
        Me.Utilizado.HeaderText = "Monto"
        Me.Utilizado.MinimumWidth = 150
        Me.Utilizado.Name = "Utilizado"
        Me.Utilizado.ReadOnly = True
        Me.Utilizado.Width = 150
        '
        'Cantidad
        '
        Me.Cantidad.DataPropertyName = "Cantidad"
        Me.Cantidad.HeaderText = "Cantidad"
        Me.Cantidad.Name = "Cantidad"
        Me.Cantidad.ReadOnly = True
        Me.Cantidad.Visible = False
        '
        'CLTE_CREDITO_APROBADO
        '
        Me.CLTE_CREDITO_APROBADO.DataPropertyName = "CLTE_CREDITO_APROBADO"
        Me.CLTE_CREDITO_APROBADO.HeaderText = "Aprobado"
        Me.CLTE_CREDITO_APROBADO.Name = "CLTE_CREDITO_APROBADO"
        Me.CLTE_CREDITO_APROBADO.ReadOnly = True
        Me.CLTE_CREDITO_APROBADO.Visible = False
        '
        'CLTE_PLAZO_MAXIMO
        '
        Me.CLTE_PLAZO_MAXIMO.DataPropertyName = "CLTE_PLAZO_MAXIMO"
        Me.CLTE_PLAZO_MAXIMO.HeaderText = "Plazo"
        Me.CLTE_PLAZO_MAXIMO.Name = "CLTE_PLAZO_MAXIMO"
        Me.CLTE_PLAZO_MAXIMO.ReadOnly = True
        Me.CLTE_PLAZO_MAXIMO.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btbSalir)
        Me.GroupBox1.Controls.Add(Me.lblPlazo)
        Me.GroupBox1.Controls.Add(Me.lblCantDocto)
        Me.GroupBox1.Controls.Add(Me.lblCredUti)
        Me.GroupBox1.Controls.Add(Me.lblCredMax)
        Me.GroupBox1.Controls.Add(Me.lblNombre)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.btnVerChueques)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblRUT)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(609, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(423, 456)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Detalle"
        '
        'lblPlazo
        '
        Me.lblPlazo.Location = New System.Drawing.Point(144, 218)
        Me.lblPlazo.Name = "lblPlazo"
        Me.lblPlazo.Size = New System.Drawing.Size(110, 15)
        Me.lblPlazo.TabIndex = 112
        Me.lblPlazo.Text = "$ 0"
        Me.lblPlazo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCantDocto
        '
        Me.lblCantDocto.Location = New System.Drawing.Point(144, 190)
        Me.lblCantDocto.Name = "lblCantDocto"
        Me.lblCantDocto.Size = New System.Drawing.Size(110, 15)
        Me.lblCantDocto.TabIndex = 111
        Me.lblCantDocto.Text = "$ 0"
        Me.lblCantDocto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCredUti
        '
        Me.lblCredUti.Location = New System.Drawing.Point(144, 162)
        Me.lblCredUti.Name = "lblCredUti"
        Me.lblCredUti.Size = New System.Drawing.Size(110, 15)
        Me.lblCredUti.TabIndex = 110
        Me.lblCredUti.Text = "$ 0"
        Me.lblCredUti.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCredMax
        '
        Me.lblCredMax.Location = New System.Drawing.Point(144, 135)
        Me.lblCredMax.Name = "lblCredMax"
        Me.lblCredMax.Size = New System.Drawing.Size(110, 15)
        Me.lblCredMax.TabIndex = 109
        Me.lblCredMax.Text = "$ 0"
        Me.lblCredMax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNombre
        '
        Me.lblNombre.Location = New System.Drawing.Point(142, 62)
        Me.lblNombre.Name = "lblNombre"
        Me.lblNombre.Size = New System.Drawing.Size(275, 61)
        Me.lblNombre.TabIndex = 108
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.lblCreDispo)
        Me.GroupBox2.Location = New System.Drawing.Point(169, 264)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(232, 89)
        Me.GroupBox2.TabIndex = 107
        Me.GroupBox2.TabStop = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Chartreuse
        Me.Label6.Location = New System.Drawing.Point(6, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(220, 36)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "CUPO DISPONIBLE"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCreDispo
        '
        Me.lblCreDispo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreDispo.ForeColor = System.Drawing.Color.Chartreuse
        Me.lblCreDispo.Location = New System.Drawing.Point(6, 43)
        Me.lblCreDispo.Name = "lblCreDispo"
        Me.lblCreDispo.Size = New System.Drawing.Size(220, 36)
        Me.lblCreDispo.TabIndex = 106
        Me.lblCreDispo.Text = "$ 0"
        Me.lblCreDispo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 190)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(130, 15)
        Me.Label9.TabIndex = 105
        Me.Label9.Text = "Cantidad :"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnVerChueques
        '
        Me.btnVerChueques.BackColor = System.Drawing.SystemColors.Control
        Me.btnVerChueques.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVerChueques.ForeColor = System.Drawing.Color.Black
        Me.btnVerChueques.Image = My.Resources.Resources.VerChequesx39
        Me.btnVerChueques.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnVerChueques.Location = New System.Drawing.Point(215, 392)
        Me.btnVerChueques.Name = "btnVerChueques"
        Me.btnVerChueques.Size = New System.Drawing.Size(186, 45)
        Me.btnVerChueques.TabIndex = 104
        Me.btnVerChueques.Text = "Ver Documentos"
        Me.btnVerChueques.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnVerChueques.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 218)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(130, 15)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Plazo Máximo"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 162)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(130, 15)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Crédito Utilizado:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 15)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Crédito Máximo:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRUT
        '
        Me.lblRUT.Location = New System.Drawing.Point(142, 37)
        Me.lblRUT.Name = "lblRUT"
        Me.lblRUT.Size = New System.Drawing.Size(101, 15)
        Me.lblRUT.TabIndex = 2
        Me.lblRUT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 15)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Razón Social:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "R.U.T.:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(221, 449)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(165, 17)
        Me.Label4.TabIndex = 113
        Me.Label4.Text = "TOTAL CRÉDITOS"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTotal
        '
        Me.txtTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal.Location = New System.Drawing.Point(392, 447)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.Size = New System.Drawing.Size(172, 22)
        Me.txtTotal.TabIndex = 114
        Me.txtTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btbSalir
        '
        Me.btbSalir.BackColor = System.Drawing.SystemColors.Control
        Me.btbSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btbSalir.ForeColor = System.Drawing.Color.Black
        Me.btbSalir.Image = My.Resources.Resources.Salirx39
        Me.btbSalir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btbSalir.Location = New System.Drawing.Point(27, 393)
        Me.btbSalir.Margin = New System.Windows.Forms.Padding(2)
        Me.btbSalir.Name = "btbSalir"
        Me.btbSalir.Size = New System.Drawing.Size(122, 45)
        Me.btbSalir.TabIndex = 115
        Me.btbSalir.Text = "Salir"
        Me.btbSalir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btbSalir.UseVisualStyleBackColor = False
        '
        'frmVerCreditos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1044, 486)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtTotal)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.dgvDatos)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtBuscar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmVerCreditos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ver Créditos"
        CType(Me.dgvDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvDatos As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblRUT As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnVerChueques As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblCreDispo As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblPlazo As System.Windows.Forms.Label
    Friend WithEvents lblCantDocto As System.Windows.Forms.Label
    Friend WithEvents lblCredUti As System.Windows.Forms.Label
    Friend WithEvents lblCredMax As System.Windows.Forms.Label
    Friend WithEvents lblNombre As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTotal As System.Windows.Forms.TextBox
    Friend WithEvents btbSalir As System.Windows.Forms.Button
    Friend WithEvents CLTE_RUT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CLTE_RAZON_SOCIAL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Utilizado As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Cantidad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CLTE_CREDITO_APROBADO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CLTE_PLAZO_MAXIMO As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
