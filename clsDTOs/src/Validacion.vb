' Carries only a status code and its message, starting at zero and empty.
Namespace clsDTOs
Public Class Validacion

    Public Property Estatus As Integer = 0
    Public Property MsgEstatus As String = ""

End Class
End Namespace
