' Maps an XML document onto nested objects for XmlSerializer. AUTORIZACION is the root and holds a
' CAF block plus two string elements, RSASK and RSAPUBK. CAF holds a DA data block, the FRMA
' string and a version value. DA in turn holds several strings, an RNG range of two integers and
' an RSAPK pair of strings. The classes only store what the serializer reads or writes through
' their public properties, so XML names come from the attributes and not from the property names,
' and no value is validated or cross-checked here.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

''' <summary>
''' Binds to a root element named AUTORIZACION in no namespace, so a document whose root carries a
''' default namespace will not deserialize into this class. IsNullable false means the root is never
''' written as xsi:nil, and DebuggerStepThrough makes the debugger step over these accessors.
''' </summary>
<System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false)>  _
Public Class AUTORIZACION
    
    Private _CAF As AUTORIZACIONCAF
    
    Private _RSASK As String
    
    Private _RSAPUBK As String
    
    ''' <summary>
    ''' Every element in these classes uses Unqualified form, so children are matched by local name
    ''' with no namespace, and a missing element leaves its property Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="CAF", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property CAF() As AUTORIZACIONCAF
        Get
            Return Me._CAF
        End Get
        Set(ByVal value As AUTORIZACIONCAF)
            Me._CAF = value
        End Set
    End Property
    
    ''' <summary>
    ''' ClavePrivada and ClavePublica keep the RSASK and RSAPUBK element text exactly as read,
    ''' including any line breaks inside it; nothing here parses or decodes it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RSASK", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property ClavePrivada() As String
        Get
            Return Me._RSASK
        End Get
        Set(ByVal value As String)
            Me._RSASK = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RSAPUBK", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property ClavePublica() As String
        Get
            Return Me._RSAPUBK
        End Get
        Set(ByVal value As String)
            Me._RSAPUBK = value
        End Set
    End Property
End Class

''' <summary>
''' Has no XML attributes of its own, so it is only reached as the CAF child of AUTORIZACION and
''' serializes under that element name.
''' </summary>
Public Class AUTORIZACIONCAF
    
    Private _DA As AUTORIZACIONCAFDA
    
    Private _FRMA As String
    
    Private _Version As String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="DA", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Datos() As AUTORIZACIONCAFDA
        Get
            Return Me._DA
        End Get
        Set(ByVal value As AUTORIZACIONCAFDA)
            Me._DA = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="FRMA", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Firma() As String
        Get
            Return Me._FRMA
        End Get
        Set(ByVal value As String)
            Me._FRMA = value
        End Set
    End Property
    
    ''' <summary>
    ''' Unlike the other members, this maps to a child element named version in lowercase, not to an
    ''' XML attribute; an attribute called version on the CAF element is not bound to this property,
    ''' which then stays Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("version")>  _
    Public Property Version() As String
        Get
            Return Me._Version
        End Get
        Set(ByVal value As String)
            Me._Version = value
        End Set
    End Property
End Class

''' <summary>
''' Holds the DA block; its leaf values stay strings, so dates and identifiers read from it are
''' neither parsed nor checked here.
''' </summary>
Public Class AUTORIZACIONCAFDA
    
    Private _RE As String
    
    Private _RS As String
    
    Private _TD As String
    
    Private _RNG As AUTORIZACIONCAFDARNG
    
    Private _FA As String
    
    Private _RSAPK As AUTORIZACIONCAFDARSAPK
    
    Private _IDK As String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RE", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property RutEmpresa() As String
        Get
            Return Me._RE
        End Get
        Set(ByVal value As String)
            Me._RE = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RS", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property RazonSocial() As String
        Get
            Return Me._RS
        End Get
        Set(ByVal value As String)
            Me._RS = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="TD", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property TipoDocumento() As String
        Get
            Return Me._TD
        End Get
        Set(ByVal value As String)
            Me._TD = value
        End Set
    End Property
    
    ''' <summary>
    ''' Folios is bound to the RNG element; AUTORIZACIONCAFDARNG shows how its two bounds are read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RNG", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Folios() As AUTORIZACIONCAFDARNG
        Get
            Return Me._RNG
        End Get
        Set(ByVal value As AUTORIZACIONCAFDARNG)
            Me._RNG = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="FA", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property FechaAutorizacion() As String
        Get
            Return Me._FA
        End Get
        Set(ByVal value As String)
            Me._FA = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="RSAPK", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property RSAPK() As AUTORIZACIONCAFDARSAPK
        Get
            Return Me._RSAPK
        End Get
        Set(ByVal value As AUTORIZACIONCAFDARSAPK)
            Me._RSAPK = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="IDK", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property IDK() As String
        Get
            Return Me._IDK
        End Get
        Set(ByVal value As String)
            Me._IDK = value
        End Set
    End Property
End Class

''' <summary>
''' Desde and Hasta are Integer, so the serializer parses the D and H text as xs:int:
''' &lt;D&gt;1&lt;/D&gt;&lt;H&gt;50&lt;/H&gt; gives 1 and 50, a missing element leaves 0, and
''' non-numeric or out-of-range text makes deserialization throw. Nothing here checks that Desde is
''' not greater than Hasta.
''' </summary>
Public Class AUTORIZACIONCAFDARNG
    
    Private _D As Integer
    
    Private _H As Integer
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="D", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Desde() As Integer
        Get
            Return Me._D
        End Get
        Set(ByVal value As Integer)
            Me._D = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="H", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Hasta() As Integer
        Get
            Return Me._H
        End Get
        Set(ByVal value As Integer)
            Me._H = value
        End Set
    End Property
End Class

''' <summary>
''' Modulo and Identificador keep the M and E element text as strings, with no numeric or Base64
''' decoding.
''' </summary>
Public Class AUTORIZACIONCAFDARSAPK
    
    Private _M As String
    
    Private _E As String
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="M", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Modulo() As String
        Get
            Return Me._M
        End Get
        Set(ByVal value As String)
            Me._M = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(ElementName:="E", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property Identificador() As String
        Get
            Return Me._E
        End Get
        Set(ByVal value As String)
            Me._E = value
        End Set
    End Property
End Class
