Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

' Classes of the SII's upload result mails with the members the callers use.

''' <summary>
''' Result of an upload as the SII mails it (RESULTADO_ENVIO, no namespace).
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute(IsNullable:=false)>  _
Public Class RESULTADO_ENVIO

    ''' <summary>
    ''' IDENTIFICACION and REVISIONENVIO carry no element attributes or namespace, so they are read
    ''' from unqualified elements named exactly as the fields; a missing IDENTIFICACION leaves this
    ''' field Nothing.
    ''' </summary>
    Public IDENTIFICACION As RESULTADO_ENVIOIDENTIFICACION

    ''' <summary>
    ''' REVISIONENVIO is a wrapper element whose REVISIONDTE children fill the array in document
    ''' order.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("REVISIONDTE", IsNullable:=false)>  _
    Public REVISIONENVIO() As RESULTADO_ENVIOREVISIONDTE
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class RESULTADO_ENVIOIDENTIFICACION

    ''' <summary>
    ''' TRACKID, TMSTRECEPCION and ESTADO are all kept as raw text, so the timestamp is not parsed
    ''' and a track number keeps any leading zeros.
    ''' </summary>
    Public TRACKID As String

    Public TMSTRECEPCION As String

    Public ESTADO As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class RESULTADO_ENVIOREVISIONDTE

    Public FOLIO As String

    ''' <summary>
    ''' TIPODTE reuses DTEType, which holds only codes 39 and 41; a REVISIONDTE with any other
    ''' TIPODTE text makes the whole read throw.
    ''' </summary>
    Public TIPODTE As DTEType

    Public ESTADO As String

    ''' <summary>
    ''' Each DETALLE element under REVISIONDTE, with no wrapper around them, becomes one entry of
    ''' this array, in order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DETALLE")>  _
    Public DETALLE() As String
End Class

''' <summary>
''' Result of a book upload as the SII mails it.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.sii.cl/SiiDte", IsNullable:=false)>  _
Public Class ResultadoEnvioLibro

    ''' <summary>
    ''' Unlike RESULTADO_ENVIO, ResultadoEnvioLibro and its Identificacion are read only from
    ''' elements in the SiiDte namespace; an unqualified root element does not match this class.
    ''' </summary>
    Public Identificacion As ResultadoEnvioLibroIdentificacion
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class ResultadoEnvioLibroIdentificacion

    Public TrackId As String

    Public EstadoEnvio As String
End Class
