Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml

''' <summary>
''' One DscRcgGlobal row. AnonymousType:=True means the schema type has no name of its own, so the
''' class name never appears in the XML; only the enclosing element name and these field names do.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesDscRcgGlobal

	''' <summary>
	''' XmlSerializer maps unbounded XSD integer types to String. The value is therefore text, these
	''' classes do no numeric range check, and the caller must put digits greater than zero here for
	''' the schema to accept it.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
	Public NroLinDR As String

	''' <summary>
	''' An enum field has no Specified flag, so it is written on every serialize. When unset it
	''' holds the enum's zero value.
	''' </summary>
	Public TpoMov As DTEDefTypeExportacionesDscRcgGlobalTpoMov

	Public GlosaDR As String

	Public TpoValor As DTEDefTypeExportacionesDscRcgGlobalTpoValor

	''' <summary>
	''' ValorDR is a Decimal without a Specified flag, so it is emitted even when it is 0.
	''' </summary>
	Public ValorDR As Decimal

	Public ValorDROtrMnda As Decimal

	''' <summary>
	''' XmlSerializer writes ValorDROtrMnda only when this flag is True, and it sets the flag True
	''' when the element is read. For example, ValorDROtrMnda = 12.5 with the flag left False
	''' produces no ValorDROtrMnda element at all.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public ValorDROtrMndaSpecified As Boolean

	Public IndExeDR As DTEDefTypeExportacionesDscRcgGlobalIndExeDR

	''' <summary>
	''' The same pairing applies to IndExeDR. An enum can never be Nothing, so only this flag can
	''' mark it absent.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>  _
	Public IndExeDRSpecified As Boolean
End Class

''' <summary>
''' A Referencia row of DTEDefTypeExportaciones. Unlike DTEDefTypeLiquidacionReferencia, it also
''' carries RUTOtr and IdAdicOtr.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesReferencia

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public NroLinRef As String

	Public TpoDocRef As String

	Public IndGlobal As DTEDefTypeExportacionesReferenciaIndGlobal

	''' <summary>
	''' This flag decides whether IndGlobal is emitted. Without it, the enum's zero value would
	''' always be written.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public IndGlobalSpecified As Boolean

	Public FolioRef As String

	Public RUTOtr As String

	Public IdAdicOtr As String

	''' <summary>
	''' The date DataType writes only the date part. The time of day is dropped on write and reads
	''' back as midnight. With no Specified flag, an unset FchRef is still written, as the minimum
	''' Date value.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FchRef As Date

	Public CodRef As DTEDefTypeExportacionesReferenciaCodRef

	''' <summary>
	''' This flag controls whether CodRef is written, following the same rule as the other Specified
	''' flags.
	''' </summary>
	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public CodRefSpecified As Boolean

	Public RazonRef As String
End Class

''' <summary>
''' The TED block of DTEDefTypeExportaciones: DD holds the data and FRMT holds the signature bytes,
''' with a version attribute on the element itself.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTED

	Public DD As DTEDefTypeExportacionesTEDDD

	Public FRMT As DTEDefTypeExportacionesTEDFRMT

	''' <summary>
	''' This field is written as an attribute of the TED element rather than as a child element.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>  _
	Public version As String

	''' <summary>
	''' XmlSerializer calls this parameterless constructor before filling fields, so version starts
	''' as "1.0" and an incoming version attribute overwrites it. No DefaultValue attribute is
	''' present, so the value is written on every serialize unless it is set to Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me.version = "1.0"
	End Sub
End Class

''' <summary>
''' The DD content of the Exportaciones stamp. Element order follows field order, so reordering
''' these fields changes the XML that is produced.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTEDDD

	Public RE As String

	''' <summary>
	''' TD is typed with EXPType, while the Liquidacion stamp uses LIQType. A value cannot be copied
	''' between the two without conversion.
	''' </summary>
	Public TD As EXPType

	''' <summary>
	''' F is a positiveInteger held as text, like the other positiveInteger fields.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public F As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FE As Date

	Public RR As String

	Public RSR As String

	''' <summary>
	''' MNT is a Decimal here, whereas DTEDefTypeLiquidacionTEDDD.MNT is an integer string. Code
	''' filling both must convert between the two.
	''' </summary>
	Public MNT As Decimal

	Public IT1 As String

	''' <summary>
	''' The nested CAF holds its own DA data and FRMA signature, each carrying its own version and
	''' algoritmo defaults.
	''' </summary>
	Public CAF As DTEDefTypeExportacionesTEDDDCAF

	''' <summary>
	''' No DataType is given, so TSTED is written as a full xs:dateTime including the time. Whether
	''' an offset appears depends on the DateTime.Kind of the value.
	''' </summary>
	Public TSTED As Date
End Class

''' <summary>
''' The CAF element inside the Exportaciones stamp. It pairs the DA data with the FRMA signature
''' over it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeExportacionesTEDDDCAF

	Public DA As DTEDefTypeExportacionesTEDDDCAFDA

	Public FRMA As DTEDefTypeExportacionesTEDDDCAFFRMA

	<System.Xml.Serialization.XmlAttributeAttribute()>
	Public version As String

	''' <summary>
	''' This constructor seeds the version attribute in the same way as the TED constructor, and the
	''' same overwrite-on-read behaviour applies.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me.version = "1.0"
	End Sub
End Class

''' <summary>
''' The DA content of the CAF. It holds RE, RS, TD, a number range, a date, one public-key element
''' and IDK.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesTEDDDCAFDA

	Public RE As String

	Public RS As String

	Public TD As EXPType

	''' <summary>
	''' RNG carries the D and H bounds as positiveInteger strings. Nothing in these classes checks
	''' that D is not greater than H.
	''' </summary>
	Public RNG As DTEDefTypeExportacionesTEDDDCAFDARNG

	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FA As Date

	''' <summary>
	''' Exactly one key element is held here. XmlSerializer picks the element name from the runtime
	''' type, writing a ...DSAPK instance as DSAPK and a ...RSAPK instance as RSAPK. On read, the
	''' element name decides which type is created. Any other type in Item makes serialization fail.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("DSAPK", GetType(DTEDefTypeExportacionesTEDDDCAFDADSAPK)),
	 System.Xml.Serialization.XmlElementAttribute("RSAPK", GetType(DTEDefTypeExportacionesTEDDDCAFDARSAPK))>
	Public Item As Object

	''' <summary>
	''' IDK is a plain Long. It has no Specified flag, so it is always written, as 0 when unset.
	''' </summary>
	Public IDK As Long
End Class

''' <summary>
''' Holds the D and H bounds of the range.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeExportacionesTEDDDCAFDARNG

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public D As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public H As String
End Class

''' <summary>
''' The DSAPK key form has four byte-array parts. The base64Binary DataType turns each array into
''' base64 text, and an array left as Nothing omits its element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeExportacionesTEDDDCAFDADSAPK

	<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
	Public P() As Byte

	<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
	Public Q() As Byte

	<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
	Public G() As Byte

	<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
	Public Y() As Byte
End Class

''' <summary>
''' The RSAPK key form has two byte-array parts, M and E, each written as base64 text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeExportacionesTEDDDCAFDARSAPK

	<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
	Public M() As Byte

	<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
	Public E() As Byte
End Class

''' <summary>
''' The FRMA signature element: an algoritmo attribute plus the signature bytes as text content.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeExportacionesTEDDDCAFFRMA

	<System.Xml.Serialization.XmlAttributeAttribute()>
	Public algoritmo As String

	''' <summary>
	''' XmlText makes the byte array the element's own text, base64-encoded, beside the algoritmo
	''' attribute. The element therefore has no child elements.
	''' </summary>
	<System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>
	Public Value() As Byte

	''' <summary>
	''' The constructor gives algoritmo its default, so a new FRMA writes algoritmo="SHA1withRSA"
	''' unless the caller changes it.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me.algoritmo = "SHA1withRSA"
	End Sub
End Class

''' <summary>
''' The FRMT signature element of the stamp. It uses the same attribute-plus-text layout as FRMA,
''' but with an enum attribute.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeExportacionesTEDFRMT

	''' <summary>
	''' This enum attribute has no constructor default and no Specified flag. It is written on every
	''' serialize, as the enum's zero member when unset.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute()>
	Public algoritmo As DTEDefTypeExportacionesTEDFRMTAlgoritmo

	<System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>
	Public Value() As Byte
End Class

''' <summary>
''' The root of a Liquidacion document. Its children are written in field order: Encabezado, the
''' repeated lists, TED, then TmstFirma, with ID as an attribute.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacion

	Public Encabezado As DTEDefTypeLiquidacionEncabezado

	''' <summary>
	''' A named XmlElementAttribute on an array writes one Detalle element per item directly under
	''' this element, with no wrapping list element. An array that is Nothing or empty writes none.
	''' SubTotInfo, Referencia and Comisiones follow the same rule.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("Detalle")>
	Public Detalle() As DTEDefTypeLiquidacionDetalle

	<System.Xml.Serialization.XmlElementAttribute("SubTotInfo")>
	Public SubTotInfo() As DTEDefTypeLiquidacionSubTotInfo

	<System.Xml.Serialization.XmlElementAttribute("Referencia")>
	Public Referencia() As DTEDefTypeLiquidacionReferencia

	<System.Xml.Serialization.XmlElementAttribute("Comisiones")>
	Public Comisiones() As DTEDefTypeLiquidacionComisiones

	Public TED As DTEDefTypeLiquidacionTED

	''' <summary>
	''' TmstFirma is written as xs:dateTime because no DataType is given, and it is always present
	''' since it has no Specified flag.
	''' </summary>
	Public TmstFirma As Date

	''' <summary>
	''' The ID DataType marks this attribute as an XML ID, so its text must be a name (it cannot
	''' start with a digit). It is the value a signature reference can point to.
	''' </summary>
	<System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>
	Public ID As String
End Class

''' <summary>
''' Groups the four header blocks, which are written in the order IdDoc, Emisor, Receptor, Totales.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionEncabezado

	Public IdDoc As DTEDefTypeLiquidacionEncabezadoIdDoc

	Public Emisor As DTEDefTypeLiquidacionEncabezadoEmisor

	Public Receptor As DTEDefTypeLiquidacionEncabezadoReceptor

	Public Totales As DTEDefTypeLiquidacionEncabezadoTotales
End Class

''' <summary>
''' The IdDoc header. Most optional value fields here come with a ...Specified flag that must be set
''' True to be written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionEncabezadoIdDoc

	''' <summary>
	''' TipoDTE uses LIQType. It has no Specified flag, so it is always written.
	''' </summary>
	Public TipoDTE As LIQType

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public Folio As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FchEmis As Date

	Public IndServicio As DTEDefTypeLiquidacionEncabezadoIdDocIndServicio

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public IndServicioSpecified As Boolean

	''' <summary>
	''' MntBruto is an enum and is emitted only when MntBrutoSpecified is True.
	''' </summary>
	Public MntBruto As DTEDefTypeLiquidacionEncabezadoIdDocMntBruto

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public MntBrutoSpecified As Boolean

	''' <summary>
	''' TpoTranCompra and TpoTranVenta are independent optional enums, each gated by its own flag.
	''' </summary>
	Public TpoTranCompra As TipoTransCOMPRA

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public TpoTranCompraSpecified As Boolean

	Public TpoTranVenta As TipoTransVENTA

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public TpoTranVentaSpecified As Boolean

	Public FmaPago As DTEDefTypeLiquidacionEncabezadoIdDocFmaPago

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public FmaPagoSpecified As Boolean

	''' <summary>
	''' FchCancel is written date-only, and only when FchCancelSpecified is True.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FchCancel As Date

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public FchCancelSpecified As Boolean

	''' <summary>
	''' nonNegativeInteger allows 0, unlike positiveInteger. Being a String, an unset value is
	''' Nothing and the element is left out, so no Specified flag is needed.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>
	Public MntCancel As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>
	Public SaldoInsol As String

	''' <summary>
	''' Each payment becomes its own MntPagos element under IdDoc.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("MntPagos")>
	Public MntPagos() As DTEDefTypeLiquidacionEncabezadoIdDocMntPagos

	''' <summary>
	''' PeriodoDesde and PeriodoHasta are separate optional dates. Setting only one flag writes only
	''' that bound.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public PeriodoDesde As Date

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public PeriodoDesdeSpecified As Boolean

	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public PeriodoHasta As Date

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public PeriodoHastaSpecified As Boolean

	Public MedioPago As MedioPagoType

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public MedioPagoSpecified As Boolean

	Public TpoCtaPago As DTEDefTypeLiquidacionEncabezadoIdDocTpoCtaPago

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public TpoCtaPagoSpecified As Boolean

	Public NumCtaPago As String

	Public BcoPago As String

	Public TermPagoCdg As String

	Public TermPagoGlosa As String

	''' <summary>
	''' TermPagoDias is a positiveInteger held as text. An unset value is Nothing and is omitted.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public TermPagoDias As String

	''' <summary>
	''' FchVenc is written date-only, and only when FchVencSpecified is True.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FchVenc As Date

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public FchVencSpecified As Boolean
End Class

''' <summary>
''' One MntPagos entry: a payment date, an amount as nonNegativeInteger text, and an optional
''' description.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionEncabezadoIdDocMntPagos

	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FchPago As Date

	<System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>
	Public MntPago As String

	Public GlosaPagos As String
End Class

''' <summary>
''' The Emisor block. Its string fields left as Nothing are omitted.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionEncabezadoEmisor

	Public RUTEmisor As String

	Public RznSoc As String

	Public GiroEmis As String

	''' <summary>
	''' Each array item becomes a separate Telefono element, with no wrapper element.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("Telefono")>
	Public Telefono() As String

	Public CorreoEmisor As String

	''' <summary>
	''' Each array item becomes its own Acteco element typed positiveInteger, so every entry must be
	''' digit text greater than zero.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("Acteco", DataType:="positiveInteger")>
	Public Acteco() As String

	Public Sucursal As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public CdgSIISucur As String

	Public DirOrigen As String

	Public CmnaOrigen As String

	Public CiudadOrigen As String

	Public CdgVendedor As String
End Class

''' <summary>
''' The Receptor block. It holds only strings, so leaving a field as Nothing is how an element is
''' omitted.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionEncabezadoReceptor

	Public RUTRecep As String

	Public CdgIntRecep As String

	Public RznSocRecep As String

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
''' The Totales block. Amounts typed integer are held as text, so they may carry any number of
''' digits and a sign.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionEncabezadoTotales

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public MntNeto As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public MntExe As String

	''' <summary>
	''' TasaIVA is a Decimal rate, written only when TasaIVASpecified is True.
	''' </summary>
	Public TasaIVA As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public TasaIVASpecified As Boolean

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public IVA As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public IVAProp As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public IVATerc As String

	''' <summary>
	''' Each retained tax becomes its own ImptoReten element under Totales.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("ImptoReten")>
	Public ImptoReten() As DTEDefTypeLiquidacionEncabezadoTotalesImptoReten

	''' <summary>
	''' This is a single Comisiones element, unlike the repeated DTEDefTypeLiquidacionComisiones
	''' rows on the root.
	''' </summary>
	Public Comisiones As DTEDefTypeLiquidacionEncabezadoTotalesComisiones

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public MntTotal As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public MontoPeriodo As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public SaldoAnterior As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public VlrPagar As String
End Class

''' <summary>
''' One ImptoReten entry: a tax code, an optional rate and an amount.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionEncabezadoTotalesImptoReten

	Public TipoImp As ImpAdicDTEType

	''' <summary>
	''' TasaImp is a Decimal rate, emitted only when TasaImpSpecified is True.
	''' </summary>
	Public TasaImp As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public TasaImpSpecified As Boolean

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public MontoImp As String
End Class

''' <summary>
''' The commission totals in the header. Each of the three values is an integer string.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionEncabezadoTotalesComisiones

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public ValComNeto As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public ValComExe As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public ValComIVA As String
End Class

''' <summary>
''' One Detalle line. Optional numbers and dates use Specified flags, while strings are omitted when
''' Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionDetalle

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public NroLinDet As String

	''' <summary>
	''' Each item code becomes its own CdgItem element ahead of TpoDocLiq.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("CdgItem")>
	Public CdgItem() As DTEDefTypeLiquidacionDetalleCdgItem

	Public TpoDocLiq As String

	Public IndExe As DTEDefTypeLiquidacionDetalleIndExe

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public IndExeSpecified As Boolean

	Public NmbItem As String

	Public DscItem As String

	''' <summary>
	''' QtyRef, PrcRef, QtyItem and PrcItem are Decimals. Each is written only when its own
	''' Specified flag is True.
	''' </summary>
	Public QtyRef As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public QtyRefSpecified As Boolean

	Public UnmdRef As String

	Public PrcRef As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public PrcRefSpecified As Boolean

	Public QtyItem As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public QtyItemSpecified As Boolean

	''' <summary>
	''' Repeated Subcantidad elements. A Nothing array writes none.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("Subcantidad")>
	Public Subcantidad() As DTEDefTypeLiquidacionDetalleSubcantidad

	''' <summary>
	''' FchElabor and FchVencim are written date-only, each gated by its own flag.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FchElabor As Date

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public FchElaborSpecified As Boolean

	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FchVencim As Date

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public FchVencimSpecified As Boolean

	Public UnmdItem As String

	Public PrcItem As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public PrcItemSpecified As Boolean

	''' <summary>
	''' An array of enum values, each written as its own CodImpAdic element. The array being Nothing
	''' marks absence, so no Specified flag is needed.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("CodImpAdic")>
	Public CodImpAdic() As ImpAdicDTEType

	''' <summary>
	''' MontoItem is an integer held as text. It is written whenever it is not Nothing.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public MontoItem As String
End Class

''' <summary>
''' One item code pair: TpoCodigo and VlrCodigo.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionDetalleCdgItem

	Public TpoCodigo As String

	Public VlrCodigo As String
End Class

''' <summary>
''' One Subcantidad entry: SubQty is a Decimal that is always written, and SubCod is text.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionDetalleSubcantidad

	Public SubQty As Decimal

	Public SubCod As String
End Class

''' <summary>
''' One SubTotInfo block. Each of its five Decimal subtotals is optional via its own flag.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionSubTotInfo

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public NroSTI As String

	Public GlosaSTI As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public OrdenSTI As String

	Public SubTotNetoSTI As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public SubTotNetoSTISpecified As Boolean

	Public SubTotIVASTI As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public SubTotIVASTISpecified As Boolean

	Public SubTotAdicSTI As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public SubTotAdicSTISpecified As Boolean

	Public SubTotExeSTI As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public SubTotExeSTISpecified As Boolean

	Public ValSubtotSTI As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public ValSubtotSTISpecified As Boolean

	''' <summary>
	''' Each entry becomes a LineasDeta element holding a positiveInteger line number as text.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute("LineasDeta", DataType:="positiveInteger")>
	Public LineasDeta() As String
End Class

''' <summary>
''' A Referencia row of DTEDefTypeLiquidacion. It has the same gating rules as the Exportaciones
''' version but without RUTOtr and IdAdicOtr.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionReferencia

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public NroLinRef As String

	Public TpoDocRef As String

	Public IndGlobal As DTEDefTypeLiquidacionReferenciaIndGlobal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public IndGlobalSpecified As Boolean

	Public FolioRef As String

	''' <summary>
	''' FchRef is always written, date-only, because it has no Specified flag.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FchRef As Date

	Public CodRef As DTEDefTypeLiquidacionReferenciaCodRef

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public CodRefSpecified As Boolean

	Public RazonRef As String
End Class

''' <summary>
''' One Comisiones row under the root.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionComisiones

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public NroLinCom As String

	''' <summary>
	''' TipoMovim is an enum without a Specified flag, so it is always written.
	''' </summary>
	Public TipoMovim As DTEDefTypeLiquidacionComisionesTipoMovim

	Public Glosa As String

	''' <summary>
	''' TasaComision is a Decimal rate, written only when TasaComisionSpecified is True.
	''' </summary>
	Public TasaComision As Decimal

	<System.Xml.Serialization.XmlIgnoreAttribute()>
	Public TasaComisionSpecified As Boolean

	''' <summary>
	''' The three commission amounts are integer strings. Each is omitted when Nothing.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public ValComNeto As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public ValComExe As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public ValComIVA As String
End Class

''' <summary>
''' The TED block of DTEDefTypeLiquidacion. Its shape matches the Exportaciones TED except for the
''' types of TD and MNT.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionTED

	Public DD As DTEDefTypeLiquidacionTEDDD

	Public FRMT As DTEDefTypeLiquidacionTEDFRMT

	<System.Xml.Serialization.XmlAttributeAttribute()>
	Public version As String

	''' <summary>
	''' This constructor seeds version as "1.0" for new objects, and a value read from XML replaces
	''' it.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me.version = "1.0"
	End Sub
End Class

''' <summary>
''' The DD content of the Liquidacion stamp.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionTEDDD

	Public RE As String

	Public TD As LIQType

	<System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
	Public F As String

	<System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
	Public FE As Date

	Public RR As String

	Public RSR As String

	''' <summary>
	''' MNT is an integer string here, unlike the Decimal in DTEDefTypeExportacionesTEDDD. It is
	''' omitted when Nothing.
	''' </summary>
	<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>
	Public MNT As String

	Public IT1 As String

	Public CAF As DTEDefTypeLiquidacionTEDDDCAF

	''' <summary>
	''' TSTED is written as a full xs:dateTime, time included.
	''' </summary>
	Public TSTED As Date
End Class

''' <summary>
''' The CAF element inside the Liquidacion stamp, holding DA and FRMA.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://www.sii.cl/SiiDte")>
Public Class DTEDefTypeLiquidacionTEDDDCAF

	Public DA As DTEDefTypeLiquidacionTEDDDCAFDA

	Public FRMA As DTEDefTypeLiquidacionTEDDDCAFFRMA

	<System.Xml.Serialization.XmlAttributeAttribute()>
	Public version As String

	''' <summary>
	''' This constructor seeds version as "1.0", matching the other stamp constructors.
	''' </summary>
	Public Sub New()
		MyBase.New
		Me.version = "1.0"
	End Sub
End Class
