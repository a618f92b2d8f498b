<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DoctosxVencer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DoctosxVencer))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRazonSocial = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRut = New System.Windows.Forms.TextBox()
        Me.dgvDetalle = New System.Windows.Forms.DataGridView()
        Me.btnCerrarVenta = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.cllDelete = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DESC_DOCTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NRO_DOCTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CLTE_RUT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DESC_CLTE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FACT_FECHA_EMISION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FACT_FECHA_VCTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DEFA_TOTAL_DOCTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FACT_SALDO_DOCTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TIPO_DOCTO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CLTE_DV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(66, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 54
        Me.Label3.Text = "R.U.T."
        '
        'txtRazonSocial
        '
        Me.txtRazonSocial.Location = New System.Drawing.Point(113, 35)
        Me.txtRazonSocial.MaxLength = 100
        Me.txtRazonSocial.Name = "txtRazonSocial"
        Me.txtRazonSocial.Size = New System.Drawing.Size(485, 20)
        Me.txtRazonSocial.TabIndex = 53
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(35, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 55
        Me.Label4.Text = "Razón Social"
        '
        'txtRut
        '
        Me.txtRut.BackColor = System.Drawing.SystemColors.Window
        Me.txtRut.Location = New System.Drawing.Point(113, 12)
        Me.txtRut.MaxLength = 9
        Me.txtRut.Name = "txtRut"
        Me.txtRut.Size = New System.Drawing.Size(90, 20)
        Me.txtRut.TabIndex = 52
        '
        'dgvDetalle
        '
        Me.dgvDetalle.AllowUserToAddRows = False
        Me.dgvDetalle.AllowUserToDeleteRows = False
        Me.dgvDetalle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.Info
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetalle.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetalle.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetalle.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cllDelete, Me.DESC_DOCTO, Me.NRO_DOCTO, Me.CLTE_RUT, Me.DESC_CLTE, Me.FACT_FECHA_EMISION, Me.FACT_FECHA_VCTO, Me.DEFA_TOTAL_DOCTO, Me.FACT_SALDO_DOCTO, Me.TIPO_DOCTO, Me.CLTE_DV})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDetalle.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDetalle.EnableHeadersVisualStyles = False
        Me.dgvDetalle.Location = New System.Drawing.Point(6, 66)
        Me.dgvDetalle.Name = "dgvDetalle"
        Me.dgvDetalle.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetalle.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDetalle.RowHeadersVisible = False
        Me.dgvDetalle.Size = New System.Drawing.Size(965, 336)
        Me.dgvDetalle.TabIndex = 56
        '
        'btnCerrarVenta
        '
        Me.btnCerrarVenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnCerrarVenta.ForeColor = System.Drawing.Color.Black
        Me.btnCerrarVenta.Image = CType(resources.GetObject("btnCerrarVenta.Image"), System.Drawing.Image)
        Me.btnCerrarVenta.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCerrarVenta.Location = New System.Drawing.Point(399, 418)
        Me.btnCerrarVenta.Name = "btnCerrarVenta"
        Me.btnCerrarVenta.Size = New System.Drawing.Size(199, 45)
        Me.btnCerrarVenta.TabIndex = 57
        Me.btnCerrarVenta.Text = "Realizar Pago"
        Me.btnCerrarVenta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCerrarVenta.UseVisualStyleBackColor = True
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = Global.DalbeLio.My.Resources.Resources.Salirx39
        Me.cmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancelar.Location = New System.Drawing.Point(823, 12)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(118, 45)
        Me.cmdCancelar.TabIndex = 58
        Me.cmdCancelar.Text = "Salir"
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancelar.UseVisualStyleBackColor = True
        '
        'btnBuscar
        '
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Image = Global.DalbeLio.My.Resources.Resources.Buscarx39
        Me.btnBuscar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBuscar.Location = New System.Drawing.Point(621, 10)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(118, 45)
        Me.btnBuscar.TabIndex = 104
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBuscar.UseVisualStyleBackColor = True
        '
        'cllDelete
        '
        Me.cllDelete.HeaderText = ""
        Me.cllDelete.Name = "cllDelete"
        Me.cllDelete.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.cllDelete.Width = 25
        '
        'DESC_DOCTO
        '
        Me.DESC_DOCTO.DataPropertyName = "DESC_DOCTO"
        Me.DESC_DOCTO.HeaderText = "Tipo Docto"
        Me.DESC_DOCTO.MaxInputLength = 45
        Me.DESC_DOCTO.Name = "DESC_DOCTO"
        Me.DESC_DOCTO.ReadOnly = True
        Me.DESC_DOCTO.Width = 120
        '
        'NRO_DOCTO
        '
        Me.NRO_DOCTO.DataPropertyName = "NRO_DOCTO"
        Me.NRO_DOCTO.HeaderText = "N° Docto"
        Me.NRO_DOCTO.MaxInputLength = 15
        Me.NRO_DOCTO.MinimumWidth = 4
        Me.NRO_DOCTO.Name = "NRO_DOCTO"
        Me.NRO_DOCTO.ReadOnly = True
        Me.NRO_DOCTO.Width = 80
        '
        'CLTE_RUT
        '
        Me.CLTE_RUT.DataPropertyName = "CLTE_RUT"
        Me.CLTE_RUT.HeaderText = "R.U.T."
        Me.CLTE_RUT.Name = "CLTE_RUT"
        Me.CLTE_RUT.ReadOnly = True
        '
        'DESC_CLTE
        '
        Me.DESC_CLTE.DataPropertyName = "DESC_CLTE"
        Me.DESC_CLTE.HeaderText = "Nombre"
        Me.DESC_CLTE.Name = "DESC_CLTE"
        Me.DESC_CLTE.ReadOnly = True
        Me.DESC_CLTE.Width = 250
        '
        'FACT_FECHA_EMISION
        '
        Me.FACT_FECHA_EMISION.DataPropertyName = "FACT_FECHA_EMISION"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.FACT_FECHA_EMISION.DefaultCellStyle = DataGridViewCellStyle4
        Me.FACT_FECHA_EMISION.HeaderText = "Fecha Emisión"
        Me.FACT_FECHA_EMISION.Name = "FACT_FECHA_EMISION"
        Me.FACT_FECHA_EMISION.ReadOnly = True
        Me.FACT_FECHA_EMISION.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.FACT_FECHA_EMISION.Width = 80
        '
        'FACT_FECHA_VCTO
        '
        Me.FACT_FECHA_VCTO.DataPropertyName = "FACT_FECHA_VCTO"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.FACT_FECHA_VCTO.DefaultCellStyle = DataGridViewCellStyle5
        Me.FACT_FECHA_VCTO.HeaderText = "Fecha Vcto."
        Me.FACT_FECHA_VCTO.Name = "FACT_FECHA_VCTO"
        Me.FACT_FECHA_VCTO.ReadOnly = True
        Me.FACT_FECHA_VCTO.Width = 80
        '
        'DEFA_TOTAL_DOCTO
        '
        Me.DEFA_TOTAL_DOCTO.DataPropertyName = "DEFA_TOTAL_DOCTO"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N0"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.DEFA_TOTAL_DOCTO.DefaultCellStyle = DataGridViewCellStyle6
        Me.DEFA_TOTAL_DOCTO.HeaderText = "Monto Docto"
        Me.DEFA_TOTAL_DOCTO.Name = "DEFA_TOTAL_DOCTO"
        Me.DEFA_TOTAL_DOCTO.ReadOnly = True
        '
        'FACT_SALDO_DOCTO
        '
        Me.FACT_SALDO_DOCTO.DataPropertyName = "FACT_SALDO_DOCTO"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N0"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.FACT_SALDO_DOCTO.DefaultCellStyle = DataGridViewCellStyle7
        Me.FACT_SALDO_DOCTO.HeaderText = "Saldo"
        Me.FACT_SALDO_DOCTO.Name = "FACT_SALDO_DOCTO"
        Me.FACT_SALDO_DOCTO.ReadOnly = True
        '
        'TIPO_DOCTO
        '
        Me.TIPO_DOCTO.DataPropertyName = "TIPO_DOCTO"
        Me.TIPO_DOCTO.HeaderText = "TipoDoctoid"
        Me.TIPO_DOCTO.Name = "TIPO_DOCTO"
        Me.TIPO_DOCTO.Visible = False
        '
        'CLTE_DV
        '
        Me.CLTE_DV.DataPropertyName = "CLTE_DV"
        Me.CLTE_DV.HeaderText = "rut_dv"
        Me.CLTE_DV.Name = "CLTE_DV"
        Me.CLTE_DV.Visible = False
        '
        'DoctosxVencer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(975, 475)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.btnCerrarVenta)
        Me.Controls.Add(Me.dgvDetalle)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtRazonSocial)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtRut)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "DoctosxVencer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cobranza"
        CType(Me.dgvDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRazonSocial As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRut As System.Windows.Forms.TextBox
    Friend WithEvents dgvDetalle As System.Windows.Forms.DataGridView
    Friend WithEvents btnCerrarVenta As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents cllDelete As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DESC_DOCTO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NRO_DOCTO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CLTE_RUT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DESC_CLTE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FACT_FECHA_EMISION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FACT_FECHA_VCTO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DEFA_TOTAL_DOCTO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FACT_SALDO_DOCTO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TIPO_DOCTO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CLTE_DV As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
