<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TageVehiculosMantencion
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
        Me.btnBuscarPatente = New System.Windows.Forms.Button()
        Me.lblcboReparacion = New System.Windows.Forms.Label()
        Me.cboReparacion = New System.Windows.Forms.ComboBox()
        Me.lblcboTaller = New System.Windows.Forms.Label()
        Me.cboTaller = New System.Windows.Forms.ComboBox()
        Me.lbldtpFecha = New System.Windows.Forms.Label()
        Me.dtpFecha = New System.Windows.Forms.DateTimePicker()
        Me.lbltxtDescripcion = New System.Windows.Forms.Label()
        Me.txtDescripcion = New System.Windows.Forms.TextBox()
        Me.lbltxtTipoTrabajo = New System.Windows.Forms.Label()
        Me.txtTipoTrabajo = New System.Windows.Forms.TextBox()
        Me.lbltxtKilometraje = New System.Windows.Forms.Label()
        Me.txtKilometraje = New System.Windows.Forms.TextBox()
        Me.lbltxtKilometrajeProx = New System.Windows.Forms.Label()
        Me.txtKilometrajeProx = New System.Windows.Forms.TextBox()
        Me.lbldtpFechaProx = New System.Windows.Forms.Label()
        Me.dtpFechaProx = New System.Windows.Forms.DateTimePicker()
        Me.grdFichas = New System.Windows.Forms.DataGridView()
        Me.FIVE_FECHA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.REMA_DESCRIPCION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FIVE_DESCRIPCION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FIVE_KILOMETRAJE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FIVE_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.cmdGuardar = New System.Windows.Forms.Button()
        Me.cmdEliminar = New System.Windows.Forms.Button()
        Me.cmdSalir = New System.Windows.Forms.Button()
        CType(Me.grdFichas, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'btnBuscarPatente
        '
        Me.btnBuscarPatente.BackColor = System.Drawing.SystemColors.Control
        Me.btnBuscarPatente.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarPatente.ForeColor = System.Drawing.Color.Black
        Me.btnBuscarPatente.Image = Global.BelteVel.My.Resources.Resources.Buscar_32x32
        Me.btnBuscarPatente.UseVisualStyleBackColor = False
        Me.btnBuscarPatente.Location = New System.Drawing.Point(216, 18)
        Me.btnBuscarPatente.Name = "btnBuscarPatente"
        Me.btnBuscarPatente.Size = New System.Drawing.Size(31, 25)
        Me.btnBuscarPatente.TabIndex = 2
        '
        'lblcboReparacion
        '
        Me.lblcboReparacion.AutoSize = True
        Me.lblcboReparacion.ForeColor = System.Drawing.Color.White
        Me.lblcboReparacion.Location = New System.Drawing.Point(20, 53)
        Me.lblcboReparacion.Name = "lblcboReparacion"
        Me.lblcboReparacion.Size = New System.Drawing.Size(110, 16)
        Me.lblcboReparacion.TabIndex = 3
        Me.lblcboReparacion.Text = "Reparación"
        '
        'cboReparacion
        '
        Me.cboReparacion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReparacion.FormattingEnabled = True
        Me.cboReparacion.Location = New System.Drawing.Point(130, 50)
        Me.cboReparacion.Name = "cboReparacion"
        Me.cboReparacion.Size = New System.Drawing.Size(300, 22)
        Me.cboReparacion.TabIndex = 4
        '
        'lblcboTaller
        '
        Me.lblcboTaller.AutoSize = True
        Me.lblcboTaller.ForeColor = System.Drawing.Color.White
        Me.lblcboTaller.Location = New System.Drawing.Point(20, 83)
        Me.lblcboTaller.Name = "lblcboTaller"
        Me.lblcboTaller.Size = New System.Drawing.Size(110, 16)
        Me.lblcboTaller.TabIndex = 5
        Me.lblcboTaller.Text = "Taller"
        '
        'cboTaller
        '
        Me.cboTaller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaller.FormattingEnabled = True
        Me.cboTaller.Location = New System.Drawing.Point(130, 80)
        Me.cboTaller.Name = "cboTaller"
        Me.cboTaller.Size = New System.Drawing.Size(300, 22)
        Me.cboTaller.TabIndex = 6
        '
        'lbldtpFecha
        '
        Me.lbldtpFecha.AutoSize = True
        Me.lbldtpFecha.ForeColor = System.Drawing.Color.White
        Me.lbldtpFecha.Location = New System.Drawing.Point(20, 113)
        Me.lbldtpFecha.Name = "lbldtpFecha"
        Me.lbldtpFecha.Size = New System.Drawing.Size(110, 16)
        Me.lbldtpFecha.TabIndex = 7
        Me.lbldtpFecha.Text = "Fecha"
        '
        'dtpFecha
        '
        Me.dtpFecha.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpFecha.Location = New System.Drawing.Point(130, 110)
        Me.dtpFecha.Name = "dtpFecha"
        Me.dtpFecha.Size = New System.Drawing.Size(110, 22)
        Me.dtpFecha.TabIndex = 8
        '
        'lbltxtDescripcion
        '
        Me.lbltxtDescripcion.AutoSize = True
        Me.lbltxtDescripcion.ForeColor = System.Drawing.Color.White
        Me.lbltxtDescripcion.Location = New System.Drawing.Point(20, 143)
        Me.lbltxtDescripcion.Name = "lbltxtDescripcion"
        Me.lbltxtDescripcion.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtDescripcion.TabIndex = 9
        Me.lbltxtDescripcion.Text = "Descripción"
        '
        'txtDescripcion
        '
        Me.txtDescripcion.Location = New System.Drawing.Point(130, 140)
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Size = New System.Drawing.Size(400, 22)
        Me.txtDescripcion.TabIndex = 10
        '
        'lbltxtTipoTrabajo
        '
        Me.lbltxtTipoTrabajo.AutoSize = True
        Me.lbltxtTipoTrabajo.ForeColor = System.Drawing.Color.White
        Me.lbltxtTipoTrabajo.Location = New System.Drawing.Point(20, 173)
        Me.lbltxtTipoTrabajo.Name = "lbltxtTipoTrabajo"
        Me.lbltxtTipoTrabajo.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtTipoTrabajo.TabIndex = 11
        Me.lbltxtTipoTrabajo.Text = "Tipo Trabajo"
        '
        'txtTipoTrabajo
        '
        Me.txtTipoTrabajo.Location = New System.Drawing.Point(130, 170)
        Me.txtTipoTrabajo.Name = "txtTipoTrabajo"
        Me.txtTipoTrabajo.Size = New System.Drawing.Size(150, 22)
        Me.txtTipoTrabajo.TabIndex = 12
        '
        'lbltxtKilometraje
        '
        Me.lbltxtKilometraje.AutoSize = True
        Me.lbltxtKilometraje.ForeColor = System.Drawing.Color.White
        Me.lbltxtKilometraje.Location = New System.Drawing.Point(20, 203)
        Me.lbltxtKilometraje.Name = "lbltxtKilometraje"
        Me.lbltxtKilometraje.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtKilometraje.TabIndex = 13
        Me.lbltxtKilometraje.Text = "Kilometraje"
        '
        'txtKilometraje
        '
        Me.txtKilometraje.Location = New System.Drawing.Point(130, 200)
        Me.txtKilometraje.Name = "txtKilometraje"
        Me.txtKilometraje.Size = New System.Drawing.Size(100, 22)
        Me.txtKilometraje.TabIndex = 14
        '
        'lbltxtKilometrajeProx
        '
        Me.lbltxtKilometrajeProx.AutoSize = True
        Me.lbltxtKilometrajeProx.ForeColor = System.Drawing.Color.White
        Me.lbltxtKilometrajeProx.Location = New System.Drawing.Point(20, 233)
        Me.lbltxtKilometrajeProx.Name = "lbltxtKilometrajeProx"
        Me.lbltxtKilometrajeProx.Size = New System.Drawing.Size(110, 16)
        Me.lbltxtKilometrajeProx.TabIndex = 15
        Me.lbltxtKilometrajeProx.Text = "Km. Próximo"
        '
        'txtKilometrajeProx
        '
        Me.txtKilometrajeProx.Location = New System.Drawing.Point(130, 230)
        Me.txtKilometrajeProx.Name = "txtKilometrajeProx"
        Me.txtKilometrajeProx.Size = New System.Drawing.Size(100, 22)
        Me.txtKilometrajeProx.TabIndex = 16
        '
        'lbldtpFechaProx
        '
        Me.lbldtpFechaProx.AutoSize = True
        Me.lbldtpFechaProx.ForeColor = System.Drawing.Color.White
        Me.lbldtpFechaProx.Location = New System.Drawing.Point(20, 263)
        Me.lbldtpFechaProx.Name = "lbldtpFechaProx"
        Me.lbldtpFechaProx.Size = New System.Drawing.Size(110, 16)
        Me.lbldtpFechaProx.TabIndex = 17
        Me.lbldtpFechaProx.Text = "Fecha Próxima"
        '
        'dtpFechaProx
        '
        Me.dtpFechaProx.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpFechaProx.Location = New System.Drawing.Point(130, 260)
        Me.dtpFechaProx.Name = "dtpFechaProx"
        Me.dtpFechaProx.Size = New System.Drawing.Size(110, 22)
        Me.dtpFechaProx.TabIndex = 18
        '
        'grdFichas
        '
        Me.grdFichas.AllowUserToAddRows = False
        Me.grdFichas.AllowUserToDeleteRows = False
        Me.grdFichas.BackgroundColor = System.Drawing.Color.DimGray
        Me.grdFichas.MultiSelect = False
        Me.grdFichas.ReadOnly = True
        Me.grdFichas.RowHeadersVisible = False
        Me.grdFichas.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdFichas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FIVE_FECHA, Me.REMA_DESCRIPCION, Me.FIVE_DESCRIPCION, Me.FIVE_KILOMETRAJE, Me.FIVE_ID})
        Me.grdFichas.Location = New System.Drawing.Point(20, 295)
        Me.grdFichas.Name = "grdFichas"
        Me.grdFichas.Size = New System.Drawing.Size(620, 180)
        Me.grdFichas.TabIndex = 19
        '
        'FIVE_FECHA
        '
        Me.FIVE_FECHA.DataPropertyName = "FIVE_FECHA"
        Me.FIVE_FECHA.HeaderText = "Fecha"
        Me.FIVE_FECHA.Name = "FIVE_FECHA"
        Me.FIVE_FECHA.ReadOnly = True
        Me.FIVE_FECHA.Width = 90
        '
        'REMA_DESCRIPCION
        '
        Me.REMA_DESCRIPCION.DataPropertyName = "REMA_DESCRIPCION"
        Me.REMA_DESCRIPCION.HeaderText = "Reparación / Mantención"
        Me.REMA_DESCRIPCION.Name = "REMA_DESCRIPCION"
        Me.REMA_DESCRIPCION.ReadOnly = True
        Me.REMA_DESCRIPCION.Width = 200
        '
        'FIVE_DESCRIPCION
        '
        Me.FIVE_DESCRIPCION.DataPropertyName = "FIVE_DESCRIPCION"
        Me.FIVE_DESCRIPCION.HeaderText = "Descripción"
        Me.FIVE_DESCRIPCION.Name = "FIVE_DESCRIPCION"
        Me.FIVE_DESCRIPCION.ReadOnly = True
        Me.FIVE_DESCRIPCION.Width = 230
        '
        'FIVE_KILOMETRAJE
        '
        Me.FIVE_KILOMETRAJE.DataPropertyName = "FIVE_KILOMETRAJE"
        Me.FIVE_KILOMETRAJE.HeaderText = "Km."
        Me.FIVE_KILOMETRAJE.Name = "FIVE_KILOMETRAJE"
        Me.FIVE_KILOMETRAJE.ReadOnly = True
        Me.FIVE_KILOMETRAJE.Width = 80
        '
        'FIVE_ID
        '
        Me.FIVE_ID.DataPropertyName = "FIVE_ID"
        Me.FIVE_ID.HeaderText = "FIVE_ID"
        Me.FIVE_ID.Name = "FIVE_ID"
        Me.FIVE_ID.ReadOnly = True
        Me.FIVE_ID.Visible = False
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
        Me.cmdCancelar.Location = New System.Drawing.Point(12, 490)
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
        Me.cmdGuardar.Location = New System.Drawing.Point(142, 490)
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
        Me.cmdEliminar.Location = New System.Drawing.Point(272, 490)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(120, 45)
        Me.cmdEliminar.TabIndex = 22
        Me.cmdEliminar.Text = "Eliminar"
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
        Me.cmdSalir.Location = New System.Drawing.Point(402, 490)
        Me.cmdSalir.Name = "cmdSalir"
        Me.cmdSalir.Size = New System.Drawing.Size(120, 45)
        Me.cmdSalir.TabIndex = 23
        Me.cmdSalir.Text = "Salir"
        '
        'TageVehiculosMantencion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(670, 550)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Controls.Add(Me.cmdSalir)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdGuardar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.grdFichas)
        Me.Controls.Add(Me.dtpFechaProx)
        Me.Controls.Add(Me.lbldtpFechaProx)
        Me.Controls.Add(Me.txtKilometrajeProx)
        Me.Controls.Add(Me.lbltxtKilometrajeProx)
        Me.Controls.Add(Me.txtKilometraje)
        Me.Controls.Add(Me.lbltxtKilometraje)
        Me.Controls.Add(Me.txtTipoTrabajo)
        Me.Controls.Add(Me.lbltxtTipoTrabajo)
        Me.Controls.Add(Me.txtDescripcion)
        Me.Controls.Add(Me.lbltxtDescripcion)
        Me.Controls.Add(Me.dtpFecha)
        Me.Controls.Add(Me.lbldtpFecha)
        Me.Controls.Add(Me.cboTaller)
        Me.Controls.Add(Me.lblcboTaller)
        Me.Controls.Add(Me.cboReparacion)
        Me.Controls.Add(Me.lblcboReparacion)
        Me.Controls.Add(Me.btnBuscarPatente)
        Me.Controls.Add(Me.txtPatente)
        Me.Controls.Add(Me.lbltxtPatente)
        Me.Name = "TageVehiculosMantencion"
        Me.ShowIcon = False
        Me.Text = "Mantención de Vehículos"
        CType(Me.grdFichas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltxtPatente As System.Windows.Forms.Label
    Friend WithEvents txtPatente As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscarPatente As System.Windows.Forms.Button
    Friend WithEvents lblcboReparacion As System.Windows.Forms.Label
    Friend WithEvents cboReparacion As System.Windows.Forms.ComboBox
    Friend WithEvents lblcboTaller As System.Windows.Forms.Label
    Friend WithEvents cboTaller As System.Windows.Forms.ComboBox
    Friend WithEvents lbldtpFecha As System.Windows.Forms.Label
    Friend WithEvents dtpFecha As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbltxtDescripcion As System.Windows.Forms.Label
    Friend WithEvents txtDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtTipoTrabajo As System.Windows.Forms.Label
    Friend WithEvents txtTipoTrabajo As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtKilometraje As System.Windows.Forms.Label
    Friend WithEvents txtKilometraje As System.Windows.Forms.TextBox
    Friend WithEvents lbltxtKilometrajeProx As System.Windows.Forms.Label
    Friend WithEvents txtKilometrajeProx As System.Windows.Forms.TextBox
    Friend WithEvents lbldtpFechaProx As System.Windows.Forms.Label
    Friend WithEvents dtpFechaProx As System.Windows.Forms.DateTimePicker
    Friend WithEvents grdFichas As System.Windows.Forms.DataGridView
    Friend WithEvents FIVE_FECHA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents REMA_DESCRIPCION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FIVE_DESCRIPCION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FIVE_KILOMETRAJE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FIVE_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdGuardar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
End Class
