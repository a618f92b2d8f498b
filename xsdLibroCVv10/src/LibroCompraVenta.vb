Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

' The root, envelope and cover of the purchase and sales book (LibroCV v1.0 of the SII), which
' the other files of this part name and do not hold.

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.sii.cl/SiiDte", IsNullable:=false)>  _
Public Class LibroCompraVenta

    ''' <summary>
    ''' If EnvioLibro is Nothing, the book is written with no envelope, so the result holds only the
    ''' optional Signature and the version attribute.
    ''' </summary>
    Public EnvioLibro As LibroCompraVentaEnvioLibro

    ''' <summary>
    ''' This element is written in the xmldsig namespace while its siblings stay in SiiDte, so a
    ''' reader fills this field only when that namespace matches.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
    Public Signature As SignatureType

    ''' <summary>
    ''' The value is written with the invariant culture and keeps the Decimal's scale, so 1 writes
    ''' version="1" while 1.0D writes version="1.0".
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As Decimal = 1
End Class

''' <summary>
''' The serializer writes fields in the order they are declared, so moving a field here changes the
''' element order in the output.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroCompraVentaEnvioLibro

    Public Caratula As LibroCompraVentaEnvioLibroCaratula

    <System.Xml.Serialization.XmlArrayItemAttribute("TotalesSegmento", IsNullable:=false)>  _
    Public ResumenSegmento() As LibroCompraVentaEnvioLibroTotalesSegmento

    <System.Xml.Serialization.XmlArrayItemAttribute("TotalesPeriodo", IsNullable:=false)>  _
    Public ResumenPeriodo() As LibroCompraVentaEnvioLibroTotalesPeriodo

    <System.Xml.Serialization.XmlElementAttribute("Detalle")>  _
    Public Detalle() As LibroCompraVentaEnvioLibroDetalle

    ''' <summary>
    ''' Date is a value type with no Specified flag, so this element is always written. An unset
    ''' value writes 0001-01-01T00:00:00.
    ''' </summary>
    Public TmstFirma As Date

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public ID As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroCompraVentaEnvioLibroCaratula

    Public RutEmisorLibro As String

    Public RutEnvia As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="gYearMonth")>  _
    Public PeriodoTributario As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchResol As Date

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public NroResol As String

    ''' <summary>
    ''' This has no Specified flag, so it is always written. A new instance writes COMPRA, the
    ''' enum's first member.
    ''' </summary>
    Public TipoOperacion As LibroCompraVentaEnvioLibroCaratulaTipoOperacion

    ''' <summary>
    ''' TipoLibro is also always written, and its default is MENSUAL.
    ''' </summary>
    Public TipoLibro As LibroCompraVentaEnvioLibroCaratulaTipoLibro

    Public TipoEnvio As LibroCompraVentaEnvioLibroCaratulaTipoEnvio

    ''' <summary>
    ''' When reading, the serializer sets this flag to True whenever a TipoEnvio element is present.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TipoEnvioSpecified As Boolean

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroSegmento As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public FolioNotificacion As String

    ''' <summary>
    ''' No DataType is given, so the text is written unchanged, and Nothing leaves the element out.
    ''' </summary>
    Public CodAutRec As String
End Class
