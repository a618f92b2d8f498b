' Maps SII DTE document XML onto plain classes that System.Xml.Serialization.XmlSerializer reads
' and writes, one class per anonymous element type in the SiiDte namespace, nested the same way
' the elements nest. DTEDefTypeExportaciones holds a header, repeated detail, subtotal, discount
' and reference entries, a TED block and a signing timestamp. DTEDefTypeDocumentoTED holds a DD
' block with its CAF data plus an FRMT value. None of the classes has methods: the serializer
' walks public fields in declaration order, so field order is element order in the output.
' Value-type fields that may be left out are paired with an ignored ...Specified Boolean that
' decides whether the element is written.
Imports System.Xml.Serialization


''' <summary>
''' Root of the TED block: DD is written first, then FRMT, with version as an attribute. The type is
''' anonymous, so the element name comes from the field that holds this class, not from the class
''' name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoTED
    
    ''' <summary>
    ''' Nothing here leaves out the whole DD element and everything under it, but FRMT is still
    ''' written after it if set, because each reference field is handled on its own.
    ''' </summary>
    Public DD As DTEDefTypeDocumentoTEDDD
    
    Public FRMT As DTEDefTypeDocumentoTEDFRMT
    
    ''' <summary>
    ''' The initializer makes a new instance emit version="1.0" with no setup. When reading, a
    ''' document that carries the attribute overwrites it, and one that lacks it keeps 1.0. Setting
    ''' it to Nothing drops the attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

''' <summary>
''' Each field becomes a child element in the order declared here, so reordering these declarations
''' changes the XML that is produced and the order expected on input.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoTEDDD
    
    Public RE As String
    
    Public TD As DTEType
    
    ''' <summary>
    ''' Held as String because the serializer maps positiveInteger to text. The string is written
    ''' unchanged, so this class does not stop "0" or "abc" from reaching the output, and Nothing
    ''' omits the element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public F As String
    
    ''' <summary>
    ''' The date data type writes only the calendar day, so any time of day assigned here is lost on
    ''' output and reads back as midnight.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FE As Date
    
    Public RR As String
    
    Public RSR As String
    
    ''' <summary>
    ''' A ULong has no Specified partner and is always written: an unset value produces 0 rather
    ''' than an absent element, and negative amounts cannot be held.
    ''' </summary>
    Public MNT As ULong
    
    Public IT1 As String
    
    Public CAF As DTEDefTypeDocumentoTEDDDCAF
    
    ''' <summary>
    ''' With no DataType, this Date is written as a full dateTime, unlike FE. An unassigned value
    ''' still goes out as the minimum Date instead of being left out.
    ''' </summary>
    Public TSTED As Date
End Class

''' <summary>
''' Pairs DA with the FRMA signature element, and gives the CAF element the same default version
''' attribute that the TED root has.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoTEDDDCAF
    
    Public DA As DTEDefTypeDocumentoTEDDDCAFDA
    
    Public FRMA As DTEDefTypeDocumentoTEDDDCAFFRMA
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoTEDDDCAFDA
    
    Public RE As String
    
    Public RS As String
    
    Public TD As DTEType
    
    Public RNG As DTEDefTypeDocumentoTEDDDCAFDARNG
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FA As Date
    
    ''' <summary>
    ''' Choice field: the serializer picks the element name from the runtime type of Item. A
    ''' DTEDefTypeDocumentoTEDDDCAFDADSAPK is written as DSAPK and a
    ''' DTEDefTypeDocumentoTEDDDCAFDARSAPK as RSAPK, and reading creates whichever class matches the
    ''' element found. Any other type makes Serialize throw InvalidOperationException, and Nothing
    ''' writes neither element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DSAPK", GetType(DTEDefTypeDocumentoTEDDDCAFDADSAPK)),  _
     System.Xml.Serialization.XmlElementAttribute("RSAPK", GetType(DTEDefTypeDocumentoTEDDDCAFDARSAPK))>  _
    Public Item As Object
    
    ''' <summary>
    ''' A Long with no flag, so it is always written and an unset value appears as 0.
    ''' </summary>
    Public IDK As Long
End Class

''' <summary>
''' Both bounds are positiveInteger text written as given; the class keeps no relation between D and
''' H.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoTEDDDCAFDARNG
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public D As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public H As String
End Class

''' <summary>
''' Every field is a byte array written as base64 text. Nothing omits that child, while an empty
''' array writes an empty element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoTEDDDCAFDADSAPK
    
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
''' Uses the same byte-array-to-base64 mapping as the class above, with two children instead of
''' four.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoTEDDDCAFDARSAPK
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public M() As Byte
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public E() As Byte
End Class

''' <summary>
''' Value is written as the base64 text content of the element itself, because XmlText puts it in
''' the element rather than in a child, and algoritmo sits beside it as an attribute.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoTEDDDCAFFRMA
    
    ''' <summary>
    ''' Defaults to SHA1withRSA, so new instances carry the attribute without setup. Reading
    ''' replaces it with whatever the document holds.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public algoritmo As String = "SHA1withRSA"
    
    <System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>  _
    Public Value() As Byte
End Class

''' <summary>
''' Same text-plus-attribute shape as FRMA, but algoritmo is typed rather than a free string, and it
''' has no initializer. An instance that never sets it writes that type's default value.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeDocumentoTEDFRMT
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public algoritmo As DTEDefTypeDocumentoTEDFRMTAlgoritmo
    
    <System.Xml.Serialization.XmlTextAttribute(DataType:="base64Binary")>  _
    Public Value() As Byte
End Class

''' <summary>
''' Root of an export document. Encabezado is written first, then every Detalle, SubTotInfo,
''' DscRcgGlobal and Referencia entry, then TED and TmstFirma, in that order, with ID as an
''' attribute.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportaciones
    
    Public Encabezado As DTEDefTypeExportacionesEncabezado
    
    ''' <summary>
    ''' XmlElement on an array flattens it: three Detalle entries become three sibling Detalle
    ''' elements with no wrapper, and Nothing or an empty array writes none. On reading, the
    ''' serializer builds a new array from the elements it finds.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Detalle")>  _
    Public Detalle() As DTEDefTypeExportacionesDetalle
    
    <System.Xml.Serialization.XmlElementAttribute("SubTotInfo")>  _
    Public SubTotInfo() As DTEDefTypeExportacionesSubTotInfo
    
    <System.Xml.Serialization.XmlElementAttribute("DscRcgGlobal")>  _
    Public DscRcgGlobal() As DTEDefTypeExportacionesDscRcgGlobal
    
    <System.Xml.Serialization.XmlElementAttribute("Referencia")>  _
    Public Referencia() As DTEDefTypeExportacionesReferencia
    
    Public TED As DTEDefTypeExportacionesTED
    
    ''' <summary>
    ''' Always written as a dateTime. Leaving it unset emits the minimum Date value rather than
    ''' omitting the element.
    ''' </summary>
    Public TmstFirma As Date
    
    ''' <summary>
    ''' Written as an attribute of schema type ID, which the schema requires to be an NCName that is
    ''' unique within the document. The string is emitted as given, with no check.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public ID As String
End Class

''' <summary>
''' Header container. Each part is a class reference, so any of the six that is left as Nothing is
''' simply missing from the output.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezado
    
    Public IdDoc As DTEDefTypeExportacionesEncabezadoIdDoc
    
    Public Emisor As DTEDefTypeExportacionesEncabezadoEmisor
    
    Public Receptor As DTEDefTypeExportacionesEncabezadoReceptor
    
    Public Transporte As DTEDefTypeExportacionesEncabezadoTransporte
    
    Public Totales As DTEDefTypeExportacionesEncabezadoTotales
    
    Public OtraMoneda As DTEDefTypeExportacionesEncabezadoOtraMoneda
End Class

''' <summary>
''' Several value-type fields here come paired with an ignored ...Specified Boolean. The serializer
''' writes such a field only when its flag is True and sets the flag to True when it reads the
''' element. So assigning FchVenc without setting FchVencSpecified to True silently drops the
''' FchVenc element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoIdDoc
    
    Public TipoDTE As EXPType
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Folio As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchEmis As Date
    
    ''' <summary>
    ''' Set both halves of each pair together when building a document; reading fills both.
    ''' </summary>
    Public TipoDespacho As DTEDefTypeExportacionesEncabezadoIdDocTipoDespacho
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TipoDespachoSpecified As Boolean
    
    Public IndServicio As DTEDefTypeExportacionesEncabezadoIdDocIndServicio
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndServicioSpecified As Boolean
    
    Public FmaPago As DTEDefTypeExportacionesEncabezadoIdDocFmaPago
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FmaPagoSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public FmaPagExp As String
    
    ''' <summary>
    ''' Date-only, so the time is dropped. Traced: FchCancel assigned with FchCancelSpecified left
    ''' False writes no FchCancel element. Reading a document without FchCancel leaves the field at
    ''' the minimum Date and the flag False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchCancel As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchCancelSpecified As Boolean
    
    ''' <summary>
    ''' nonNegativeInteger text, so "0" fits the schema here where the positiveInteger fields would
    ''' not. This class does not check the value.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntCancel As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public SaldoInsol As String
    
    ''' <summary>
    ''' Each payment entry becomes its own MntPagos element, in array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("MntPagos")>  _
    Public MntPagos() As DTEDefTypeExportacionesEncabezadoIdDocMntPagos
    
    ''' <summary>
    ''' Each period bound has its own flag, so one bound can be written without the other; nothing
    ''' ties PeriodoDesde to PeriodoHasta.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public PeriodoDesde As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PeriodoDesdeSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public PeriodoHasta As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public PeriodoHastaSpecified As Boolean
    
    Public MedioPago As MedioPagoType
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MedioPagoSpecified As Boolean
    
    Public TpoCtaPago As DTEDefTypeExportacionesEncabezadoIdDocTpoCtaPago
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TpoCtaPagoSpecified As Boolean
    
    ''' <summary>
    ''' String fields need no flag. Nothing omits the element, while an empty string writes an empty
    ''' element.
    ''' </summary>
    Public NumCtaPago As String
    
    Public BcoPago As String
    
    Public TermPagoCdg As String
    
    Public TermPagoGlosa As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public TermPagoDias As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchVenc As Date
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchVencSpecified As Boolean
End Class

''' <summary>
''' One repeated payment entry. FchPago has no flag and is always written as a date, while MntPago
''' and GlosaPagos are left out when Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoIdDocMntPagos
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchPago As Date
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntPago As String
    
    Public GlosaPagos As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoEmisor
    
    Public RUTEmisor As String
    
    Public RznSoc As String
    
    Public GiroEmis As String
    
    ''' <summary>
    ''' Each array entry becomes a separate Telefono element, in array order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Telefono")>  _
    Public Telefono() As String
    
    Public CorreoEmisor As String
    
    ''' <summary>
    ''' Combines repetition with the positiveInteger type: each string in the array is written as
    ''' its own Acteco element, unchecked.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Acteco", DataType:="positiveInteger")>  _
    Public Acteco() As String
    
    Public Sucursal As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CdgSIISucur As String
    
    Public CodAdicSucur As String
    
    Public DirOrigen As String
    
    Public CmnaOrigen As String
    
    Public CiudadOrigen As String
    
    Public CdgVendedor As String
    
    Public IdAdicEmisor As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoReceptor
    
    Public RUTRecep As String
    
    Public CdgIntRecep As String
    
    Public RznSocRecep As String
    
    ''' <summary>
    ''' Nothing omits Extranjero. Any non-Nothing instance is written even when all three of its
    ''' strings are Nothing, which gives an empty Extranjero element.
    ''' </summary>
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

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoReceptorExtranjero
    
    Public NumId As String
    
    Public Nacionalidad As String
    
    Public IdAdicRecep As String
End Class

''' <summary>
''' Chofer and Aduana are nested references that are left out when Nothing. The remaining fields are
''' strings, omitted the same way.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoTransporte
    
    Public Patente As String
    
    Public RUTTrans As String
    
    Public Chofer As DTEDefTypeExportacionesEncabezadoTransporteChofer
    
    Public DirDest As String
    
    Public CmnaDest As String
    
    Public CiudadDest As String
    
    Public Aduana As DTEDefTypeExportacionesEncabezadoTransporteAduana
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoTransporteChofer
    
    Public RUTChofer As String
    
    Public NombreChofer As String
End Class

''' <summary>
''' Mixes integers held as text, which are omitted when Nothing, with Decimal fields that each
''' depend on a Specified flag.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoTransporteAduana
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodModVenta As String
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodClauVenta As String
    
    ''' <summary>
    ''' A Decimal's text keeps its scale: a value assigned as 12.50 is written as 12.50, not 12.5.
    ''' It is written only when TotClauVentaSpecified is True.
    ''' </summary>
    Public TotClauVenta As Decimal
    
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
    ''' PesoBruto and CodUnidPesoBruto are independent. Either can appear without the other, since
    ''' one depends on its flag and the other on being non-Nothing.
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
    ''' Each entry becomes a sibling TipoBultos element. An empty array writes none, and reading
    ''' builds the array from those found.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TipoBultos")>  _
    Public TipoBultos() As DTEDefTypeExportacionesEncabezadoTransporteAduanaTipoBultos
    
    ''' <summary>
    ''' MntFlete and MntSeguro each need their own flag set to True; otherwise even a non-zero
    ''' amount is left out.
    ''' </summary>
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
''' One TipoBultos entry. Its two counts are positiveInteger text, and the four strings after them
''' are omitted when Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoTransporteAduanaTipoBultos
    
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
''' MntExe and MntTotal have no Specified flag, so both are always written and show 0 when unset.
''' They are stored values and are not summed from the detail lines.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoTotales
    
    Public TpoMoneda As TipMonType
    
    Public MntExe As Decimal
    
    Public MntTotal As Decimal
End Class

''' <summary>
''' MntTotOtrMnda has no flag and is always written, while TpoCambio and MntExeOtrMnda appear only
''' when their flags are True. Building this block without setting those flags yields no TpoCambio
''' or MntExeOtrMnda element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesEncabezadoOtraMoneda
    
    Public TpoMoneda As TipMonType
    
    Public TpoCambio As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TpoCambioSpecified As Boolean
    
    Public MntExeOtrMnda As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public MntExeOtrMndaSpecified As Boolean
    
    Public MntTotOtrMnda As Decimal
End Class

''' <summary>
''' One detail line. Elements come out in field order no matter which fields were assigned first, so
''' QtyItem always precedes Subcantidad and PrcItem always follows FchVencim.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesDetalle
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroLinDet As String
    
    <System.Xml.Serialization.XmlElementAttribute("CdgItem")>  _
    Public CdgItem() As DTEDefTypeExportacionesDetalleCdgItem
    
    ''' <summary>
    ''' IndExe is written only when IndExeSpecified is True.
    ''' </summary>
    Public IndExe As DTEDefTypeExportacionesDetalleIndExe
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public IndExeSpecified As Boolean
    
    Public NmbItem As String
    
    Public DscItem As String
    
    ''' <summary>
    ''' QtyRef, PrcRef, QtyItem and PrcItem each need their flag. A line with QtyItem = 2 and
    ''' QtyItemSpecified left False is written with no QtyItem element.
    ''' </summary>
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
    
    <System.Xml.Serialization.XmlElementAttribute("Subcantidad")>  _
    Public Subcantidad() As DTEDefTypeExportacionesDetalleSubcantidad
    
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
    
    Public OtrMnda As DTEDefTypeExportacionesDetalleOtrMnda
    
    ''' <summary>
    ''' DescuentoPct is a Decimal with a flag, while DescuentoMonto is positiveInteger text with
    ''' none. The percentage is switched on by its flag, the amount by being non-Nothing. RecargoPct
    ''' and RecargoMonto follow the same split.
    ''' </summary>
    Public DescuentoPct As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public DescuentoPctSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public DescuentoMonto As String
    
    <System.Xml.Serialization.XmlElementAttribute("SubDscto")>  _
    Public SubDscto() As DTEDefTypeExportacionesDetalleSubDscto
    
    Public RecargoPct As Decimal
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public RecargoPctSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public RecargoMonto As String
    
    <System.Xml.Serialization.XmlElementAttribute("SubRecargo")>  _
    Public SubRecargo() As DTEDefTypeExportacionesDetalleSubRecargo
    
    ''' <summary>
    ''' No flag, so it is always written. It is a stored value: nothing in this class computes it
    ''' from quantity, price, discounts or surcharges.
    ''' </summary>
    Public MontoItem As Decimal
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesDetalleCdgItem
    
    Public TpoCodigo As String
    
    Public VlrCodigo As String
End Class

''' <summary>
''' SubQty is always written, while SubCod and TipCodSubQty are omitted when Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesDetalleSubcantidad
    
    Public SubQty As Decimal
    
    Public SubCod As String
    
    Public TipCodSubQty As String
End Class

''' <summary>
''' PrcOtrMon and MontoItemOtrMnda are always written, while FctConv, DctoOtrMnda and RecargoOtrMnda
''' depend on their flags. No field is derived from another, so FctConv is not applied to any amount
''' here.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesDetalleOtrMnda
    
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
End Class

''' <summary>
''' Both fields are always written in this order when the entry exists; an unset ValorDscto shows 0.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesDetalleSubDscto
    
    Public TipoDscto As DTEDefTypeExportacionesDetalleSubDsctoTipoDscto
    
    Public ValorDscto As Decimal
End Class

''' <summary>
''' Mirrors SubDscto for surcharges: both fields are always written, and an unset ValorRecargo shows
''' 0.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesDetalleSubRecargo
    
    Public TipoRecargo As DTEDefTypeExportacionesDetalleSubRecargoTipoRecargo
    
    Public ValorRecargo As Decimal
End Class

''' <summary>
''' One subtotal entry. Each optional amount below carries its own flag, so any mix of them can be
''' written.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class DTEDefTypeExportacionesSubTotInfo
    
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
    ''' Each string becomes its own LineasDeta element. An array holding "1" and "3" writes two
    ''' LineasDeta elements with those values, and the strings are not matched against any
    ''' NroLinDet.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("LineasDeta", DataType:="positiveInteger")>  _
    Public LineasDeta() As String
End Class
