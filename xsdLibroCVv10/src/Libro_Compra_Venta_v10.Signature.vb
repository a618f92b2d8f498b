Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

' Repeat of the xmldsig class built in xsdDTEV10 (xsdDTE_V10); left out of the build.

''' <summary>
''' Wrapper for the public key inside a signature's KeyInfo. It lives in the XML digital signature
''' namespace rather than the tax authority's, so its element is written in that namespace.
''' </summary>
<System.Serializable(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
Public Class SignatureTypeKeyInfoKeyValue
    
    ''' <summary>
    ''' The serializer picks the element name from the runtime type of the value. A
    ''' SignatureTypeKeyInfoKeyValueRSAKeyValue is written as RSAKeyValue and a
    ''' SignatureTypeKeyInfoKeyValueDSAKeyValue as DSAKeyValue. Any other type makes XmlSerializer
    ''' throw InvalidOperationException when the object is written, and Nothing writes no key
    ''' element at all. On read, the element name decides which of the two types is created.
    ''' </summary>
    Private itemField As [Object]
    
    '''<summary>
    '''Obtiene o establece el valor del elemento RSAKeyValue o DSAKeyValue .
    '''</summary>
    <System.Xml.Serialization.XmlElementAttribute("RSAKeyValue", GetType(SignatureTypeKeyInfoKeyValueRSAKeyValue)),  _
     System.Xml.Serialization.XmlElementAttribute("DSAKeyValue", GetType(SignatureTypeKeyInfoKeyValueDSAKeyValue))>  _
    Public Property Item() As [Object]
        Get
            Return Me.itemField
        End Get
        Set
            ' The setter accepts any object, so a wrong type is not caught here and only surfaces
            ' when the object is serialized.
            Me.itemField = value
        End Set
    End Property
End Class
