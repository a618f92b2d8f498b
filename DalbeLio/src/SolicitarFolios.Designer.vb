<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolicitarFolios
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
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lbBanco = New System.Windows.Forms.Label()
        Me.cboTipoDoctos = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCantidad = New System.Windows.Forms.TextBox()
        Me.dgvDetalle = New System.Windows.Forms.DataGridView()
        Me.BtnSeleccionar = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.DTET_Descripcion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CAF_Folio_Inicio = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CAF_Folio_Termino = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CAF_Fecha_Autorizacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CAF_Fecha_Vencimiento = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.disponible = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CAF_Folio_Disponible = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbBanco
        '
        Me.lbBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBanco.ForeColor = System.Drawing.Color.Black
        Me.lbBanco.Location = New System.Drawing.Point(132, 33)
        Me.lbBanco.Name = "lbBanco"
        Me.lbBanco.Size = New System.Drawing.Size(150, 21)
        Me.lbBanco.TabIndex = 25
        Me.lbBanco.Text = "Tipo Documento"
        Me.lbBanco.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTipoDoctos
        '
        Me.cboTipoDoctos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoDoctos.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoDoctos.FormattingEnabled = True
        Me.cboTipoDoctos.Location = New System.Drawing.Point(288, 30)
        Me.cboTipoDoctos.Name = "cboTipoDoctos"
        Me.cboTipoDoctos.Size = New System.Drawing.Size(265, 28)
        Me.cboTipoDoctos.TabIndex = 26
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(32, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 21)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Cantidad de Folios a Solicitar"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCantidad
        '
        Me.txtCantidad.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCantidad.ForeColor = System.Drawing.Color.Black
        Me.txtCantidad.Location = New System.Drawing.Point(288, 64)
        Me.txtCantidad.Name = "txtCantidad"
        Me.txtCantidad.Size = New System.Drawing.Size(74, 26)
        Me.txtCantidad.TabIndex = 28
        Me.txtCantidad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dgvDetalle
        '
        Me.dgvDetalle.AllowUserToAddRows = False
        Me.dgvDetalle.AllowUserToDeleteRows = False
        Me.dgvDetalle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetalle.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.dgvDetalle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetalle.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DTET_Descripcion, Me.CAF_Folio_Inicio, Me.CAF_Folio_Termino, Me.CAF_Fecha_Autorizacion, Me.CAF_Fecha_Vencimiento, Me.disponible, Me.CAF_Folio_Disponible})
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDetalle.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgvDetalle.EnableHeadersVisualStyles = False
        Me.dgvDetalle.Location = New System.Drawing.Point(12, 136)
        Me.dgvDetalle.Name = "dgvDetalle"
        Me.dgvDetalle.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetalle.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.dgvDetalle.RowHeadersVisible = False
        Me.dgvDetalle.Size = New System.Drawing.Size(825, 241)
        Me.dgvDetalle.TabIndex = 57
        '
        'BtnSeleccionar
        '
        Me.BtnSeleccionar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSeleccionar.ForeColor = System.Drawing.Color.Black
        Me.BtnSeleccionar.Image = My.Resources.Resources.Seleccionarx39
        Me.BtnSeleccionar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSeleccionar.Location = New System.Drawing.Point(582, 85)
        Me.BtnSeleccionar.Name = "BtnSeleccionar"
        Me.BtnSeleccionar.Size = New System.Drawing.Size(111, 45)
        Me.BtnSeleccionar.TabIndex = 107
        Me.BtnSeleccionar.Text = "Solicitar Folios"
        Me.BtnSeleccionar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSeleccionar.UseVisualStyleBackColor = True
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = My.Resources.Resources.Salirx39
        Me.cmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancelar.Location = New System.Drawing.Point(726, 85)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(111, 45)
        Me.cmdCancelar.TabIndex = 108
        Me.cmdCancelar.Text = "Salir"
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancelar.UseVisualStyleBackColor = True
        '
        'DTET_Descripcion
        '
        Me.DTET_Descripcion.DataPropertyName = "DTET_Descripcion"
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTET_Descripcion.DefaultCellStyle = DataGridViewCellStyle11
        Me.DTET_Descripcion.HeaderText = "Tipo Docto"
        Me.DTET_Descripcion.MaxInputLength = 45
        Me.DTET_Descripcion.Name = "DTET_Descripcion"
        Me.DTET_Descripcion.ReadOnly = True
        Me.DTET_Descripcion.Width = 200
        '
        'CAF_Folio_Inicio
        '
        Me.CAF_Folio_Inicio.DataPropertyName = "CAF_Folio_Inicio"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CAF_Folio_Inicio.DefaultCellStyle = DataGridViewCellStyle12
        Me.CAF_Folio_Inicio.HeaderText = "Folio Inicio"
        Me.CAF_Folio_Inicio.MaxInputLength = 15
        Me.CAF_Folio_Inicio.MinimumWidth = 4
        Me.CAF_Folio_Inicio.Name = "CAF_Folio_Inicio"
        Me.CAF_Folio_Inicio.ReadOnly = True
        '
        'CAF_Folio_Termino
        '
        Me.CAF_Folio_Termino.DataPropertyName = "CAF_Folio_Termino"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CAF_Folio_Termino.DefaultCellStyle = DataGridViewCellStyle13
        Me.CAF_Folio_Termino.HeaderText = "Folio Termino"
        Me.CAF_Folio_Termino.Name = "CAF_Folio_Termino"
        Me.CAF_Folio_Termino.ReadOnly = True
        '
        'CAF_Fecha_Autorizacion
        '
        Me.CAF_Fecha_Autorizacion.DataPropertyName = "CAF_Fecha_Autorizacion"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CAF_Fecha_Autorizacion.DefaultCellStyle = DataGridViewCellStyle9
        Me.CAF_Fecha_Autorizacion.HeaderText = "Fecha Autorizacion"
        Me.CAF_Fecha_Autorizacion.Name = "CAF_Fecha_Autorizacion"
        Me.CAF_Fecha_Autorizacion.ReadOnly = True
        '
        'CAF_Fecha_Vencimiento
        '
        Me.CAF_Fecha_Vencimiento.DataPropertyName = "CAF_Fecha_Vencimiento"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CAF_Fecha_Vencimiento.DefaultCellStyle = DataGridViewCellStyle16
        Me.CAF_Fecha_Vencimiento.HeaderText = "Fecha Vencimiento"
        Me.CAF_Fecha_Vencimiento.Name = "CAF_Fecha_Vencimiento"
        Me.CAF_Fecha_Vencimiento.ReadOnly = True
        '
        'disponible
        '
        Me.disponible.DataPropertyName = "disponible"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.disponible.DefaultCellStyle = DataGridViewCellStyle1
        Me.disponible.HeaderText = "Cantidad Disponible"
        Me.disponible.Name = "disponible"
        Me.disponible.ReadOnly = True
        '
        'CAF_Folio_Disponible
        '
        Me.CAF_Folio_Disponible.DataPropertyName = "CAF_Folio_Disponible"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CAF_Folio_Disponible.DefaultCellStyle = DataGridViewCellStyle2
        Me.CAF_Folio_Disponible.HeaderText = "Folio Actual"
        Me.CAF_Folio_Disponible.Name = "CAF_Folio_Disponible"
        Me.CAF_Folio_Disponible.ReadOnly = True
        Me.CAF_Folio_Disponible.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SolicitarFolios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(843, 386)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.BtnSeleccionar)
        Me.Controls.Add(Me.dgvDetalle)
        Me.Controls.Add(Me.txtCantidad)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbBanco)
        Me.Controls.Add(Me.cboTipoDoctos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "SolicitarFolios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Solicitar Folios"
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbBanco As System.Windows.Forms.Label
    Friend WithEvents cboTipoDoctos As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCantidad As System.Windows.Forms.TextBox
    Friend WithEvents dgvDetalle As System.Windows.Forms.DataGridView
    Friend WithEvents BtnSeleccionar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents DTET_Descripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CAF_Folio_Inicio As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CAF_Folio_Termino As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CAF_Fecha_Autorizacion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CAF_Fecha_Vencimiento As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents disponible As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CAF_Folio_Disponible As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
