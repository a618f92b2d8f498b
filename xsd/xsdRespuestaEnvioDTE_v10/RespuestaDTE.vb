Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

' Classes of the SII's RespuestaEnvioDTE v1.0 schema with the members the callers use.

''' <summary>
''' Answer to a received EnvioDTE (RespuestaEnvioDTE v1.0 of the SII).
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.sii.cl/SiiDte", IsNullable:=false)>  _
Public Class RespuestaDTE

    ''' <summary>
    ''' Resultado holds the caratula and the answer items; a document without it reads with this
    ''' field Nothing.
    ''' </summary>
    Public Resultado As RespuestaDTEResultado

    ''' <summary>
    ''' Written as the version attribute of the root, "1.0" unless set otherwise; set to Nothing it
    ''' is left out.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

''' <summary>
''' Items holds RecepcionEnvio or ResultadoDTE elements; the runtime type names the element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class RespuestaDTEResultado

    Public Caratula As RespuestaDTEResultadoCaratula

    ''' <summary>
    ''' Items mixes RecepcionEnvio and ResultadoDTE elements in the order they appear; on writing,
    ''' each entry's runtime type picks the element name, and an entry of any other type makes
    ''' serialization throw, so readers test each entry with TypeOf before casting.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("RecepcionEnvio", GetType(RespuestaDTEResultadoRecepcionEnvio)),  _
     System.Xml.Serialization.XmlElementAttribute("ResultadoDTE", GetType(RespuestaDTEResultadoResultadoDTE))>  _
    Public Items() As Object

    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public ID As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class RespuestaDTEResultadoCaratula

    Public RutResponde As String

    Public RutRecibe As String

    ''' <summary>
    ''' IdRespuesta and NroDetalles are numbers in the schema but held as strings, so they are
    ''' written exactly as given.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public IdRespuesta As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public NroDetalles As String

    ''' <summary>
    ''' TmstFirmaResp is a value type with no Specified flag, so it is always written as a full date
    ''' and time; left unset it goes out as the minimum Date value.
    ''' </summary>
    Public TmstFirmaResp As Date

    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class RespuestaDTEResultadoRecepcionEnvio

    Public NmbEnvio As String

    ''' <summary>
    ''' FchRecep has no date DataType, so unlike FchEmis below it keeps its time of day in the text.
    ''' </summary>
    Public FchRecep As Date

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public CodEnvio As String

    Public EnvioDTEID As String

    ''' <summary>
    ''' Digest is written as Base64 text of the byte array and decoded back to bytes on reading;
    ''' Nothing leaves the element out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Digest As Byte()

    Public RutEmisor As String

    Public RutReceptor As String

    ''' <summary>
    ''' EstadoRecepEnv is always written; an unset value goes out as "0" (Item0). Reading a code
    ''' outside 0, 1, 2, 3, 90, 91 and 99 makes the read throw.
    ''' </summary>
    Public EstadoRecepEnv As RespuestaDTEResultadoRecepcionEnvioEstadoRecepEnv

    Public RecepEnvGlosa As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroDTE As String

    ''' <summary>
    ''' Each RecepcionDTE element sits directly under RecepcionEnvio, with no wrapper, and fills one
    ''' entry in document order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("RecepcionDTE")>  _
    Public RecepcionDTE() As RespuestaDTEResultadoRecepcionEnvioRecepcionDTE
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class RespuestaDTEResultadoRecepcionEnvioRecepcionDTE

    Public TipoDTE As DOCType

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Folio As String

    ''' <summary>
    ''' Written with DataType date, so only the day goes out and any time of day on the value is
    ''' dropped; it is always written, even when unset.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchEmis As Date

    Public RUTEmisor As String

    Public RUTRecep As String

    ''' <summary>
    ''' MntTotal is kept as text and written exactly as given.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntTotal As String

    ''' <summary>
    ''' EstadoRecepDTE is always written and defaults to "0"; reading accepts only 0 to 4 and 99.
    ''' </summary>
    Public EstadoRecepDTE As RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE

    Public RecepDTEGlosa As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class RespuestaDTEResultadoResultadoDTE

    Public TipoDTE As DOCType

    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Folio As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchEmis As Date

    Public RUTRecep As String

    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public MntTotal As String

    ''' <summary>
    ''' EstadoDTE is always written, "0" when unset, and accepts only 0, 1 and 2 on reading.
    ''' </summary>
    Public EstadoDTE As RespuestaDTEResultadoResultadoDTEEstadoDTE

    Public EstadoDTEGlosa As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum RespuestaDTEResultadoRecepcionEnvioEstadoRecepEnv
    ''' <summary>
    ''' Each Item member is written as the digits in its XmlEnum attribute, so Item90 goes out as
    ''' "90"; the member names carry no other meaning in the code.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("0")>  _
    Item0
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <System.Xml.Serialization.XmlEnumAttribute("90")>  _
    Item90
    <System.Xml.Serialization.XmlEnumAttribute("91")>  _
    Item91
    <System.Xml.Serialization.XmlEnumAttribute("99")>  _
    Item99
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE
    ''' <summary>
    ''' Same digit mapping as EstadoRecepEnv, but with 4 in place of 90 and 91.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("0")>  _
    Item0
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
    <System.Xml.Serialization.XmlEnumAttribute("3")>  _
    Item3
    <System.Xml.Serialization.XmlEnumAttribute("4")>  _
    Item4
    <System.Xml.Serialization.XmlEnumAttribute("99")>  _
    Item99
End Enum

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Enum RespuestaDTEResultadoResultadoDTEEstadoDTE
    ''' <summary>
    ''' Only three codes; a ResultadoDTE whose EstadoDTE is anything else cannot be read.
    ''' </summary>
    <System.Xml.Serialization.XmlEnumAttribute("0")>  _
    Item0
    <System.Xml.Serialization.XmlEnumAttribute("1")>  _
    Item1
    <System.Xml.Serialization.XmlEnumAttribute("2")>  _
    Item2
End Enum
