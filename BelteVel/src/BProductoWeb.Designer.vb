<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BProductoWeb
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblBuscar = New System.Windows.Forms.Label()
        Me.txtBuscar = New System.Windows.Forms.TextBox()
        Me.grdBuscar = New System.Windows.Forms.DataGridView()
        Me.PROD_ID_CODIGO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PROD_DESCRIPCION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PROD_CODIGO_BARRA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnSeleccionar = New System.Windows.Forms.Button()
        Me.btnSalir = New System.Windows.Forms.Button()
        CType(Me.grdBuscar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblBuscar
        '
        Me.lblBuscar.AutoSize = True
        Me.lblBuscar.ForeColor = System.Drawing.Color.White
        Me.lblBuscar.Location = New System.Drawing.Point(10, 15)
        Me.lblBuscar.Name = "lblBuscar"
        Me.lblBuscar.Size = New System.Drawing.Size(80, 16)
        Me.lblBuscar.TabIndex = 0
        Me.lblBuscar.Text = "Descripción"
        '
        'txtBuscar
        '
        Me.txtBuscar.Location = New System.Drawing.Point(95, 12)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(250, 20)
        Me.txtBuscar.TabIndex = 1
        '
        'grdBuscar
        '
        Me.grdBuscar.AllowUserToAddRows = False
        Me.grdBuscar.AllowUserToDeleteRows = False
        Me.grdBuscar.BackgroundColor = System.Drawing.Color.DimGray
        Me.grdBuscar.MultiSelect = False
        Me.grdBuscar.ReadOnly = True
        Me.grdBuscar.RowHeadersVisible = False
        Me.grdBuscar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdBuscar.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PROD_ID_CODIGO, Me.PROD_DESCRIPCION, Me.PROD_CODIGO_BARRA})
        Me.grdBuscar.Location = New System.Drawing.Point(4, 45)
        Me.grdBuscar.Name = "grdBuscar"
        Me.grdBuscar.Size = New System.Drawing.Size(472, 290)
        Me.grdBuscar.TabIndex = 2
        '
        'PROD_ID_CODIGO
        '
        Me.PROD_ID_CODIGO.DataPropertyName = "PROD_ID_CODIGO"
        Me.PROD_ID_CODIGO.HeaderText = "Código"
        Me.PROD_ID_CODIGO.Name = "PROD_ID_CODIGO"
        Me.PROD_ID_CODIGO.ReadOnly = True
        Me.PROD_ID_CODIGO.Width = 90
        '
        'PROD_DESCRIPCION
        '
        Me.PROD_DESCRIPCION.DataPropertyName = "PROD_DESCRIPCION"
        Me.PROD_DESCRIPCION.HeaderText = "Descripción"
        Me.PROD_DESCRIPCION.Name = "PROD_DESCRIPCION"
        Me.PROD_DESCRIPCION.ReadOnly = True
        Me.PROD_DESCRIPCION.Width = 250
        '
        'PROD_CODIGO_BARRA
        '
        Me.PROD_CODIGO_BARRA.DataPropertyName = "PROD_CODIGO_BARRA"
        Me.PROD_CODIGO_BARRA.HeaderText = "Código Barra"
        Me.PROD_CODIGO_BARRA.Name = "PROD_CODIGO_BARRA"
        Me.PROD_CODIGO_BARRA.ReadOnly = True
        Me.PROD_CODIGO_BARRA.Width = 110
        '
        'btnSeleccionar
        '
        Me.btnSeleccionar.BackColor = System.Drawing.SystemColors.Control
        Me.btnSeleccionar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSeleccionar.ForeColor = System.Drawing.Color.Black
        Me.btnSeleccionar.Image = Global.BelteVel.My.Resources.Resources.Seleccionarx39
        Me.btnSeleccionar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSeleccionar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSeleccionar.UseVisualStyleBackColor = False
        Me.btnSeleccionar.Location = New System.Drawing.Point(71, 350)
        Me.btnSeleccionar.Name = "btnSeleccionar"
        Me.btnSeleccionar.Size = New System.Drawing.Size(141, 45)
        Me.btnSeleccionar.TabIndex = 3
        Me.btnSeleccionar.Text = "Seleccionar"
        '
        'btnSalir
        '
        Me.btnSalir.BackColor = System.Drawing.SystemColors.Control
        Me.btnSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalir.ForeColor = System.Drawing.Color.Black
        Me.btnSalir.Image = Global.BelteVel.My.Resources.Resources.Salirx39
        Me.btnSalir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSalir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSalir.UseVisualStyleBackColor = False
        Me.btnSalir.Location = New System.Drawing.Point(243, 350)
        Me.btnSalir.Name = "btnSalir"
        Me.btnSalir.Size = New System.Drawing.Size(141, 45)
        Me.btnSalir.TabIndex = 4
        Me.btnSalir.Text = "Salir"
        '
        'BProductoWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(481, 407)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.btnSeleccionar)
        Me.Controls.Add(Me.grdBuscar)
        Me.Controls.Add(Me.txtBuscar)
        Me.Controls.Add(Me.lblBuscar)
        Me.Name = "BProductoWeb"
        Me.ShowIcon = False
        Me.Text = "Buscar Producto"
        CType(Me.grdBuscar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBuscar As System.Windows.Forms.Label
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents grdBuscar As System.Windows.Forms.DataGridView
    Friend WithEvents PROD_ID_CODIGO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PROD_DESCRIPCION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PROD_CODIGO_BARRA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnSeleccionar As System.Windows.Forms.Button
    Friend WithEvents btnSalir As System.Windows.Forms.Button
End Class
