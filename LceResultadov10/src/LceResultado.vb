' Maps the result document to classes that XmlSerializer reads and writes. LceResultado is the
' root element: it holds a DocumentoResultado with identification, submission and result parts, an
' XML-DSig Signature and a decimal version attribute. Each class only stores fields behind
' properties, so deserializing fills the tree top-down from the XML and serializing walks it back
' out. No member checks or transforms any value. Every type here except Signature lives in the
' SiiLce namespace, and the anonymous types give the nested classes no named XML types of their
' own.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

''' <summary>
''' IsNullable false means a Nothing root is not written out as an xsi:nil element.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.sii.cl/SiiLce", IsNullable:=false)>  _
Public Class LceResultado
    
    Private documentoResultadoField As LceResultadoDocumentoResultado
    
    Private signatureField As SignatureType
    
    ''' <summary>
    ''' Decimal is a value type with no companion Specified flag, so the version attribute is always
    ''' written and comes out as 0 when never set.
    ''' </summary>
    Private versionField As Decimal
    
    Public Property DocumentoResultado() As LceResultadoDocumentoResultado
        Get
            Return Me.documentoResultadoField
        End Get
        Set
            Me.documentoResultadoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' This element goes in the XML-DSig namespace rather than the class namespace, so the
    ''' serializer matches only a Signature child from that namespace. A Nothing value is left out
    ''' of the output.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
    Public Property Signature() As SignatureType
        Get
            Return Me.signatureField
        End Get
        Set
            Me.signatureField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property version() As Decimal
        Get
            Return Me.versionField
        End Get
        Set
            Me.versionField = value
        End Set
    End Property
    
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce")>  _
Public Class LceResultadoDocumentoResultado
    
    Private identificacionField As LceResultadoDocumentoResultadoIdentificacion
    
    Private envioField As LceResultadoDocumentoResultadoEnvio
    
    Private resultadoField As LceResultadoDocumentoResultadoResultado
    
    Private idField As String
    
    Public Property Identificacion() As LceResultadoDocumentoResultadoIdentificacion
        Get
            Return Me.identificacionField
        End Get
        Set
            Me.identificacionField = value
        End Set
    End Property
    
    Public Property Envio() As LceResultadoDocumentoResultadoEnvio
        Get
            Return Me.envioField
        End Get
        Set
            Me.envioField = value
        End Set
    End Property
    
    Public Property Resultado() As LceResultadoDocumentoResultadoResultado
        Get
            Return Me.resultadoField
        End Get
        Set
            Me.resultadoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' DataType ID writes this as an xs:ID attribute, but the value is still held as a plain
    ''' string.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public Property ID() As String
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
    
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce")>  _
Public Class LceResultadoDocumentoResultadoIdentificacion
    
    Private trackIdField As String
    
    Private ambienteField As LceResultadoDocumentoResultadoIdentificacionAmbiente
    
    Private tmstFirmaField As Date
    
    ''' <summary>
    ''' The schema calls this a positiveInteger, but it is kept as text, so the digits pass through
    ''' with no numeric conversion and cannot overflow.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public Property TrackId() As String
        Get
            Return Me.trackIdField
        End Get
        Set
            Me.trackIdField = value
        End Set
    End Property
    
    Public Property Ambiente() As LceResultadoDocumentoResultadoIdentificacionAmbiente
        Get
            Return Me.ambienteField
        End Get
        Set
            Me.ambienteField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Date is a value type, so an unset stamp serializes as Date.MinValue in xs:dateTime form
    ''' rather than being omitted.
    ''' </summary>
    Public Property TmstFirma() As Date
        Get
            Return Me.tmstFirmaField
        End Get
        Set
            Me.tmstFirmaField = value
        End Set
    End Property
    
End Class
