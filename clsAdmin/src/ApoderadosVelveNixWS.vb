' Maps an XML root element SQLPaises, which carries an Operacion attribute, to objects that
' XmlSerializer can read and write. Its Pais child element is read into SQLPaisesPais, whose five
' public string fields are written as attributes of that element, not as child elements.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlType(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class SQLPaises

    ''' <summary>
    ''' This is a single field, not an array, so only one Pais element is read or written. When it
    ''' is Nothing, the serializer writes no Pais element.
    ''' </summary>
    Public Pais As SQLPaisesPais

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Operacion As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"), _
 System.SerializableAttribute(), System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlType(AnonymousType:=True)> _
Public Class SQLPaisesPais

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Codigo As String

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Descripcion As String

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Region As String

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Estado As String

    <System.Xml.Serialization.XmlAttributeAttribute()> _
    Public Provincia As String
End Class
