' Holds the reception details of a submission as the XmlSerializer reads and writes them: six text
' values and a send mode. Every property is a plain get/set over its private field with no checks,
' so values are kept exactly as given and are never compared with one another. AnonymousType makes
' the class the inline type of its parent element in the SiiLce namespace rather than a named
' schema type.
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
Public Class LceResultadoDocumentoResultadoEnvio
    
    Private rutContribuyenteField As String
    
    Private razonSocialField As String
    
    Private rutEnviaField As String
    
    ''' <summary>
    ''' The timestamp is a String, so no date parsing happens on read, and a malformed value is kept
    ''' as is; a caller that compares or formats it must parse it first.
    ''' </summary>
    Private tmstRecepcionField As String
    
    ''' <summary>
    ''' Both sizes are declared nonNegativeInteger in the XML but stored as String, so no numeric
    ''' conversion happens in this class and values wider than Long are kept whole as text.
    ''' </summary>
    Private tamanoArchivoField As String
    
    Private tamanoArchivoDescomprimidoField As String
    
    ''' <summary>
    ''' As an enum value type it holds Automatico, the first member, when never assigned, and with
    ''' no matching Specified flag it is always written out.
    ''' </summary>
    Private tipoEnvioField As LceResultadoDocumentoResultadoEnvioTipoEnvio
    
    '''<comentarios/>
    Public Property RutContribuyente() As String
        Get
            Return Me.rutContribuyenteField
        End Get
        Set
            Me.rutContribuyenteField = value
        End Set
    End Property
    
    '''<comentarios/>
    Public Property RazonSocial() As String
        Get
            Return Me.razonSocialField
        End Get
        Set
            Me.razonSocialField = value
        End Set
    End Property
    
    '''<comentarios/>
    Public Property RutEnvia() As String
        Get
            Return Me.rutEnviaField
        End Get
        Set
            Me.rutEnviaField = value
        End Set
    End Property
    
    '''<comentarios/>
    Public Property TmstRecepcion() As String
        Get
            Return Me.tmstRecepcionField
        End Get
        Set
            Me.tmstRecepcionField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TamanoArchivo() As String
        Get
            Return Me.tamanoArchivoField
        End Get
        Set
            Me.tamanoArchivoField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public Property TamanoArchivoDescomprimido() As String
        Get
            Return Me.tamanoArchivoDescomprimidoField
        End Get
        Set
            Me.tamanoArchivoDescomprimidoField = value
        End Set
    End Property
    
    '''<comentarios/>
    Public Property TipoEnvio() As LceResultadoDocumentoResultadoEnvioTipoEnvio
        Get
            Return Me.tipoEnvioField
        End Get
        Set
            Me.tipoEnvioField = value
        End Set
    End Property
End Class
