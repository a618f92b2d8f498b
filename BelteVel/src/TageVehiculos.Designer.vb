<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TageVehiculos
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
        Me.lbltxtPatente = New System.Windows.Forms.Label()
        Me.txtPatente = New System.Windows.Forms.TextBox()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.lblcboMarca = New System.Windows.Forms.Label()
        Me.cboMarca = New System.Windows.Forms.ComboBox()
        Me.lblcboVehiculosTipo = New System.Windows.Forms.Label()
        Me.cboVehiculosTipo = New System.Windows.Forms.ComboBox()
        Me.lblcboModelo = New System.Windows.Forms.Label()
        Me.cboModelo = New System.Windows.Forms.ComboBox()
        Me.lbltxtAno = New System.Windows.Forms.Label()
        Me.txtAno = New System.Windows.Forms.TextBox()
        Me.lbltxtKilometraje = New System.Windows.Forms.Label()
        Me.txtKilometraje = New System.Windows.Forms.TextBox()
        Me.lbltxtVin = New System.Windows.Forms.Label()
        Me.txtVin = New System.Windows.Forms.TextBox()
        Me.lbltxtRut = New System.Windows.Forms.Label()
        Me.txtRut = New System.Windows.Forms.TextBox()
        Me.lbltxtChofer = New System.Windows.Forms.Label()
        Me.txtChofer = New System.Windows.Forms.TextBox()
        Me.chkVigente = New System.Windows.Forms.CheckBox()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.cmdGuardar = New System.Windows.Forms.Button()
        Me.cmdEliminar = New System.Windows.Forms.Button()
        Me.cmdImprimir = New System.Windows.Forms.Button()
        Me.cmdSalir = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbltxtPatente
        '
        Me.lbltxtPatente.AutoSize = True
        Me.lbltxtPatente.ForeColor = System.Drawing.Color.White
        Me.lbltxtPatente.Location = New System.Drawing.Point(20, 23)
        Me.lbltxtPatente.Name = "lbltxtPatente"
        Me.lbltxtPatente.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtPatente.TabIndex = 0
        Me.lbltxtPatente.Text = "Patente"
        '
        'txtPatente
        '
        Me.txtPatente.MaxLength = 6
        Me.txtPatente.Location = New System.Drawing.Point(130, 20)
        Me.txtPatente.Name = "txtPatente"
        Me.txtPatente.Size = New System.Drawing.Size(80, 22)
        Me.txtPatente.TabIndex = 1
        '
        'btnBuscar
        '
        Me.btnBuscar.BackColor = System.Drawing.SystemColors.Control
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.ForeColor = System.Drawing.Color.Black
        Me.btnBuscar.Image = Global.BelteVel.My.Resources.Resources.Buscar_32x32
        Me.btnBuscar.UseVisualStyleBackColor = False
        Me.btnBuscar.Location = New System.Drawing.Point(216, 18)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(31, 25)
        Me.btnBuscar.TabIndex = 2
        '
        'lblcboMarca
        '
        Me.lblcboMarca.AutoSize = True
        Me.lblcboMarca.ForeColor = System.Drawing.Color.White
        Me.lblcboMarca.Location = New System.Drawing.Point(20, 53)
        Me.lblcboMarca.Name = "lblcboMarca"
        Me.lblcboMarca.Size = New System.Drawing.Size(110, 16)
        Me.lblcboMarca.TabIndex = 3
        Me.lblcboMarca.Text = "Marca"
        '
        'cboMarca
        '
        Me.cboMarca.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarca.FormattingEnabled = True
        Me.cboMarca.Location = New System.Drawing.Point(130, 50)
        Me.cboMarca.Name = "cboMarca"
        Me.cboMarca.Size = New System.Drawing.Size(300, 22)
        Me.cboMarca.TabIndex = 4
        '
        'lblcboVehiculosTipo
        '
        Me.lblcboVehiculosTipo.AutoSize = True
        Me.lblcboVehiculosTipo.ForeColor = System.Drawing.Color.White
        Me.lblcboVehiculosTipo.Location = New System.Drawing.Point(20, 83)
        Me.lblcboVehiculosTipo.Name = "lblcboVehiculosTipo"
        Me.lblcboVehiculosTipo.Size = New System.Drawing.Size(110, 16)
        Me.lblcboVehiculosTipo.TabIndex = 5
        Me.lblcboVehiculosTipo.Text = "Tipo Vehículo"
        '
        'cboVehiculosTipo
        '
        Me.cboVehiculosTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVehiculosTipo.FormattingEnabled = True
        Me.cboVehiculosTipo.Location = New System.Drawing.Point(130, 80)
        Me.cboVehiculosTipo.Name = "cboVehiculosTipo"
        Me.cboVehiculosTipo.Size = New System.Drawing.Size(300, 22)
        Me.cboVehiculosTipo.TabIndex = 6
        '
        'lblcboModelo
        '
        Me.lblcboModelo.AutoSize = True
        Me.lblcboModelo.ForeColor = System.Drawing.Color.White
        Me.lblcboModelo.Location = New System.Drawing.Point(20, 113)
        Me.lblcboModelo.Name = "lblcboModelo"
        Me.lblcboModelo.Size = New System.Drawing.Size(110, 16)
        Me.lblcboModelo.TabIndex = 7
        Me.lblcboModelo.Text = "Modelo"
        '
        'cboModelo
        '
        Me.cboModelo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModelo.FormattingEnabled = True
        Me.cboModelo.Location = New System.Drawing.Point(130, 110)
        Me.cboModelo.Name = "cboModelo"
        Me.cboModelo.Size = New System.Drawing.Size(300, 22)
        Me.cboModelo.TabIndex = 8
        '
        'lbltxtAno
        '
        Me.lbltxtAno.AutoSize = True
        Me.lbltxtAno.ForeColor = System.Drawing.Color.White
        Me.lbltxtAno.Location = New System.Drawing.Point(20, 143)
        Me.lbltxtAno.Name = "lbltxtAno"
        Me.lbltxtAno.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtAno.TabIndex = 9
        Me.lbltxtAno.Text = "Año"
        '
        'txtAno
        '
        Me.txtAno.MaxLength = 4
        Me.txtAno.Location = New System.Drawing.Point(130, 140)
        Me.txtAno.Name = "txtAno"
        Me.txtAno.Size = New System.Drawing.Size(60, 22)
        Me.txtAno.TabIndex = 10
        '
        'lbltxtKilometraje
        '
        Me.lbltxtKilometraje.AutoSize = True
        Me.lbltxtKilometraje.ForeColor = System.Drawing.Color.White
        Me.lbltxtKilometraje.Location = New System.Drawing.Point(20, 173)
        Me.lbltxtKilometraje.Name = "lbltxtKilometraje"
        Me.lbltxtKilometraje.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtKilometraje.TabIndex = 11
        Me.lbltxtKilometraje.Text = "Kilometraje"
        '
        'txtKilometraje
        '
        Me.txtKilometraje.Location = New System.Drawing.Point(130, 170)
        Me.txtKilometraje.Name = "txtKilometraje"
        Me.txtKilometraje.Size = New System.Drawing.Size(100, 22)
        Me.txtKilometraje.TabIndex = 12
        '
        'lbltxtVin
        '
        Me.lbltxtVin.AutoSize = True
        Me.lbltxtVin.ForeColor = System.Drawing.Color.White
        Me.lbltxtVin.Location = New System.Drawing.Point(20, 203)
        Me.lbltxtVin.Name = "lbltxtVin"
        Me.lbltxtVin.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtVin.TabIndex = 13
        Me.lbltxtVin.Text = "VIN"
        '
        'txtVin
        '
        Me.txtVin.Location = New System.Drawing.Point(130, 200)
        Me.txtVin.Name = "txtVin"
        Me.txtVin.Size = New System.Drawing.Size(250, 22)
        Me.txtVin.TabIndex = 14
        '
        'lbltxtRut
        '
        Me.lbltxtRut.AutoSize = True
        Me.lbltxtRut.ForeColor = System.Drawing.Color.White
        Me.lbltxtRut.Location = New System.Drawing.Point(20, 233)
        Me.lbltxtRut.Name = "lbltxtRut"
        Me.lbltxtRut.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtRut.TabIndex = 15
        Me.lbltxtRut.Text = "R.U.T. Dueño"
        '
        'txtRut
        '
        Me.txtRut.Location = New System.Drawing.Point(130, 230)
        Me.txtRut.Name = "txtRut"
        Me.txtRut.Size = New System.Drawing.Size(120, 22)
        Me.txtRut.TabIndex = 16
        '
        'lbltxtChofer
        '
        Me.lbltxtChofer.AutoSize = True
        Me.lbltxtChofer.ForeColor = System.Drawing.Color.White
        Me.lbltxtChofer.Location = New System.Drawing.Point(20, 263)
        Me.lbltxtChofer.Name = "lbltxtChofer"
        Me.lbltxtChofer.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtChofer.TabIndex = 17
        Me.lbltxtChofer.Text = "Chofer"
        '
        'txtChofer
        '
        Me.txtChofer.Location = New System.Drawing.Point(130, 260)
        Me.txtChofer.Name = "txtChofer"
        Me.txtChofer.Size = New System.Drawing.Size(300, 22)
        Me.txtChofer.TabIndex = 18
        '
        'chkVigente
        '
        Me.chkVigente.AutoSize = True
        Me.chkVigente.ForeColor = System.Drawing.Color.White
        Me.chkVigente.Location = New System.Drawing.Point(130, 290)
        Me.chkVigente.Name = "chkVigente"
        Me.chkVigente.Size = New System.Drawing.Size(90, 20)
        Me.chkVigente.TabIndex = 19
        Me.chkVigente.Text = "Vigente"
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
        Me.cmdCancelar.Location = New System.Drawing.Point(12, 330)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(120, 45)
        Me.cmdCancelar.TabIndex = 20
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
        Me.cmdGuardar.Location = New System.Drawing.Point(142, 330)
        Me.cmdGuardar.Name = "cmdGuardar"
        Me.cmdGuardar.Size = New System.Drawing.Size(120, 45)
        Me.cmdGuardar.TabIndex = 21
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
        Me.cmdEliminar.Location = New System.Drawing.Point(272, 330)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(120, 45)
        Me.cmdEliminar.TabIndex = 22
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
        Me.cmdImprimir.Location = New System.Drawing.Point(402, 330)
        Me.cmdImprimir.Name = "cmdImprimir"
        Me.cmdImprimir.Size = New System.Drawing.Size(120, 45)
        Me.cmdImprimir.TabIndex = 23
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
        Me.cmdSalir.Location = New System.Drawing.Point(532, 330)
        Me.cmdSalir.Name = "cmdSalir"
        Me.cmdSalir.Size = New System.Drawing.Size(120, 45)
        Me.cmdSalir.TabIndex = 24
        Me.cmdSalir.Text = "Salir"
        '
        'TageVehiculos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(670, 390)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Controls.Add(Me.cmdSalir)
        Me.Controls.Add(Me.cmdImprimir)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdGuardar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.chkVigente)
        Me.Controls.Add(Me.txtChofer)
        Me.Controls.Add(Me.lbltxtChofer)
        Me.Controls.Add(Me.txtRut)
        Me.Controls.Add(Me.lbltxtRut)
        Me.Controls.Add(Me.txtVin)
        Me.Controls.Add(Me.lbltxtVin)
        Me.Controls.Add(Me.txtKilometraje)
        Me.Controls.Add(Me.lbltxtKilometraje)
        Me.Controls.Add(Me.txtAno)
        Me.Controls.Add(Me.lbltxtAno)
        Me.Controls.Add(Me.cboModelo)
        Me.Controls.Add(Me.lblcboModelo)
        Me.Controls.Add(Me.cboVehiculosTipo)
        Me.Controls.Add(Me.lblcboVehiculosTipo)
        Me.Controls.Add(Me.cboMarca)
        Me.Controls.Add(Me.lblcboMarca)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.txtPatente)
        Me.Controls.Add(Me.lbltxtPatente)
        Me.Name = "TageVehiculos"
        Me.ShowIcon = False
        Me.Text = "Vehículos"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltxtPatente As System.Windows.Forms.Label
    Friend WithEvents txtPatente As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents lblcboMarca As System.Windows.Forms.Label
    Friend WithEvents cboMarca As System.Windows.Forms.ComboBox
    Friend WithEvents lblcboVehiculosTipo As System.Windows.Forms.Label
    Friend WithEvents cboVehiculosTipo As System.Windows.Forms.ComboBox
    Friend WithEvents lblcboModelo As System.Windows.Forms.Label
    Friend WithEvents cboModelo As System.Windows.Forms.ComboBox
    Friend WithEvents lbltxtAno As System.Windows.Forms.Label
    Friend WithEvents txtAno As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtKilometraje As System.Windows.Forms.Label
    Friend WithEvents txtKilometraje As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtVin As System.Windows.Forms.Label
    Friend WithEvents txtVin As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtRut As System.Windows.Forms.Label
    Friend WithEvents txtRut As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtChofer As System.Windows.Forms.Label
    Friend WithEvents txtChofer As System.Windows.Forms.TextBox
    Friend WithEvents chkVigente As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdGuardar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdImprimir As System.Windows.Forms.Button
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
End Class
