' Holds the designer-managed half of the point-of-sale form: the control fields, the disposal of
' designer components, and the form-level objects the rest of the class works with. Field
' initializers create the document, XML, tax-table and cash-register helper objects when the form
' is constructed, before the constructor body calls InitializeComponent to build the controls.
' Every control is declared WithEvents, so handlers elsewhere in the class can attach to it
' through Handles clauses. One cancellation object is left as Nothing until code assigns it.
Imports clsValviria
Imports System.Data
Imports syroBex
Imports clsFactura
Imports System.Xml
Imports xsdDTE_V10
Imports xsdenvioBOLETA_V11
Imports clsSII

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's own disposal run even if disposing the component
        ' container throws.
        Try
            ' components stays Nothing when no non-visual components were added, so the check
            ' avoids a null reference; disposing is False on the finalizer path, where managed
            ' objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Password box and accept button for entering access.
    ''' </summary>
    Friend WithEvents cmdAceptarAcceso As System.Windows.Forms.Button
    Friend WithEvents txtPasswordAcceso As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmdConfig As System.Windows.Forms.Button
    Friend WithEvents txtIVA As System.Windows.Forms.TextBox
    Friend WithEvents lblIVA As System.Windows.Forms.Label
    Friend WithEvents txtNeto As System.Windows.Forms.TextBox
    Friend WithEvents lblNeto As System.Windows.Forms.Label
    ''' <summary>
    ''' Two context menus, menuPOS and menuBoleta, carry the items and separators declared below.
    ''' </summary>
    Friend WithEvents menuPOS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CobranzaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InformeDetalleDeChequesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SincronizarInformaciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IngresoGastosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolicitarFoliosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AperturaDeCajaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CierreDeCajaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetalleVentasCajaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuBoleta As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnProd As System.Windows.Forms.Button
    Friend WithEvents txtOtImpuestos As System.Windows.Forms.TextBox
    Friend WithEvents lbOtrimp As System.Windows.Forms.Label
    Friend WithEvents btnRef As System.Windows.Forms.Button
    Friend WithEvents txtExento As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each grid row is one sale line; Exento is a checkbox column and cllDelete a button column,
    ''' so changes and clicks on them arrive as cell events rather than typed text.
    ''' </summary>
    Friend WithEvents Codigo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Descripcion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Cantidad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UniMed As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PreUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PreUnitNet As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Descto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Total As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Exento As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents cllDelete As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents CodigoImpto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PctImptoFijo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PctImptoVar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MontoDescto As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValorImptoFijo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TotalImptoFijo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValorImptoVar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TotalImptoVar As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescLarga As System.Windows.Forms.DataGridViewTextBoxColumn

    Private _RUT As New RUT
    ''' <summary>
    ''' Starts as True when the form is created.
    ''' </summary>
    Private edicion As Boolean = True

    ''' <summary>
    ''' A field below is also named clsFactura, so the imported namespace must be reached through
    ''' Global for this name to resolve to the DTE type rather than to that field.
    ''' </summary>
    Private _clsFactura As New Global.clsFactura.DTE
    Private _docxml As New Xml.XmlDocument
    Private clsFactura As New xsdDTE_V10.DTEDefType
    Private clsBoleta As New xsdenvioBOLETA_V11.EnvioBOLETA
    ''' <summary>
    ''' Read once from the current culture at construction; under a culture whose currency separator
    ''' is a comma it holds "," and does not follow later culture changes.
    ''' </summary>
    Private _SepDecimal As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

    Private clsProcesadte As New Procesadte
    ''' <summary>
    ''' Created empty; it has no columns until code fills it.
    ''' </summary>
    Private DtOtroImpuestos As New DataTable
    Private _clsProducto As New syroBex.Producto
    Private _clsCaja As New syroBex.Caja
    Private _dtoCaja As New dtoCaja
    ''' <summary>
    ''' Unlike its neighbours this field is declared without New, so it stays Nothing until code
    ''' assigns it.
    ''' </summary>
    Private _dtoCancelacionDoc As CancelacionDoc
    Private _clsCance As New syroBex.ProCancelacionClte

    ''' <summary>
    ''' Field initializers run before this body, so the helper objects already exist when
    ''' InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
