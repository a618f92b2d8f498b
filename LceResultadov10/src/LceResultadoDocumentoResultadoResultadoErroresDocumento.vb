' Holds the consistency errors for one document type: a type token, a total count and the error
' groups, each written as an ErrorDoc element. Errores keeps an array of these under its
' Consistencia wrapper.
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
Public Class LceResultadoDocumentoResultadoResultadoErroresDocumento
    
    Private tipoDocumentoField As String
    
    ''' <summary>
    ''' Declared positiveInteger in the XML but kept as text, and not computed from ErrorDoc, so it
    ''' may differ from the number of entries in that array.
    ''' </summary>
    Private cantidadTotalField As String
    
    ''' <summary>
    ''' With XmlElementAttribute and no wrapper, each entry becomes a repeated ErrorDoc element
    ''' directly inside this one: two entries give two sibling ErrorDoc elements, and Nothing gives
    ''' none.
    ''' </summary>
    Private errorDocField() As LceResultadoDocumentoResultadoResultadoErroresDocumentoErrorDoc
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="NMTOKEN")>  _
    Public Property TipoDocumento() As String
        Get
            Return Me.tipoDocumentoField
        End Get
        Set
            Me.tipoDocumentoField = value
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
    <System.Xml.Serialization.XmlElementAttribute("ErrorDoc")>  _
    Public Property ErrorDoc() As LceResultadoDocumentoResultadoResultadoErroresDocumentoErrorDoc()
        Get
            Return Me.errorDocField
        End Get
        Set
            Me.errorDocField = value
        End Set
    End Property
End Class
