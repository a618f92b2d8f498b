<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditarCheque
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditarCheque))
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dtpFecha = New System.Windows.Forms.DateTimePicker()
        Me.btnBCliente = New System.Windows.Forms.Button()
        Me.txtRUT = New System.Windows.Forms.TextBox()
        Me.LblRut = New System.Windows.Forms.Label()
        Me.txtRazonSocial = New System.Windows.Forms.TextBox()
        Me.LblRazonSocial = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtIDCheque = New System.Windows.Forms.TextBox()
        Me.chkTercero = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbtProtesto = New System.Windows.Forms.RadioButton()
        Me.rbtDepositado = New System.Windows.Forms.RadioButton()
        Me.rbtCobrado = New System.Windows.Forms.RadioButton()
        Me.rbtGarantia = New System.Windows.Forms.RadioButton()
        Me.rbtEnCartera = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDescripcion = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboBanco = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMonto = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNroDocto = New System.Windows.Forms.TextBox()
        Me.txtTitular = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSalir = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.btnGuardar = New System.Windows.Forms.Button()
        Me.cmdEliminar = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(76, 116)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 16)
        Me.Label12.TabIndex = 157
        Me.Label12.Text = "Fecha"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtpFecha
        '
        Me.dtpFecha.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFecha.Location = New System.Drawing.Point(124, 113)
        Me.dtpFecha.Name = "dtpFecha"
        Me.dtpFecha.Size = New System.Drawing.Size(93, 22)
        Me.dtpFecha.TabIndex = 6
        '
        'btnBCliente
        '
        Me.btnBCliente.BackColor = System.Drawing.SystemColors.Control
        Me.btnBCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBCliente.ForeColor = System.Drawing.Color.Black
        Me.btnBCliente.Image = CType(resources.GetObject("btnBCliente.Image"), System.Drawing.Image)
        Me.btnBCliente.Location = New System.Drawing.Point(224, 24)
        Me.btnBCliente.Name = "btnBCliente"
        Me.btnBCliente.Size = New System.Drawing.Size(31, 25)
        Me.btnBCliente.TabIndex = 1
        Me.btnBCliente.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBCliente.UseVisualStyleBackColor = False
        '
        'txtRUT
        '
        Me.txtRUT.Location = New System.Drawing.Point(124, 26)
        Me.txtRUT.MaxLength = 10
        Me.txtRUT.Name = "txtRUT"
        Me.txtRUT.Size = New System.Drawing.Size(93, 22)
        Me.txtRUT.TabIndex = 0
        Me.txtRUT.Text = "00.000.000-W"
        '
        'LblRut
        '
        Me.LblRut.AutoSize = True
        Me.LblRut.ForeColor = System.Drawing.Color.White
        Me.LblRut.Location = New System.Drawing.Point(18, 29)
        Me.LblRut.Name = "LblRut"
        Me.LblRut.Size = New System.Drawing.Size(98, 16)
        Me.LblRut.TabIndex = 161
        Me.LblRut.Text = "Cliente (R.U.T.)"
        '
        'txtRazonSocial
        '
        Me.txtRazonSocial.Location = New System.Drawing.Point(124, 53)
        Me.txtRazonSocial.MaxLength = 40
        Me.txtRazonSocial.Name = "txtRazonSocial"
        Me.txtRazonSocial.ReadOnly = True
        Me.txtRazonSocial.Size = New System.Drawing.Size(417, 22)
        Me.txtRazonSocial.TabIndex = 160
        Me.txtRazonSocial.Text = "OOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOO"
        '
        'LblRazonSocial
        '
        Me.LblRazonSocial.AutoSize = True
        Me.LblRazonSocial.ForeColor = System.Drawing.Color.White
        Me.LblRazonSocial.Location = New System.Drawing.Point(30, 56)
        Me.LblRazonSocial.Name = "LblRazonSocial"
        Me.LblRazonSocial.Size = New System.Drawing.Size(88, 16)
        Me.LblRazonSocial.TabIndex = 162
        Me.LblRazonSocial.Text = "Razon Social"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.txtRazonSocial)
        Me.GroupBox1.Controls.Add(Me.txtRUT)
        Me.GroupBox1.Controls.Add(Me.btnBCliente)
        Me.GroupBox1.Controls.Add(Me.LblRut)
        Me.GroupBox1.Controls.Add(Me.LblRazonSocial)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(22, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(560, 85)
        Me.GroupBox1.TabIndex = 163
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Identificación Cliente"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.txtIDCheque)
        Me.GroupBox2.Controls.Add(Me.chkTercero)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtDescripcion)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.cboBanco)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtMonto)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtNroDocto)
        Me.GroupBox2.Controls.Add(Me.txtTitular)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.dtpFecha)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.White
        Me.GroupBox2.Location = New System.Drawing.Point(22, 103)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(560, 322)
        Me.GroupBox2.TabIndex = 164
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Datos del Documento"
        '
        'txtIDCheque
        '
        Me.txtIDCheque.Location = New System.Drawing.Point(475, 24)
        Me.txtIDCheque.MaxLength = 10
        Me.txtIDCheque.Name = "txtIDCheque"
        Me.txtIDCheque.Size = New System.Drawing.Size(47, 22)
        Me.txtIDCheque.TabIndex = 173
        Me.txtIDCheque.Visible = False
        '
        'chkTercero
        '
        Me.chkTercero.AutoSize = True
        Me.chkTercero.Location = New System.Drawing.Point(311, 59)
        Me.chkTercero.Name = "chkTercero"
        Me.chkTercero.Size = New System.Drawing.Size(144, 20)
        Me.chkTercero.TabIndex = 4
        Me.chkTercero.Text = "Cheque de Tercero"
        Me.chkTercero.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbtProtesto)
        Me.GroupBox3.Controls.Add(Me.rbtDepositado)
        Me.GroupBox3.Controls.Add(Me.rbtCobrado)
        Me.GroupBox3.Controls.Add(Me.rbtGarantia)
        Me.GroupBox3.Controls.Add(Me.rbtEnCartera)
        Me.GroupBox3.ForeColor = System.Drawing.Color.White
        Me.GroupBox3.Location = New System.Drawing.Point(21, 169)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(483, 44)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Estado"
        '
        'rbtProtesto
        '
        Me.rbtProtesto.AutoSize = True
        Me.rbtProtesto.Location = New System.Drawing.Point(392, 19)
        Me.rbtProtesto.Name = "rbtProtesto"
        Me.rbtProtesto.Size = New System.Drawing.Size(92, 20)
        Me.rbtProtesto.TabIndex = 4
        Me.rbtProtesto.TabStop = True
        Me.rbtProtesto.Text = "Protestado"
        Me.rbtProtesto.UseVisualStyleBackColor = True
        '
        'rbtDepositado
        '
        Me.rbtDepositado.AutoSize = True
        Me.rbtDepositado.Location = New System.Drawing.Point(210, 20)
        Me.rbtDepositado.Name = "rbtDepositado"
        Me.rbtDepositado.Size = New System.Drawing.Size(97, 20)
        Me.rbtDepositado.TabIndex = 2
        Me.rbtDepositado.TabStop = True
        Me.rbtDepositado.Text = "Depositado"
        Me.rbtDepositado.UseVisualStyleBackColor = True
        '
        'rbtCobrado
        '
        Me.rbtCobrado.AutoSize = True
        Me.rbtCobrado.Location = New System.Drawing.Point(306, 20)
        Me.rbtCobrado.Name = "rbtCobrado"
        Me.rbtCobrado.Size = New System.Drawing.Size(79, 20)
        Me.rbtCobrado.TabIndex = 3
        Me.rbtCobrado.TabStop = True
        Me.rbtCobrado.Text = "Cobrado"
        Me.rbtCobrado.UseVisualStyleBackColor = True
        '
        'rbtGarantia
        '
        Me.rbtGarantia.AutoSize = True
        Me.rbtGarantia.Location = New System.Drawing.Point(128, 20)
        Me.rbtGarantia.Name = "rbtGarantia"
        Me.rbtGarantia.Size = New System.Drawing.Size(77, 20)
        Me.rbtGarantia.TabIndex = 1
        Me.rbtGarantia.TabStop = True
        Me.rbtGarantia.Text = "Garantia"
        Me.rbtGarantia.UseVisualStyleBackColor = True
        '
        'rbtEnCartera
        '
        Me.rbtEnCartera.AutoSize = True
        Me.rbtEnCartera.Location = New System.Drawing.Point(31, 20)
        Me.rbtEnCartera.Name = "rbtEnCartera"
        Me.rbtEnCartera.Size = New System.Drawing.Size(89, 20)
        Me.rbtEnCartera.TabIndex = 0
        Me.rbtEnCartera.TabStop = True
        Me.rbtEnCartera.Text = "En Cartera"
        Me.rbtEnCartera.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 227)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(131, 16)
        Me.Label4.TabIndex = 172
        Me.Label4.Text = "Descripción General"
        '
        'txtDescripcion
        '
        Me.txtDescripcion.Location = New System.Drawing.Point(137, 227)
        Me.txtDescripcion.MaxLength = 32767
        Me.txtDescripcion.Multiline = True
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Size = New System.Drawing.Size(404, 77)
        Me.txtDescripcion.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(75, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 16)
        Me.Label7.TabIndex = 170
        Me.Label7.Text = "Banco"
        '
        'cboBanco
        '
        Me.cboBanco.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboBanco.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBanco.FormattingEnabled = True
        Me.cboBanco.Location = New System.Drawing.Point(124, 24)
        Me.cboBanco.Name = "cboBanco"
        Me.cboBanco.Size = New System.Drawing.Size(305, 24)
        Me.cboBanco.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(77, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 16)
        Me.Label3.TabIndex = 168
        Me.Label3.Text = "Monto"
        '
        'txtMonto
        '
        Me.txtMonto.Location = New System.Drawing.Point(124, 141)
        Me.txtMonto.MaxLength = 10
        Me.txtMonto.Name = "txtMonto"
        Me.txtMonto.Size = New System.Drawing.Size(119, 22)
        Me.txtMonto.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(53, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 16)
        Me.Label2.TabIndex = 166
        Me.Label2.Text = "Nro Docto"
        '
        'txtNroDocto
        '
        Me.txtNroDocto.Location = New System.Drawing.Point(124, 56)
        Me.txtNroDocto.MaxLength = 10
        Me.txtNroDocto.Name = "txtNroDocto"
        Me.txtNroDocto.Size = New System.Drawing.Size(119, 22)
        Me.txtNroDocto.TabIndex = 3
        '
        'txtTitular
        '
        Me.txtTitular.Location = New System.Drawing.Point(124, 85)
        Me.txtTitular.MaxLength = 40
        Me.txtTitular.Name = "txtTitular"
        Me.txtTitular.Size = New System.Drawing.Size(417, 22)
        Me.txtTitular.TabIndex = 5
        Me.txtTitular.Text = "OOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOOO"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(77, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 16)
        Me.Label1.TabIndex = 164
        Me.Label1.Text = "Titular"
        '
        'cmdSalir
        '
        Me.cmdSalir.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSalir.ForeColor = System.Drawing.Color.Black
        Me.cmdSalir.Image = Global.BelteVel.My.Resources.Resources.Salirx39
        Me.cmdSalir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSalir.Location = New System.Drawing.Point(426, 442)
        Me.cmdSalir.Name = "cmdSalir"
        Me.cmdSalir.Size = New System.Drawing.Size(118, 45)
        Me.cmdSalir.TabIndex = 12
        Me.cmdSalir.Text = "Salir"
        Me.cmdSalir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSalir.UseVisualStyleBackColor = False
        '
        'cmdCancelar
        '
        Me.cmdCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = CType(resources.GetObject("cmdCancelar.Image"), System.Drawing.Image)
        Me.cmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancelar.Location = New System.Drawing.Point(51, 442)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(141, 45)
        Me.cmdCancelar.TabIndex = 10
        Me.cmdCancelar.Text = "Cancelar"
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancelar.UseVisualStyleBackColor = False
        '
        'btnGuardar
        '
        Me.btnGuardar.BackColor = System.Drawing.SystemColors.Control
        Me.btnGuardar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGuardar.ForeColor = System.Drawing.Color.Black
        Me.btnGuardar.Image = Global.BelteVel.My.Resources.Resources.Guardarx39
        Me.btnGuardar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGuardar.Location = New System.Drawing.Point(237, 442)
        Me.btnGuardar.Name = "btnGuardar"
        Me.btnGuardar.Size = New System.Drawing.Size(141, 45)
        Me.btnGuardar.TabIndex = 11
        Me.btnGuardar.Text = "Guardar"
        Me.btnGuardar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnGuardar.UseVisualStyleBackColor = False
        '
        'cmdEliminar
        '
        Me.cmdEliminar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEliminar.ForeColor = System.Drawing.Color.Black
        Me.cmdEliminar.Image = Global.BelteVel.My.Resources.Resources.Eliminarx39
        Me.cmdEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdEliminar.Location = New System.Drawing.Point(51, 442)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(141, 45)
        Me.cmdEliminar.TabIndex = 165
        Me.cmdEliminar.Text = "Eliminar"
        Me.cmdEliminar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdEliminar.UseVisualStyleBackColor = False
        Me.cmdEliminar.Visible = False
        '
        'frmEditarCheque
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(601, 500)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdSalir)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.btnGuardar)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmEditarCheque"
        Me.Text = "Editar Cheque"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents dtpFecha As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnBCliente As System.Windows.Forms.Button
    Friend WithEvents txtRUT As System.Windows.Forms.TextBox
    Friend WithEvents LblRut As System.Windows.Forms.Label
    Friend WithEvents txtRazonSocial As System.Windows.Forms.TextBox
    Friend WithEvents LblRazonSocial As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTitular As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMonto As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNroDocto As System.Windows.Forms.TextBox
    Friend WithEvents chkTercero As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtDepositado As System.Windows.Forms.RadioButton
    Friend WithEvents rbtCobrado As System.Windows.Forms.RadioButton
    Friend WithEvents rbtGarantia As System.Windows.Forms.RadioButton
    Friend WithEvents rbtEnCartera As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboBanco As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents btnGuardar As System.Windows.Forms.Button
    Friend WithEvents rbtProtesto As System.Windows.Forms.RadioButton
    Friend WithEvents txtIDCheque As System.Windows.Forms.TextBox
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
End Class
