' Represents one group of errors of a single kind within a document type: a token naming the kind,
' a total count held as text, and the individual Error entries. ErroresDocumento repeats it as
' ErrorDoc elements, and it lists its own entries the same way without a wrapper.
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
Public Class LceResultadoDocumentoResultadoResultadoErroresDocumentoErrorDoc
    
    Private tipoField As String
    
    ''' <summary>
    ''' The count is a String with no link to the length of the Error array; nothing here keeps the
    ''' two equal.
    ''' </summary>
    Private cantidadTotalField As String
    
    ''' <summary>
    ''' Error is a Visual Basic keyword, so the property name is bracketed; the attribute sets the
    ''' XML name to Error and repeats it once per entry.
    ''' </summary>
    Private errorField() As LceResultadoDocumentoResultadoResultadoErroresDocumentoErrorDocError
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="token")>  _
    Public Property Tipo() As String
        Get
            Return Me.tipoField
        End Get
        Set
            Me.tipoField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property CantidadTotal() As String
        Get
            Return Me.cantidadTotalField
        End Get
        Set
            Me.cantidadTotalField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute("Error")>  _
    Public Property [Error]() As LceResultadoDocumentoResultadoResultadoErroresDocumentoErrorDocError()
        Get
            Return Me.errorField
        End Get
        Set
            Me.errorField = value
        End Set
    End Property
End Class
