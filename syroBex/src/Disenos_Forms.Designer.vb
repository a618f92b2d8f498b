Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false)>  _
Public Class DisenoForms
    
    Public Forms As DisenoFormsForms
    
    <System.Xml.Serialization.XmlArrayItemAttribute("Gastos", IsNullable:=false)>  _
    Public BtnGastos() As DisenoFormsGastos
    
    <System.Xml.Serialization.XmlArrayItemAttribute("Abonos", IsNullable:=false)>  _
    Public BtnAbonos() As DisenoFormsAbonos
    
    <System.Xml.Serialization.XmlArrayItemAttribute("Label", IsNullable:=false)>  _
    Public Etiquetas() As DisenoFormsLabel
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class DisenoFormsForms
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Alto As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Ancho As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class DisenoFormsGastos
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Codigo As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Descripcion As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ColorFondo As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ColorLetra As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public FontName As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public FontSize As Decimal
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Bold As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Italic As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Alto As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Ancho As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public PosicionX As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public PosicionY As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class DisenoFormsAbonos
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Codigo As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Descripcion As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ColorFondo As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ColorLetra As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public FontName As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public FontSize As Decimal
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Bold As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Italic As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Alto As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Ancho As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public PosicionX As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public PosicionY As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3928.0"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
Public Class DisenoFormsLabel
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Descripcion As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ColorFondo As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public ColorLetra As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public FontName As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public FontSize As Decimal
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Bold As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Italic As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Alto As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public Ancho As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public PosicionX As String
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
    Public PosicionY As String
End Class
