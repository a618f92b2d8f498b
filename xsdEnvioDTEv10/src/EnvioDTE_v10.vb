' XmlSerializer classes for an EnvioDTE envelope in the SiiDte namespace. The root EnvioDTE holds
' one SetDTE and an XML signature. SetDTE pairs a cover (Caratula) with any number of DTE
' documents. The cover carries the RUT fields, resolution data and per-type subtotals keyed by
' DOCType. Element order follows member order, so reordering fields changes the XML produced.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.sii.cl/SiiDte", IsNullable:=false),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class EnvioDTE
    
    Public SetDTE As EnvioDTESetDTE
    
    ''' <summary>
    ''' Serialized in the xmldsig namespace, not SiiDte, so this element is qualified differently
    ''' from SetDTE.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.w3.org/2000/09/xmldsig#")>  _
    Public Signature As SignatureType
    
    ''' <summary>
    ''' Written as an attribute, and the initializer makes every new instance emit version="1.0".
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class EnvioDTESetDTE
    
    Public Caratula As EnvioDTESetDTECaratula
    
    ''' <summary>
    ''' Each array item becomes its own DTE element directly under SetDTE, with no wrapping element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DTE")>  _
    Public DTE() As DTEDefType
    
    <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
    Public ID As String
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class EnvioDTESetDTECaratula
    
    Public RutEmisor As String
    
    Public RutEnvia As String
    
    Public RutReceptor As String
    
    ''' <summary>
    ''' The date type writes only the calendar date and drops any time of day.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
    Public FchResol As Date
    
    <System.Xml.Serialization.XmlElementAttribute(DataType:="nonNegativeInteger")>  _
    Public NroResol As String
    
    ''' <summary>
    ''' With no DataType this is written as a full dateTime, unlike FchResol.
    ''' </summary>
    Public TmstFirmaEnv As Date
    
    <System.Xml.Serialization.XmlElementAttribute("SubTotDTE")>  _
    Public SubTotDTE() As EnvioDTESetDTECaratulaSubTotDTE
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public version As String = "1.0"
End Class

<System.SerializableAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiDte"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class EnvioDTESetDTECaratulaSubTotDTE
    
    ''' <summary>
    ''' Written through DOCType's XmlEnum names, so Item33 appears as 33.
    ''' </summary>
    Public TpoDTE As DOCType
    
    ''' <summary>
    ''' Held as a String mapped to the schema type positiveInteger.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="positiveInteger")>  _
    Public NroDTE As String
End Class
