Imports System.Xml.Serialization

Namespace My

    Partial Friend Class MyApplication
    End Class
End Namespace

''' <summary>
''' Root element; IsNullable false means a null root is never written as an xsi:nil element.
''' </summary>
<System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.sii.cl/SiiDte", IsNullable:=false),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroBoleta

    Public EnvioLibro As LibroBoletaEnvioLibro

    ''' <summary>
    ''' Signature is written in the XML digital signature namespace, not the document namespace.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
    Public Signature As SignatureType

    ''' <summary>
    ''' The version attribute starts at 1 and is always written, because the field has no
    ''' default-value marker.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As Decimal = 1
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroBoletaEnvioLibro

    Public Caratula As LibroBoletaEnvioLibroCaratula

    ''' <summary>
    ''' Becomes a ResumenSegmento wrapper element with one TotalesSegmento child per array entry.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("TotalesSegmento", IsNullable:=false)>  _
    Public ResumenSegmento() As LibroBoletaEnvioLibroTotalesSegmento

    <System.Xml.Serialization.XmlArrayItemAttribute("TotalesPeriodo", IsNullable:=false)>  _
    Public ResumenPeriodo() As LibroBoletaEnvioLibroTotalesPeriodo

    ''' <summary>
    ''' Unlike the two summaries, Detalle entries are written as repeated sibling elements with no
    ''' wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Detalle")>  _
    Public Detalle() As LibroBoletaEnvioLibroDetalle

    Public TmstFirma As Date

    ''' <summary>
    ''' Typed as xs:ID, so the value must be an XML name with no spaces and not starting with a
    ''' digit.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public ID As String
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroBoletaEnvioLibroCaratula

    Public RutEmisorLibro As String

    Public RutEnvia As String

    ''' <summary>
    ''' gYearMonth, so the string must be written as year-month, as in YYYY-MM.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="gYearMonth")>  _
    Public PeriodoTributario As String

    ''' <summary>
    ''' Only the date part is written, and the time of day is dropped.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchResol As Date

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public NroResol As String

    Public TipoLibro As LibroBoletaEnvioLibroCaratulaTipoLibro

    Public TipoEnvio As LibroBoletaEnvioLibroCaratulaTipoEnvio

    ''' <summary>
    ''' XmlSerializer writes TipoEnvio only when this is True, and sets it True when reading finds
    ''' the element.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public TipoEnvioSpecified As Boolean

    ''' <summary>
    ''' A Nothing string leaves the element out, and any value given must be 1 or more.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroSegmento As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public FolioNotificacion As String
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroBoletaEnvioLibroTotalesSegmento

    Public TpoDoc As DoctoType

    ''' <summary>
    ''' Plain integer, so zero or a negative count fits here, unlike TotAnulado in the period
    ''' totals.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotAnulado As String

    ''' <summary>
    ''' Repeated TotalesServicio elements, written directly inside TotalesSegmento.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("TotalesServicio")>  _
    Public TotalesServicio() As LibroBoletaEnvioLibroTotalesSegmentoTotalesServicio
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class LibroBoletaEnvioLibroTotalesSegmentoTotalesServicio

    Public TpoServ As LibroBoletaEnvioLibroTotalesSegmentoTotalesServicioTpoServ

    <System.Xml.Serialization.XmlElementAttribute(DataType:="gYearMonth")>  _
    Public PeriodoDevengo As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotDoc As String

    ''' <summary>
    ''' The two amounts typed nonNegativeInteger here can't go below zero, while the integer-typed
    ''' totals below may be negative.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotMntExe As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotMntTotal As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotMntNoFact As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotMntPeriodo As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotSaldoAnt As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
    Public TotVlrPagar As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public TotTicket As String
End Class

<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute()>  _
Public Class LibroBoletaEnvioLibroTotalesPeriodo

    Public TpoDoc As DoctoType

    ''' <summary>
    ''' positiveInteger here, so a period total must be at least 1 where the segment total allows 0.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public TotAnulado As String

    <System.Xml.Serialization.XmlElementAttribute("TotalesServicio")>  _
    Public TotalesServicio() As LibroBoletaEnvioLibroTotalesPeriodoTotalesServicio
End Class
