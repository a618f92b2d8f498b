''' <summary>
''' One mail read by LeerEmails, serialized to XML for Fact_Grabar_Correo: its header fields, the
''' track id it answers and its attached files. Text starts empty and Adjuntos as an empty array.
''' </summary>
Public Class dtoGuardarCorreos

    Public Property CORR_Asunto As String = ""
    Public Property CORR_Bandeja As String = ""
    Public Property CORR_Destinatario As String = ""
    Public Property CORR_Estado As String = ""
    Public Property CORR_Fecha As String = ""
    Public Property CORR_FechaRecibido As String = ""
    Public Property CORR_Mensaje As String = ""
    Public Property CORR_Remitente As String = ""
    Public Property CORR_Tipo_Correo As String = ""
    Public Property Track_id As String = ""
    Public Adjuntos() As dtoGuardarCorreosReg = New dtoGuardarCorreosReg() {}

End Class

''' <summary>
''' One attached file of a mail: its kind (the extension's first three letters), name and text.
''' </summary>
Public Class dtoGuardarCorreosReg

    Public Property COAD_Tipo_Archivo As String = ""
    Public Property COAD_Filename As String = ""
    Public Property COAD_ArchivoTXT As String = ""

End Class
