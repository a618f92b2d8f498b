' Reports one signature problem for a signed document: a type token, a reference, a digest and a
' free-text detail, all kept as strings. Instances sit in the Firma array of Errores, each written
' as a DocumentoFirmado element, and the class does no checking of its own.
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
Public Class LceResultadoDocumentoResultadoResultadoErroresDocumentoFirmado
    
    ''' <summary>
    ''' NMTOKEN governs only the XML form; any String can be assigned.
    ''' </summary>
    Private tipoDocumentoField As String
    
    Private uriField As String
    
    ''' <summary>
    ''' Stored exactly as read; this class neither computes nor compares the digest, so any matching
    ''' against document content falls to the caller.
    ''' </summary>
    Private digestField As String
    
    ''' <summary>
    ''' Free text; when it is Nothing, no Detalle element is written.
    ''' </summary>
    Private detalleField As String
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="NMTOKEN")> _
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
    Public Property Detalle() As String
        Get
            Return Me.detalleField
        End Get
        Set
            Me.detalleField = value
        End Set
    End Property
End Class
