' Defines the object model that XmlSerializer maps to and from a DTE XML document. DTEDefType is
' the root element: it holds one of three document bodies in Item and a Signature in the XML
' Digital Signature namespace. There are no methods. Data moves only through nesting, and each
' public field or property becomes an element or attribute according to its attributes. A
' value-type field paired with a ...Specified Boolean is optional: the serializer writes it only
' when the flag is True, and sets the flag when it reads the element. Arrays marked with
' XmlElementAttribute appear as repeated sibling elements with no wrapper element.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.sii.cl/SiiDte"),  _
 System.Xml.Serialization.XmlRootAttribute("DTE", Namespace:="http://www.sii.cl/SiiDte", IsNullable:=false)>  _
Partial Public Class DTEDefType
    
    ''' <summary>
    ''' Item is a choice between three bodies. On write, the element name comes from the runtime
    ''' type of Item, so a DTEDefTypeDocumento instance is written as a Documento element. An object
    ''' of any type outside these three makes serialization fail, and Nothing writes no body at all.
    ''' On read, the element name decides which of the three classes is created.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Documento", GetType(DTEDefTypeDocumento)),  _
     System.Xml.Serialization.XmlElementAttribute("Exportaciones", GetType(DTEDefTypeExportaciones)),  _
     System.Xml.Serialization.XmlElementAttribute("Liquidacion", GetType(DTEDefTypeLiquidacion))>  _
    Public Item As Object
    
    ''' <summary>
    ''' The element is placed in the signature namespace rather than the document's own, so readers
    ''' must match both the local name and that namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.w3.org/2000/09/xmldsig#")>  _
    Public Signature As SignatureType
    
    ''' <summary>
    ''' Written as an attribute. The initializer gives new instances 1.0 unless the caller changes
    ''' it. With no DefaultValueAttribute, the serializer writes the attribute even when it holds
    ''' that value.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.sii.cl/SiiDte")>  _
Partial Public Class DTEDefTypeDocumento
    
    ''' <summary>
    ''' Reference-type members left as Nothing are omitted from the output, so nothing here forces
    ''' the header to be present.
    ''' </summary>
    Public Encabezado As DTEDefTypeDocumentoEncabezado
    
    ''' <summary>
    ''' Each array entry becomes its own Detalle element directly under Documento, in array order.
    ''' Nothing or an empty array writes none. Reading builds the array from the Detalle elements
    ''' found; SubTotInfo, DscRcgGlobal, Referencia and Comisiones below behave the same way.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Detalle")> _
    Public Detalle() As DTEDefTypeDocumentoDetalle
    
    <System.Xml.Serialization.XmlElementAttribute("SubTotInfo")> _
    Public SubTotInfo() As DTEDefTypeDocumentoSubTotInfo
    
    <System.Xml.Serialization.XmlElementAttribute("DscRcgGlobal")> _
    Public DscRcgGlobal() As DTEDefTypeDocumentoDscRcgGlobal
    
    <System.Xml.Serialization.XmlElementAttribute("Referencia")> _
    Public Referencia() As DTEDefTypeDocumentoReferencia
    
    <System.Xml.Serialization.XmlElementAttribute("Comisiones")> _
    Public Comisiones() As DTEDefTypeDocumentoComisiones
    
    Public TED As DTEDefTypeDocumentoTED
    
    ''' <summary>
    ''' Has no DataType, so the full date and time are written as an xs:dateTime. Being a value type
    ''' with no Specified flag, it is always written, as the minimum Date value when never set.
    ''' </summary>
    Public TmstFirma As Date
    
    ''' <summary>
    ''' DataType ID marks the attribute as an XML ID value under the schema type.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")> _
    Public ID As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.sii.cl/SiiDte")>  _
Partial Public Class DTEDefTypeDocumentoEncabezado
    
    Public IdDoc As DTEDefTypeDocumentoEncabezadoIdDoc
    
    Public Emisor As DTEDefTypeDocumentoEncabezadoEmisor
    
    ''' <summary>
    ''' A plain String element is left out when Nothing, so optional text values here need no
    ''' Specified flag.
    ''' </summary>
    Public RUTMandante As String
    
    Public Receptor As DTEDefTypeDocumentoEncabezadoReceptor
    
    Public RUTSolicita As String
    
    Public Transporte As DTEDefTypeDocumentoEncabezadoTransporte
    
    Public Totales As DTEDefTypeDocumentoEncabezadoTotales
    
    Public OtraMoneda As DTEDefTypeDocumentoEncabezadoOtraMoneda
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.sii.cl/SiiDte")>  _
Partial Public Class DTEDefTypeDocumentoEncabezadoIdDoc
    
    ''' <summary>
    ''' An enum with no Specified flag is always written. A field never assigned carries the zero
    ''' value of DTEType.
    ''' </summary>
    Public TipoDTE As DTEType
    
    ''' <summary>
    ''' Held as text with the schema type positiveInteger, so the value's size is not bounded by a
    ''' .NET integer type. Nothing omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")> _
    Public Folio As String
    
    ''' <summary>
    ''' DataType date writes only the calendar date part. Any time of day is dropped on write, so a
    ''' round trip returns midnight of the same day.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public FchEmis As Date
    
    Public IndNoRebaja As DTEDefTypeDocumentoEncabezadoIdDocIndNoRebaja
    
    ''' <summary>
    ''' The serializer writes IndNoRebaja only when this flag is True, and sets the flag when it
    ''' reads the element. Assigning IndNoRebaja without setting the flag leaves it out of the XML;
    ''' every ...Specified pair below works the same way.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public IndNoRebajaSpecified As Boolean
    
    Public TipoDespacho As DTEDefTypeDocumentoEncabezadoIdDocTipoDespacho
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public TipoDespachoSpecified As Boolean
    
    Public IndTraslado As DTEDefTypeDocumentoEncabezadoIdDocIndTraslado
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public IndTrasladoSpecified As Boolean
    
    Public TpoImpresion As DTEDefTypeDocumentoEncabezadoIdDocTpoImpresion
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public TpoImpresionSpecified As Boolean
    
    Public IndServicio As DTEDefTypeDocumentoEncabezadoIdDocIndServicio
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public IndServicioSpecified As Boolean
    
    Public MntBruto As DTEDefTypeDocumentoEncabezadoIdDocMntBruto
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public MntBrutoSpecified As Boolean
    
    Public TpoTranCompra As TipoTransCOMPRA
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public TpoTranCompraSpecified As Boolean
    
    Public TpoTranVenta As TipoTransVENTA
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public TpoTranVentaSpecified As Boolean
    
    Public FmaPago As DTEDefTypeDocumentoEncabezadoIdDocFmaPago
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FmaPagoSpecified As Boolean
    
    ''' <summary>
    ''' Unlike FmaPago, this is a String, so Nothing rather than a flag controls whether it is
    ''' written.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")> _
    Public FmaPagExp As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public FchCancel As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FchCancelSpecified As Boolean
    
    ''' <summary>
    ''' MntCancel and SaldoInsol are amounts kept as text with the schema type nonNegativeInteger;
    ''' each is omitted when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public MntCancel As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public SaldoInsol As String
    
    ''' <summary>
    ''' Repeated MntPagos elements, each carrying a payment date, amount and gloss, written in array
    ''' order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("MntPagos")> _
    Public MntPagos() As DTEDefTypeDocumentoEncabezadoIdDocMntPagos
    
    ''' <summary>
    ''' PeriodoDesde and PeriodoHasta have separate flags, and nothing in this class checks that
    ''' both are set or that they are in order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public PeriodoDesde As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public PeriodoDesdeSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public PeriodoHasta As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public PeriodoHastaSpecified As Boolean
    
    Public MedioPago As MedioPagoType
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public MedioPagoSpecified As Boolean
    
    Public TpoCtaPago As DTEDefTypeDocumentoEncabezadoIdDocTpoCtaPago
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public TpoCtaPagoSpecified As Boolean
    
    Public NumCtaPago As String
    
    Public BcoPago As String
    
    Public TermPagoCdg As String
    
    Public TermPagoGlosa As String
    
    ''' <summary>
    ''' Day count kept as positiveInteger text; Nothing omits it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")> _
    Public TermPagoDias As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public FchVenc As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public FchVencSpecified As Boolean
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.sii.cl/SiiDte")>  _
Partial Public Class DTEDefTypeDocumentoEncabezadoIdDocMntPagos
    
    ''' <summary>
    ''' No Specified flag, so every payment entry carries a date, written as the minimum Date value
    ''' if never set.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public FchPago As Date
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")> _
    Public MntPago As String
    
    Public GlosaPagos As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.w3.org/2000/09/xmldsig#")>  _
Partial Public Class SignatureTypeSignedInfo
    
    ''' <summary>
    ''' The three elements are written in declaration order. The class holds one Reference, not a
    ''' list.
    ''' </summary>
    Public CanonicalizationMethod As SignatureTypeSignedInfoCanonicalizationMethod
    
    Public SignatureMethod As SignatureTypeSignedInfoSignatureMethod
    
    Public Reference As SignatureTypeSignedInfoReference
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.w3.org/2000/09/xmldsig#")>  _
Partial Public Class SignatureTypeSignedInfoCanonicalizationMethod
    
    ''' <summary>
    ''' The initializer preselects canonical XML 1.0 as the algorithm identifier. To the serializer
    ''' this is only text, so changing it does not change how anything is canonicalized.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")> _
    Public Algorithm As String = "http://www.w3.org/TR/2001/REC-xml-c14n-20010315"
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.w3.org/2000/09/xmldsig#")>  _
Partial Public Class SignatureTypeSignedInfoSignatureMethod
    
    ''' <summary>
    ''' Written as the URI given by the matching XmlEnumAttribute. A field never assigned holds the
    ''' zero value, which is the first member, RSA-SHA1.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Algorithm As SignatureTypeSignedInfoSignatureMethodAlgorithm
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.w3.org/2000/09/xmldsig#")>  _
Partial Public Class SignatureTypeSignedInfoReference
    
    Public Transforms As SignatureTypeSignedInfoReferenceTransforms
    
    Public DigestMethod As SignatureTypeSignedInfoReferenceDigestMethod
    
    ''' <summary>
    ''' Raw digest bytes, base64-encoded on write and decoded on read. The digest is computed by the
    ''' caller, not by this class.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> _
    Public DigestValue() As Byte
    
    ''' <summary>
    ''' Written as an attribute and omitted when Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")> _
    Public URI As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.w3.org/2000/09/xmldsig#")>  _
Partial Public Class SignatureTypeSignedInfoReferenceDigestMethod
    
    ''' <summary>
    ''' The initializer preselects the SHA-1 digest algorithm identifier. As with canonicalization,
    ''' only the text is stored.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")> _
    Public Algorithm As String = "http://www.w3.org/2000/09/xmldsig#sha1"
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.w3.org/2000/09/xmldsig#")>  _
Partial Public Class SignatureTypeKeyInfo
    
    Public KeyValue As SignatureTypeKeyInfoKeyValue
    
    Public X509Data As SignatureTypeKeyInfoX509Data
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.w3.org/2000/09/xmldsig#")>  _
Partial Public Class SignatureTypeKeyInfoKeyValue
    
    ''' <summary>
    ''' Choice between the two key forms. The runtime type of Item picks the DSAKeyValue or
    ''' RSAKeyValue element name, and any other type makes serialization fail.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DSAKeyValue", GetType(SignatureTypeKeyInfoKeyValueDSAKeyValue)),  _
     System.Xml.Serialization.XmlElementAttribute("RSAKeyValue", GetType(SignatureTypeKeyInfoKeyValueRSAKeyValue))>  _
    Public Item As Object
End Class

''' <summary>
''' Exposes properties over private fields, where the classes above use public fields. XmlSerializer
''' serializes only the public properties, so each value appears once. The root attribute also lets
''' a Signature be serialized on its own, outside a DTE.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.w3.org/2000/09/xmldsig#"),  _
 System.Xml.Serialization.XmlRootAttribute("Signature", [Namespace]:="http://www.w3.org/2000/09/xmldsig#", IsNullable:=false)>  _
Public Class SignatureType
    
    Private signedInfoField As SignatureTypeSignedInfo
    
    Private signatureValueField As Byte()
    
    Private keyInfoField As SignatureTypeKeyInfo
    
    Public Property SignedInfo() As SignatureTypeSignedInfo
        Get
            Return Me.signedInfoField
        End Get
        Set
            Me.signedInfoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Signature bytes are base64-encoded on write and decoded on read. The property stores the
    ''' array reference it is given.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Property SignatureValue() As Byte()
        Get
            Return Me.signatureValueField
        End Get
        Set
            Me.signatureValueField = value
        End Set
    End Property
    
    Public Property KeyInfo() As SignatureTypeKeyInfo
        Get
            Return Me.keyInfoField
        End Get
        Set
            Me.keyInfoField = value
        End Set
    End Property
    
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Class SignatureTypeSignedInfoReferenceTransforms
    
    Private transformField As SignatureTypeSignedInfoReferenceTransformsTransform
    
    ''' <summary>
    ''' Holds a single Transform element, so only one transform can be expressed.
    ''' </summary>
    Public Property Transform() As SignatureTypeSignedInfoReferenceTransformsTransform
        Get
            Return Me.transformField
        End Get
        Set
            Me.transformField = value
        End Set
    End Property
    
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Class SignatureTypeSignedInfoReferenceTransformsTransform

    ''' <summary>
    ''' Has no initializer, so an unset Algorithm is Nothing and the attribute is left out of the
    ''' Transform element.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
    Public Algorithm As String
End Class

''' <summary>
''' XmlEnumAttribute maps each member to the algorithm URI written in the XML. Reading any URI other
''' than these two makes deserialization fail.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 Global.System.SerializableAttribute(),  _
 Global.System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Enum SignatureTypeSignedInfoSignatureMethodAlgorithm
    <Global.System.Xml.Serialization.XmlEnumAttribute("http://www.w3.org/2000/09/xmldsig#rsa-sha1")>  _
    httpwwww3org200009xmldsigrsasha1
    <Global.System.Xml.Serialization.XmlEnumAttribute("http://www.w3.org/2000/09/xmldsig#dsa-sha1")>  _
    httpwwww3org200009xmldsigdsasha1
End Enum
