<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TageTallerVehiculo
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
        Me.lbltxtRut = New System.Windows.Forms.Label()
        Me.txtRut = New System.Windows.Forms.TextBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.lbltxtDescripcion = New System.Windows.Forms.Label()
        Me.txtDescripcion = New System.Windows.Forms.TextBox()
        Me.lbltxtDireccion = New System.Windows.Forms.Label()
        Me.txtDireccion = New System.Windows.Forms.TextBox()
        Me.lbltxtTelefono = New System.Windows.Forms.Label()
        Me.txtTelefono = New System.Windows.Forms.TextBox()
        Me.lbltxtMail = New System.Windows.Forms.Label()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.lbltxtTipoTaller = New System.Windows.Forms.Label()
        Me.txtTipoTaller = New System.Windows.Forms.TextBox()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.cmdGuardar = New System.Windows.Forms.Button()
        Me.cmdEliminar = New System.Windows.Forms.Button()
        Me.cmdImprimir = New System.Windows.Forms.Button()
        Me.cmdSalir = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbltxtRut
        '
        Me.lbltxtRut.AutoSize = True
        Me.lbltxtRut.ForeColor = System.Drawing.Color.White
        Me.lbltxtRut.Location = New System.Drawing.Point(20, 23)
        Me.lbltxtRut.Name = "lbltxtRut"
        Me.lbltxtRut.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtRut.TabIndex = 0
        Me.lbltxtRut.Text = "R.U.T."
        '
        'txtRut
        '
        Me.txtRut.MaxLength = 12
        Me.txtRut.Location = New System.Drawing.Point(130, 20)
        Me.txtRut.Name = "txtRut"
        Me.txtRut.Size = New System.Drawing.Size(120, 22)
        Me.txtRut.TabIndex = 1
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
        'lbltxtDescripcion
        '
        Me.lbltxtDescripcion.AutoSize = True
        Me.lbltxtDescripcion.ForeColor = System.Drawing.Color.White
        Me.lbltxtDescripcion.Location = New System.Drawing.Point(20, 53)
        Me.lbltxtDescripcion.Name = "lbltxtDescripcion"
        Me.lbltxtDescripcion.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtDescripcion.TabIndex = 3
        Me.lbltxtDescripcion.Text = "Nombre"
        '
        'txtDescripcion
        '
        Me.txtDescripcion.Location = New System.Drawing.Point(130, 50)
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Size = New System.Drawing.Size(400, 22)
        Me.txtDescripcion.TabIndex = 4
        '
        'lbltxtDireccion
        '
        Me.lbltxtDireccion.AutoSize = True
        Me.lbltxtDireccion.ForeColor = System.Drawing.Color.White
        Me.lbltxtDireccion.Location = New System.Drawing.Point(20, 83)
        Me.lbltxtDireccion.Name = "lbltxtDireccion"
        Me.lbltxtDireccion.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtDireccion.TabIndex = 5
        Me.lbltxtDireccion.Text = "Dirección"
        '
        'txtDireccion
        '
        Me.txtDireccion.Location = New System.Drawing.Point(130, 80)
        Me.txtDireccion.Name = "txtDireccion"
        Me.txtDireccion.Size = New System.Drawing.Size(400, 22)
        Me.txtDireccion.TabIndex = 6
        '
        'lbltxtTelefono
        '
        Me.lbltxtTelefono.AutoSize = True
        Me.lbltxtTelefono.ForeColor = System.Drawing.Color.White
        Me.lbltxtTelefono.Location = New System.Drawing.Point(20, 113)
        Me.lbltxtTelefono.Name = "lbltxtTelefono"
        Me.lbltxtTelefono.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtTelefono.TabIndex = 7
        Me.lbltxtTelefono.Text = "Teléfono"
        '
        'txtTelefono
        '
        Me.txtTelefono.Location = New System.Drawing.Point(130, 110)
        Me.txtTelefono.Name = "txtTelefono"
        Me.txtTelefono.Size = New System.Drawing.Size(200, 22)
        Me.txtTelefono.TabIndex = 8
        '
        'lbltxtMail
        '
        Me.lbltxtMail.AutoSize = True
        Me.lbltxtMail.ForeColor = System.Drawing.Color.White
        Me.lbltxtMail.Location = New System.Drawing.Point(20, 143)
        Me.lbltxtMail.Name = "lbltxtMail"
        Me.lbltxtMail.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtMail.TabIndex = 9
        Me.lbltxtMail.Text = "Correo"
        '
        'txtMail
        '
        Me.txtMail.Location = New System.Drawing.Point(130, 140)
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Size = New System.Drawing.Size(400, 22)
        Me.txtMail.TabIndex = 10
        '
        'lbltxtTipoTaller
        '
        Me.lbltxtTipoTaller.AutoSize = True
        Me.lbltxtTipoTaller.ForeColor = System.Drawing.Color.White
        Me.lbltxtTipoTaller.Location = New System.Drawing.Point(20, 173)
        Me.lbltxtTipoTaller.Name = "lbltxtTipoTaller"
        Me.lbltxtTipoTaller.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtTipoTaller.TabIndex = 11
        Me.lbltxtTipoTaller.Text = "Tipo Taller"
        '
        'txtTipoTaller
        '
        Me.txtTipoTaller.Location = New System.Drawing.Point(130, 170)
        Me.txtTipoTaller.Name = "txtTipoTaller"
        Me.txtTipoTaller.Size = New System.Drawing.Size(100, 22)
        Me.txtTipoTaller.TabIndex = 12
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
        Me.cmdCancelar.Location = New System.Drawing.Point(12, 210)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(120, 45)
        Me.cmdCancelar.TabIndex = 13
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
        Me.cmdGuardar.Location = New System.Drawing.Point(142, 210)
        Me.cmdGuardar.Name = "cmdGuardar"
        Me.cmdGuardar.Size = New System.Drawing.Size(120, 45)
        Me.cmdGuardar.TabIndex = 14
        Me.cmdGuardar.Text = "Guardar"
        '
        'cmdEliminar
        '
        Me.cmdEliminar.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEliminar.ForeColor = System.Drawing.Color.Black
        Me.cmdEliminar.Image = Global.BelteVel.My.Resources.Resources.Eliminarx39
        Me.cmdEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdEliminar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdEliminar.UseVisualStyleBackColor = False
        Me.cmdEliminar.Location = New System.Drawing.Point(272, 210)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(120, 45)
        Me.cmdEliminar.TabIndex = 15
        Me.cmdEliminar.Text = "Eliminar"
        '
        'cmdImprimir
        '
        Me.cmdImprimir.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImprimir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImprimir.ForeColor = System.Drawing.Color.Black
        Me.cmdImprimir.Image = Global.BelteVel.My.Resources.Resources.Imprimirx39
        Me.cmdImprimir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdImprimir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdImprimir.UseVisualStyleBackColor = False
        Me.cmdImprimir.Location = New System.Drawing.Point(402, 210)
        Me.cmdImprimir.Name = "cmdImprimir"
        Me.cmdImprimir.Size = New System.Drawing.Size(120, 45)
        Me.cmdImprimir.TabIndex = 16
        Me.cmdImprimir.Text = "Imprimir"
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
        Me.cmdSalir.Location = New System.Drawing.Point(532, 210)
        Me.cmdSalir.Name = "cmdSalir"
        Me.cmdSalir.Size = New System.Drawing.Size(120, 45)
        Me.cmdSalir.TabIndex = 17
        Me.cmdSalir.Text = "Salir"
        '
        'TageTallerVehiculo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(670, 270)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Controls.Add(Me.cmdSalir)
        Me.Controls.Add(Me.cmdImprimir)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdGuardar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.txtTipoTaller)
        Me.Controls.Add(Me.lbltxtTipoTaller)
        Me.Controls.Add(Me.txtMail)
        Me.Controls.Add(Me.lbltxtMail)
        Me.Controls.Add(Me.txtTelefono)
        Me.Controls.Add(Me.lbltxtTelefono)
        Me.Controls.Add(Me.txtDireccion)
        Me.Controls.Add(Me.lbltxtDireccion)
        Me.Controls.Add(Me.txtDescripcion)
        Me.Controls.Add(Me.lbltxtDescripcion)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.txtRut)
        Me.Controls.Add(Me.lbltxtRut)
        Me.Name = "TageTallerVehiculo"
        Me.ShowIcon = False
        Me.Text = "Talleres de Vehículos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltxtRut As System.Windows.Forms.Label
    Friend WithEvents txtRut As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents lbltxtDescripcion As System.Windows.Forms.Label
    Friend WithEvents txtDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtDireccion As System.Windows.Forms.Label
    Friend WithEvents txtDireccion As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtTelefono As System.Windows.Forms.Label
    Friend WithEvents txtTelefono As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtMail As System.Windows.Forms.Label
    Friend WithEvents txtMail As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtTipoTaller As System.Windows.Forms.Label
    Friend WithEvents txtTipoTaller As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdGuardar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdImprimir As System.Windows.Forms.Button
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
End Class
