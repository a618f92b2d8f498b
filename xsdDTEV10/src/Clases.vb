' Defines the object model that XmlSerializer maps to and from the XML of a tax document, together
' with the key information carried in its XML Signature block. Each class stands for one anonymous
' schema element: the three key classes sit in the XML Signature namespace, and the rest sit in
' the document namespace given on their XmlType. Public fields become child elements in the order
' they are declared, fields of these classes become nested elements, and arrays become repeated
' sibling elements. Optional numbers, dates and enums are paired with an XmlIgnore Boolean ending
' in Specified, which decides whether the element is written and is set when it is read. The
' classes hold no logic, so nothing here checks values against the schema or keeps amounts
' consistent.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' AnonymousType stops the serializer from expecting a named schema type. Namespace puts these
''' elements in the XML Signature namespace rather than the document namespace used by the classes
''' further down.
''' </summary>
<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")> _
Public Class SignatureTypeKeyInfoKeyValueDSAKeyValue

    ''' <summary>
    ''' Each byte array is written as base64 text and decoded back into bytes on read, so the bytes
    ''' 1, 2, 3 appear as AQID. A Nothing array leaves the element out. P, Q, G and Y are emitted in
    ''' that order.
    ''' </summary>
    <XmlElementAttribute(DataType:="base64Binary")> _
    Public P() As Byte

    <XmlElementAttribute(DataType:="base64Binary")> _
    Public Q() As Byte

    <XmlElementAttribute(DataType:="base64Binary")> _
    Public G() As Byte

    <XmlElementAttribute(DataType:="base64Binary")> _
    Public Y() As Byte
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")> _
Public Class SignatureTypeKeyInfoKeyValueRSAKeyValue

    ''' <summary>
    ''' Modulus is written before Exponent, using the same base64 rule as the DSA fields.
    ''' </summary>
    <XmlElementAttribute(DataType:="base64Binary")> _
    Public Modulus() As Byte

    <XmlElementAttribute(DataType:="base64Binary")> _
    Public Exponent() As Byte
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")> _
Public Class SignatureTypeKeyInfoX509Data

    ''' <summary>
    ''' A single byte array holds one certificate, so this class can carry only one X509Certificate
    ''' element.
    ''' </summary>
    <XmlElementAttribute(DataType:="base64Binary")> _
    Public X509Certificate() As Byte
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoEmisor

    ''' <summary>
    ''' A String field left as Nothing is omitted from the output, while an empty string writes an
    ''' empty element. This holds for every String field below.
    ''' </summary>
    Public RUTEmisor As String

    Public RznSoc As String

    Public GiroEmis As String

    ''' <summary>
    ''' Each entry becomes its own Telefono element with no wrapper, so two numbers give two sibling
    ''' elements. A Nothing or empty array writes none.
    ''' </summary>
    <XmlElementAttribute("Telefono")> _
    Public Telefono() As String

    Public CorreoEmisor As String

    ''' <summary>
    ''' Repeated Acteco elements are typed positiveInteger in the schema but held as text. The field
    ''' type therefore places no limit on the value, and any digit check has to happen before
    ''' serializing.
    ''' </summary>
    <XmlElementAttribute("Acteco", DataType:="positiveInteger")> _
    Public Acteco() As String

    ''' <summary>
    ''' When this is Nothing, the whole GuiaExport subtree is skipped.
    ''' </summary>
    Public GuiaExport As DTEDefTypeDocumentoEncabezadoEmisorGuiaExport

    Public Sucursal As String

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CdgSIISucur As String

    Public DirOrigen As String

    Public CmnaOrigen As String

    Public CiudadOrigen As String

    Public CdgVendedor As String

    Public IdAdicEmisor As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoEmisorGuiaExport

    Public CdgTraslado As DTEDefTypeDocumentoEncabezadoEmisorGuiaExportCdgTraslado

    ''' <summary>
    ''' This flag follows the serializer's Specified convention. While it is False, CdgTraslado is
    ''' not written even if it holds a value. After a read it is True only if the element was
    ''' present, so code must check the flag before trusting CdgTraslado.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public CdgTrasladoSpecified As Boolean

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public FolioAut As String

    ''' <summary>
    ''' DataType date writes only the calendar part of the value and drops any time of day.
    ''' FchAutSpecified below controls whether the element appears at all.
    ''' </summary>
    <XmlElementAttribute(DataType:="date")> _
    Public FchAut As Date

    <XmlIgnoreAttribute()> _
    Public FchAutSpecified As Boolean
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoReceptor

    Public RUTRecep As String

    Public CdgIntRecep As String

    Public RznSocRecep As String

    ''' <summary>
    ''' The Extranjero subtree is written only when this field is set.
    ''' </summary>
    Public Extranjero As DTEDefTypeDocumentoEncabezadoReceptorExtranjero

    Public GiroRecep As String

    Public Contacto As String

    Public CorreoRecep As String

    Public DirRecep As String

    Public CmnaRecep As String

    Public CiudadRecep As String

    Public DirPostal As String

    Public CmnaPostal As String

    Public CiudadPostal As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoReceptorExtranjero

    Public NumId As String

    Public Nacionalidad As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoTransporte

    Public Patente As String

    Public RUTTrans As String

    ''' <summary>
    ''' Chofer and Aduana below are nested objects, and each one is omitted when it is Nothing.
    ''' </summary>
    Public Chofer As DTEDefTypeDocumentoEncabezadoTransporteChofer

    Public DirDest As String

    Public CmnaDest As String

    Public CiudadDest As String

    Public Aduana As DTEDefTypeDocumentoEncabezadoTransporteAduana
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoTransporteChofer

    Public RUTChofer As String

    Public NombreChofer As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoTransporteAduana

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodModVenta As String

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodClauVenta As String

    ''' <summary>
    ''' TotClauVenta is only written when TotClauVentaSpecified is True. Setting 1500.25 while
    ''' leaving the flag False produces no element at all.
    ''' </summary>
    Public TotClauVenta As Decimal

    <XmlIgnoreAttribute()> _
    Public TotClauVentaSpecified As Boolean

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodViaTransp As String

    Public NombreTransp As String

    Public RUTCiaTransp As String

    Public NomCiaTransp As String

    Public IdAdicTransp As String

    Public Booking As String

    Public Operador As String

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodPtoEmbarque As String

    Public IdAdicPtoEmb As String

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodPtoDesemb As String

    Public IdAdicPtoDesemb As String

    ''' <summary>
    ''' Tara and the unit code fields are positiveInteger text, so they are written verbatim
    ''' whatever the string contains.
    ''' </summary>
    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public Tara As String

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodUnidMedTara As String

    ''' <summary>
    ''' PesoBruto and PesoNeto each need their own Specified flag. Without it, the Decimal default
    ''' of 0 could not be told apart from an absent weight.
    ''' </summary>
    Public PesoBruto As Decimal

    <XmlIgnoreAttribute()> _
    Public PesoBrutoSpecified As Boolean

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodUnidPesoBruto As String

    Public PesoNeto As Decimal

    <XmlIgnoreAttribute()> _
    Public PesoNetoSpecified As Boolean

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodUnidPesoNeto As String

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public TotItems As String

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public TotBultos As String

    ''' <summary>
    ''' Each entry becomes a TipoBultos element inline, with no wrapper element, in array order.
    ''' </summary>
    <XmlElementAttribute("TipoBultos")> _
    Public TipoBultos() As DTEDefTypeDocumentoEncabezadoTransporteAduanaTipoBultos

    Public MntFlete As Decimal

    <XmlIgnoreAttribute()> _
    Public MntFleteSpecified As Boolean

    Public MntSeguro As Decimal

    <XmlIgnoreAttribute()> _
    Public MntSeguroSpecified As Boolean

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodPaisRecep As String

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodPaisDestin As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoTransporteAduanaTipoBultos

    ''' <summary>
    ''' The counts here are positiveInteger text, while the remaining fields are free text that is
    ''' omitted when Nothing.
    ''' </summary>
    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CodTpoBultos As String

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public CantBultos As String

    Public Marcas As String

    Public IdContainer As String

    Public Sello As String

    Public EmisorSello As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoTotales

    ''' <summary>
    ''' The amounts are whole numbers held as text, so summing them means parsing each one first.
    ''' Nothing keeps MntTotal consistent with the other fields.
    ''' </summary>
    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public MntNeto As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public MntExe As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public MntBase As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public MntMargenCom As String

    ''' <summary>
    ''' TasaIVA is the only Decimal in this class, and it needs TasaIVASpecified set to True to be
    ''' written. With 19 and the flag False, the output has no TasaIVA element.
    ''' </summary>
    Public TasaIVA As Decimal

    <XmlIgnoreAttribute()> _
    Public TasaIVASpecified As Boolean

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public IVA As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public IVAProp As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public IVATerc As String

    ''' <summary>
    ''' Each entry becomes one ImptoReten element, placed between IVATerc and IVANoRet in the
    ''' output.
    ''' </summary>
    <XmlElementAttribute("ImptoReten")> _
    Public ImptoReten() As DTEDefTypeDocumentoEncabezadoTotalesImptoReten

    ''' <summary>
    ''' Unlike its neighbours, this field is declared positiveInteger, so by schema a zero value is
    ''' not valid here. Leaving it Nothing omits the element instead.
    ''' </summary>
    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public IVANoRet As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public CredEC As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public GrntDep As String

    Public Comisiones As DTEDefTypeDocumentoEncabezadoTotalesComisiones

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public MntTotal As String

    ''' <summary>
    ''' These four fields use integer rather than nonNegativeInteger, so by schema they may carry a
    ''' leading minus sign.
    ''' </summary>
    <XmlElementAttribute(DataType:="integer")> _
    Public MontoNF As String

    <XmlElementAttribute(DataType:="integer")> _
    Public MontoPeriodo As String

    <XmlElementAttribute(DataType:="integer")> _
    Public SaldoAnterior As String

    <XmlElementAttribute(DataType:="integer")> _
    Public VlrPagar As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoTotalesImptoReten

    ''' <summary>
    ''' TipoImp has no Specified flag, so it is written even when never assigned. It must therefore
    ''' hold a value the enum defines.
    ''' </summary>
    Public TipoImp As ImpAdicDTEType

    Public TasaImp As Decimal

    <XmlIgnoreAttribute()> _
    Public TasaImpSpecified As Boolean

    ''' <summary>
    ''' MontoImp is omitted when Nothing, while TasaImp depends on TasaImpSpecified.
    ''' </summary>
    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public MontoImp As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoTotalesComisiones

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public ValComNeto As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public ValComExe As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public ValComIVA As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoOtraMoneda

    ''' <summary>
    ''' TpoMoneda is written unconditionally, like every enum field without a Specified partner.
    ''' </summary>
    Public TpoMoneda As TipMonType

    Public TpoCambio As Decimal

    <XmlIgnoreAttribute()> _
    Public TpoCambioSpecified As Boolean

    Public MntNetoOtrMnda As Decimal

    <XmlIgnoreAttribute()> _
    Public MntNetoOtrMndaSpecified As Boolean

    Public MntExeOtrMnda As Decimal

    <XmlIgnoreAttribute()> _
    Public MntExeOtrMndaSpecified As Boolean

    Public MntFaeCarneOtrMnda As Decimal

    <XmlIgnoreAttribute()> _
    Public MntFaeCarneOtrMndaSpecified As Boolean

    Public MntMargComOtrMnda As Decimal

    <XmlIgnoreAttribute()> _
    Public MntMargComOtrMndaSpecified As Boolean

    Public IVAOtrMnda As Decimal

    <XmlIgnoreAttribute()> _
    Public IVAOtrMndaSpecified As Boolean

    <XmlElementAttribute("ImpRetOtrMnda")> _
    Public ImpRetOtrMnda() As DTEDefTypeDocumentoEncabezadoOtraMonedaImpRetOtrMnda

    Public IVANoRetOtrMnda As Decimal

    <XmlIgnoreAttribute()> _
    Public IVANoRetOtrMndaSpecified As Boolean

    ''' <summary>
    ''' MntTotOtrMnda has no Specified flag, so it is always emitted, and it writes 0 when the
    ''' caller never set it.
    ''' </summary>
    Public MntTotOtrMnda As Decimal
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoEncabezadoOtraMonedaImpRetOtrMnda

    Public TipoImpOtrMnda As ImpAdicDTEType

    Public TasaImpOtrMnda As Decimal

    <XmlIgnoreAttribute()> _
    Public TasaImpOtrMndaSpecified As Boolean

    ''' <summary>
    ''' VlrImpOtrMnda is likewise always written, so an unset value appears as 0.
    ''' </summary>
    Public VlrImpOtrMnda As Decimal
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoDetalle

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public NroLinDet As String

    ''' <summary>
    ''' Each CdgItem entry becomes its own element directly after NroLinDet.
    ''' </summary>
    <XmlElementAttribute("CdgItem")> _
    Public CdgItem() As DTEDefTypeDocumentoDetalleCdgItem

    Public IndExe As DTEDefTypeDocumentoDetalleIndExe

    <XmlIgnoreAttribute()> _
    Public IndExeSpecified As Boolean

    Public Retenedor As DTEDefTypeDocumentoDetalleRetenedor

    Public NmbItem As String

    Public DscItem As String

    ''' <summary>
    ''' QtyRef, PrcRef, QtyItem and PrcItem each depend on their Specified flag. A quantity of 3
    ''' with QtyItemSpecified False disappears from the output.
    ''' </summary>
    Public QtyRef As Decimal

    <XmlIgnoreAttribute()> _
    Public QtyRefSpecified As Boolean

    Public UnmdRef As String

    Public PrcRef As Decimal

    <XmlIgnoreAttribute()> _
    Public PrcRefSpecified As Boolean

    Public QtyItem As Decimal

    <XmlIgnoreAttribute()> _
    Public QtyItemSpecified As Boolean

    ''' <summary>
    ''' The repeated Subcantidad elements sit between QtyItem and FchElabor in the output.
    ''' </summary>
    <XmlElementAttribute("Subcantidad")> _
    Public Subcantidad() As DTEDefTypeDocumentoDetalleSubcantidad

    ''' <summary>
    ''' FchElabor and FchVencim write only the date part, and only when their own Specified flags
    ''' are True.
    ''' </summary>
    <XmlElementAttribute(DataType:="date")> _
    Public FchElabor As Date

    <XmlIgnoreAttribute()> _
    Public FchElaborSpecified As Boolean

    <XmlElementAttribute(DataType:="date")> _
    Public FchVencim As Date

    <XmlIgnoreAttribute()> _
    Public FchVencimSpecified As Boolean

    Public UnmdItem As String

    Public PrcItem As Decimal

    <XmlIgnoreAttribute()> _
    Public PrcItemSpecified As Boolean

    Public OtrMnda As DTEDefTypeDocumentoDetalleOtrMnda

    Public DescuentoPct As Decimal

    <XmlIgnoreAttribute()> _
    Public DescuentoPctSpecified As Boolean

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public DescuentoMonto As String

    ''' <summary>
    ''' SubDscto and SubRecargo are repeated without a wrapper, each following its own percentage
    ''' and amount fields.
    ''' </summary>
    <XmlElementAttribute("SubDscto")> _
    Public SubDscto() As DTEDefTypeDocumentoDetalleSubDscto

    Public RecargoPct As Decimal

    <XmlIgnoreAttribute()> _
    Public RecargoPctSpecified As Boolean

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public RecargoMonto As String

    <XmlElementAttribute("SubRecargo")> _
    Public SubRecargo() As DTEDefTypeDocumentoDetalleSubRecargo

    ''' <summary>
    ''' Each enum value in the array becomes a separate CodImpAdic element, in array order.
    ''' </summary>
    <XmlElementAttribute("CodImpAdic")> _
    Public CodImpAdic() As ImpAdicDTEType

    ''' <summary>
    ''' MontoItem is the last element of a detail line. It is text, so no arithmetic ties it to the
    ''' price and quantity fields.
    ''' </summary>
    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public MontoItem As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoDetalleCdgItem

    Public TpoCodigo As String

    Public VlrCodigo As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoDetalleRetenedor

    ''' <summary>
    ''' IndAgente has no Specified flag, so it is always written. The three amount strings that
    ''' follow are omitted when Nothing.
    ''' </summary>
    Public IndAgente As DTEDefTypeDocumentoDetalleRetenedorIndAgente

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public MntBaseFaena As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public MntMargComer As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public PrcConsFinal As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoDetalleSubcantidad

    ''' <summary>
    ''' SubQty is a Decimal with no flag, so it is always present and writes 0 if left unset.
    ''' </summary>
    Public SubQty As Decimal

    Public SubCod As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoDetalleOtrMnda

    ''' <summary>
    ''' PrcOtrMon is always written. FctConv and the amount fields below it only appear when their
    ''' Specified flags are set.
    ''' </summary>
    Public PrcOtrMon As Decimal

    Public Moneda As String

    Public FctConv As Decimal

    <XmlIgnoreAttribute()> _
    Public FctConvSpecified As Boolean

    Public DctoOtrMnda As Decimal

    <XmlIgnoreAttribute()> _
    Public DctoOtrMndaSpecified As Boolean

    Public RecargoOtrMnda As Decimal

    <XmlIgnoreAttribute()> _
    Public RecargoOtrMndaSpecified As Boolean

    Public MontoItemOtrMnda As Decimal

    <XmlIgnoreAttribute()> _
    Public MontoItemOtrMndaSpecified As Boolean
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoDetalleSubDscto

    ''' <summary>
    ''' Both TipoDscto and ValorDscto are always written, because neither has a Specified partner.
    ''' </summary>
    Public TipoDscto As DineroPorcentajeType

    Public ValorDscto As Decimal
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoDetalleSubRecargo

    ''' <summary>
    ''' The same rule applies here: TipoRecargo and ValorRecargo are always written.
    ''' </summary>
    Public TipoRecargo As DineroPorcentajeType

    Public ValorRecargo As Decimal
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoSubTotInfo

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public NroSTI As String

    Public GlosaSTI As String

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public OrdenSTI As String

    ''' <summary>
    ''' Each subtotal is written only when its matching Specified flag is True, so any mix of them
    ''' can be sent.
    ''' </summary>
    Public SubTotNetoSTI As Decimal

    <XmlIgnoreAttribute()> _
    Public SubTotNetoSTISpecified As Boolean

    Public SubTotIVASTI As Decimal

    <XmlIgnoreAttribute()> _
    Public SubTotIVASTISpecified As Boolean

    Public SubTotAdicSTI As Decimal

    <XmlIgnoreAttribute()> _
    Public SubTotAdicSTISpecified As Boolean

    Public SubTotExeSTI As Decimal

    <XmlIgnoreAttribute()> _
    Public SubTotExeSTISpecified As Boolean

    Public ValSubtotSTI As Decimal

    <XmlIgnoreAttribute()> _
    Public ValSubtotSTISpecified As Boolean

    ''' <summary>
    ''' Each string becomes one LineasDeta element with positiveInteger text, listed in array order.
    ''' </summary>
    <XmlElementAttribute("LineasDeta", DataType:="positiveInteger")> _
    Public LineasDeta() As String
End Class

''' <summary>
''' These attributes are fully qualified where other classes rely on imports, but the serialization
''' behaviour is identical.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoDscRcgGlobal
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinDR As String
    
    ''' <summary>
    ''' TpoMov, TpoValor and ValorDR are always written, with ValorDR showing 0 when unset.
    ''' ValorDROtrMnda and IndExeDR, by contrast, depend on their Specified flags.
    ''' </summary>
    Public TpoMov As DTEDefTypeDocumentoDscRcgGlobalTpoMov
    
    Public GlosaDR As String
    
    Public TpoValor As DineroPorcentajeType
    
    Public ValorDR As Decimal
    
    Public ValorDROtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ValorDROtrMndaSpecified As Boolean
    
    Public IndExeDR As DTEDefTypeDocumentoDscRcgGlobalIndExeDR
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndExeDRSpecified As Boolean
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoReferencia
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinRef As String
    
    Public TpoDocRef As String
    
    ''' <summary>
    ''' IndGlobal is written only when IndGlobalSpecified is True.
    ''' </summary>
    Public IndGlobal As DTEDefTypeDocumentoReferenciaIndGlobal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndGlobalSpecified As Boolean
    
    Public FolioRef As String
    
    Public RUTOtr As String
    
    ''' <summary>
    ''' FchRef has no Specified flag, so it is always written. If never assigned, it emits the Date
    ''' type's default value.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchRef As Date
    
    ''' <summary>
    ''' CodRef appears only when CodRefSpecified is True, while RazonRef is omitted when Nothing.
    ''' </summary>
    Public CodRef As DTEDefTypeDocumentoReferenciaCodRef
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public CodRefSpecified As Boolean
    
    Public RazonRef As String
End Class

<GeneratedCode("xsd", "4.0.30319.1"), _
Serializable(), _
DebuggerStepThrough(), _
DesignerCategory("code"), _
XmlType(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")> _
Public Class DTEDefTypeDocumentoComisiones

    <XmlElementAttribute(DataType:="positiveInteger")> _
    Public NroLinCom As String

    ''' <summary>
    ''' TipoMovim is always written. TasaComision depends on TasaComisionSpecified, and the three
    ''' amount strings are omitted when Nothing.
    ''' </summary>
    Public TipoMovim As DTEDefTypeDocumentoComisionesTipoMovim

    Public Glosa As String

    Public TasaComision As Decimal

    <XmlIgnoreAttribute()> _
    Public TasaComisionSpecified As Boolean

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public ValComNeto As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public ValComExe As String

    <XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public ValComIVA As String
End Class
