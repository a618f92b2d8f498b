Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization

'''<comentarios/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://www.sii.cl/SiiLce")>  _
Public Enum LceResultadoDocumentoResultadoEnvioTipoEnvio
    
    '''<comentarios/>
    Automatico
    
    '''<comentarios/>
    Manual
End Enum
