Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

' Classes of the SII's LibroGuia v1.0 schema with the members the callers use.

''' <summary>
''' Dispatch guide book (LibroGuia v1.0 of the SII).
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.sii.cl/SiiDte", IsNullable:=false)>  _
Public Class LibroGuia

    ''' <summary>
    ''' The only child element of the root; while it is Nothing the serializer writes the root with
    ''' just its version attribute.
    ''' </summary>
    Public EnvioLibro As LibroGuiaEnvioLibro

    ''' <summary>
    ''' Each new instance starts with "1.0" and, being non-Nothing, writes it as an attribute; when
    ''' reading, a version present in the XML replaces it, and without one the initializer's value
    ''' stays.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

''' <summary>
''' The serializer writes these fields in the order they are declared: Caratula, ResumenSegmento,
''' ResumenPeriodo, Detalle, TmstFirma; moving a field moves its element in the output.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroGuiaEnvioLibro

    Public Caratula As LibroGuiaEnvioLibroCaratula

    Public ResumenSegmento As LibroGuiaEnvioLibroResumenSegmento

    Public ResumenPeriodo As LibroGuiaEnvioLibroResumenPeriodo

    ''' <summary>
    ''' XmlElement on the array writes each entry as its own Detalle element directly under
    ''' EnvioLibro, with no wrapper; a Nothing or empty array writes no Detalle at all.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Detalle")>  _
    Public Detalle() As LibroGuiaEnvioLibroDetalle

    ''' <summary>
    ''' No Specified partner, so TmstFirma is always written as a dateTime; left unset it goes out
    ''' as DateTime.MinValue, 0001-01-01T00:00:00.
    ''' </summary>
    Public TmstFirma As Date

    ''' <summary>
    ''' Written as an attribute of EnvioLibro, not as a child element; Nothing leaves the attribute
    ''' out.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public ID As String
End Class

''' <summary>
''' Declaration order fixes the element order from RutEmisorLibro to FolioNotificacion; each string
''' left as Nothing is omitted.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroGuiaEnvioLibroCaratula

    Public RutEmisorLibro As String

    Public RutEnvia As String

    ''' <summary>
    ''' Kept as a String, so the period text, such as "2024-01", is written as given.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="gYearMonth")>  _
    Public PeriodoTributario As String

    ''' <summary>
    ''' The date type drops the time and writes yyyy-MM-dd; with no Specified partner an unset value
    ''' is written as 0001-01-01.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchResol As Date

    ''' <summary>
    ''' A String typed as nonNegativeInteger, written as given, as "0" is in the other books' tests.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public NroResol As String

    ''' <summary>
    ''' No Specified partner: TipoLibro is always written, and an unset field holds the enum's first
    ''' member, so it goes out as MENSUAL.
    ''' </summary>
    Public TipoLibro As LibroGuiaEnvioLibroCaratulaTipoLibro

    ''' <summary>
    ''' Written only while TipoEnvioSpecified is True; setting TipoEnvio to FINAL alone produces no
    ''' TipoEnvio element.
    ''' </summary>
    Public TipoEnvio As LibroGuiaEnvioLibroCaratulaTipoEnvio

    ''' <summary>
    ''' XmlIgnore keeps the flag out of the XML; on reading it becomes True when a TipoEnvio element
    ''' is present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TipoEnvioSpecified As Boolean

    ''' <summary>
    ''' NroSegmento and FolioNotificacion are Strings, so leaving them Nothing simply omits them.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroSegmento As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public FolioNotificacion As String
End Class

''' <summary>
''' Counters are Strings typed for the schema; only TotMntModificado is integer rather than
''' nonNegativeInteger, so it alone may carry a negative value such as "-500".
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroGuiaEnvioLibroResumenSegmento

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotFolAnulado As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotGuiaAnulada As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotGuiaVenta As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotMntGuiaVta As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotMntModificado As String

    ''' <summary>
    ''' Each TotTraslado entry is written as a repeated TotTraslado element inside ResumenSegmento,
    ''' with no wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TotTraslado")>  _
    Public TotTraslado() As LibroGuiaEnvioLibroResumenSegmentoTotTraslado
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroGuiaEnvioLibroResumenSegmentoTotTraslado

    ''' <summary>
    ''' No Specified partner, so TpoTraslado is always written; an unset value is Item1 and goes out
    ''' as "1".
    ''' </summary>
    Public TpoTraslado As LibroGuiaEnvioLibroResumenSegmentoTotTrasladoTpoTraslado

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public CantGuia As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntGuia As String
End Class

''' <summary>
''' Same members as ResumenSegmento, but a separate class with its own nested types, so a segment
''' summary is not a ResumenPeriodo and must be copied field by field.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroGuiaEnvioLibroResumenPeriodo

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotFolAnulado As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotGuiaAnulada As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotGuiaVenta As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotMntGuiaVta As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotMntModificado As String

    ''' <summary>
    ''' Repeated inline, like the segment's TotTraslado, one element per entry.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TotTraslado")>  _
    Public TotTraslado() As LibroGuiaEnvioLibroResumenPeriodoTotTraslado
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroGuiaEnvioLibroResumenPeriodoTotTraslado

    ''' <summary>
    ''' This enum is a different type from the segment's TpoTraslado though both write the same "1"
    ''' to "9".
    ''' </summary>
    Public TpoTraslado As LibroGuiaEnvioLibroResumenPeriodoTotTrasladoTpoTraslado

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public CantGuia As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntGuia As String
End Class

''' <summary>
''' Fields go out in declaration order from Folio to FchDocRef; each value-type field with a
''' Specified partner is written only while that flag is True.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroGuiaEnvioLibroDetalle

    ''' <summary>
    ''' Folio is a String typed positiveInteger and is written exactly as given.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Folio As String

    ''' <summary>
    ''' Anulado is written only when AnuladoSpecified is True; otherwise the element is absent.
    ''' </summary>
    Public Anulado As LibroGuiaEnvioLibroDetalleAnulado

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public AnuladoSpecified As Boolean

    ''' <summary>
    ''' Operacion and TpoOper follow the same rule, each behind its own Specified flag.
    ''' </summary>
    Public Operacion As LibroGuiaEnvioLibroDetalleOperacion

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public OperacionSpecified As Boolean

    Public TpoOper As LibroGuiaEnvioLibroDetalleTpoOper

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TpoOperSpecified As Boolean

    ''' <summary>
    ''' FchDoc goes out as a date without time, and only while FchDocSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchDoc As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchDocSpecified As Boolean

    ''' <summary>
    ''' RUTDoc and RznSoc are Strings; Nothing omits the element.
    ''' </summary>
    Public RUTDoc As String

    Public RznSoc As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntNeto As String

    ''' <summary>
    ''' TasaImp is written only while TasaImpSpecified is True; the serializer formats the Decimal
    ''' independent of the current culture.
    ''' </summary>
    Public TasaImp As Decimal

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TasaImpSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public IVA As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntTotal As String

    ''' <summary>
    ''' The only integer amount in a detail line, so unlike MntNeto, IVA and MntTotal it may be
    ''' negative.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public MntModificado As String

    ''' <summary>
    ''' TpoDocRef is written only when TpoDocRefSpecified is True.
    ''' </summary>
    Public TpoDocRef As DoctoType

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TpoDocRefSpecified As Boolean

    Public FolioDocRef As String

    ''' <summary>
    ''' FchDocRef is written as a date, and only while FchDocRefSpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchDocRef As Date

    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public FchDocRefSpecified As Boolean
End Class

''' <summary>
''' No XmlEnum names, so each member is written by its name, MENSUAL, ESPECIAL or RECTIFICA;
''' renaming a member changes the XML.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroGuiaEnvioLibroCaratulaTipoLibro
    MENSUAL
    ESPECIAL
    RECTIFICA
End Enum

''' <summary>
''' Also written by member name; reading text that matches no member fails.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroGuiaEnvioLibroCaratulaTipoEnvio
    PARCIAL
    FINAL
    TOTAL
    AJUSTE
End Enum

''' <summary>
''' XmlEnum maps Item1 to Item9 onto the texts "1" to "9"; reading any other value fails.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroGuiaEnvioLibroResumenSegmentoTotTrasladoTpoTraslado
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
    <System.Xml.Serialization.XmlEnumAttribute("5")>  _
    Item5
    <System.Xml.Serialization.XmlEnumAttribute("6")>  _
    Item6
    <System.Xml.Serialization.XmlEnumAttribute("7")>  _
    Item7
    <System.Xml.Serialization.XmlEnumAttribute("8")>  _
    Item8
    <System.Xml.Serialization.XmlEnumAttribute("9")>  _
    Item9
End Enum

''' <summary>
''' Same nine values as the segment's enum, kept as a separate type for ResumenPeriodo.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroGuiaEnvioLibroResumenPeriodoTotTrasladoTpoTraslado
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
    <System.Xml.Serialization.XmlEnumAttribute("5")>  _
    Item5
    <System.Xml.Serialization.XmlEnumAttribute("6")>  _
    Item6
    <System.Xml.Serialization.XmlEnumAttribute("7")>  _
    Item7
    <System.Xml.Serialization.XmlEnumAttribute("8")>  _
    Item8
    <System.Xml.Serialization.XmlEnumAttribute("9")>  _
    Item9
End Enum

''' <summary>
''' Only "1" and "2" are accepted for Anulado.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroGuiaEnvioLibroDetalleAnulado
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
End Enum

''' <summary>
''' Only "1" and "2" are accepted for Operacion.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroGuiaEnvioLibroDetalleOperacion
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
End Enum

''' <summary>
''' TpoOper accepts "1" to "9", mapped to Item1 to Item9.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum LibroGuiaEnvioLibroDetalleTpoOper
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
    <System.Xml.Serialization.XmlEnumAttribute("5")>  _
    Item5
    <System.Xml.Serialization.XmlEnumAttribute("6")>  _
    Item6
    <System.Xml.Serialization.XmlEnumAttribute("7")>  _
    Item7
    <System.Xml.Serialization.XmlEnumAttribute("8")>  _
    Item8
    <System.Xml.Serialization.XmlEnumAttribute("9")>  _
    Item9
End Enum
