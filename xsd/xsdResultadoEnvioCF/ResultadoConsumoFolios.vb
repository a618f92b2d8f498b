Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

' Classes of the SII's ResultadoConsumoFolios v1.0 schema with the members the callers use.

''' <summary>
''' Result of a folio consumption report (ResultadoConsumoFolios v1.0 of the SII). The caller takes the
''' SiiDte namespace off the text before reading, so these types carry none.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute(IsNullable:=false)>  _
Public Class ResultadoConsumoFolios

    ''' <summary>
    ''' Every type here has no namespace, so the elements match by plain name only once the
    ''' namespace is gone; with it still in the text the root does not match and the read fails.
    ''' </summary>
    Public DocumentoResultadoConsumoFolios As ResultadoConsumoFoliosDocumentoResultadoConsumoFolios
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class ResultadoConsumoFoliosDocumentoResultadoConsumoFolios

    ''' <summary>
    ''' Only Identificacion and Resultado are mapped; any other child elements in the result are
    ''' skipped by the serializer when reading.
    ''' </summary>
    Public Identificacion As ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosIdentificacion

    Public Resultado As ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosResultado
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosIdentificacion

    ''' <summary>
    ''' The track number sits three levels down: DocumentoResultadoConsumoFolios, Identificacion,
    ''' Envio, then TrackId; each level is Nothing when its element is absent, so a reader must
    ''' check every step.
    ''' </summary>
    Public Envio As ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosIdentificacionEnvio
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosIdentificacionEnvio

    ''' <summary>
    ''' TrackId stays text, so leading zeros survive and no numeric range applies.
    ''' </summary>
    Public TrackId As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosResultado

    ''' <summary>
    ''' Estado is the raw text of the result status; no value is checked or mapped here.
    ''' </summary>
    Public Estado As String
End Class
