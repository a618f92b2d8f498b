''' <summary>
''' Describes the XML shape of the sync settings. XmlSerializer maps each public field to a child
''' element of a root ConfigSincPOS element that has no namespace. The two nested classes hold the
''' scheduled hour and minute for DTE and customer synchronization, kept as strings, so the code
''' that reads them has to convert or check them.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class ConfigSincPOS

    Public RutEmpresa As String

    Public Conexion As String

    Public URL_WSSincronizacion As String

    Public DIR_LOG As String

    ''' <summary>
    ''' Serialized as a SincronizarDTE element that contains HORA and Minutos elements.
    ''' </summary>
    Public SincronizarDTE As ConfigSincPOSSincronizarDTE

    Public SincronizarClientes As ConfigSincPOSSincronizarClientes
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ConfigSincPOSSincronizarDTE

    Public HORA As String

    Public Minutos As String
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)> _
Public Class ConfigSincPOSSincronizarClientes

    Public HORA As String

    Public Minutos As String
End Class
