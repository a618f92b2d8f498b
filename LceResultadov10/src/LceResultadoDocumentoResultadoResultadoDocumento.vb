' Describes one processed document in the statistics list: a type token, a reference and digest
' kept as strings, and a start line, end line and line count. The three line figures are Long, so
' they always appear in the XML and read 0 when never set. The class keeps no relation among its
' values and does not check that the count matches the range.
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
Public Class LceResultadoDocumentoResultadoResultadoDocumento
    
    ''' <summary>
    ''' NMTOKEN shapes only the XML form of the value, a name token without spaces; the property
    ''' itself accepts any String.
    ''' </summary>
    Private tipoDocumentoField As String
    
    Private uriField As String
    
    Private digestField As String
    
    ''' <summary>
    ''' Because this is a Long, element text that is not a number makes deserialization fail instead
    ''' of giving 0, and values up to Long.MaxValue fit.
    ''' </summary>
    Private lineaInicialField As Long
    
    Private lineaFinalField As Long
    
    Private cantidadLineasField As Long
    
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
    Public Property Uri() As String
        Get
            Return Me.uriField
        End Get
        Set
            Me.uriField = value
        End Set
    End Property
    
    '''<comentarios/>
    Public Property Digest() As String
        Get
            Return Me.digestField
        End Get
        Set
            Me.digestField = value
        End Set
    End Property
    
    '''<comentarios/>
    Public Property LineaInicial() As Long
        Get
            Return Me.lineaInicialField
        End Get
        Set
            Me.lineaInicialField = value
        End Set
    End Property
    
    '''<comentarios/>
    Public Property LineaFinal() As Long
        Get
            Return Me.lineaFinalField
        End Get
        Set
            Me.lineaFinalField = value
        End Set
    End Property
    
    '''<comentarios/>
    Public Property CantidadLineas() As Long
        Get
            Return Me.cantidadLineasField
        End Get
        Set
            Me.cantidadLineasField = value
        End Set
    End Property
End Class
