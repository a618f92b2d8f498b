<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Botones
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
        Me.components = New System.ComponentModel.Container()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.mnuBotonGasto = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EliminarBoton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CambiarLetraDelTextoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cpFormatoBoton = New System.Windows.Forms.ToolStripMenuItem()
        Me.pgColorBoton = New System.Windows.Forms.ToolStripMenuItem()
        Me.pgTamano = New System.Windows.Forms.ToolStripMenuItem()
        Me.pgFormatoTexto = New System.Windows.Forms.ToolStripMenuItem()
        Me.pgFormatoBoton = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MantencíonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsmImpFlejes = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsmSalir = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtTextoLabel = New System.Windows.Forms.TextBox()
        Me.mnuLabel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EliminarLabel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBotonGasto.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.mnuLabel.SuspendLayout()
        Me.SuspendLayout()
        '
        'FontDialog1
        '
        Me.FontDialog1.ShowEffects = False
        '
        'mnuBotonGasto
        '
        Me.mnuBotonGasto.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuBotonGasto.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuBotonGasto.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminarBoton, Me.ToolStripMenuItem1, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.CambiarLetraDelTextoToolStripMenuItem, Me.ToolStripSeparator2, Me.cpFormatoBoton, Me.pgColorBoton, Me.pgTamano, Me.pgFormatoTexto, Me.pgFormatoBoton})
        Me.mnuBotonGasto.Name = "ContextMenuStrip2"
        Me.mnuBotonGasto.Size = New System.Drawing.Size(229, 214)
        '
        'EliminarBoton
        '
        Me.EliminarBoton.Name = "EliminarBoton"
        Me.EliminarBoton.Size = New System.Drawing.Size(228, 22)
        Me.EliminarBoton.Text = "Eliminar"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(225, 6)
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItem5.Text = "Cambiar Color de Fondo"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(228, 22)
        Me.ToolStripMenuItem6.Text = "Cambiar Color del Texto"
        '
        'CambiarLetraDelTextoToolStripMenuItem
        '
        Me.CambiarLetraDelTextoToolStripMenuItem.Name = "CambiarLetraDelTextoToolStripMenuItem"
        Me.CambiarLetraDelTextoToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.CambiarLetraDelTextoToolStripMenuItem.Text = "Cambiar Letra del Texto"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(225, 6)
        '
        'cpFormatoBoton
        '
        Me.cpFormatoBoton.Name = "cpFormatoBoton"
        Me.cpFormatoBoton.Size = New System.Drawing.Size(228, 22)
        Me.cpFormatoBoton.Text = "Copiar Formato del Botón"
        '
        'pgColorBoton
        '
        Me.pgColorBoton.Name = "pgColorBoton"
        Me.pgColorBoton.Size = New System.Drawing.Size(228, 22)
        Me.pgColorBoton.Text = "Pegar Color del Botón"
        '
        'pgTamano
        '
        Me.pgTamano.Name = "pgTamano"
        Me.pgTamano.Size = New System.Drawing.Size(228, 22)
        Me.pgTamano.Text = "Pegar Tamaño del Botón"
        '
        'pgFormatoTexto
        '
        Me.pgFormatoTexto.Name = "pgFormatoTexto"
        Me.pgFormatoTexto.Size = New System.Drawing.Size(228, 22)
        Me.pgFormatoTexto.Text = "Pegar Formato del Texto"
        '
        'pgFormatoBoton
        '
        Me.pgFormatoBoton.Name = "pgFormatoBoton"
        Me.pgFormatoBoton.Size = New System.Drawing.Size(228, 22)
        Me.pgFormatoBoton.Text = "Pegar Formato del Botón"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MantencíonToolStripMenuItem, Me.tlsmImpFlejes, Me.tlsmSalir})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1016, 25)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MantencíonToolStripMenuItem
        '
        Me.MantencíonToolStripMenuItem.Name = "MantencíonToolStripMenuItem"
        Me.MantencíonToolStripMenuItem.Size = New System.Drawing.Size(112, 21)
        Me.MantencíonToolStripMenuItem.Text = "Guardar Diseño"
        '
        'tlsmImpFlejes
        '
        Me.tlsmImpFlejes.Name = "tlsmImpFlejes"
        Me.tlsmImpFlejes.Size = New System.Drawing.Size(115, 21)
        Me.tlsmImpFlejes.Text = "Insertar Etiqueta"
        '
        'tlsmSalir
        '
        Me.tlsmSalir.Name = "tlsmSalir"
        Me.tlsmSalir.Size = New System.Drawing.Size(45, 21)
        Me.tlsmSalir.Text = "Salir"
        '
        'txtTextoLabel
        '
        Me.txtTextoLabel.Location = New System.Drawing.Point(13, 28)
        Me.txtTextoLabel.Name = "txtTextoLabel"
        Me.txtTextoLabel.Size = New System.Drawing.Size(252, 20)
        Me.txtTextoLabel.TabIndex = 4
        Me.txtTextoLabel.Visible = False
        '
        'mnuLabel
        '
        Me.mnuLabel.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuLabel.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuLabel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminarLabel})
        Me.mnuLabel.Name = "ContextMenuStrip2"
        Me.mnuLabel.Size = New System.Drawing.Size(123, 26)
        '
        'EliminarLabel
        '
        Me.EliminarLabel.Name = "EliminarLabel"
        Me.EliminarLabel.Size = New System.Drawing.Size(117, 22)
        Me.EliminarLabel.Text = "Eliminar"
        '
        'Botones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1016, 448)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtTextoLabel)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "Botones"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Diseño Botonera Cargos y Abonos"
        Me.mnuBotonGasto.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.mnuLabel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents mnuBotonGasto As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CambiarLetraDelTextoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cpFormatoBoton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pgTamano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pgFormatoTexto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pgFormatoBoton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pgColorBoton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MantencíonToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsmImpFlejes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlsmSalir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtTextoLabel As System.Windows.Forms.TextBox
    Friend WithEvents EliminarBoton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLabel As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EliminarLabel As System.Windows.Forms.ToolStripMenuItem
End Class
