<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BClientes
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
        Me.grdBuscar = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.btnSeleccionar = New System.Windows.Forms.Button()
        Me.btnSalir = New System.Windows.Forms.Button()
        Me.CLTE_RUT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CLTE_Razon_Social = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VigenciaPersona = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CLTE_DV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.grdBuscar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdBuscar
        '
        Me.grdBuscar.AllowUserToAddRows = False
        Me.grdBuscar.AllowUserToDeleteRows = False
        Me.grdBuscar.AllowUserToResizeColumns = False
        Me.grdBuscar.AllowUserToResizeRows = False
        Me.grdBuscar.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.grdBuscar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.grdBuscar.ColumnHeadersHeight = 21
        Me.grdBuscar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdBuscar.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CLTE_RUT, Me.CLTE_Razon_Social, Me.VigenciaPersona, Me.CLTE_DV})
        Me.grdBuscar.Location = New System.Drawing.Point(6, 80)
        Me.grdBuscar.MultiSelect = False
        Me.grdBuscar.Name = "grdBuscar"
        Me.grdBuscar.ReadOnly = True
        Me.grdBuscar.RowHeadersVisible = False
        Me.grdBuscar.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdBuscar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdBuscar.Size = New System.Drawing.Size(475, 288)
        Me.grdBuscar.TabIndex = 15
        Me.grdBuscar.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.btnBuscar)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtBuscar)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(475, 71)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Datos de Selección"
        '
        'btnBuscar
        '
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Image = My.Resources.Resources.Buscarx39
        Me.btnBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscar.Location = New System.Drawing.Point(403, 16)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(52, 45)
        Me.btnBuscar.TabIndex = 104
        Me.btnBuscar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Cliente"
        '
        'txtBuscar
        '
        Me.txtBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBuscar.Location = New System.Drawing.Point(52, 29)
        Me.txtBuscar.MaxLength = 25
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(302, 20)
        Me.txtBuscar.TabIndex = 0
        '
        'btnSeleccionar
        '
        Me.btnSeleccionar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSeleccionar.ForeColor = System.Drawing.Color.Black
        Me.btnSeleccionar.Image = My.Resources.Resources.Seleccionarx39
        Me.btnSeleccionar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSeleccionar.Location = New System.Drawing.Point(12, 375)
        Me.btnSeleccionar.Name = "btnSeleccionar"
        Me.btnSeleccionar.Size = New System.Drawing.Size(141, 45)
        Me.btnSeleccionar.TabIndex = 107
        Me.btnSeleccionar.Text = "Seleccionar"
        Me.btnSeleccionar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSeleccionar.UseVisualStyleBackColor = True
        '
        'btnSalir
        '
        Me.btnSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalir.ForeColor = System.Drawing.Color.Black
        Me.btnSalir.Image = My.Resources.Resources.Salirx39
        Me.btnSalir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSalir.Location = New System.Drawing.Point(329, 375)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(141, 45)
        Me.btnSalir.TabIndex = 106
        Me.btnSalir.Text = "Salir"
        Me.btnSalir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSalir.UseVisualStyleBackColor = True
        '
        'CLTE_RUT
        '
        Me.CLTE_RUT.DataPropertyName = "CLTE_RUT"
        Me.CLTE_RUT.FillWeight = 80.0!
        Me.CLTE_RUT.HeaderText = "Rut"
        Me.CLTE_RUT.Name = "CLTE_RUT"
        Me.CLTE_RUT.ReadOnly = True
        '
        'CLTE_Razon_Social
        '
        Me.CLTE_Razon_Social.DataPropertyName = "CLTE_Razon_Social"
        Me.CLTE_Razon_Social.FillWeight = 80.0!
        Me.CLTE_Razon_Social.HeaderText = "Descripción"
        Me.CLTE_Razon_Social.MinimumWidth = 300
        Me.CLTE_Razon_Social.Name = "CLTE_Razon_Social"
        Me.CLTE_Razon_Social.ReadOnly = True
        Me.CLTE_Razon_Social.Width = 300
        '
        'VigenciaPersona
        '
        Me.VigenciaPersona.DataPropertyName = "CLIE_VIGENCIA"
        Me.VigenciaPersona.FalseValue = "N"
        Me.VigenciaPersona.HeaderText = "Vigente"
        Me.VigenciaPersona.Name = "VigenciaPersona"
        Me.VigenciaPersona.ReadOnly = True
        Me.VigenciaPersona.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.VigenciaPersona.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.VigenciaPersona.TrueValue = "S"
        Me.VigenciaPersona.Width = 50
        '
        'CLTE_DV
        '
        Me.CLTE_DV.DataPropertyName = "CLTE_DV"
        Me.CLTE_DV.HeaderText = "RUT_DV"
        Me.CLTE_DV.Name = "CLTE_DV"
        Me.CLTE_DV.ReadOnly = True
        Me.CLTE_DV.Visible = False
        '
        'BClientes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(493, 431)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSeleccionar)
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.grdBuscar)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "BClientes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Buscar Clientes"
        CType(Me.grdBuscar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdBuscar As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents btnSeleccionar As System.Windows.Forms.Button
    Friend WithEvents btnSalir As System.Windows.Forms.Button
    Friend WithEvents CLTE_RUT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CLTE_Razon_Social As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VigenciaPersona As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CLTE_DV As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
