<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSincronizar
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.picCargando = New System.Windows.Forms.PictureBox()
        Me.chkReferencias = New System.Windows.Forms.CheckBox()
        Me.chkUTM = New System.Windows.Forms.CheckBox()
        Me.chkCombustible = New System.Windows.Forms.CheckBox()
        Me.cmdRecibir = New System.Windows.Forms.Button()
        Me.chkVendedores = New System.Windows.Forms.CheckBox()
        Me.chkProductos = New System.Windows.Forms.CheckBox()
        Me.chkListasPrecio = New System.Windows.Forms.CheckBox()
        Me.chkComunas = New System.Windows.Forms.CheckBox()
        Me.chkCobranza = New System.Windows.Forms.CheckBox()
        Me.chkClientes = New System.Windows.Forms.CheckBox()
        Me.chkCiudades = New System.Windows.Forms.CheckBox()
        Me.chkBancos = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.BtnSeleccionar = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        CType(Me.picCargando, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.picCargando)
        Me.GroupBox2.Controls.Add(Me.chkReferencias)
        Me.GroupBox2.Controls.Add(Me.chkUTM)
        Me.GroupBox2.Controls.Add(Me.chkCombustible)
        Me.GroupBox2.Controls.Add(Me.cmdRecibir)
        Me.GroupBox2.Controls.Add(Me.chkVendedores)
        Me.GroupBox2.Controls.Add(Me.chkProductos)
        Me.GroupBox2.Controls.Add(Me.chkListasPrecio)
        Me.GroupBox2.Controls.Add(Me.chkComunas)
        Me.GroupBox2.Controls.Add(Me.chkCobranza)
        Me.GroupBox2.Controls.Add(Me.chkClientes)
        Me.GroupBox2.Controls.Add(Me.chkCiudades)
        Me.GroupBox2.Controls.Add(Me.chkBancos)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 63)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(342, 272)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Recibir"
        '
        'picCargando
        '
        Me.picCargando.Image = Global.DalbeLio.My.Resources.Resources.Cargando
        Me.picCargando.Location = New System.Drawing.Point(58, 0)
        Me.picCargando.Name = "picCargando"
        Me.picCargando.Size = New System.Drawing.Size(229, 229)
        Me.picCargando.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCargando.TabIndex = 111
        Me.picCargando.TabStop = False
        Me.picCargando.Visible = False
        '
        'chkReferencias
        '
        Me.chkReferencias.AutoSize = True
        Me.chkReferencias.Location = New System.Drawing.Point(41, 155)
        Me.chkReferencias.Name = "chkReferencias"
        Me.chkReferencias.Size = New System.Drawing.Size(107, 17)
        Me.chkReferencias.TabIndex = 111
        Me.chkReferencias.Text = "Tipo Referencias"
        Me.chkReferencias.UseVisualStyleBackColor = True
        '
        'chkUTM
        '
        Me.chkUTM.AutoSize = True
        Me.chkUTM.Location = New System.Drawing.Point(41, 132)
        Me.chkUTM.Name = "chkUTM"
        Me.chkUTM.Size = New System.Drawing.Size(77, 17)
        Me.chkUTM.TabIndex = 110
        Me.chkUTM.Text = "Valor UTM"
        Me.chkUTM.UseVisualStyleBackColor = True
        '
        'chkCombustible
        '
        Me.chkCombustible.AutoSize = True
        Me.chkCombustible.Location = New System.Drawing.Point(171, 153)
        Me.chkCombustible.Name = "chkCombustible"
        Me.chkCombustible.Size = New System.Drawing.Size(116, 17)
        Me.chkCombustible.TabIndex = 109
        Me.chkCombustible.Text = "Factor Combustible"
        Me.chkCombustible.UseVisualStyleBackColor = True
        '
        'cmdRecibir
        '
        Me.cmdRecibir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRecibir.ForeColor = System.Drawing.Color.Black
        Me.cmdRecibir.Image = Global.DalbeLio.My.Resources.Resources.Recibir
        Me.cmdRecibir.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdRecibir.Location = New System.Drawing.Point(122, 207)
        Me.cmdRecibir.Name = "cmdRecibir"
        Me.cmdRecibir.Size = New System.Drawing.Size(212, 51)
        Me.cmdRecibir.TabIndex = 108
        Me.cmdRecibir.Text = "Recibir"
        Me.cmdRecibir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdRecibir.UseVisualStyleBackColor = True
        '
        'chkVendedores
        '
        Me.chkVendedores.AutoSize = True
        Me.chkVendedores.Location = New System.Drawing.Point(171, 132)
        Me.chkVendedores.Name = "chkVendedores"
        Me.chkVendedores.Size = New System.Drawing.Size(83, 17)
        Me.chkVendedores.TabIndex = 20
        Me.chkVendedores.Text = "Vendedores"
        Me.chkVendedores.UseVisualStyleBackColor = True
        '
        'chkProductos
        '
        Me.chkProductos.AutoSize = True
        Me.chkProductos.Location = New System.Drawing.Point(171, 86)
        Me.chkProductos.Name = "chkProductos"
        Me.chkProductos.Size = New System.Drawing.Size(74, 17)
        Me.chkProductos.TabIndex = 16
        Me.chkProductos.Text = "Productos"
        Me.chkProductos.UseVisualStyleBackColor = True
        '
        'chkListasPrecio
        '
        Me.chkListasPrecio.AutoSize = True
        Me.chkListasPrecio.Location = New System.Drawing.Point(171, 63)
        Me.chkListasPrecio.Name = "chkListasPrecio"
        Me.chkListasPrecio.Size = New System.Drawing.Size(101, 17)
        Me.chkListasPrecio.TabIndex = 13
        Me.chkListasPrecio.Text = "Listas de Precio"
        Me.chkListasPrecio.UseVisualStyleBackColor = True
        '
        'chkComunas
        '
        Me.chkComunas.AutoSize = True
        Me.chkComunas.Location = New System.Drawing.Point(41, 86)
        Me.chkComunas.Name = "chkComunas"
        Me.chkComunas.Size = New System.Drawing.Size(70, 17)
        Me.chkComunas.TabIndex = 11
        Me.chkComunas.Text = "Comunas"
        Me.chkComunas.UseVisualStyleBackColor = True
        '
        'chkCobranza
        '
        Me.chkCobranza.AutoSize = True
        Me.chkCobranza.Location = New System.Drawing.Point(25, 225)
        Me.chkCobranza.Name = "chkCobranza"
        Me.chkCobranza.Size = New System.Drawing.Size(71, 17)
        Me.chkCobranza.TabIndex = 10
        Me.chkCobranza.Text = "Cobranza"
        Me.chkCobranza.UseVisualStyleBackColor = True
        Me.chkCobranza.Visible = False
        '
        'chkClientes
        '
        Me.chkClientes.AutoSize = True
        Me.chkClientes.Checked = True
        Me.chkClientes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClientes.Location = New System.Drawing.Point(41, 108)
        Me.chkClientes.Name = "chkClientes"
        Me.chkClientes.Size = New System.Drawing.Size(63, 17)
        Me.chkClientes.TabIndex = 9
        Me.chkClientes.Text = "Clientes"
        Me.chkClientes.UseVisualStyleBackColor = True
        '
        'chkCiudades
        '
        Me.chkCiudades.AutoSize = True
        Me.chkCiudades.Location = New System.Drawing.Point(41, 63)
        Me.chkCiudades.Name = "chkCiudades"
        Me.chkCiudades.Size = New System.Drawing.Size(70, 17)
        Me.chkCiudades.TabIndex = 8
        Me.chkCiudades.Text = "Ciudades"
        Me.chkCiudades.UseVisualStyleBackColor = True
        '
        'chkBancos
        '
        Me.chkBancos.AutoSize = True
        Me.chkBancos.Location = New System.Drawing.Point(171, 109)
        Me.chkBancos.Name = "chkBancos"
        Me.chkBancos.Size = New System.Drawing.Size(62, 17)
        Me.chkBancos.TabIndex = 7
        Me.chkBancos.Text = "Bancos"
        Me.chkBancos.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(22, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(312, 28)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Permitir recibir la información (data) identificatoria de todos los componentes m" & _
    "aestros necesarios para el funcionamiento del aplicativo, estos son: "
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = Global.DalbeLio.My.Resources.Resources.Salirx39
        Me.cmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancelar.Location = New System.Drawing.Point(225, 12)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(129, 45)
        Me.cmdCancelar.TabIndex = 108
        Me.cmdCancelar.Text = "Salir"
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancelar.UseVisualStyleBackColor = True
        '
        'BtnSeleccionar
        '
        Me.BtnSeleccionar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSeleccionar.ForeColor = System.Drawing.Color.Black
        Me.BtnSeleccionar.Image = Global.DalbeLio.My.Resources.Resources.Seleccionarx39
        Me.BtnSeleccionar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSeleccionar.Location = New System.Drawing.Point(75, 12)
        Me.BtnSeleccionar.Name = "BtnSeleccionar"
        Me.BtnSeleccionar.Size = New System.Drawing.Size(129, 45)
        Me.BtnSeleccionar.TabIndex = 106
        Me.BtnSeleccionar.Text = "Seleccionar Todo"
        Me.BtnSeleccionar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnSeleccionar.UseVisualStyleBackColor = True
        '
        'frmSincronizar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(378, 343)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.BtnSeleccionar)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "frmSincronizar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSincronizar"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.picCargando, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkBancos As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkVendedores As System.Windows.Forms.CheckBox
    Friend WithEvents chkProductos As System.Windows.Forms.CheckBox
    Friend WithEvents chkListasPrecio As System.Windows.Forms.CheckBox
    Friend WithEvents chkComunas As System.Windows.Forms.CheckBox
    Friend WithEvents chkCobranza As System.Windows.Forms.CheckBox
    Friend WithEvents chkClientes As System.Windows.Forms.CheckBox
    Friend WithEvents chkCiudades As System.Windows.Forms.CheckBox
    Friend WithEvents BtnSeleccionar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdRecibir As System.Windows.Forms.Button
    Friend WithEvents picCargando As System.Windows.Forms.PictureBox
    Friend WithEvents chkUTM As System.Windows.Forms.CheckBox
    Friend WithEvents chkCombustible As System.Windows.Forms.CheckBox
    Friend WithEvents chkReferencias As System.Windows.Forms.CheckBox
End Class
