' Stand-in for OpenPop.Mime.Message, MessagePart and the header types (OpenPop.NET is not served):
' a fetched message as the parts read it, taken from MailKit's MimeMessage.
Imports System.Text

Namespace Mime

    Public Class Message
        Private ReadOnly _mensaje As MimeKit.MimeMessage

        Public ReadOnly Property Headers As Header.MessageHeader

        Friend Sub New(ByVal m As MimeKit.MimeMessage)
            _mensaje = m
            Headers = New Header.MessageHeader(m)
        End Sub

        ''' <summary>The first text/plain part that is not an attachment, or Nothing.</summary>
        Public Function FindFirstPlainTextVersion() As MessagePart
            Dim parte As MimeKit.TextPart = _mensaje.BodyParts.OfType(Of MimeKit.TextPart)().FirstOrDefault(Function(p) p.IsPlain AndAlso Not p.IsAttachment)
            Return If(parte Is Nothing, Nothing, New MessagePart(parte))
        End Function

        ''' <summary>Every attached part, in order.</summary>
        Public Function FindAllAttachments() As List(Of MessagePart)
            Return _mensaje.Attachments.OfType(Of MimeKit.MimePart)().Select(Function(p) New MessagePart(p)).ToList()
        End Function
    End Class

    ''' <summary>One part: its decoded bytes, its file name and the encoding its charset names (US-ASCII when none).</summary>
    Public Class MessagePart
        Public ReadOnly Property Body As Byte()
        Public ReadOnly Property FileName As String
        Public ReadOnly Property BodyEncoding As Encoding

        Friend Sub New(ByVal parte As MimeKit.MimePart)
            Using ms As New System.IO.MemoryStream
                parte.Content.DecodeTo(ms)
                Body = ms.ToArray()
            End Using
            FileName = If(parte.FileName, "")
            BodyEncoding = If(parte.ContentType.CharsetEncoding, Encoding.ASCII)
        End Sub

        Public Function GetBodyAsText() As String
            Return BodyEncoding.GetString(Body)
        End Function
    End Class

End Namespace

Namespace Mime.Header

    Public Class MessageHeader
        Public ReadOnly Property Subject As String
        Public ReadOnly Property From As RfcMailAddress
        Public ReadOnly Property [To] As New List(Of RfcMailAddress)
        Public ReadOnly Property DateSent As Date
        ''' <summary>The Received headers, newest first as they stand in the message.</summary>
        Public ReadOnly Property Received As New List(Of Received)

        Friend Sub New(ByVal m As MimeKit.MimeMessage)
            Subject = If(m.Subject, "")
            Dim remitente As MimeKit.MailboxAddress = m.From.Mailboxes.FirstOrDefault()
            From = If(remitente Is Nothing, New RfcMailAddress("", ""), New RfcMailAddress(remitente.Name, remitente.Address))
            For Each d As MimeKit.MailboxAddress In m.To.Mailboxes
                [To].Add(New RfcMailAddress(d.Name, d.Address))
            Next
            DateSent = m.Date.LocalDateTime
            For Each h As MimeKit.Header In m.Headers.Where(Function(x) x.Id = MimeKit.HeaderId.Received)
                Received.Add(New Received(h.Value))
            Next
        End Sub
    End Class

    Public Class RfcMailAddress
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

    ''' <summary>A Received header: the date after its last ";".</summary>
    Public Class Received
        Public ReadOnly Property [Date] As Date

        Public Sub New(ByVal valor As String)
            Dim fecha As DateTimeOffset
            If MimeKit.Utils.DateUtils.TryParse(valor.Substring(valor.LastIndexOf(";"c) + 1).Trim(), fecha) Then [Date] = fecha.LocalDateTime
        End Sub
    End Class

End Namespace
