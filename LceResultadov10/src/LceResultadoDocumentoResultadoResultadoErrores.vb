' Splits a result's errors into three independent parts: one schema-error block, consistency
' errors per document type, and signature errors per signed document. Each part may be Nothing on
' its own; the serializer omits parts that are Nothing on write and leaves unset whichever parts
' are absent from the XML on read.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Xml.Serialization

'''<comentarios/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce")>  _
Public Class LceResultadoDocumentoResultadoResultadoErrores
    
    Private esquemaField As LceResultadoDocumentoResultadoResultadoErroresEsquema
    
    ''' <summary>
    ''' Written as a Consistencia wrapper with one Documento child per entry; Nothing entries are
    ''' skipped instead of being written as nil.
    ''' </summary>
    Private consistenciaField() As LceResultadoDocumentoResultadoResultadoErroresDocumento
    
    ''' <summary>
    ''' Same wrapper pattern, but each entry is named DocumentoFirmado, so renaming either item
    ''' changes the XML shape that readers expect.
    ''' </summary>
    Private firmaField() As LceResultadoDocumentoResultadoResultadoErroresDocumentoFirmado
    
    '''<comentarios/>
    Public Property Esquema() As LceResultadoDocumentoResultadoResultadoErroresEsquema
        Get
            Return Me.esquemaField
        End Get
        Set
            Me.esquemaField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlArrayItemAttribute("Documento", IsNullable:=false)>  _
    Public Property Consistencia() As LceResultadoDocumentoResultadoResultadoErroresDocumento()
        Get
            Return Me.consistenciaField
        End Get
        Set
            Me.consistenciaField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlArrayItemAttribute("DocumentoFirmado", IsNullable:=false)>  _
    Public Property Firma() As LceResultadoDocumentoResultadoResultadoErroresDocumentoFirmado()
        Get
            Return Me.firmaField
        End Get
        Set
            Me.firmaField = value
        End Set
    End Property
End Class
