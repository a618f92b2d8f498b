<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCancelacion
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
        Me.cboBanco = New System.Windows.Forms.ComboBox
        Me.lbBanco = New System.Windows.Forms.Label
        Me.txtComprobante = New System.Windows.Forms.TextBox
        Me.lbComprobante = New System.Windows.Forms.Label
        Me.dtpFecha = New System.Windows.Forms.DateTimePicker
        Me.lbFechaa = New System.Windows.Forms.Label
        Me.txtNroCheque = New System.Windows.Forms.TextBox
        Me.lbNroCheque = New System.Windows.Forms.Label
        Me.txtVuelto = New System.Windows.Forms.TextBox
        Me.lbVuelto = New System.Windows.Forms.Label
        Me.txtDinero = New System.Windows.Forms.TextBox
        Me.lbDinero = New System.Windows.Forms.Label
        Me.pnlEfectivo = New System.Windows.Forms.Panel
        Me.pnlCheque = New System.Windows.Forms.Panel
        Me.pnlTarjeta = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtaPagar = New System.Windows.Forms.TextBox
        Me.btnTotal = New System.Windows.Forms.Button
        Me.chkDirecto = New System.Windows.Forms.CheckBox
        Me.btnAbortar = New System.Windows.Forms.Button
        Me.btnFinalizar = New System.Windows.Forms.Button
        Me.chkEfectivo = New System.Windows.Forms.CheckBox
        Me.chkCheque = New System.Windows.Forms.CheckBox
        Me.chkCredito = New System.Windows.Forms.CheckBox
        Me.chkDebito = New System.Windows.Forms.CheckBox
        Me.pnlEfectivo.SuspendLayout()
        Me.pnlCheque.SuspendLayout()
        Me.pnlTarjeta.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboBanco
        '
        Me.cboBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBanco.FormattingEnabled = True
        Me.cboBanco.Location = New System.Drawing.Point(118, 17)
        Me.cboBanco.Name = "cboBanco"
        Me.cboBanco.Size = New System.Drawing.Size(203, 28)
        Me.cboBanco.TabIndex = 24
        '
        'lbBanco
        '
        Me.lbBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBanco.ForeColor = System.Drawing.Color.Black
        Me.lbBanco.Location = New System.Drawing.Point(13, 20)
        Me.lbBanco.Name = "lbBanco"
        Me.lbBanco.Size = New System.Drawing.Size(99, 21)
        Me.lbBanco.TabIndex = 23
        Me.lbBanco.Text = "Banco"
        Me.lbBanco.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtComprobante
        '
        Me.txtComprobante.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComprobante.ForeColor = System.Drawing.Color.Black
        Me.txtComprobante.Location = New System.Drawing.Point(145, 9)
        Me.txtComprobante.Name = "txtComprobante"
        Me.txtComprobante.Size = New System.Drawing.Size(150, 26)
        Me.txtComprobante.TabIndex = 22
        Me.txtComprobante.Text = "123456"
        Me.txtComprobante.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbComprobante
        '
        Me.lbComprobante.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbComprobante.ForeColor = System.Drawing.Color.Black
        Me.lbComprobante.Location = New System.Drawing.Point(3, 12)
        Me.lbComprobante.Name = "lbComprobante"
        Me.lbComprobante.Size = New System.Drawing.Size(136, 21)
        Me.lbComprobante.TabIndex = 21
        Me.lbComprobante.Text = "Comprobante"
        Me.lbComprobante.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtpFecha
        '
        Me.dtpFecha.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFecha.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dtpFecha.CalendarTitleForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dtpFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFecha.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFecha.Location = New System.Drawing.Point(119, 83)
        Me.dtpFecha.Name = "dtpFecha"
        Me.dtpFecha.Size = New System.Drawing.Size(132, 26)
        Me.dtpFecha.TabIndex = 20
        '
        'lbFechaa
        '
        Me.lbFechaa.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFechaa.ForeColor = System.Drawing.Color.Black
        Me.lbFechaa.Location = New System.Drawing.Point(45, 86)
        Me.lbFechaa.Name = "lbFechaa"
        Me.lbFechaa.Size = New System.Drawing.Size(68, 21)
        Me.lbFechaa.TabIndex = 18
        Me.lbFechaa.Text = "Fecha"
        Me.lbFechaa.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNroCheque
        '
        Me.txtNroCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNroCheque.ForeColor = System.Drawing.Color.Black
        Me.txtNroCheque.Location = New System.Drawing.Point(118, 51)
        Me.txtNroCheque.Name = "txtNroCheque"
        Me.txtNroCheque.Size = New System.Drawing.Size(150, 26)
        Me.txtNroCheque.TabIndex = 17
        Me.txtNroCheque.Text = "123456"
        Me.txtNroCheque.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbNroCheque
        '
        Me.lbNroCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNroCheque.ForeColor = System.Drawing.Color.Black
        Me.lbNroCheque.Location = New System.Drawing.Point(13, 53)
        Me.lbNroCheque.Name = "lbNroCheque"
        Me.lbNroCheque.Size = New System.Drawing.Size(99, 21)
        Me.lbNroCheque.TabIndex = 16
        Me.lbNroCheque.Text = "N° Cheque"
        Me.lbNroCheque.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtVuelto
        '
        Me.txtVuelto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVuelto.ForeColor = System.Drawing.Color.Black
        Me.txtVuelto.Location = New System.Drawing.Point(71, 47)
        Me.txtVuelto.Name = "txtVuelto"
        Me.txtVuelto.ReadOnly = True
        Me.txtVuelto.Size = New System.Drawing.Size(150, 26)
        Me.txtVuelto.TabIndex = 15
        Me.txtVuelto.Text = "123456"
        Me.txtVuelto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbVuelto
        '
        Me.lbVuelto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVuelto.ForeColor = System.Drawing.Color.Black
        Me.lbVuelto.Location = New System.Drawing.Point(3, 50)
        Me.lbVuelto.Name = "lbVuelto"
        Me.lbVuelto.Size = New System.Drawing.Size(68, 21)
        Me.lbVuelto.TabIndex = 14
        Me.lbVuelto.Text = "Vuelto"
        Me.lbVuelto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDinero
        '
        Me.txtDinero.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDinero.ForeColor = System.Drawing.Color.Black
        Me.txtDinero.Location = New System.Drawing.Point(71, 6)
        Me.txtDinero.Name = "txtDinero"
        Me.txtDinero.Size = New System.Drawing.Size(150, 26)
        Me.txtDinero.TabIndex = 13
        Me.txtDinero.Text = "123456"
        Me.txtDinero.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbDinero
        '
        Me.lbDinero.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDinero.ForeColor = System.Drawing.Color.Black
        Me.lbDinero.Location = New System.Drawing.Point(3, 9)
        Me.lbDinero.Name = "lbDinero"
        Me.lbDinero.Size = New System.Drawing.Size(68, 21)
        Me.lbDinero.TabIndex = 12
        Me.lbDinero.Text = "Dinero"
        Me.lbDinero.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlEfectivo
        '
        Me.pnlEfectivo.Controls.Add(Me.lbDinero)
        Me.pnlEfectivo.Controls.Add(Me.txtVuelto)
        Me.pnlEfectivo.Controls.Add(Me.lbVuelto)
        Me.pnlEfectivo.Controls.Add(Me.txtDinero)
        Me.pnlEfectivo.Location = New System.Drawing.Point(183, 105)
        Me.pnlEfectivo.Name = "pnlEfectivo"
        Me.pnlEfectivo.Size = New System.Drawing.Size(230, 83)
        Me.pnlEfectivo.TabIndex = 28
        '
        'pnlCheque
        '
        Me.pnlCheque.Controls.Add(Me.lbBanco)
        Me.pnlCheque.Controls.Add(Me.lbNroCheque)
        Me.pnlCheque.Controls.Add(Me.txtNroCheque)
        Me.pnlCheque.Controls.Add(Me.lbFechaa)
        Me.pnlCheque.Controls.Add(Me.dtpFecha)
        Me.pnlCheque.Controls.Add(Me.cboBanco)
        Me.pnlCheque.Location = New System.Drawing.Point(430, 106)
        Me.pnlCheque.Name = "pnlCheque"
        Me.pnlCheque.Size = New System.Drawing.Size(333, 125)
        Me.pnlCheque.TabIndex = 29
        '
        'pnlTarjeta
        '
        Me.pnlTarjeta.Controls.Add(Me.txtComprobante)
        Me.pnlTarjeta.Controls.Add(Me.lbComprobante)
        Me.pnlTarjeta.Location = New System.Drawing.Point(502, 196)
        Me.pnlTarjeta.Name = "pnlTarjeta"
        Me.pnlTarjeta.Size = New System.Drawing.Size(318, 44)
        Me.pnlTarjeta.TabIndex = 30
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(115, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 21)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Monto a pagar"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtaPagar
        '
        Me.txtaPagar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtaPagar.ForeColor = System.Drawing.Color.Black
        Me.txtaPagar.Location = New System.Drawing.Point(254, 68)
        Me.txtaPagar.Name = "txtaPagar"
        Me.txtaPagar.Size = New System.Drawing.Size(150, 26)
        Me.txtaPagar.TabIndex = 17
        Me.txtaPagar.Text = "123456"
        Me.txtaPagar.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnTotal
        '
        Me.btnTotal.Image = My.Resources.Resources.Pago2
        Me.btnTotal.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.btnTotal.Location = New System.Drawing.Point(410, 66)
        Me.btnTotal.Name = "btnTotal"
        Me.btnTotal.Size = New System.Drawing.Size(28, 33)
        Me.btnTotal.TabIndex = 31
        Me.btnTotal.UseVisualStyleBackColor = True
        '
        'chkDirecto
        '
        Me.chkDirecto.AutoSize = True
        Me.chkDirecto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkDirecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDirecto.ForeColor = System.Drawing.Color.Black
        Me.chkDirecto.Image = My.Resources.Resources.CreditoDirecto
        Me.chkDirecto.Location = New System.Drawing.Point(462, 12)
        Me.chkDirecto.Name = "chkDirecto"
        Me.chkDirecto.Size = New System.Drawing.Size(108, 48)
        Me.chkDirecto.TabIndex = 27
        Me.chkDirecto.Text = "Crédito Directo"
        Me.chkDirecto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.chkDirecto.UseVisualStyleBackColor = True
        '
        'btnAbortar
        '
        Me.btnAbortar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAbortar.Image = My.Resources.Resources.AbortarPago
        Me.btnAbortar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAbortar.Location = New System.Drawing.Point(148, 245)
        Me.btnAbortar.Name = "btnAbortar"
        Me.btnAbortar.Size = New System.Drawing.Size(127, 55)
        Me.btnAbortar.TabIndex = 26
        Me.btnAbortar.Text = "Abortar"
        Me.btnAbortar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAbortar.UseVisualStyleBackColor = True
        '
        'btnFinalizar
        '
        Me.btnFinalizar.ForeColor = System.Drawing.Color.Green
        Me.btnFinalizar.Image = My.Resources.Resources.Pagar
        Me.btnFinalizar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFinalizar.Location = New System.Drawing.Point(322, 245)
        Me.btnFinalizar.Name = "btnFinalizar"
        Me.btnFinalizar.Size = New System.Drawing.Size(127, 55)
        Me.btnFinalizar.TabIndex = 25
        Me.btnFinalizar.Text = "Finalizar"
        Me.btnFinalizar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnFinalizar.UseVisualStyleBackColor = True
        '
        'chkEfectivo
        '
        Me.chkEfectivo.AutoSize = True
        Me.chkEfectivo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkEfectivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEfectivo.ForeColor = System.Drawing.Color.Black
        Me.chkEfectivo.Image = My.Resources.Resources.Efectivo
        Me.chkEfectivo.Location = New System.Drawing.Point(12, 12)
        Me.chkEfectivo.Name = "chkEfectivo"
        Me.chkEfectivo.Size = New System.Drawing.Size(80, 48)
        Me.chkEfectivo.TabIndex = 0
        Me.chkEfectivo.Text = "Efectivo"
        Me.chkEfectivo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.chkEfectivo.UseVisualStyleBackColor = True
        '
        'chkCheque
        '
        Me.chkCheque.AutoSize = True
        Me.chkCheque.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCheque.ForeColor = System.Drawing.Color.Black
        Me.chkCheque.Image = My.Resources.Resources.Cheque
        Me.chkCheque.Location = New System.Drawing.Point(115, 12)
        Me.chkCheque.Name = "chkCheque"
        Me.chkCheque.Size = New System.Drawing.Size(80, 48)
        Me.chkCheque.TabIndex = 1
        Me.chkCheque.Text = "Cheque"
        Me.chkCheque.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.chkCheque.UseVisualStyleBackColor = True
        '
        'chkCredito
        '
        Me.chkCredito.AutoSize = True
        Me.chkCredito.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCredito.ForeColor = System.Drawing.Color.Black
        Me.chkCredito.Image = My.Resources.Resources.TarCredito
        Me.chkCredito.Location = New System.Drawing.Point(211, 12)
        Me.chkCredito.Name = "chkCredito"
        Me.chkCredito.Size = New System.Drawing.Size(107, 48)
        Me.chkCredito.TabIndex = 2
        Me.chkCredito.Text = "Tarjeta Crédito"
        Me.chkCredito.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.chkCredito.UseVisualStyleBackColor = True
        '
        'chkDebito
        '
        Me.chkDebito.AutoSize = True
        Me.chkDebito.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDebito.ForeColor = System.Drawing.Color.Black
        Me.chkDebito.Image = My.Resources.Resources.TarDebito
        Me.chkDebito.Location = New System.Drawing.Point(334, 12)
        Me.chkDebito.Name = "chkDebito"
        Me.chkDebito.Size = New System.Drawing.Size(104, 48)
        Me.chkDebito.TabIndex = 3
        Me.chkDebito.Text = "Tarjeta Débito"
        Me.chkDebito.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.chkDebito.UseVisualStyleBackColor = True
        '
        'frmCancelacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(591, 312)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnTotal)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtaPagar)
        Me.Controls.Add(Me.pnlTarjeta)
        Me.Controls.Add(Me.pnlCheque)
        Me.Controls.Add(Me.pnlEfectivo)
        Me.Controls.Add(Me.chkDirecto)
        Me.Controls.Add(Me.btnAbortar)
        Me.Controls.Add(Me.btnFinalizar)
        Me.Controls.Add(Me.chkEfectivo)
        Me.Controls.Add(Me.chkCheque)
        Me.Controls.Add(Me.chkCredito)
        Me.Controls.Add(Me.chkDebito)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmCancelacion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Forma de Pago"
        Me.pnlEfectivo.ResumeLayout(False)
        Me.pnlEfectivo.PerformLayout()
        Me.pnlCheque.ResumeLayout(False)
        Me.pnlCheque.PerformLayout()
        Me.pnlTarjeta.ResumeLayout(False)
        Me.pnlTarjeta.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboBanco As System.Windows.Forms.ComboBox
    Friend WithEvents lbBanco As System.Windows.Forms.Label
    Friend WithEvents txtComprobante As System.Windows.Forms.TextBox
    Friend WithEvents lbComprobante As System.Windows.Forms.Label
    Friend WithEvents dtpFecha As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbFechaa As System.Windows.Forms.Label
    Friend WithEvents txtNroCheque As System.Windows.Forms.TextBox
    Friend WithEvents lbNroCheque As System.Windows.Forms.Label
    Friend WithEvents txtVuelto As System.Windows.Forms.TextBox
    Friend WithEvents lbVuelto As System.Windows.Forms.Label
    Friend WithEvents txtDinero As System.Windows.Forms.TextBox
    Friend WithEvents lbDinero As System.Windows.Forms.Label
    Friend WithEvents chkDebito As System.Windows.Forms.CheckBox
    Friend WithEvents chkCredito As System.Windows.Forms.CheckBox
    Friend WithEvents chkCheque As System.Windows.Forms.CheckBox
    Friend WithEvents chkEfectivo As System.Windows.Forms.CheckBox
    Friend WithEvents btnAbortar As System.Windows.Forms.Button
    Friend WithEvents btnFinalizar As System.Windows.Forms.Button
    Friend WithEvents chkDirecto As System.Windows.Forms.CheckBox
    Friend WithEvents pnlEfectivo As System.Windows.Forms.Panel
    Friend WithEvents pnlCheque As System.Windows.Forms.Panel
    Friend WithEvents pnlTarjeta As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtaPagar As System.Windows.Forms.TextBox
    Friend WithEvents btnTotal As System.Windows.Forms.Button

End Class
