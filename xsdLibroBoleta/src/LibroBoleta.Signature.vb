Imports System.Xml.Serialization

' Repeats of the xmldsig classes built in xsdDTEV10 (xsdDTE_V10); left out of the build.

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureType

    ''' <summary>
    ''' Under XML-DSig the signature value is computed over the canonicalized SignedInfo, not over
    ''' the document itself. Any change to SignedInfo after signing makes SignatureValue fail to
    ''' verify.
    ''' </summary>
    Public SignedInfo As SignatureTypeSignedInfo

    ''' <summary>
    ''' Holds raw signature bytes, and the serializer does the base64 encoding. Assigning bytes
    ''' of text that is already base64 would encode it twice.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public SignatureValue() As Byte

    ''' <summary>
    ''' Carries the key material a verifier reads, and is omitted when Nothing.
    ''' </summary>
    Public KeyInfo As SignatureTypeKeyInfo
End Class

''' <summary>
''' Children are written in declaration order, CanonicalizationMethod then SignatureMethod then
''' Reference, which is the order the XML-DSig schema expects. Reordering these fields breaks schema
''' validation.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeSignedInfo

    ''' <summary>
    ''' Each field holds a single object rather than an array, so only one Reference per signature
    ''' can be represented.
    ''' </summary>
    Public CanonicalizationMethod As SignatureTypeSignedInfoCanonicalizationMethod

    Public SignatureMethod As SignatureTypeSignedInfoSignatureMethod

    Public Reference As SignatureTypeSignedInfoReference
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeSignedInfoCanonicalizationMethod

    ''' <summary>
    ''' Defaults to inclusive XML canonicalization, and the signed bytes must be canonicalized
    ''' with whichever method this names.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
    Public Algorithm As String = "http://www.w3.org/TR/2001/REC-xml-c14n-20010315"
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeSignedInfoSignatureMethod

    ''' <summary>
    ''' Written as an attribute whose text is the enum member's XML name. An enum field is never
    ''' Nothing, so this attribute is always present, even when never assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Algorithm As SignatureTypeSignedInfoSignatureMethodAlgorithm
End Class

''' <summary>
''' URI is written as an attribute, and the other three fields become child elements in declaration
''' order.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeSignedInfoReference

    ''' <summary>
    ''' Transforms are applied to the referenced data before it is digested. This wrapper holds a
    ''' single Transform, so only one can be listed.
    ''' </summary>
    Public Transforms As SignatureTypeSignedInfoReferenceTransforms

    Public DigestMethod As SignatureTypeSignedInfoReferenceDigestMethod

    ''' <summary>
    ''' Raw digest bytes, base64-encoded on output like SignatureValue.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public DigestValue() As Byte

    ''' <summary>
    ''' Attribute naming the signed data, which under XML-DSig is usually # followed by the ID of
    ''' the signed element. A Nothing value omits the attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
    Public URI As String
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeSignedInfoReferenceTransforms

    Public Transform As SignatureTypeSignedInfoReferenceTransformsTransform
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeSignedInfoReferenceDigestMethod

    ''' <summary>
    ''' Defaults to SHA-1. DigestValue must come from hashing the transformed reference with
    ''' whatever algorithm this names, so changing one without the other makes verification fail.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
    Public Algorithm As String = "http://www.w3.org/2000/09/xmldsig#sha1"
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeKeyInfo

    ''' <summary>
    ''' Either child may be Nothing and is then omitted. When both are set, KeyValue is written
    ''' before X509Data.
    ''' </summary>
    Public KeyValue As SignatureTypeKeyInfoKeyValue

    Public X509Data As SignatureTypeKeyInfoX509Data
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeKeyInfoKeyValue

    ''' <summary>
    ''' Only the two key types named here may be assigned. The element name, DSAKeyValue or
    ''' RSAKeyValue, follows the runtime type, and any other type makes serialization throw.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DSAKeyValue", GetType(SignatureTypeKeyInfoKeyValueDSAKeyValue)),  _
     System.Xml.Serialization.XmlElementAttribute("RSAKeyValue", GetType(SignatureTypeKeyInfoKeyValueRSAKeyValue))>  _
    Public Item As Object
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeKeyInfoKeyValueDSAKeyValue

    ''' <summary>
    ''' Written in the order P, Q, G, Y. Each is a big-endian unsigned integer as XML-DSig's
    ''' CryptoBinary requires, matching the .NET DSAParameters byte arrays of the same names.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public P() As Byte

    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Q() As Byte

    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public G() As Byte

    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Y() As Byte
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeKeyInfoKeyValueRSAKeyValue

    ''' <summary>
    ''' RSAParameters.Modulus and Exponent can be assigned as they are, since both are already
    ''' big-endian and need no byte reversal.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Modulus() As Byte

    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public Exponent() As Byte
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte")>  _
Public Class SignatureTypeKeyInfoX509Data

    ''' <summary>
    ''' Holds one certificate's DER bytes, such as X509Certificate2.RawData. Because it is a single
    ''' array, only one certificate can be carried.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
    Public X509Certificate() As Byte
End Class
