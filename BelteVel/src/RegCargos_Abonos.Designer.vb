<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegCargos_Abonos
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
        Me.grdBuscar = New System.Windows.Forms.DataGridView()
        Me.CABO_CODIGO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CABO_DESCRIPCION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CABO_TIPO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnRegistrar = New System.Windows.Forms.Button()
        Me.btnSalir = New System.Windows.Forms.Button()
        CType(Me.grdBuscar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.grdBuscar.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CABO_CODIGO, Me.CABO_DESCRIPCION, Me.CABO_TIPO})
        Me.grdBuscar.Location = New System.Drawing.Point(4, 8)
        Me.grdBuscar.Name = "grdBuscar"
        Me.grdBuscar.Size = New System.Drawing.Size(472, 330)
        Me.grdBuscar.TabIndex = 0
        '
        'CABO_CODIGO
        '
        Me.CABO_CODIGO.DataPropertyName = "CABO_CODIGO"
        Me.CABO_CODIGO.HeaderText = "Código"
        Me.CABO_CODIGO.Name = "CABO_CODIGO"
        Me.CABO_CODIGO.ReadOnly = True
        Me.CABO_CODIGO.Width = 70
        '
        'CABO_DESCRIPCION
        '
        Me.CABO_DESCRIPCION.DataPropertyName = "CABO_DESCRIPCION"
        Me.CABO_DESCRIPCION.HeaderText = "Descripción"
        Me.CABO_DESCRIPCION.Name = "CABO_DESCRIPCION"
        Me.CABO_DESCRIPCION.ReadOnly = True
        Me.CABO_DESCRIPCION.Width = 300
        '
        'CABO_TIPO
        '
        Me.CABO_TIPO.DataPropertyName = "CABO_TIPO"
        Me.CABO_TIPO.HeaderText = "Tipo"
        Me.CABO_TIPO.Name = "CABO_TIPO"
        Me.CABO_TIPO.ReadOnly = True
        Me.CABO_TIPO.Width = 80
        '
        'btnRegistrar
        '
        Me.btnRegistrar.BackColor = System.Drawing.SystemColors.Control
        Me.btnRegistrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegistrar.ForeColor = System.Drawing.Color.Black
        Me.btnRegistrar.Image = Global.BelteVel.My.Resources.Resources.Seleccionarx39
        Me.btnRegistrar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRegistrar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRegistrar.UseVisualStyleBackColor = False
        Me.btnRegistrar.Location = New System.Drawing.Point(71, 350)
        Me.btnRegistrar.Name = "btnRegistrar"
        Me.btnRegistrar.Size = New System.Drawing.Size(141, 45)
        Me.btnRegistrar.TabIndex = 1
        Me.btnRegistrar.Text = "Registrar"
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
        Me.btnSalir.TabIndex = 2
        Me.btnSalir.Text = "Salir"
        '
        'RegCargos_Abonos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(481, 407)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Controls.Add(Me.btnSalir)
        Me.Controls.Add(Me.btnRegistrar)
        Me.Controls.Add(Me.grdBuscar)
        Me.Name = "RegCargos_Abonos"
        Me.ShowIcon = False
        Me.Text = "Registro de Cargos y Abonos"
        CType(Me.grdBuscar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdBuscar As System.Windows.Forms.DataGridView
    Friend WithEvents CABO_CODIGO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CABO_DESCRIPCION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CABO_TIPO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnRegistrar As System.Windows.Forms.Button
    Friend WithEvents btnSalir As System.Windows.Forms.Button
End Class
