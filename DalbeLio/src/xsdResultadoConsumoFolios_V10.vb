' Maps an XML result document onto classes for XmlSerializer, one class per nested element. The
' root holds one DocumentoResultadoConsumoFolios, which splits into Identificacion, with Envio and
' CaratulaConsumoFolios, and Resultado, with state, error count and error list. Field names are
' the element names, so renaming a field changes the XML it reads and writes.
Option Strict On
Option Explicit On


<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class ResultadoConsumoFolios

    Public DocumentoResultadoConsumoFolios As ResultadoConsumoFoliosDocumentoResultadoConsumoFolios

    ''' <summary>
    ''' XmlSerializer writes version only when versionSpecified is True and sets versionSpecified to
    ''' True when it reads the attribute, so False means the attribute was absent, not that it was
    ''' zero.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public version As Single

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public versionSpecified As Boolean
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ResultadoConsumoFoliosDocumentoResultadoConsumoFolios

    Public Identificacion As ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosIdentificacion

    Public Resultado As ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosResultado

    ''' <summary>
    ''' ID comes from an attribute of the document element, not from a child element.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public ID As String
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosIdentificacion

    Public Envio As ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosIdentificacionEnvio

    Public CaratulaConsumoFolios As ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosIdentificacionCaratulaConsumoFolios
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosIdentificacionEnvio

    Public TrackId As String

    Public RutEmisor As String

    Public RutEnvia As String

    ''' <summary>
    ''' A Date with no DataType maps to a full xs:dateTime, unlike the date-only cover fields.
    ''' </summary>
    Public TmstRecepcion As Date

    ''' <summary>
    ''' Short limits the value to -32768..32767; a larger number in the XML makes deserialization
    ''' fail.
    ''' </summary>
    Public TamanoArchivo As Short

    Public TipoEnvio As String
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosIdentificacionCaratulaConsumoFolios

    ''' <summary>
    ''' DataType 'date' reads and writes only the calendar date, with no time part.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public FchInicio As Date

    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")> _
    Public FchFinal As Date

    ''' <summary>
    ''' SByte holds -128..127; values outside that range fail to deserialize.
    ''' </summary>
    Public SecEnvio As SByte

    ''' <summary>
    ''' Kept as text, so the timestamp is neither parsed nor checked.
    ''' </summary>
    Public TmstFirmaEnv As String
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosResultado

    Public Estado As String

    Public CantidadErrores As SByte

    ''' <summary>
    ''' Each error arrives as an Error child inside an Errores element; when Errores is absent the
    ''' array stays Nothing, and CantidadErrores is read separately, not derived from the array
    ''' length.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute("Error", IsNullable:=False)> _
    Public Errores() As ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosResultadoError
End Class

<System.SerializableAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ResultadoConsumoFoliosDocumentoResultadoConsumoFoliosResultadoError

    Public Codigo As Short

    Public Descripcion As String

    Public Detalle As String
End Class
