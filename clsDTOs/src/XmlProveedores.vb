' Carries XML text alongside a status code and message, all initially empty or zero.
Namespace clsDTOs
Public Class XmlProveedores

    Public Property XML As String = ""
    Public Property Estatus As Integer = 0
    Public Property MsgEstatus As String = ""

End Class
End Namespace
