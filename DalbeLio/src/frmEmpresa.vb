' Declares the controls and helper objects of a Windows Forms dialog whose control fields are
' split across tab pages and group boxes. They include combo boxes, text boxes and check boxes for
' document formats, printers, copy counts, decimal places, a tax rate and database connection
' values. The constructor runs the field initializers and then InitializeComponent, so the helper
' objects exist before the controls are built. Dispose releases the components container before
' handing off to the base form.
Option Strict Off
Imports Conection.sqlDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEmpresa
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls with Handles clauses, and assigning a new
    ''' control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents cboFormatoDoc As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtTasaIVA As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtURLBoletas As System.Windows.Forms.TextBox
    Friend WithEvents cboFormatoBol As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtNroCopiasBol As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents cboImpresoraBol As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents ChkIECombustibles As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMontosBrutos As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These four text boxes carry the database server, database name, user and password values for
    ''' the connection tab.
    ''' </summary>
    Friend WithEvents txtpassdb As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuariodb As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents txtNombredb As System.Windows.Forms.TextBox
    Friend WithEvents txtServidordb As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabFacturas As System.Windows.Forms.TabPage
    Friend WithEvents TabBoletas As System.Windows.Forms.TabPage
    Friend WithEvents Tabconexiones As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents chkClienteBoleta As System.Windows.Forms.CheckBox
    Friend WithEvents chkCaja As System.Windows.Forms.CheckBox
    Friend WithEvents txtDecCantidadFac As System.Windows.Forms.TextBox
    Friend WithEvents txtDecPrecioFac As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDecCantidadBOL As System.Windows.Forms.TextBox
    Friend WithEvents txtDecPrecioBOL As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents chkSolVendedor As System.Windows.Forms.CheckBox
    Friend WithEvents chkImpVenFac As System.Windows.Forms.CheckBox
    Friend WithEvents chkImpVenBOL As System.Windows.Forms.CheckBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoBalanza As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtCodsucursal As System.Windows.Forms.TextBox
    Friend WithEvents chkBolCopiaCredito As System.Windows.Forms.CheckBox
    Friend WithEvents chkImpFrmpago As System.Windows.Forms.CheckBox
    Friend WithEvents chkImpVuelto As System.Windows.Forms.CheckBox

#Region "Windows Form Designer generated code "
    'This call is required by the Windows Form Designer.
    'Do not modify it using the code editor.
    Public Sub New()
        ' MyBase.New must run first. The initializers on the fields declared after the region then
        ' run before InitializeComponent.
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

    ''' <summary>
    ''' Each form instance gets its own empty DataSet.
    ''' </summary>
    Private dsFmts As New DataSet
    Private _Rut As clsValviria.RUT = New clsValviria.RUT
    Private _DTO As dtoDatosCertificado = New dtoDatosCertificado
    ''' <summary>
    ''' This private Criptografia instance is separate from the public _clscrypt instance, so state
    ''' held in one is not seen through the other.
    ''' </summary>
    Private _crypto As Conection.Criptografia = New Conection.Criptografia
    ''' <summary>
    ''' This field is Public, so code holding the form can reach the connection object after the
    ''' form is created.
    ''' </summary>
    Public clsConexion As New Conection.Conexion
    Public _clscrypt As New Conection.Criptografia

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even when components.Dispose throws.
        Try
            ' When disposing is False, the call comes from finalization, so the managed components
            ' are left alone and only the base cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
