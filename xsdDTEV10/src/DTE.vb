' Maps an XML document tree onto plain public-field classes so that the .NET XmlSerializer can
' read and write it. Each class stands for one anonymous schema element in a single shared
' namespace. Its fields become child elements, attributes or text nodes, and elements are written
' in field declaration order. Nesting runs from DTEDefTypeDocumentoTED and DTEDefTypeExportaciones
' down through nested part classes, and arrays tagged with a named XmlElement are written as flat
' repeated siblings. Optional value-type fields are paired with XmlIgnore'd ...Specified flags,
' which decide whether the value is emitted and report whether it was read. The classes hold no
' logic or validation, so callers must fill consistent values before serializing.
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeDocumentoTED

    ''' <summary>
    ''' Becomes a child element named after the field. A Nothing reference omits the whole element
    ''' on write, and the field stays Nothing on read when the element is missing.
    ''' </summary>
    Public DD As DTEDefTypeDocumentoTEDDD

    ''' <summary>
    ''' Goes out after DD because XmlSerializer follows field declaration order, so swapping these
    ''' two declarations swaps the elements in the output.
    ''' </summary>
    Public FRMT As DTEDefTypeDocumentoTEDFRMT

    ''' <summary>
    ''' The initializer runs on construction, so a new instance writes version="1.0" with no extra
    ''' code. On read, the attribute's value replaces it, and the initializer value stays if the
    ''' attribute is absent. With no DefaultValueAttribute the attribute is written even when it
    ''' equals "1.0"; only Nothing drops it.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public version As String = "1.0"

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeDocumentoTEDDD

    ''' <summary>
    ''' String members of this class are skipped when Nothing. FE, MNT and TSTED are value types
    ''' with no Specified companion, so they are written on every serialization.
    ''' </summary>
    Public RE As String

    ''' <summary>
    ''' DTEType has no ...Specified flag beside it, so this element is produced even when the caller
    ''' never assigned the field.
    ''' </summary>
    Public TD As DTEType

    ''' <summary>
    ''' Held as a String, so the serializer does no numeric conversion. The digits go out as given,
    ''' and no integer type's overflow limit applies.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public F As String

    ''' <summary>
    ''' DataType date writes only the calendar part, so any time-of-day is dropped and reads back as
    ''' midnight. An unset field writes the date of Date.MinValue.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public FE As Date

    Public RR As String

    Public RSR As String

    ''' <summary>
    ''' ULong cannot hold a negative, and with no Specified flag the element is always written, so
    ''' an unassigned value goes out as 0.
    ''' </summary>
    Public MNT As ULong

    Public IT1 As String

    ''' <summary>
    ''' Nested element carrying its own DA and FRMA children plus a version attribute; Nothing omits
    ''' it entirely.
    ''' </summary>
    Public CAF As DTEDefTypeDocumentoTEDDDCAF

    ''' <summary>
    ''' Without a DataType this Date is written as a full xs:dateTime, including the time. The
    ''' suffix follows the value's Kind: Local adds the machine's offset, Utc adds Z, and
    ''' Unspecified adds nothing.
    ''' </summary>
    Public TSTED As Date

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeDocumentoTEDDDCAF

    ''' <summary>
    ''' Children are written in the order DA then FRMA, followed by the version attribute.
    ''' </summary>
    Public DA As DTEDefTypeDocumentoTEDDDCAFDA

    Public FRMA As DTEDefTypeDocumentoTEDDDCAFFRMA

    ''' <summary>
    ''' Same initializer rule as the outer version attribute: set on construction, and replaced on
    ''' read only when the attribute is present.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public version As String = "1.0"

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeDocumentoTEDDDCAFDA

    ''' <summary>
    ''' Elements follow declaration order. FA and IDK are value types without Specified flags and
    ''' are always written.
    ''' </summary>
    Public RE As String

    Public RS As String

    Public TD As DTEType

    ''' <summary>
    ''' Holds the two positiveInteger strings D and H; leaving this Nothing drops the element.
    ''' </summary>
    Public RNG As DTEDefTypeDocumentoTEDDDCAFDARNG

    ''' <summary>
    ''' Date-only element, so any time-of-day is discarded on write.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public FA As Date

    ''' <summary>
    ''' One field carries two possible element names. On write, the serializer picks DSAPK or RSAPK
    ''' from Item's runtime type; on read, it creates whichever class matches the element found, so
    ''' callers test it with TypeOf ... Is. Assigning any other type makes Serialize throw
    ''' InvalidOperationException, and Nothing writes neither element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DSAPK", GetType(DTEDefTypeDocumentoTEDDDCAFDADSAPK)), _
     System.Xml.Serialization.XmlElementAttribute("RSAPK", GetType(DTEDefTypeDocumentoTEDDDCAFDARSAPK))> _
    Public Item As Object

    ''' <summary>
    ''' Signed 64-bit and always written, so an unset value goes out as 0.
    ''' </summary>
    Public IDK As Long

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeDocumentoTEDDDCAFDARNG

    ''' <summary>
    ''' Both D and H are positiveInteger text. The class enforces no relation between them, so any
    ''' ordering check belongs in calling code.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")> _
    Public D As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")> _
    Public H As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeDocumentoTEDDDCAFDADSAPK
    ''' <summary>
    ''' Each Byte() is written as base64 text in its own element, in the order P, Q, G, Y. A Nothing
    ''' array omits its element, and on read the base64 text is decoded back to bytes. Example: the
    ''' array {1, 2, 3} is written as the text AQID.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public P As Byte()

    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public Q As Byte()

    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public G As Byte()

    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public Y As Byte()

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeDocumentoTEDDDCAFDARSAPK

    ''' <summary>
    ''' Same base64 handling as the sibling class: M is written, then E, and each is decoded back to
    ''' raw bytes on read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public M As Byte()

    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>
    Public E As Byte()

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeDocumentoTEDDDCAFFRMA

    ''' <summary>
    ''' Written as an attribute on the element whose text is Value. The initializer gives new
    ''' objects "SHA1withRSA", and a read replaces it only when the attribute is present.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public algoritmo As String = "SHA1withRSA"

    ''' <summary>
    ''' XmlText makes the base64 of these bytes the element's own text content instead of a child
    ''' element. That is why the only other member here is an attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>
    Public Value As Byte()

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeDocumentoTEDFRMT

    ''' <summary>
    ''' This algoritmo is an enum with no initializer and no Specified flag, so it is written on
    ''' every serialization, even if never assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>
    Public algoritmo As DTEDefTypeDocumentoTEDFRMTAlgoritmo

    ''' <summary>
    ''' Base64 text content of the element, encoded and decoded the same way as the Value field in
    ''' the CAF signature class.
    ''' </summary>
    <System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>
    Public Value As Byte()

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportaciones

    ''' <summary>
    ''' Children are written in the order Encabezado, the Detalle entries, SubTotInfo, DscRcgGlobal
    ''' and Referencia entries, then TED and finally TmstFirma.
    ''' </summary>
    Public Encabezado As DTEDefTypeExportacionesEncabezado

    ''' <summary>
    ''' A named XmlElement on an array makes each entry a sibling Detalle element with no wrapper. A
    ''' Nothing or empty array writes nothing, and reading a document with no Detalle leaves the
    ''' field Nothing, not an empty array.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Detalle")> _
    Public Detalle() As DTEDefTypeExportacionesDetalle

    ''' <summary>
    ''' Same flat repeated-element rule; entries are written in array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("SubTotInfo")> _
    Public SubTotInfo() As DTEDefTypeExportacionesSubTotInfo

    <System.Xml.Serialization.XmlElementAttribute("DscRcgGlobal")> _
    Public DscRcgGlobal() As DTEDefTypeExportacionesDscRcgGlobal

    <System.Xml.Serialization.XmlElementAttribute("Referencia")> _
    Public Referencia() As DTEDefTypeExportacionesReferencia

    ''' <summary>
    ''' DTEDefTypeExportacionesTED is a distinct class from DTEDefTypeDocumentoTED, so an instance
    ''' of one cannot be assigned to a field of the other without copying field by field.
    ''' </summary>
    Public TED As DTEDefTypeExportacionesTED

    ''' <summary>
    ''' Full dateTime with no Specified flag, so an unset value still writes Date.MinValue with its
    ''' time part.
    ''' </summary>
    Public TmstFirma As Date

    ''' <summary>
    ''' DataType ID marks this as an XML ID attribute. Under XML rules its value must be unique
    ''' within the document and must start with a letter or underscore, not a digit. Nothing omits
    ''' the attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>
    Public ID As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")> _
Partial Public Class DTEDefTypeExportacionesEncabezado

    ''' <summary>
    ''' Six nested parts are written in this order. The serializer skips any part left Nothing,
    ''' without checking whether the schema requires it.
    ''' </summary>
    Public IdDoc As DTEDefTypeExportacionesEncabezadoIdDoc

    Public Emisor As DTEDefTypeExportacionesEncabezadoEmisor

    Public Receptor As DTEDefTypeExportacionesEncabezadoReceptor

    Public Transporte As DTEDefTypeExportacionesEncabezadoTransporte

    Public Totales As DTEDefTypeExportacionesEncabezadoTotales

    Public OtraMoneda As DTEDefTypeExportacionesEncabezadoOtraMoneda

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesEncabezadoIdDoc

    ''' <summary>
    ''' TipoDTE has no Specified flag, so it is always written, unlike TipoDespacho and the other
    ''' optional enums that follow.
    ''' </summary>
    Public TipoDTE As EXPType

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public Folio As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public FchEmis As Date

    ''' <summary>
    ''' Optional enum: it is emitted only when TipoDespachoSpecified is True.
    ''' </summary>
    Public TipoDespacho As DTEDefTypeExportacionesEncabezadoIdDocTipoDespacho

    ''' <summary>
    ''' XmlSerializer writes TipoDespacho only when this flag is True, and sets the flag True on
    ''' read only if the element appeared. Example: assigning TipoDespacho but leaving the flag
    ''' False produces no element at all.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public TipoDespachoSpecified As Boolean

    Public IndServicio As DTEDefTypeExportacionesEncabezadoIdDocIndServicio

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public IndServicioSpecified As Boolean

    Public FmaPago As DTEDefTypeExportacionesEncabezadoIdDocFmaPago

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public FmaPagoSpecified As Boolean

    ''' <summary>
    ''' A String needs no Specified flag, because Nothing already omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public FmaPagExp As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public FchCancel As Date

    ''' <summary>
    ''' Set this flag to True whenever FchCancel should appear. Otherwise the assigned date is
    ''' silently left out.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public FchCancelSpecified As Boolean

    ''' <summary>
    ''' By XSD rules, nonNegativeInteger admits "0" while positiveInteger excludes it. As Strings,
    ''' neither field enforces its range here.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>
    Public MntCancel As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>
    Public SaldoInsol As String

    ''' <summary>
    ''' Each payment entry becomes a repeated MntPagos element, with no wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("MntPagos")>
    Public MntPagos() As DTEDefTypeExportacionesEncabezadoIdDocMntPagos

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public PeriodoDesde As Date

    ''' <summary>
    ''' On read, trust PeriodoDesde only when this flag is True. Otherwise the field holds
    ''' Date.MinValue and means the element was absent.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public PeriodoDesdeSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public PeriodoHasta As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public PeriodoHastaSpecified As Boolean

    Public MedioPago As MedioPagoType

    ''' <summary>
    ''' Controls output of MedioPago in the same way the other Specified flags control their fields.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public MedioPagoSpecified As Boolean

    Public TpoCtaPago As DTEDefTypeExportacionesEncabezadoIdDocTpoCtaPago

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public TpoCtaPagoSpecified As Boolean

    Public NumCtaPago As String

    Public BcoPago As String

    Public TermPagoCdg As String

    Public TermPagoGlosa As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public TermPagoDias As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public FchVenc As Date

    ''' <summary>
    ''' Pairs with FchVenc; left False, the due-date element is omitted whatever FchVenc holds.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public FchVencSpecified As Boolean

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesEncabezadoIdDocMntPagos

    ''' <summary>
    ''' FchPago has no flag and is always written, while MntPago and GlosaPagos drop out when
    ''' Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
    Public FchPago As Date

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>
    Public MntPago As String

    Public GlosaPagos As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesEncabezadoEmisor

    ''' <summary>
    ''' Every member here is a String or a String array, so each one is optional on write and
    ''' appears only when it is not Nothing.
    ''' </summary>
    Public RUTEmisor As String

    Public RznSoc As String

    Public GiroEmis As String

    ''' <summary>
    ''' Each array entry becomes its own Telefono element, written in array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Telefono")>
    Public Telefono() As String

    Public CorreoEmisor As String

    ''' <summary>
    ''' The DataType applies to each entry, so every string in the array is written as a separate
    ''' positiveInteger Acteco element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Acteco", DataType:="positiveInteger")>
    Public Acteco() As String

    Public Sucursal As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CdgSIISucur As String

    Public CodAdicSucur As String

    Public DirOrigen As String

    Public CmnaOrigen As String

    Public CiudadOrigen As String

    Public CdgVendedor As String

    Public IdAdicEmisor As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesEncabezadoReceptor

    ''' <summary>
    ''' All members are reference types, so only the non-Nothing strings and a non-Nothing
    ''' Extranjero produce elements.
    ''' </summary>
    Public RUTRecep As String

    Public CdgIntRecep As String

    Public RznSocRecep As String

    Public Extranjero As DTEDefTypeExportacionesEncabezadoReceptorExtranjero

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

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesEncabezadoReceptorExtranjero

    Public NumId As String

    Public Nacionalidad As String

    Public IdAdicRecep As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesEncabezadoTransporte

    ''' <summary>
    ''' Chofer and Aduana nest further elements. Any of these members left Nothing is skipped.
    ''' </summary>
    Public Patente As String

    Public RUTTrans As String

    Public Chofer As DTEDefTypeExportacionesEncabezadoTransporteChofer

    Public DirDest As String

    Public CmnaDest As String

    Public CiudadDest As String

    Public Aduana As DTEDefTypeExportacionesEncabezadoTransporteAduana

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesEncabezadoTransporteChofer

    Public RUTChofer As String

    Public NombreChofer As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesEncabezadoTransporteAduana

    ''' <summary>
    ''' Mixes positiveInteger text fields, which drop out when Nothing, with Decimal fields that
    ''' appear only when their Specified flag is set.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodModVenta As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodClauVenta As String

    ''' <summary>
    ''' Decimals are written through XmlConvert with the invariant culture. So 1234.50D goes out as
    ''' 1234.50 whatever the machine's decimal separator is, and its trailing zero is kept.
    ''' </summary>
    Public TotClauVenta As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public TotClauVentaSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodViaTransp As String

    Public NombreTransp As String

    Public RUTCiaTransp As String

    Public NomCiaTransp As String

    Public IdAdicTransp As String

    Public Booking As String

    Public Operador As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodPtoEmbarque As String

    Public IdAdicPtoEmb As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodPtoDesemb As String

    Public IdAdicPtoDesemb As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public Tara As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodUnidMedTara As String

    ''' <summary>
    ''' Example: PesoBruto = 12.5D with PesoBrutoSpecified left False writes no PesoBruto element.
    ''' On read, a value of 0 with the flag True means the document carried an explicit zero.
    ''' </summary>
    Public PesoBruto As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public PesoBrutoSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodUnidPesoBruto As String

    ''' <summary>
    ''' Same flag rule as PesoBruto; PesoNetoSpecified must be True for this value to be written.
    ''' </summary>
    Public PesoNeto As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public PesoNetoSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodUnidPesoNeto As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public TotItems As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public TotBultos As String

    ''' <summary>
    ''' Flat repeated TipoBultos elements, one per array entry.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TipoBultos")>
    Public TipoBultos() As DTEDefTypeExportacionesEncabezadoTransporteAduanaTipoBultos

    ''' <summary>
    ''' Emitted only when MntFleteSpecified is True.
    ''' </summary>
    Public MntFlete As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public MntFleteSpecified As Boolean

    ''' <summary>
    ''' Emitted only when MntSeguroSpecified is True.
    ''' </summary>
    Public MntSeguro As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public MntSeguroSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodPaisRecep As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodPaisDestin As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesEncabezadoTransporteAduanaTipoBultos

    ''' <summary>
    ''' All members are strings, and any member left Nothing is omitted from the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CodTpoBultos As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public CantBultos As String

    Public Marcas As String

    Public IdContainer As String

    Public Sello As String

    Public EmisorSello As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesEncabezadoTotales

    ''' <summary>
    ''' None of the three fields here has a Specified flag, so all are written on every
    ''' serialization, even when never assigned; the Decimals then go out as 0.
    ''' </summary>
    Public TpoMoneda As TipMonType

    Public MntExe As Decimal

    Public MntTotal As Decimal

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")> _
Partial Public Class DTEDefTypeExportacionesEncabezadoOtraMoneda

    ''' <summary>
    ''' TpoMoneda and MntTotOtrMnda are always written, while TpoCambio and MntExeOtrMnda appear
    ''' only with their flags set.
    ''' </summary>
    Public TpoMoneda As TipMonType

    Public TpoCambio As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public TpoCambioSpecified As Boolean

    Public MntExeOtrMnda As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public MntExeOtrMndaSpecified As Boolean

    Public MntTotOtrMnda As Decimal

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesDetalle

    ''' <summary>
    ''' Written as plain text. Nothing here derives it from the entry's position in the Detalle
    ''' array.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public NroLinDet As String

    ''' <summary>
    ''' Repeated CdgItem elements, one per array entry.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("CdgItem")>
    Public CdgItem() As DTEDefTypeExportacionesDetalleCdgItem

    Public IndExe As DTEDefTypeExportacionesDetalleIndExe

    ''' <summary>
    ''' IndExe is written only while this flag is True.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public IndExeSpecified As Boolean

    Public NmbItem As String

    Public DscItem As String

    ''' <summary>
    ''' QtyRef appears only when QtyRefSpecified is True. The same pairing holds for PrcRef,
    ''' QtyItem, PrcItem, DescuentoPct and RecargoPct.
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
    ''' Repeated Subcantidad elements, written in array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Subcantidad")>
    Public Subcantidad() As DTEDefTypeExportacionesDetalleSubcantidad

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
    ''' Nested element; Nothing omits it.
    ''' </summary>
    Public OtrMnda As DTEDefTypeExportacionesDetalleOtrMnda

    Public DescuentoPct As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public DescuentoPctSpecified As Boolean

    ''' <summary>
    ''' Written as positiveInteger text, while DescuentoPct beside it is a Decimal with its own
    ''' flag. Nothing omits this amount.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public DescuentoMonto As String

    ''' <summary>
    ''' Repeated SubDscto elements, one per array entry.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("SubDscto")>
    Public SubDscto() As DTEDefTypeExportacionesDetalleSubDscto

    Public RecargoPct As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public RecargoPctSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>
    Public RecargoMonto As String

    ''' <summary>
    ''' Repeated SubRecargo elements, one per array entry.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("SubRecargo")>
    Public SubRecargo() As DTEDefTypeExportacionesDetalleSubRecargo

    ''' <summary>
    ''' Always written. The class does not compute it from QtyItem, PrcItem, DescuentoPct or
    ''' RecargoPct, so the caller must set it before serializing or 0 goes out.
    ''' </summary>
    Public MontoItem As Decimal

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesDetalleCdgItem

    ''' <summary>
    ''' Two strings, each omitted when Nothing.
    ''' </summary>
    Public TpoCodigo As String

    Public VlrCodigo As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesDetalleSubcantidad

    ''' <summary>
    ''' SubQty has no flag and is always written; SubCod and TipCodSubQty drop out when Nothing.
    ''' </summary>
    Public SubQty As Decimal

    Public SubCod As String

    Public TipCodSubQty As String

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesDetalleOtrMnda

    ''' <summary>
    ''' PrcOtrMon and MontoItemOtrMnda are always written. FctConv, DctoOtrMnda and RecargoOtrMnda
    ''' need their flags set to appear.
    ''' </summary>
    Public PrcOtrMon As Decimal

    Public Moneda As String

    Public FctConv As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public FctConvSpecified As Boolean

    Public DctoOtrMnda As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public DctoOtrMndaSpecified As Boolean

    Public RecargoOtrMnda As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public RecargoOtrMndaSpecified As Boolean

    Public MontoItemOtrMnda As Decimal

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesDetalleSubDscto

    ''' <summary>
    ''' The enum has no Specified flag, so it is always written alongside ValorDscto.
    ''' </summary>
    Public TipoDscto As DTEDefTypeExportacionesDetalleSubDsctoTipoDscto

    Public ValorDscto As Decimal

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesDetalleSubRecargo

    ''' <summary>
    ''' Always written, like ValorRecargo below it.
    ''' </summary>
    Public TipoRecargo As DTEDefTypeExportacionesDetalleSubRecargoTipoRecargo

    Public ValorRecargo As Decimal

End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),
 System.SerializableAttribute(),
 System.Diagnostics.DebuggerStepThroughAttribute(),
 System.ComponentModel.DesignerCategoryAttribute("code"),
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.sii.cl/SiiDte")>
Partial Public Class DTEDefTypeExportacionesSubTotInfo

    ''' <summary>
    ''' NroSTI and OrdenSTI are text. The five Decimal subtotals that follow each need their own
    ''' Specified flag to be emitted.
    ''' </summary>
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

    ''' <summary>
    ''' Left False, ValSubtotSTI is omitted even when it holds a nonzero value.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public ValSubtotSTISpecified As Boolean

    ''' <summary>
    ''' Each string entry becomes its own positiveInteger LineasDeta element. Nothing here checks
    ''' the entries against the NroLinDet values of the Detalle entries.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("LineasDeta", DataType:="positiveInteger")>
    Public LineasDeta() As String

End Class
