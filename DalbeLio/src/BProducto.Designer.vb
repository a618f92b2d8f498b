<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BProducto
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
        Me.txtBuscar = New System.Windows.Forms.TextBox
        Me.btnBuscar = New System.Windows.Forms.Button
        Me.grdBuscar = New System.Windows.Forms.DataGridView
        Me.PROD_ID_CODIGO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PROD_DESCRIPCION = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnSeleccionar = New System.Windows.Forms.Button
        Me.btnSalir = New System.Windows.Forms.Button
        CType(Me.grdBuscar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.txtBuscar.Location = New System.Drawing.Point(12, 14)
        Me.txtBuscar.Size = New System.Drawing.Size(360, 20)
        Me.btnBuscar.Location = New System.Drawing.Point(380, 8)
        Me.btnBuscar.Size = New System.Drawing.Size(100, 30)
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.Image = My.Resources.Resources.Buscarx39
        Me.PROD_ID_CODIGO.DataPropertyName = "PROD_ID_CODIGO"
        Me.PROD_ID_CODIGO.HeaderText = "Código"
        Me.PROD_ID_CODIGO.Name = "PROD_ID_CODIGO"
        Me.PROD_DESCRIPCION.DataPropertyName = "PROD_DESCRIPCION"
        Me.PROD_DESCRIPCION.HeaderText = "Descripción"
        Me.PROD_DESCRIPCION.Name = "PROD_DESCRIPCION"
        Me.PROD_DESCRIPCION.Width = 320
        Me.grdBuscar.AllowUserToAddRows = False
        Me.grdBuscar.ReadOnly = True
        Me.grdBuscar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdBuscar.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PROD_ID_CODIGO, Me.PROD_DESCRIPCION})
        Me.grdBuscar.Location = New System.Drawing.Point(12, 46)
        Me.grdBuscar.Size = New System.Drawing.Size(468, 260)
        Me.btnSeleccionar.Location = New System.Drawing.Point(270, 314)
        Me.btnSeleccionar.Size = New System.Drawing.Size(100, 34)
        Me.btnSeleccionar.Text = "Seleccionar"
        Me.btnSeleccionar.Image = My.Resources.Resources.Seleccionarx39
        Me.btnSalir.Location = New System.Drawing.Point(380, 314)
        Me.btnSalir.Size = New System.Drawing.Size(100, 34)
        Me.btnSalir.Text = "Salir"
        Me.btnSalir.Image = My.Resources.Resources.Salirx39
        Me.ClientSize = New System.Drawing.Size(492, 358)
        Me.Controls.Add(Me.txtBuscar)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.grdBuscar)
        Me.Controls.Add(Me.btnSeleccionar)
        Me.Controls.Add(Me.btnSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "BProducto"
        Me.Text = "Buscar Productos"
        CType(Me.grdBuscar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents grdBuscar As System.Windows.Forms.DataGridView
    Friend WithEvents PROD_ID_CODIGO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PROD_DESCRIPCION As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnSeleccionar As System.Windows.Forms.Button
    Friend WithEvents btnSalir As System.Windows.Forms.Button
End Class
