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
Public Class LceResultadoDocumentoResultadoResultadoErroresDocumentoErrorDocError
    
    ''' <summary>
    ''' One error occurrence. Linea and LineaFinal give its line range as text.
    ''' </summary>
    Private detalleField As String
    
    ''' <summary>
    ''' Holds the Linea text as read, such as "12"; the positiveInteger data type on the property
    ''' governs the XML form, while the field itself stays a String.
    ''' </summary>
    Private lineaField As String
    
    ''' <summary>
    ''' An absent LineaFinal leaves Nothing; handle that before parsing.
    ''' </summary>
    Private lineaFinalField As String
    
    '''<comentarios/>
    Public Property Detalle() As String
        Get
            ' Returns the stored detail text unchanged, or Nothing when no Detalle value was set.
            Return Me.detalleField
        End Get
        Set
            Me.detalleField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property Linea() As String
        Get
            ' Callers that need a number convert this text themselves; for example, "12" becomes
            ' 12 through Integer.Parse.
            Return Me.lineaField
        End Get
        Set
            ' Stores the value as given, with no check here that it is a positive integer.
            Me.lineaField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property LineaFinal() As String
        Get
            Return Me.lineaFinalField
        End Get
        Set
            ' Stored without comparing it to Linea, so nothing here ensures the end line is not
            ' smaller than the start line.
            Me.lineaFinalField = value
        End Set
    End Property
End Class
