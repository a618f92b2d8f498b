Namespace clsDTOs
''' <summary>
''' The SII's answer to a document status query (QueryEstDteAv.getEstDteAv), as clsSII.ConsEstado_DTE
''' reads it: RESPUESTA and its two parts are in the SII namespace, the fields inside them are not.
''' </summary>
<System.Xml.Serialization.XmlRoot("RESPUESTA", [Namespace]:="http://www.sii.cl/XMLSchema")>
Public Class RESPUESTA

    <System.Xml.Serialization.XmlElement([Namespace]:="http://www.sii.cl/XMLSchema")>
    Public Property RESP_BODY As RESPUESTARESP_BODY = New RESPUESTARESP_BODY

    <System.Xml.Serialization.XmlElement([Namespace]:="http://www.sii.cl/XMLSchema")>
    Public Property RESP_HDR As RESPUESTARESP_HDR = New RESPUESTARESP_HDR

End Class

''' <summary>
''' The document's state at the SII (ESTADO, e.g. DOK) and its description.
''' </summary>
Public Class RESPUESTARESP_BODY

    <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property RECIBIDO As String = ""
    <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property ESTADO As String = ""
    <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property GLOSA As String = ""
    <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property NUMATENCION As String = ""

End Class

''' <summary>
''' The state of the query itself (ESTADO 0 when it was answered) and its description.
''' </summary>
Public Class RESPUESTARESP_HDR

    <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property ESTADO As String = ""
    <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property GLOSA As String = ""

End Class
End Namespace
