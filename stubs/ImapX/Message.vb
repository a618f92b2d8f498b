' Stand-in for ImapX.Message, MailAddress, MessageContent and Attachment (ImapX is not served): a
' fetched message as the parts read it, taken from MailKit's MimeMessage.
Imports MimeKit

Public Class Message
    Friend ReadOnly Uid As MailKit.UniqueId

    Public ReadOnly Property Subject As String
    Public ReadOnly Property [Date] As Date
    Public ReadOnly Property From As MailAddress
    Public ReadOnly Property [To] As New List(Of MailAddress)
    Public ReadOnly Property TextBody As MessageContent
    Public ReadOnly Property HtmlBody As MessageContent
    Public ReadOnly Property Attachments As New List(Of Attachment)

    Friend Sub New(ByVal id As MailKit.UniqueId, ByVal m As MimeMessage)
        Uid = id
        Subject = If(m.Subject, "")
        [Date] = m.Date.LocalDateTime
        Dim remitente As MailboxAddress = m.From.Mailboxes.FirstOrDefault()
        From = If(remitente Is Nothing, New MailAddress("", ""), New MailAddress(remitente.Name, remitente.Address))
        For Each d As MailboxAddress In m.To.Mailboxes
            [To].Add(New MailAddress(d.Name, d.Address))
        Next
        TextBody = New MessageContent(If(m.TextBody, ""))
        HtmlBody = New MessageContent(If(m.HtmlBody, ""))
        For Each parte As MimePart In m.Attachments.OfType(Of MimePart)()
            Using ms As New System.IO.MemoryStream
                parte.Content.DecodeTo(ms)
                Attachments.Add(New Attachment(If(parte.FileName, ""), ms.ToArray()))
            End Using
        Next
    End Sub
End Class

Public Class MailAddress
    Public ReadOnly Property DisplayName As String
    Public ReadOnly Property Address As String

    Public Sub New(ByVal displayName As String, ByVal address As String)
        Me.DisplayName = If(displayName, "")
        Me.Address = If(address, "")
    End Sub

    ''' <summary>"Name &lt;address&gt;", or the address alone when there is no name.</summary>
    Public Overrides Function ToString() As String
        If DisplayName = "" Then Return Address
        Return DisplayName & " <" & Address & ">"
    End Function
End Class

''' <summary>A text body; ContentStream holds its decoded text ("" when the message has none).</summary>
Public Class MessageContent
    Public ReadOnly Property ContentStream As String

    Friend Sub New(ByVal texto As String)
        ContentStream = texto
    End Sub
End Class

''' <summary>An attached file: its name and decoded bytes.</summary>
Public Class Attachment
    Public ReadOnly Property FileName As String
    Public ReadOnly Property FileData As Byte()

    Friend Sub New(ByVal nombre As String, ByVal datos As Byte())
        FileName = nombre
        FileData = datos
    End Sub
End Class
