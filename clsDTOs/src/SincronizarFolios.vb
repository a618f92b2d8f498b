Namespace clsDTOs
''' <summary>
''' An authorized folio range (CAF) as the central web service hands it out: the same fields as the
''' SincronizarFolios type of the wsSincronizar web references. Filled by clsSII.FoliosSincronizador.
''' </summary>
Public Class SincronizarFolios

    Public Property TipoDocto As Integer = 0
    Public Property FolioInicio As Integer = 0
    Public Property FolioTermino As Integer = 0
    Public Property FolioDisponible As Integer = 0
    Public Property CAFXML As String = ""
    Public Property PrivateKey As String = ""
    Public Property Estatus As Integer = 0
    Public Property MsgEstatus As String = ""
    Public Property CAF_Fecha_Autorizacion As String = ""
    Public Property CAF_Fecha_Vencimiento As String = ""

End Class
End Namespace
