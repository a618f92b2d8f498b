' Maps an electronic tax document and parts of its XML signature onto plain classes that
' XmlSerializer reads and writes. The document's pieces nest as fields: the emitter holds
' GuiaExport, the receiver holds Extranjero, transport holds Chofer and Aduana, and totals hold
' ImptoReten and Comisiones. Detail lines, subtotals and commission lines have their own classes
' with their own nested parts. There are no methods, so data moves only through public fields,
' which the serializer writes as child elements in declaration order. Optional value-type fields
' are paired with an ignored Boolean ending in Specified, which callers set before writing and the
' serializer sets when reading.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Xml.Serialization

''' <summary>
''' Holds the four DSA key parameters of a signature's KeyValue, in the W3C XML Signature namespace
''' rather than the document namespace. AnonymousType means the schema defines this type inline, so
''' no named type is written for it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Class SignatureTypeKeyInfoKeyValueDSAKeyValue
    
    ''' <summary>
    ''' With DataType base64Binary, the byte array is written as Base64 text inside the element. A
    ''' field left as Nothing is omitted, so P, Q, G and Y each appear only when assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public P() As Byte
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Q() As Byte
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public G() As Byte
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Y() As Byte
End Class

''' <summary>
''' Holds an RSA public key as two Base64 elements in the XML Signature namespace; it is the RSA
''' counterpart of the DSA class above.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Class SignatureTypeKeyInfoKeyValueRSAKeyValue
    
    ''' <summary>
    ''' Modulus comes before Exponent because fields are written in declaration order, and the
    ''' signature schema expects that sequence.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Modulus() As Byte
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Exponent() As Byte
End Class

''' <summary>
''' Wraps the signer's certificate as a single Base64 element under X509Data.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Class SignatureTypeKeyInfoX509Data
    
    ''' <summary>
    ''' Holds the raw certificate bytes, for example DER-encoded, which the serializer
    ''' Base64-encodes on write and decodes on read. It is not parsed or checked here.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public X509Certificate() As Byte
End Class

''' <summary>
''' Emitter block of the document header. String fields left as Nothing produce no element, so only
''' the fields that were filled are written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoEmisor
    
    Public RUTEmisor As String
    
    Public RznSoc As String
    
    Public GiroEmis As String
    
    ''' <summary>
    ''' Because XmlElement names an array, each entry becomes its own sibling Telefono element with
    ''' no wrapper. A two-item array writes two Telefono elements, while Nothing or an empty array
    ''' writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Telefono")>  _
    Public Telefono() As String
    
    Public CorreoEmisor As String
    
    ''' <summary>
    ''' Repeated Acteco elements are stored as strings, so values are not limited by .NET integer
    ''' ranges. The caller must supply digit-only text that meets the positiveInteger type.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Acteco", DataType:="positiveInteger")>  _
    Public Acteco() As String
    
    ''' <summary>
    ''' Optional nested block. Leaving it as Nothing drops the whole GuiaExport element along with
    ''' its children.
    ''' </summary>
    Public GuiaExport As DTEDefTypeDocumentoEncabezadoEmisorGuiaExport
    
    Public Sucursal As String
    
    ''' <summary>
    ''' This number is held as a String with a positiveInteger data type, so Nothing omits it,
    ''' unlike Decimal fields, which need a Specified flag.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CdgSIISucur As String
    
    Public DirOrigen As String
    
    Public CmnaOrigen As String
    
    Public CiudadOrigen As String
    
    Public CdgVendedor As String
    
    Public IdAdicEmisor As String
End Class

''' <summary>
''' Nested under the emitter, it combines an enumerated code, an authorization number and a date,
''' two of which are optional value types.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoEmisorGuiaExport
    
    ''' <summary>
    ''' This enum-typed field cannot be Nothing, so it is written only when CdgTrasladoSpecified is
    ''' True.
    ''' </summary>
    Public CdgTraslado As DTEDefTypeDocumentoEncabezadoEmisorGuiaExportCdgTraslado
    
    ''' <summary>
    ''' XmlIgnore keeps this flag out of the XML. The serializer reads it to decide whether to write
    ''' CdgTraslado and sets it True when the element is present on read. If the flag stays False,
    ''' any value assigned to CdgTraslado is silently dropped.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public CdgTrasladoSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public FolioAut As String
    
    ''' <summary>
    ''' The date data type writes only the date part, so any time of day in the Date value is lost.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchAut As Date
    
    ''' <summary>
    ''' This flag must be set True for FchAut to be written. Otherwise the element is skipped, even
    ''' when a date has been assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchAutSpecified As Boolean
End Class

''' <summary>
''' Receiver block of the header. All its fields are references, so each is optional by being left
''' as Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoReceptor
    
    Public RUTRecep As String
    
    Public CdgIntRecep As String
    
    Public RznSocRecep As String
    
    ''' <summary>
    ''' Optional child block holding NumId and Nacionalidad. It appears only when an instance is
    ''' assigned.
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

''' <summary>
''' Two optional strings that go inside the receiver's Extranjero element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoReceptorExtranjero
    
    Public NumId As String
    
    Public Nacionalidad As String
End Class

''' <summary>
''' Transport block of the header, holding plain strings plus the Chofer and Aduana sub-blocks.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoTransporte
    
    Public Patente As String
    
    Public RUTTrans As String
    
    ''' <summary>
    ''' Assigning a Chofer instance writes the Chofer element even when both of its strings are
    ''' Nothing, in which case the element is empty.
    ''' </summary>
    Public Chofer As DTEDefTypeDocumentoEncabezadoTransporteChofer
    
    Public DirDest As String
    
    Public CmnaDest As String
    
    Public CiudadDest As String
    
    ''' <summary>
    ''' Customs sub-block. It is written only when assigned, and it carries most of the optional
    ''' numeric fields of the header.
    ''' </summary>
    Public Aduana As DTEDefTypeDocumentoEncabezadoTransporteAduana
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoTransporteChofer
    
    Public RUTChofer As String
    
    Public NombreChofer As String
End Class

''' <summary>
''' Customs data. Codes are strings typed as positiveInteger, while amounts and weights are Decimal
''' fields with Specified flags.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoTransporteAduana
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodModVenta As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodClauVenta As String
    
    ''' <summary>
    ''' Decimal defaults to 0, so without its flag this field would always be written. For example,
    ''' if TotClauVenta is 0 and TotClauVentaSpecified is False, no element is written.
    ''' </summary>
    Public TotClauVenta As Decimal
    
    ''' <summary>
    ''' Controls whether TotClauVenta is written. It is set True when the element is read from XML.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TotClauVentaSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodViaTransp As String
    
    Public NombreTransp As String
    
    Public RUTCiaTransp As String
    
    Public NomCiaTransp As String
    
    Public IdAdicTransp As String
    
    Public Booking As String
    
    Public Operador As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodPtoEmbarque As String
    
    Public IdAdicPtoEmb As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodPtoDesemb As String
    
    Public IdAdicPtoDesemb As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Tara As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodUnidMedTara As String
    
    ''' <summary>
    ''' Decimals are written with a dot and no culture formatting. For example, 1250.5 with
    ''' PesoBrutoSpecified True gives the text 1250.5.
    ''' </summary>
    Public PesoBruto As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PesoBrutoSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodUnidPesoBruto As String
    
    Public PesoNeto As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PesoNetoSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodUnidPesoNeto As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public TotItems As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public TotBultos As String
    
    ''' <summary>
    ''' Repeated TipoBultos elements with no wrapper. Each array entry writes one element in array
    ''' order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TipoBultos")>  _
    Public TipoBultos() As DTEDefTypeDocumentoEncabezadoTransporteAduanaTipoBultos
    
    Public MntFlete As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MntFleteSpecified As Boolean
    
    Public MntSeguro As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MntSeguroSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodPaisRecep As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodPaisDestin As String
End Class

''' <summary>
''' One TipoBultos entry. Its two counts are positiveInteger strings and the remaining fields are
''' optional text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoTransporteAduanaTipoBultos
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodTpoBultos As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CantBultos As String
    
    Public Marcas As String
    
    Public IdContainer As String
    
    Public Sello As String
    
    Public EmisorSello As String
End Class

''' <summary>
''' Header totals. Integer amounts are stored as strings with nonNegativeInteger or integer data
''' types, and TasaIVA is the only Decimal field.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoTotales
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntNeto As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntExe As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntBase As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntMargenCom As String
    
    ''' <summary>
    ''' TasaIVA is written only when TasaIVASpecified is True, so a rate of 0 is not written unless
    ''' the flag is set.
    ''' </summary>
    Public TasaIVA As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TasaIVASpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public IVA As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public IVAProp As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public IVATerc As String
    
    ''' <summary>
    ''' Each retained-tax entry becomes a repeated ImptoReten element placed between IVATerc and
    ''' IVANoRet, following field order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ImptoReten")>  _
    Public ImptoReten() As DTEDefTypeDocumentoEncabezadoTotalesImptoReten
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public IVANoRet As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public CredEC As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public GrntDep As String
    
    Public Comisiones As DTEDefTypeDocumentoEncabezadoTotalesComisiones
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntTotal As String
    
    ''' <summary>
    ''' This field and the three after it use the integer data type, so their text may carry a minus
    ''' sign, unlike the nonNegativeInteger amounts above.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MontoNF As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MontoPeriodo As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public SaldoAnterior As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public VlrPagar As String
End Class

''' <summary>
''' One ImptoReten entry inside the totals, holding a tax code, an optional rate and an amount.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoTotalesImptoReten
    
    ''' <summary>
    ''' This enum value is always written, because an enum field has no Nothing state and has no
    ''' Specified partner here.
    ''' </summary>
    Public TipoImp As ImpAdicDTEType
    
    Public TasaImp As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TasaImpSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public MontoImp As String
End Class

''' <summary>
''' Commission totals nested in the header totals. All three values are optional nonNegativeInteger
''' strings.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoTotalesComisiones
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public ValComNeto As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public ValComExe As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public ValComIVA As String
End Class

''' <summary>
''' Totals restated in another currency. Most amounts are Decimals gated by Specified flags.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoOtraMoneda
    
    ''' <summary>
    ''' The currency code is an enum with no flag, so it is written whenever OtraMoneda is present.
    ''' </summary>
    Public TpoMoneda As TipMonType
    
    Public TpoCambio As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TpoCambioSpecified As Boolean
    
    Public MntNetoOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MntNetoOtrMndaSpecified As Boolean
    
    Public MntExeOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MntExeOtrMndaSpecified As Boolean
    
    Public MntFaeCarneOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MntFaeCarneOtrMndaSpecified As Boolean
    
    Public MntMargComOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MntMargComOtrMndaSpecified As Boolean
    
    Public IVAOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IVAOtrMndaSpecified As Boolean
    
    ''' <summary>
    ''' Repeated ImpRetOtrMnda entries written between IVAOtrMnda and IVANoRetOtrMnda.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("ImpRetOtrMnda")>  _
    Public ImpRetOtrMnda() As DTEDefTypeDocumentoEncabezadoOtraMonedaImpRetOtrMnda
    
    Public IVANoRetOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IVANoRetOtrMndaSpecified As Boolean
    
    ''' <summary>
    ''' This field has no Specified partner, so it is always written, as 0 if never assigned.
    ''' </summary>
    Public MntTotOtrMnda As Decimal
End Class

''' <summary>
''' One retained tax in the other currency. Its rate is optional, but VlrImpOtrMnda is always
''' written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoEncabezadoOtraMonedaImpRetOtrMnda
    
    Public TipoImpOtrMnda As ImpAdicDTEType
    
    Public TasaImpOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TasaImpOtrMndaSpecified As Boolean
    
    ''' <summary>
    ''' With no Specified flag, VlrImpOtrMnda is written on every entry.
    ''' </summary>
    Public VlrImpOtrMnda As Decimal
End Class

''' <summary>
''' One detail line of the document. It mixes optional strings, repeated child elements, and Decimal
''' or Date fields paired with Specified flags.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoDetalle
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinDet As String
    
    ''' <summary>
    ''' Zero or more CdgItem elements, each holding one type and value pair of item codes.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CdgItem")>  _
    Public CdgItem() As DTEDefTypeDocumentoDetalleCdgItem
    
    ''' <summary>
    ''' Enum field gated by IndExeSpecified. When the flag is False the line carries no IndExe
    ''' element.
    ''' </summary>
    Public IndExe As DTEDefTypeDocumentoDetalleIndExe
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndExeSpecified As Boolean
    
    Public Retenedor As DTEDefTypeDocumentoDetalleRetenedor
    
    Public NmbItem As String
    
    Public DscItem As String
    
    Public QtyRef As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public QtyRefSpecified As Boolean
    
    Public UnmdRef As String
    
    Public PrcRef As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PrcRefSpecified As Boolean
    
    Public QtyItem As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public QtyItemSpecified As Boolean
    
    ''' <summary>
    ''' Repeated Subcantidad entries, each holding a quantity and a code.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Subcantidad")>  _
    Public Subcantidad() As DTEDefTypeDocumentoDetalleSubcantidad
    
    ''' <summary>
    ''' Only the date part is written, and only when FchElaborSpecified is True. FchVencim below
    ''' follows the same rule.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchElabor As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchElaborSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchVencim As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchVencimSpecified As Boolean
    
    Public UnmdItem As String
    
    Public PrcItem As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PrcItemSpecified As Boolean
    
    ''' <summary>
    ''' Optional block with the line's price and amounts in another currency.
    ''' </summary>
    Public OtrMnda As DTEDefTypeDocumentoDetalleOtrMnda
    
    ''' <summary>
    ''' For example, DescuentoPct 10 with its flag set writes 10, while DescuentoMonto is a separate
    ''' optional positiveInteger string.
    ''' </summary>
    Public DescuentoPct As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public DescuentoPctSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public DescuentoMonto As String
    
    ''' <summary>
    ''' Repeated SubDscto breakdowns follow DescuentoMonto, because elements are written in field
    ''' order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("SubDscto")>  _
    Public SubDscto() As DTEDefTypeDocumentoDetalleSubDscto
    
    Public RecargoPct As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public RecargoPctSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public RecargoMonto As String
    
    <System.Xml.Serialization.XmlElementAttribute("SubRecargo")>  _
    Public SubRecargo() As DTEDefTypeDocumentoDetalleSubRecargo
    
    ''' <summary>
    ''' Each enum value in the array becomes its own CodImpAdic element. Nothing writes none.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CodImpAdic")>  _
    Public CodImpAdic() As ImpAdicDTEType
    
    ''' <summary>
    ''' The line amount as nonNegativeInteger text. It is the last element of the line because it is
    ''' declared last.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MontoItem As String
End Class

''' <summary>
''' One item code pair, written as two optional string elements.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoDetalleCdgItem
    
    Public TpoCodigo As String
    
    Public VlrCodigo As String
End Class

''' <summary>
''' Retention data for a detail line. IndAgente is an enum without a flag, so it is always written
''' when Retenedor is set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoDetalleRetenedor
    
    Public IndAgente As DTEDefTypeDocumentoDetalleRetenedorIndAgente
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntBaseFaena As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntMargComer As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public PrcConsFinal As String
End Class

''' <summary>
''' One Subcantidad entry. SubQty is a Decimal with no flag, so it is always written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoDetalleSubcantidad
    
    ''' <summary>
    ''' Written even when 0, since no Specified flag exists for it.
    ''' </summary>
    Public SubQty As Decimal
    
    Public SubCod As String
End Class

''' <summary>
''' Per-line amounts in another currency. PrcOtrMon and Moneda come first, and four optional
''' Decimals follow.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoDetalleOtrMnda
    
    ''' <summary>
    ''' PrcOtrMon has no flag and is always written whenever OtrMnda is assigned.
    ''' </summary>
    Public PrcOtrMon As Decimal
    
    Public Moneda As String
    
    Public FctConv As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FctConvSpecified As Boolean
    
    Public DctoOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public DctoOtrMndaSpecified As Boolean
    
    Public RecargoOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public RecargoOtrMndaSpecified As Boolean
    
    Public MontoItemOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MontoItemOtrMndaSpecified As Boolean
End Class

''' <summary>
''' One discount breakdown. TipoDscto says how ValorDscto is read, and both are always written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoDetalleSubDscto
    
    Public TipoDscto As DineroPorcentajeType
    
    ''' <summary>
    ''' Always written because it has no Specified partner, so an unset value appears as 0.
    ''' </summary>
    Public ValorDscto As Decimal
End Class

''' <summary>
''' One surcharge breakdown, mirroring SubDscto with TipoRecargo and ValorRecargo.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoDetalleSubRecargo
    
    Public TipoRecargo As DineroPorcentajeType
    
    Public ValorRecargo As Decimal
End Class

''' <summary>
''' One subtotal block. Its optional Decimal amounts are gated by Specified flags, and LineasDeta
''' lists detail line numbers.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoSubTotInfo
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroSTI As String
    
    Public GlosaSTI As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public OrdenSTI As String
    
    Public SubTotNetoSTI As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotNetoSTISpecified As Boolean
    
    Public SubTotIVASTI As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotIVASTISpecified As Boolean
    
    Public SubTotAdicSTI As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotAdicSTISpecified As Boolean
    
    Public SubTotExeSTI As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public SubTotExeSTISpecified As Boolean
    
    Public ValSubtotSTI As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public ValSubtotSTISpecified As Boolean
    
    ''' <summary>
    ''' Each entry writes one LineasDeta element as positiveInteger text. For example, entries 1 and
    ''' 3 write two sibling elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("LineasDeta", DataType:="positiveInteger")>  _
    Public LineasDeta() As String
End Class


''' <summary>
''' One commission or charge line of the document. It is separate from the commission totals class,
''' although three field names are the same.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoComisiones
    
    ''' <summary>
    ''' Line number kept as positiveInteger text and written first because it is declared first.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinCom As String
    
    ''' <summary>
    ''' This enum has no Specified flag, so it is always written on every commission line.
    ''' </summary>
    Public TipoMovim As DTEDefTypeDocumentoComisionesTipoMovim
    
    Public Glosa As String
    
    Public TasaComision As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TasaComisionSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public ValComNeto As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public ValComExe As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public ValComIVA As String
End Class
