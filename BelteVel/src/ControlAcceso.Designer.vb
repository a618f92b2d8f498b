<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlAcceso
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlAcceso))
        Me.cmdCancelarAcceso = New System.Windows.Forms.Button()
        Me.cmdAceptarAcceso = New System.Windows.Forms.Button()
        Me.txtPass = New System.Windows.Forms.TextBox()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdCancelarAcceso
        '
        Me.cmdCancelarAcceso.FlatAppearance.BorderColor = System.Drawing.SystemColors.Desktop
        Me.cmdCancelarAcceso.FlatAppearance.BorderSize = 2
        Me.cmdCancelarAcceso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelarAcceso.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelarAcceso.Image = CType(resources.GetObject("cmdCancelarAcceso.Image"), System.Drawing.Image)
        Me.cmdCancelarAcceso.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancelarAcceso.Location = New System.Drawing.Point(490, 196)
        Me.cmdCancelarAcceso.Name = "cmdCancelarAcceso"
        Me.cmdCancelarAcceso.Size = New System.Drawing.Size(118, 45)
        Me.cmdCancelarAcceso.TabIndex = 117
        Me.cmdCancelarAcceso.Text = "Salir"
        Me.cmdCancelarAcceso.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancelarAcceso.UseVisualStyleBackColor = True
        '
        'cmdAceptarAcceso
        '
        Me.cmdAceptarAcceso.FlatAppearance.BorderColor = System.Drawing.SystemColors.Desktop
        Me.cmdAceptarAcceso.FlatAppearance.BorderSize = 2
        Me.cmdAceptarAcceso.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAceptarAcceso.ForeColor = System.Drawing.Color.Black
        Me.cmdAceptarAcceso.Image = CType(resources.GetObject("cmdAceptarAcceso.Image"), System.Drawing.Image)
        Me.cmdAceptarAcceso.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAceptarAcceso.Location = New System.Drawing.Point(366, 197)
        Me.cmdAceptarAcceso.Name = "cmdAceptarAcceso"
        Me.cmdAceptarAcceso.Size = New System.Drawing.Size(118, 45)
        Me.cmdAceptarAcceso.TabIndex = 116
        Me.cmdAceptarAcceso.Text = "Aceptar"
        Me.cmdAceptarAcceso.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAceptarAcceso.UseVisualStyleBackColor = True
        '
        'txtPass
        '
        Me.txtPass.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPass.Location = New System.Drawing.Point(426, 142)
        Me.txtPass.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass.Size = New System.Drawing.Size(182, 26)
        Me.txtPass.TabIndex = 115
        '
        'txtUsuario
        '
        Me.txtUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.Location = New System.Drawing.Point(426, 98)
        Me.txtUsuario.Margin = New System.Windows.Forms.Padding(2)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(182, 26)
        Me.txtUsuario.TabIndex = 114
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Location = New System.Drawing.Point(320, 142)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 20)
        Me.Label2.TabIndex = 113
        Me.Label2.Text = "Contraseña"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Yellow
        Me.Label1.Location = New System.Drawing.Point(337, 101)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 20)
        Me.Label1.TabIndex = 112
        Me.Label1.Text = "Usuario"
        '
        'ControlAcceso
        '
        Me.AcceptButton = Me.cmdAceptarAcceso
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(687, 344)
        Me.Controls.Add(Me.cmdCancelarAcceso)
        Me.Controls.Add(Me.cmdAceptarAcceso)
        Me.Controls.Add(Me.txtPass)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ControlAcceso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancelarAcceso As System.Windows.Forms.Button
    Friend WithEvents cmdAceptarAcceso As System.Windows.Forms.Button
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
