<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MaestroClientes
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
        Me.lbltxtRUT = New System.Windows.Forms.Label()
        Me.txtRUT = New System.Windows.Forms.TextBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.lbltxtRazonSocial = New System.Windows.Forms.Label()
        Me.txtRazonSocial = New System.Windows.Forms.TextBox()
        Me.lbltxtGiro = New System.Windows.Forms.Label()
        Me.txtGiro = New System.Windows.Forms.TextBox()
        Me.lbltxtDireccion = New System.Windows.Forms.Label()
        Me.txtDireccion = New System.Windows.Forms.TextBox()
        Me.lbltxtComuna = New System.Windows.Forms.Label()
        Me.txtComuna = New System.Windows.Forms.TextBox()
        Me.lbltxtCiudad = New System.Windows.Forms.Label()
        Me.txtCiudad = New System.Windows.Forms.TextBox()
        Me.lbltxtTelefono = New System.Windows.Forms.Label()
        Me.txtTelefono = New System.Windows.Forms.TextBox()
        Me.lbltxtMail = New System.Windows.Forms.Label()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.cmdGuardar = New System.Windows.Forms.Button()
        Me.cmdSalir = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbltxtRUT
        '
        Me.lbltxtRUT.AutoSize = True
        Me.lbltxtRUT.ForeColor = System.Drawing.Color.White
        Me.lbltxtRUT.Location = New System.Drawing.Point(20, 23)
        Me.lbltxtRUT.Name = "lbltxtRUT"
        Me.lbltxtRUT.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtRUT.TabIndex = 0
        Me.lbltxtRUT.Text = "R.U.T."
        '
        'txtRUT
        '
        Me.txtRUT.MaxLength = 12
        Me.txtRUT.Location = New System.Drawing.Point(130, 20)
        Me.txtRUT.Name = "txtRUT"
        Me.txtRUT.Size = New System.Drawing.Size(120, 22)
        Me.txtRUT.TabIndex = 1
        '
        'btnBuscar
        '
        Me.btnBuscar.BackColor = System.Drawing.SystemColors.Control
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Image = Global.BelteVel.My.Resources.Resources.Buscar_32x32
        Me.btnBuscar.UseVisualStyleBackColor = False
        Me.btnBuscar.Location = New System.Drawing.Point(256, 18)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(31, 25)
        Me.btnBuscar.TabIndex = 2
        '
        'lbltxtRazonSocial
        '
        Me.lbltxtRazonSocial.AutoSize = True
        Me.lbltxtRazonSocial.ForeColor = System.Drawing.Color.White
        Me.lbltxtRazonSocial.Location = New System.Drawing.Point(20, 53)
        Me.lbltxtRazonSocial.Name = "lbltxtRazonSocial"
        Me.lbltxtRazonSocial.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtRazonSocial.TabIndex = 3
        Me.lbltxtRazonSocial.Text = "Razón Social"
        '
        'txtRazonSocial
        '
        Me.txtRazonSocial.MaxLength = 100
        Me.txtRazonSocial.Location = New System.Drawing.Point(130, 50)
        Me.txtRazonSocial.Name = "txtRazonSocial"
        Me.txtRazonSocial.Size = New System.Drawing.Size(400, 22)
        Me.txtRazonSocial.TabIndex = 4
        '
        'lbltxtGiro
        '
        Me.lbltxtGiro.AutoSize = True
        Me.lbltxtGiro.ForeColor = System.Drawing.Color.White
        Me.lbltxtGiro.Location = New System.Drawing.Point(20, 83)
        Me.lbltxtGiro.Name = "lbltxtGiro"
        Me.lbltxtGiro.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtGiro.TabIndex = 5
        Me.lbltxtGiro.Text = "Giro"
        '
        'txtGiro
        '
        Me.txtGiro.Location = New System.Drawing.Point(130, 80)
        Me.txtGiro.Name = "txtGiro"
        Me.txtGiro.Size = New System.Drawing.Size(400, 22)
        Me.txtGiro.TabIndex = 6
        '
        'lbltxtDireccion
        '
        Me.lbltxtDireccion.AutoSize = True
        Me.lbltxtDireccion.ForeColor = System.Drawing.Color.White
        Me.lbltxtDireccion.Location = New System.Drawing.Point(20, 113)
        Me.lbltxtDireccion.Name = "lbltxtDireccion"
        Me.lbltxtDireccion.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtDireccion.TabIndex = 7
        Me.lbltxtDireccion.Text = "Dirección"
        '
        'txtDireccion
        '
        Me.txtDireccion.Location = New System.Drawing.Point(130, 110)
        Me.txtDireccion.Name = "txtDireccion"
        Me.txtDireccion.Size = New System.Drawing.Size(400, 22)
        Me.txtDireccion.TabIndex = 8
        '
        'lbltxtComuna
        '
        Me.lbltxtComuna.AutoSize = True
        Me.lbltxtComuna.ForeColor = System.Drawing.Color.White
        Me.lbltxtComuna.Location = New System.Drawing.Point(20, 143)
        Me.lbltxtComuna.Name = "lbltxtComuna"
        Me.lbltxtComuna.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtComuna.TabIndex = 9
        Me.lbltxtComuna.Text = "Comuna"
        '
        'txtComuna
        '
        Me.txtComuna.Location = New System.Drawing.Point(130, 140)
        Me.txtComuna.Name = "txtComuna"
        Me.txtComuna.Size = New System.Drawing.Size(200, 22)
        Me.txtComuna.TabIndex = 10
        '
        'lbltxtCiudad
        '
        Me.lbltxtCiudad.AutoSize = True
        Me.lbltxtCiudad.ForeColor = System.Drawing.Color.White
        Me.lbltxtCiudad.Location = New System.Drawing.Point(20, 173)
        Me.lbltxtCiudad.Name = "lbltxtCiudad"
        Me.lbltxtCiudad.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtCiudad.TabIndex = 11
        Me.lbltxtCiudad.Text = "Ciudad"
        '
        'txtCiudad
        '
        Me.txtCiudad.Location = New System.Drawing.Point(130, 170)
        Me.txtCiudad.Name = "txtCiudad"
        Me.txtCiudad.Size = New System.Drawing.Size(200, 22)
        Me.txtCiudad.TabIndex = 12
        '
        'lbltxtTelefono
        '
        Me.lbltxtTelefono.AutoSize = True
        Me.lbltxtTelefono.ForeColor = System.Drawing.Color.White
        Me.lbltxtTelefono.Location = New System.Drawing.Point(20, 203)
        Me.lbltxtTelefono.Name = "lbltxtTelefono"
        Me.lbltxtTelefono.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtTelefono.TabIndex = 13
        Me.lbltxtTelefono.Text = "Teléfono"
        '
        'txtTelefono
        '
        Me.txtTelefono.Location = New System.Drawing.Point(130, 200)
        Me.txtTelefono.Name = "txtTelefono"
        Me.txtTelefono.Size = New System.Drawing.Size(200, 22)
        Me.txtTelefono.TabIndex = 14
        '
        'lbltxtMail
        '
        Me.lbltxtMail.AutoSize = True
        Me.lbltxtMail.ForeColor = System.Drawing.Color.White
        Me.lbltxtMail.Location = New System.Drawing.Point(20, 233)
        Me.lbltxtMail.Name = "lbltxtMail"
        Me.lbltxtMail.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtMail.TabIndex = 15
        Me.lbltxtMail.Text = "Correo"
        '
        'txtMail
        '
        Me.txtMail.Location = New System.Drawing.Point(130, 230)
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Size = New System.Drawing.Size(400, 22)
        Me.txtMail.TabIndex = 16
        '
        'cmdCancelar
        '
        Me.cmdCancelar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = Global.BelteVel.My.Resources.Resources.Cancelar_32x32
        Me.cmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancelar.UseVisualStyleBackColor = False
        Me.cmdCancelar.Location = New System.Drawing.Point(12, 270)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(120, 45)
        Me.cmdCancelar.TabIndex = 17
        Me.cmdCancelar.Text = "Cancelar"
        '
        'cmdGuardar
        '
        Me.cmdGuardar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGuardar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGuardar.ForeColor = System.Drawing.Color.Black
        Me.cmdGuardar.Image = Global.BelteVel.My.Resources.Resources.Guardarx39
        Me.cmdGuardar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdGuardar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdGuardar.UseVisualStyleBackColor = False
        Me.cmdGuardar.Location = New System.Drawing.Point(142, 270)
        Me.cmdGuardar.Name = "cmdGuardar"
        Me.cmdGuardar.Size = New System.Drawing.Size(120, 45)
        Me.cmdGuardar.TabIndex = 18
        Me.cmdGuardar.Text = "Guardar"
        '
        'cmdSalir
        '
        Me.cmdSalir.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSalir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSalir.ForeColor = System.Drawing.Color.Black
        Me.cmdSalir.Image = Global.BelteVel.My.Resources.Resources.Salirx39
        Me.cmdSalir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSalir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSalir.UseVisualStyleBackColor = False
        Me.cmdSalir.Location = New System.Drawing.Point(272, 270)
        Me.cmdSalir.Name = "cmdSalir"
        Me.cmdSalir.Size = New System.Drawing.Size(120, 45)
        Me.cmdSalir.TabIndex = 19
        Me.cmdSalir.Text = "Salir"
        '
        'MaestroClientes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(560, 330)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Controls.Add(Me.cmdSalir)
        Me.Controls.Add(Me.cmdGuardar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.txtMail)
        Me.Controls.Add(Me.lbltxtMail)
        Me.Controls.Add(Me.txtTelefono)
        Me.Controls.Add(Me.lbltxtTelefono)
        Me.Controls.Add(Me.txtCiudad)
        Me.Controls.Add(Me.lbltxtCiudad)
        Me.Controls.Add(Me.txtComuna)
        Me.Controls.Add(Me.lbltxtComuna)
        Me.Controls.Add(Me.txtDireccion)
        Me.Controls.Add(Me.lbltxtDireccion)
        Me.Controls.Add(Me.txtGiro)
        Me.Controls.Add(Me.lbltxtGiro)
        Me.Controls.Add(Me.txtRazonSocial)
        Me.Controls.Add(Me.lbltxtRazonSocial)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.txtRUT)
        Me.Controls.Add(Me.lbltxtRUT)
        Me.Name = "MaestroClientes"
        Me.ShowIcon = False
        Me.Text = "Clientes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltxtRUT As System.Windows.Forms.Label
    Friend WithEvents txtRUT As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents lbltxtRazonSocial As System.Windows.Forms.Label
    Friend WithEvents txtRazonSocial As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtGiro As System.Windows.Forms.Label
    Friend WithEvents txtGiro As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtDireccion As System.Windows.Forms.Label
    Friend WithEvents txtDireccion As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtComuna As System.Windows.Forms.Label
    Friend WithEvents txtComuna As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtCiudad As System.Windows.Forms.Label
    Friend WithEvents txtCiudad As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtTelefono As System.Windows.Forms.Label
    Friend WithEvents txtTelefono As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtMail As System.Windows.Forms.Label
    Friend WithEvents txtMail As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdGuardar As System.Windows.Forms.Button
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
End Class
