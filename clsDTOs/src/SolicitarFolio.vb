' Carries a document type and folio with a status code and message.
Namespace clsDTOs
Public Class SolicitarFolio

    Public Property TipoDocto As Integer = 0
    Public Property Folio As Integer = 0
    Public Property Estatus As Integer = 0
    Public Property MsgEstatus As String = ""

End Class
End Namespace
