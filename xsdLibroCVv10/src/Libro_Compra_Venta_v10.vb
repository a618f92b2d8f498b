Option Strict Off
Option Explicit On

Imports System.Xml.Serialization


''' <summary>
''' Totals for one segment of the ledger. XmlSerializer writes the child elements in the order the
''' properties are declared, so moving a property changes where its element appears in the XML.
''' Every count and amount is held as a String tagged with an XSD integer type, and this class makes
''' no numeric or range check on that text. A property left Nothing is not written.
''' </summary>
<System.Serializable(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte", AnonymousType:=true)>  _
Public Class LibroCompraVentaEnvioLibroTotalesSegmento
    
    ''' <summary>
    ''' Unlike TpoImp, TpoDoc has no Specified companion, so no flag in this class keeps it out of
    ''' the XML.
    ''' </summary>
    Private tpoDocField As DoctoType
    
    Private tpoImpField As LibroCompraVentaEnvioLibroTotalesSegmentoTpoImp
    
    ''' <summary>
    ''' XmlSerializer pairs this flag with TpoImp by the name TpoImpSpecified, and writes TpoImp
    ''' only while the flag is True. On read it sets the flag True only when a TpoImp element was
    ''' present; otherwise TpoImp keeps its default.
    ''' </summary>
    Private tpoImpFieldSpecified As Boolean
    
    ''' <summary>
    ''' In this class TotDoc and the other counts are plain integer. "0" and negative text such as
    ''' "-3" therefore fit the type, unlike the same fields in
    ''' LibroCompraVentaEnvioLibroTotalesPeriodo.
    ''' </summary>
    Private totDocField As String
    
    Private totAnuladoField As String
    
    Private totOpExeField As String
    
    Private totMntExeField As String
    
    Private totMntNetoField As String
    
    Private totOpIVARecField As String
    
    Private totMntIVAField As String
    
    Private totOpActivoFijoField As String
    
    Private totMntActivoFijoField As String
    
    Private totMntIVAActivoFijoField As String
    
    ''' <summary>
    ''' Written as one TotIVANoRec element per array entry, side by side and with no wrapper
    ''' element, in the order of the array. Nothing or an empty array writes none.
    ''' </summary>
    Private totIVANoRecField() As LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRec
    
    Private totOpIVAUsoComunField As String
    
    Private totIVAUsoComunField As String
    
    Private totIVAFueraPlazoField As String
    
    Private totIVAPropioField As String
    
    Private totIVATercerosField As String
    
    Private totLey18211Field As String
    
    ''' <summary>
    ''' Follows the same repeated-element rule as TotIVANoRec: each entry becomes its own
    ''' TotOtrosImp element with no wrapper.
    ''' </summary>
    Private totOtrosImpField() As LibroCompraVentaEnvioLibroTotalesSegmentoTotOtrosImp
    
    Private totImpSinCreditoField As String
    
    Private totOpIVARetTotalField As String
    
    Private totIVARetTotalField As String
    
    Private totOpIVARetParcialField As String
    
    Private totIVARetParcialField As String
    
    Private totCredECField As String
    
    Private totDepEnvaseField As String
    
    ''' <summary>
    ''' Holds a nested object. When it is Nothing the whole TotLiquidaciones element is left out;
    ''' when set, its three totals are written inside it.
    ''' </summary>
    Private totLiquidacionesField As LibroCompraVentaEnvioLibroTotalesSegmentoTotLiquidaciones
    
    Private totMntTotalField As String
    
    Private totOpIVANoRetenidoField As String
    
    Private totIVANoRetenidoField As String
    
    Private totMntNoFactField As String
    
    Private totMntPeriodoField As String
    
    Private totPsjNacField As String
    
    Private totPsjIntField As String
    
    Private totTabPurosField As String
    
    Private totTabCigarrillosField As String
    
    Private totTabElaboradoField As String
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TpoDoc .
    '''</summary>
    Public Property TpoDoc() As DoctoType
        Get
            Return Me.tpoDocField
        End Get
        Set
            Me.tpoDocField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TpoImp .
    '''</summary>
    Public Property TpoImp() As LibroCompraVentaEnvioLibroTotalesSegmentoTpoImp
        Get
            Return Me.tpoImpField
        End Get
        Set
            ' Assigning TpoImp leaves TpoImpSpecified unchanged, so a value set without also
            ' raising the flag is left out of the XML.
            Me.tpoImpField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece un valor  System.Boolean  que especifica si se ha asignado o no valor al campo TpoImp.
    '''</summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TpoImpSpecified() As Boolean
        Get
            Return Me.tpoImpFieldSpecified
        End Get
        Set
            ' XmlIgnore keeps the flag itself from being written as an element. The serializer
            ' uses it only to decide whether TpoImp is present.
            Me.tpoImpFieldSpecified = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotDoc .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotDoc() As String
        Get
            Return Me.totDocField
        End Get
        Set
            Me.totDocField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotAnulado .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotAnulado() As String
        Get
            Return Me.totAnuladoField
        End Get
        Set
            Me.totAnuladoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpExe .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotOpExe() As String
        Get
            Return Me.totOpExeField
        End Get
        Set
            Me.totOpExeField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntExe .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntExe() As String
        Get
            Return Me.totMntExeField
        End Get
        Set
            Me.totMntExeField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntNeto .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntNeto() As String
        Get
            Return Me.totMntNetoField
        End Get
        Set
            Me.totMntNetoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVARec .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotOpIVARec() As String
        Get
            Return Me.totOpIVARecField
        End Get
        Set
            Me.totOpIVARecField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntIVA .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntIVA() As String
        Get
            Return Me.totMntIVAField
        End Get
        Set
            Me.totMntIVAField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpActivoFijo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotOpActivoFijo() As String
        Get
            Return Me.totOpActivoFijoField
        End Get
        Set
            Me.totOpActivoFijoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntActivoFijo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntActivoFijo() As String
        Get
            Return Me.totMntActivoFijoField
        End Get
        Set
            Me.totMntActivoFijoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntIVAActivoFijo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntIVAActivoFijo() As String
        Get
            Return Me.totMntIVAActivoFijoField
        End Get
        Set
            Me.totMntIVAActivoFijoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVANoRec .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("TotIVANoRec")>  _
    Public Property TotIVANoRec() As LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRec()
        Get
            Return Me.totIVANoRecField
        End Get
        Set
            Me.totIVANoRecField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVAUsoComun .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotOpIVAUsoComun() As String
        Get
            Return Me.totOpIVAUsoComunField
        End Get
        Set
            Me.totOpIVAUsoComunField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVAUsoComun .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotIVAUsoComun() As String
        Get
            Return Me.totIVAUsoComunField
        End Get
        Set
            Me.totIVAUsoComunField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVAFueraPlazo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotIVAFueraPlazo() As String
        Get
            Return Me.totIVAFueraPlazoField
        End Get
        Set
            Me.totIVAFueraPlazoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVAPropio .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotIVAPropio() As String
        Get
            Return Me.totIVAPropioField
        End Get
        Set
            Me.totIVAPropioField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVATerceros .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotIVATerceros() As String
        Get
            Return Me.totIVATercerosField
        End Get
        Set
            Me.totIVATercerosField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotLey18211 .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotLey18211() As String
        Get
            Return Me.totLey18211Field
        End Get
        Set
            Me.totLey18211Field = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOtrosImp .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("TotOtrosImp")>  _
    Public Property TotOtrosImp() As LibroCompraVentaEnvioLibroTotalesSegmentoTotOtrosImp()
        Get
            Return Me.totOtrosImpField
        End Get
        Set
            Me.totOtrosImpField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotImpSinCredito .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotImpSinCredito() As String
        Get
            Return Me.totImpSinCreditoField
        End Get
        Set
            Me.totImpSinCreditoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVARetTotal .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotOpIVARetTotal() As String
        Get
            Return Me.totOpIVARetTotalField
        End Get
        Set
            Me.totOpIVARetTotalField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVARetTotal .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotIVARetTotal() As String
        Get
            Return Me.totIVARetTotalField
        End Get
        Set
            Me.totIVARetTotalField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVARetParcial .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotOpIVARetParcial() As String
        Get
            Return Me.totOpIVARetParcialField
        End Get
        Set
            Me.totOpIVARetParcialField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVARetParcial .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotIVARetParcial() As String
        Get
            Return Me.totIVARetParcialField
        End Get
        Set
            Me.totIVARetParcialField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotCredEC .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotCredEC() As String
        Get
            Return Me.totCredECField
        End Get
        Set
            Me.totCredECField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotDepEnvase .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotDepEnvase() As String
        Get
            Return Me.totDepEnvaseField
        End Get
        Set
            Me.totDepEnvaseField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotLiquidaciones .
    '''</summary>
    Public Property TotLiquidaciones() As LibroCompraVentaEnvioLibroTotalesSegmentoTotLiquidaciones
        Get
            Return Me.totLiquidacionesField
        End Get
        Set
            Me.totLiquidacionesField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntTotal .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntTotal() As String
        Get
            Return Me.totMntTotalField
        End Get
        Set
            Me.totMntTotalField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVANoRetenido .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotOpIVANoRetenido() As String
        Get
            Return Me.totOpIVANoRetenidoField
        End Get
        Set
            Me.totOpIVANoRetenidoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVANoRetenido .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotIVANoRetenido() As String
        Get
            Return Me.totIVANoRetenidoField
        End Get
        Set
            Me.totIVANoRetenidoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntNoFact .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntNoFact() As String
        Get
            Return Me.totMntNoFactField
        End Get
        Set
            Me.totMntNoFactField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntPeriodo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntPeriodo() As String
        Get
            Return Me.totMntPeriodoField
        End Get
        Set
            Me.totMntPeriodoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotPsjNac .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotPsjNac() As String
        Get
            Return Me.totPsjNacField
        End Get
        Set
            Me.totPsjNacField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotPsjInt .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotPsjInt() As String
        Get
            Return Me.totPsjIntField
        End Get
        Set
            Me.totPsjIntField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotTabPuros .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotTabPuros() As String
        Get
            Return Me.totTabPurosField
        End Get
        Set
            Me.totTabPurosField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotTabCigarrillos .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotTabCigarrillos() As String
        Get
            Return Me.totTabCigarrillosField
        End Get
        Set
            Me.totTabCigarrillosField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotTabElaborado .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotTabElaborado() As String
        Get
            Return Me.totTabElaboradoField
        End Get
        Set
            Me.totTabElaboradoField = value
        End Set
    End Property
End Class

''' <summary>
''' One non-recoverable tax row of a segment: a CodIVANoRec code with the count and amount for it.
''' CodIVANoRec has no Specified flag. The two totals are plain integer here, unlike the period
''' version.
''' </summary>
<System.Serializable(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte", AnonymousType:=true)>  _
Public Class LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRec
    
    Private codIVANoRecField As LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRecCodIVANoRec
    
    Private totOpIVANoRecField As String
    
    Private totMntIVANoRecField As String
    
    '''<summary>
    '''Obtiene o establece el valor del elemento CodIVANoRec .
    '''</summary>
    Public Property CodIVANoRec() As LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRecCodIVANoRec
        Get
            Return Me.codIVANoRecField
        End Get
        Set
            Me.codIVANoRecField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVANoRec .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotOpIVANoRec() As String
        Get
            Return Me.totOpIVANoRecField
        End Get
        Set
            Me.totOpIVANoRecField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntIVANoRec .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntIVANoRec() As String
        Get
            Return Me.totMntIVANoRecField
        End Get
        Set
            Me.totMntIVANoRecField = value
        End Set
    End Property
End Class

''' <summary>
''' One other-tax row: a CodImp code and its total amount. Rows sharing the same CodImp are neither
''' merged nor rejected by this class; they are written as given.
''' </summary>
<System.Serializable(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte", AnonymousType:=true)>  _
Public Class LibroCompraVentaEnvioLibroTotalesSegmentoTotOtrosImp
    
    Private codImpField As ImptoType
    
    Private totMntImpField As String
    
    '''<summary>
    '''Obtiene o establece el valor del elemento CodImp .
    '''</summary>
    Public Property CodImp() As ImptoType
        Get
            Return Me.codImpField
        End Get
        Set
            Me.codImpField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntImp .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntImp() As String
        Get
            Return Me.totMntImpField
        End Get
        Set
            Me.totMntImpField = value
        End Set
    End Property
End Class

''' <summary>
''' Net, exempt and tax totals of the TotLiquidaciones block of a segment. Each is an integer-typed
''' string and is left out when Nothing.
''' </summary>
<System.Serializable(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte", AnonymousType:=true)>  _
Public Class LibroCompraVentaEnvioLibroTotalesSegmentoTotLiquidaciones
    
    Private totValComNetoField As String
    
    Private totValComExeField As String
    
    Private totValComIVAField As String
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotValComNeto .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotValComNeto() As String
        Get
            Return Me.totValComNetoField
        End Get
        Set
            Me.totValComNetoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotValComExe .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotValComExe() As String
        Get
            Return Me.totValComExeField
        End Get
        Set
            Me.totValComExeField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotValComIVA .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotValComIVA() As String
        Get
            Return Me.totValComIVAField
        End Get
        Set
            Me.totValComIVAField = value
        End Set
    End Property
End Class

''' <summary>
''' Totals for a whole period. It repeats the segment fields with tighter XSD types: positiveInteger
''' for operation counts and nonNegativeInteger for most tax amounts. It adds FctProp,
''' TotCredIVAUsoComun and TotImpVehiculo. Text that fits the segment class can fail here, e.g. a
''' count of "0", or "-200" in TotIVAUsoComun.
''' </summary>
<System.Serializable(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte", AnonymousType:=true)>  _
Public Class LibroCompraVentaEnvioLibroTotalesPeriodo
    
    Private tpoDocField As DoctoType
    
    Private tpoImpField As LibroCompraVentaEnvioLibroTotalesPeriodoTpoImp
    
    ''' <summary>
    ''' As in the segment class, TpoImp is written only while this flag is True.
    ''' </summary>
    Private tpoImpFieldSpecified As Boolean
    
    ''' <summary>
    ''' TotDoc is nonNegativeInteger here, so "0" fits but "-1" does not.
    ''' </summary>
    Private totDocField As String
    
    ''' <summary>
    ''' At period level TotAnulado and the operation counts (TotOpExe, TotOpIVARec, TotOpActivoFijo,
    ''' TotOpIVAUsoComun, TotOpIVARetTotal, TotOpIVARetParcial, TotOpIVANoRetenido) are typed
    ''' positiveInteger. "0" therefore does not fit the declared type; the smallest fitting value is
    ''' "1". A string left Nothing writes no element.
    ''' </summary>
    Private totAnuladoField As String
    
    Private totOpExeField As String
    
    Private totMntExeField As String
    
    Private totMntNetoField As String
    
    Private totOpIVARecField As String
    
    Private totMntIVAField As String
    
    Private totOpActivoFijoField As String
    
    Private totMntActivoFijoField As String
    
    Private totMntIVAActivoFijoField As String
    
    ''' <summary>
    ''' Written as repeated TotIVANoRec elements with no wrapper; Nothing or an empty array writes
    ''' none. The element type differs from the segment's, so segment rows cannot be assigned here;
    ''' each must be copied field by field.
    ''' </summary>
    Private totIVANoRecField() As LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRec
    
    Private totOpIVAUsoComunField As String
    
    Private totIVAUsoComunField As String
    
    ''' <summary>
    ''' FctProp is a Decimal, so its default of 0 cannot be told apart from a missing element;
    ''' FctPropSpecified carries that difference. The value is written in XML decimal form whatever
    ''' the thread culture, e.g. 0.6 becomes "0.6", never "0,6".
    ''' </summary>
    Private fctPropField As Decimal
    
    ''' <summary>
    ''' Must be True for FctProp to be written. After reading, it is True only if FctProp appeared
    ''' in the input.
    ''' </summary>
    Private fctPropFieldSpecified As Boolean
    
    ''' <summary>
    ''' Typed nonNegativeInteger, unlike TotIVAPropio and TotIVATerceros that follow, which are
    ''' plain integer and accept negative text.
    ''' </summary>
    Private totCredIVAUsoComunField As String
    
    Private totIVAFueraPlazoField As String
    
    Private totIVAPropioField As String
    
    Private totIVATercerosField As String
    
    Private totLey18211Field As String
    
    ''' <summary>
    ''' Each entry becomes its own TotOtrosImp element. Its element type is distinct from the
    ''' segment's TotOtrosImp type.
    ''' </summary>
    Private totOtrosImpField() As LibroCompraVentaEnvioLibroTotalesPeriodoTotOtrosImp
    
    Private totImpSinCreditoField As String
    
    Private totOpIVARetTotalField As String
    
    Private totIVARetTotalField As String
    
    Private totOpIVARetParcialField As String
    
    Private totIVARetParcialField As String
    
    Private totCredECField As String
    
    Private totDepEnvaseField As String
    
    Private totLiquidacionesField As LibroCompraVentaEnvioLibroTotalesPeriodoTotLiquidaciones
    
    Private totMntTotalField As String
    
    Private totOpIVANoRetenidoField As String
    
    Private totIVANoRetenidoField As String
    
    Private totMntNoFactField As String
    
    Private totMntPeriodoField As String
    
    Private totPsjNacField As String
    
    Private totPsjIntField As String
    
    Private totTabPurosField As String
    
    Private totTabCigarrillosField As String
    
    Private totTabElaboradoField As String
    
    ''' <summary>
    ''' Present only at period level; the segment class has no counterpart.
    ''' </summary>
    Private totImpVehiculoField As String
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TpoDoc .
    '''</summary>
    Public Property TpoDoc() As DoctoType
        Get
            Return Me.tpoDocField
        End Get
        Set
            Me.tpoDocField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TpoImp .
    '''</summary>
    Public Property TpoImp() As LibroCompraVentaEnvioLibroTotalesPeriodoTpoImp
        Get
            Return Me.tpoImpField
        End Get
        Set
            Me.tpoImpField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece un valor  System.Boolean  que especifica si se ha asignado o no valor al campo TpoImp.
    '''</summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TpoImpSpecified() As Boolean
        Get
            Return Me.tpoImpFieldSpecified
        End Get
        Set
            Me.tpoImpFieldSpecified = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotDoc .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotDoc() As String
        Get
            Return Me.totDocField
        End Get
        Set
            Me.totDocField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotAnulado .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property TotAnulado() As String
        Get
            Return Me.totAnuladoField
        End Get
        Set
            Me.totAnuladoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpExe .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property TotOpExe() As String
        Get
            Return Me.totOpExeField
        End Get
        Set
            Me.totOpExeField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntExe .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntExe() As String
        Get
            Return Me.totMntExeField
        End Get
        Set
            Me.totMntExeField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntNeto .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntNeto() As String
        Get
            Return Me.totMntNetoField
        End Get
        Set
            Me.totMntNetoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVARec .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property TotOpIVARec() As String
        Get
            Return Me.totOpIVARecField
        End Get
        Set
            Me.totOpIVARecField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntIVA .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntIVA() As String
        Get
            Return Me.totMntIVAField
        End Get
        Set
            Me.totMntIVAField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpActivoFijo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property TotOpActivoFijo() As String
        Get
            Return Me.totOpActivoFijoField
        End Get
        Set
            Me.totOpActivoFijoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntActivoFijo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotMntActivoFijo() As String
        Get
            ' Typed nonNegativeInteger here, where the segment class uses plain integer for the
            ' same element. A negative fixed-asset amount fits only at segment level.
            Return Me.totMntActivoFijoField
        End Get
        Set
            Me.totMntActivoFijoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntIVAActivoFijo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotMntIVAActivoFijo() As String
        Get
            Return Me.totMntIVAActivoFijoField
        End Get
        Set
            Me.totMntIVAActivoFijoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVANoRec .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("TotIVANoRec")>  _
    Public Property TotIVANoRec() As LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRec()
        Get
            Return Me.totIVANoRecField
        End Get
        Set
            Me.totIVANoRecField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVAUsoComun .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property TotOpIVAUsoComun() As String
        Get
            Return Me.totOpIVAUsoComunField
        End Get
        Set
            Me.totOpIVAUsoComunField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVAUsoComun .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotIVAUsoComun() As String
        Get
            Return Me.totIVAUsoComunField
        End Get
        Set
            Me.totIVAUsoComunField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento FctProp .
    '''</summary>
    Public Property FctProp() As Decimal
        Get
            Return Me.fctPropField
        End Get
        Set
            ' Does not set FctPropSpecified, so a factor assigned without the flag is silently
            ' left out.
            Me.fctPropField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece un valor  System.Boolean  que especifica si se ha asignado o no valor al campo FctProp.
    '''</summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property FctPropSpecified() As Boolean
        Get
            Return Me.fctPropFieldSpecified
        End Get
        Set
            Me.fctPropFieldSpecified = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotCredIVAUsoComun .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotCredIVAUsoComun() As String
        Get
            Return Me.totCredIVAUsoComunField
        End Get
        Set
            Me.totCredIVAUsoComunField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVAFueraPlazo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotIVAFueraPlazo() As String
        Get
            Return Me.totIVAFueraPlazoField
        End Get
        Set
            Me.totIVAFueraPlazoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVAPropio .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotIVAPropio() As String
        Get
            ' Plain integer here, so negative text is accepted at period level too, while the
            ' neighbouring amounts are nonNegativeInteger.
            Return Me.totIVAPropioField
        End Get
        Set
            Me.totIVAPropioField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVATerceros .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotIVATerceros() As String
        Get
            Return Me.totIVATercerosField
        End Get
        Set
            Me.totIVATercerosField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotLey18211 .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotLey18211() As String
        Get
            Return Me.totLey18211Field
        End Get
        Set
            Me.totLey18211Field = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOtrosImp .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("TotOtrosImp")>  _
    Public Property TotOtrosImp() As LibroCompraVentaEnvioLibroTotalesPeriodoTotOtrosImp()
        Get
            Return Me.totOtrosImpField
        End Get
        Set
            Me.totOtrosImpField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotImpSinCredito .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotImpSinCredito() As String
        Get
            Return Me.totImpSinCreditoField
        End Get
        Set
            Me.totImpSinCreditoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVARetTotal .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property TotOpIVARetTotal() As String
        Get
            Return Me.totOpIVARetTotalField
        End Get
        Set
            Me.totOpIVARetTotalField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVARetTotal .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotIVARetTotal() As String
        Get
            Return Me.totIVARetTotalField
        End Get
        Set
            Me.totIVARetTotalField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVARetParcial .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property TotOpIVARetParcial() As String
        Get
            Return Me.totOpIVARetParcialField
        End Get
        Set
            Me.totOpIVARetParcialField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVARetParcial .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotIVARetParcial() As String
        Get
            Return Me.totIVARetParcialField
        End Get
        Set
            Me.totIVARetParcialField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotCredEC .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotCredEC() As String
        Get
            Return Me.totCredECField
        End Get
        Set
            Me.totCredECField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotDepEnvase .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotDepEnvase() As String
        Get
            Return Me.totDepEnvaseField
        End Get
        Set
            Me.totDepEnvaseField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotLiquidaciones .
    '''</summary>
    Public Property TotLiquidaciones() As LibroCompraVentaEnvioLibroTotalesPeriodoTotLiquidaciones
        Get
            Return Me.totLiquidacionesField
        End Get
        Set
            Me.totLiquidacionesField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntTotal .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntTotal() As String
        Get
            Return Me.totMntTotalField
        End Get
        Set
            Me.totMntTotalField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVANoRetenido .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property TotOpIVANoRetenido() As String
        Get
            Return Me.totOpIVANoRetenidoField
        End Get
        Set
            Me.totOpIVANoRetenidoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotIVANoRetenido .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotIVANoRetenido() As String
        Get
            Return Me.totIVANoRetenidoField
        End Get
        Set
            Me.totIVANoRetenidoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntNoFact .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntNoFact() As String
        Get
            Return Me.totMntNoFactField
        End Get
        Set
            Me.totMntNoFactField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntPeriodo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public Property TotMntPeriodo() As String
        Get
            Return Me.totMntPeriodoField
        End Get
        Set
            Me.totMntPeriodoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotPsjNac .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotPsjNac() As String
        Get
            Return Me.totPsjNacField
        End Get
        Set
            Me.totPsjNacField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotPsjInt .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotPsjInt() As String
        Get
            Return Me.totPsjIntField
        End Get
        Set
            Me.totPsjIntField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotTabPuros .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotTabPuros() As String
        Get
            Return Me.totTabPurosField
        End Get
        Set
            Me.totTabPurosField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotTabCigarrillos .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotTabCigarrillos() As String
        Get
            Return Me.totTabCigarrillosField
        End Get
        Set
            Me.totTabCigarrillosField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotTabElaborado .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotTabElaborado() As String
        Get
            Return Me.totTabElaboradoField
        End Get
        Set
            Me.totTabElaboradoField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotImpVehiculo .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotImpVehiculo() As String
        Get
            Return Me.totImpVehiculoField
        End Get
        Set
            Me.totImpVehiculoField = value
        End Set
    End Property
End Class

''' <summary>
''' One non-recoverable tax row at period level. TotOpIVANoRec is positiveInteger, so a row needs an
''' operation count of at least "1". TotMntIVANoRec is nonNegativeInteger, so "0" fits but a
''' negative amount does not.
''' </summary>
<System.Serializable(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte", AnonymousType:=true)>  _
Public Class LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRec
    
    ''' <summary>
    ''' This code type is separate from the one in the segment row, so the two row classes are not
    ''' interchangeable.
    ''' </summary>
    Private codIVANoRecField As LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRecCodIVANoRec
    
    Private totOpIVANoRecField As String
    
    Private totMntIVANoRecField As String
    
    '''<summary>
    '''Obtiene o establece el valor del elemento CodIVANoRec .
    '''</summary>
    Public Property CodIVANoRec() As LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRecCodIVANoRec
        Get
            Return Me.codIVANoRecField
        End Get
        Set
            Me.codIVANoRecField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotOpIVANoRec .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property TotOpIVANoRec() As String
        Get
            Return Me.totOpIVANoRecField
        End Get
        Set
            Me.totOpIVANoRecField = value
        End Set
    End Property
    
    '''<summary>
    '''Obtiene o establece el valor del elemento TotMntIVANoRec .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TotMntIVANoRec() As String
        Get
            Return Me.totMntIVANoRecField
        End Get
        Set
            Me.totMntIVANoRecField = value
        End Set
    End Property
End Class
