Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

' The SII upload service's answer with the members the callers use.

''' <summary>
''' Answer of the SII upload service to a posted file (RECEPCIONDTE, no namespace). Status 0 means
''' received, and TrackID then names the upload.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute(IsNullable:=false)>  _
Public Class RECEPCIONDTE

    <System.Xml.Serialization.XmlElementAttribute("STATUS")>  _
    Public Status As String

    <System.Xml.Serialization.XmlElementAttribute("TRACKID")>  _
    Public TrackID As String
End Class
