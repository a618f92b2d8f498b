<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MaesClientes
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRut = New System.Windows.Forms.TextBox
        Me.btnBuscar = New System.Windows.Forms.Button
        Me.btnAceptar = New System.Windows.Forms.Button
        Me.btnSalir = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "R.U.T.:"
        Me.txtRut.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.txtRut.Location = New System.Drawing.Point(78, 14)
        Me.txtRut.Size = New System.Drawing.Size(160, 26)
        Me.btnBuscar.Location = New System.Drawing.Point(250, 12)
        Me.btnBuscar.Size = New System.Drawing.Size(90, 30)
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.Image = My.Resources.Resources.Buscarx39
        Me.btnAceptar.Location = New System.Drawing.Point(150, 60)
        Me.btnAceptar.Size = New System.Drawing.Size(90, 30)
        Me.btnAceptar.Text = "Aceptar"
        Me.btnSalir.Location = New System.Drawing.Point(250, 60)
        Me.btnSalir.Size = New System.Drawing.Size(90, 30)
        Me.btnSalir.Text = "Salir"
        Me.AcceptButton = Me.btnAceptar
        Me.ClientSize = New System.Drawing.Size(354, 104)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRut)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.btnSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "MaesClientes"
        Me.Text = "Cliente"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRut As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents btnSalir As System.Windows.Forms.Button
End Class
