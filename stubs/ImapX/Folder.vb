' Stand-in for ImapX.Folder (ImapX is not served): searches a folder and deletes messages through
' MailKit. Only the members the parts call.
Imports MailKit
Imports MailKit.Search

Public Class Folder
    Private ReadOnly _carpeta As IMailFolder

    Friend Sub New(ByVal carpeta As IMailFolder)
        _carpeta = carpeta
    End Sub

    ''' <summary>
    ''' The messages matching an IMAP search ("ALL" is the one the parts use), fetched whole, oldest
    ''' first. makeProcessed: mark them as seen.
    ''' </summary>
    Public Function Search(ByVal query As String, ByVal makeProcessed As Boolean) As MessageCollection
        If Not String.Equals(query, "ALL", StringComparison.OrdinalIgnoreCase) Then Throw New NotSupportedException("Busqueda IMAP no soportada: " & query)
        If Not _carpeta.IsOpen OrElse _carpeta.Access <> FolderAccess.ReadWrite Then _carpeta.Open(FolderAccess.ReadWrite)
        Dim lista As New MessageCollection
        For Each uid As UniqueId In _carpeta.Search(SearchQuery.All)
            lista.Add(New Message(uid, _carpeta.GetMessage(uid)))
            If makeProcessed Then _carpeta.AddFlags(uid, MessageFlags.Seen, True)
        Next
        Return lista
    End Function

    ''' <summary>Marks the message deleted and expunges it from the folder.</summary>
    Public Function DeleteMessage(ByVal msg As Message) As Boolean
        _carpeta.AddFlags(msg.Uid, MessageFlags.Deleted, True)
        _carpeta.Expunge()
        Return True
    End Function
End Class

''' <summary>The messages a search found, by position.</summary>
Public Class MessageCollection
    Inherits List(Of Message)
End Class
