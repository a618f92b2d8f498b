Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

' Repeats of the xmldsig classes built in xsdDTEV10 (xsdDTE_V10); left out of the build.

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Class SignatureTypeSignedInfo
    
    Private canonicalizationMethodField As SignatureTypeSignedInfoCanonicalizationMethod
    
    Private signatureMethodField As SignatureTypeSignedInfoSignatureMethod
    
    ''' <summary>
    ''' Holds a single Reference.
    ''' </summary>
    Private referenceField As SignatureTypeSignedInfoReference
    
    Public Property CanonicalizationMethod() As SignatureTypeSignedInfoCanonicalizationMethod
        Get
            Return Me.canonicalizationMethodField
        End Get
        Set
            Me.canonicalizationMethodField = value
        End Set
    End Property
    
    Public Property SignatureMethod() As SignatureTypeSignedInfoSignatureMethod
        Get
            Return Me.signatureMethodField
        End Get
        Set
            Me.signatureMethodField = value
        End Set
    End Property
    
    Public Property Reference() As SignatureTypeSignedInfoReference
        Get
            Return Me.referenceField
        End Get
        Set
            Me.referenceField = value
        End Set
    End Property
    
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Class SignatureTypeSignedInfoSignatureMethod
    
    Private algorithmField As SignatureTypeSignedInfoSignatureMethodAlgorithm
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property Algorithm() As SignatureTypeSignedInfoSignatureMethodAlgorithm
        Get
            Return Me.algorithmField
        End Get
        Set
            Me.algorithmField = value
        End Set
    End Property
    
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Class SignatureTypeKeyInfo
    
    Private keyValueField As SignatureTypeKeyInfoKeyValue
    
    ''' <summary>
    ''' KeyValue and X509Data are independent; either may be Nothing when the source XML omits it.
    ''' </summary>
    Private x509DataField As SignatureTypeKeyInfoX509Data
    
    Public Property KeyValue() As SignatureTypeKeyInfoKeyValue
        Get
            Return Me.keyValueField
        End Get
        Set
            Me.keyValueField = value
        End Set
    End Property
    
    Public Property X509Data() As SignatureTypeKeyInfoX509Data
        Get
            Return Me.x509DataField
        End Get
        Set
            Me.x509DataField = value
        End Set
    End Property
    
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Class SignatureTypeKeyInfoKeyValue
    
    ''' <summary>
    ''' Declared as Object because the key value is either a DSA or an RSA key; callers must check
    ''' the runtime type before casting.
    ''' </summary>
    Private itemField As Object
    
    ''' <summary>
    ''' Only these two types may be stored in Item. Assigning any other type makes serialization
    ''' throw. On read, the element name decides which class is created.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DSAKeyValue", GetType(SignatureTypeKeyInfoKeyValueDSAKeyValue)),  _
     System.Xml.Serialization.XmlElementAttribute("RSAKeyValue", GetType(SignatureTypeKeyInfoKeyValueRSAKeyValue))>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
    
End Class
