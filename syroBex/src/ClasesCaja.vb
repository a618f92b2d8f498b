' Types that XmlSerializer maps to and from a cash-register document. dtoCaja is the root element,
' with the register's Estado and Nombre, an APERTURA for the opening and a CIERRE for the closing.
' Each public field becomes a child element of the same name. AnonymousType keeps the nested types
' from getting schema type names of their own, so only their place in the tree defines them.
' Amounts and counts are carried as text, and callers convert them after reading.
<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class CAJAAPERTURA

    ''' <summary>
    ''' Typed Object, so the serializer writes the value's runtime type as an xsi:type attribute. An
    ''' element read without one comes back as raw XML nodes rather than a date value, so callers
    ''' have to handle either form.
    ''' </summary>
    Public FECHA_AP As Object

    ''' <summary>
    ''' Mapped as repeated Tipo_Efectivo elements directly under APERTURA, with no wrapping list
    ''' element; each element gives one entry, in document order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Tipo_Efectivo")> _
    Public Tipo_Efectivo() As CAJAAPERTURATipo_Efectivo
End Class

<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class CAJAAPERTURATipo_Efectivo

    Public ID As String

    Public DESCRIPCION As String

    Public Cantidad As String
End Class

<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class CAJACIERREVentasDetalleMedioPago

    Public TipoPago As String

    Public Monto As String

    Public NroCheque As String

    Public IDBanco As String

    Public Banco As String

    Public FechaCh As String

    Public NroOperacion As String
End Class

<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class CAJACIERREGastosDetalle

    Public Descripcion As String

    Public NroLinea As String

    Public TipoDocto As String

    Public NroDocto As String

    Public Monto As String
End Class

<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class CAJACIERREProductosDetalle

    Public Codigo As String

    Public Descripcion As String

    Public Cantidad As String
End Class

<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class CAJACIERREChequesDetalle

    Public Monto As String

    Public NroCheque As String

    Public Banco As String
End Class

<System.Serializable()> _
<System.Diagnostics.DebuggerStepThrough()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Partial Public Class CAJACIERRETipo_Efectivo

    ''' <summary>
    ''' A Byte here, unlike the opening's string ID, so reading a closing whose ID is not a whole
    ''' number from 0 to 255 makes deserialization fail.
    ''' </summary>
    Public ID As Byte

    Public DESCRIPCION As String

    Public Cantidad As String
End Class

<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Partial Public Class dtoCaja

    Public Estado As String

    Public Nombre As String

    ''' <summary>
    ''' Stays Nothing when the document has no APERTURA element, and CIERRE likewise.
    ''' </summary>
    Public APERTURA As CAJAAPERTURA

    Public CIERRE As CAJACIERRE
End Class
