' Builds one MailMessage from Send's arguments and sends it through an SMTP client set up from the
' five write-only properties. Send returns True when the send succeeds and False when it throws.
' Errors while building the message or setting the port still reach the caller.
Imports System.Net.Mail

''' <summary>
''' Sends one SMTP message, as HTML when Send is told so. Server, User, Password, Port and SSL must be set before Send
''' is called.
''' </summary>
Public Class Send_eMail

    Private _Server As String
    Private _User As String
    Private _Password As String
    Private _Port As String
    Private _SSL As Boolean

    Public WriteOnly Property Server() As String
        Set(ByVal vNew As String)
            _Server = vNew
        End Set
    End Property

    Public WriteOnly Property User() As String
        Set(ByVal vNew As String)
            _User = vNew
        End Set
    End Property

    Public WriteOnly Property Password() As String
        Set(ByVal vNew As String)
            _Password = vNew
        End Set
    End Property

    Public WriteOnly Property Port() As String
        Set(ByVal vNew As String)
            _Port = vNew
        End Set
    End Property

    ''' <summary>
    ''' The text is converted to Boolean on assignment, so "True" or "False" work and text that is
    ''' neither a Boolean nor a number throws here.
    ''' </summary>
    Public WriteOnly Property SSL() As String
        Set(ByVal vNew As String)
            _SSL = vNew
        End Set
    End Property

    Public Function Send(ByVal strFrom As String, ByVal strTo As String,
                         ByVal strCC As String, ByVal strSubject As String,
                         ByVal strBody As String, ByVal strFileAtach As String,
                         Optional ByVal HTML As Boolean = False) As Boolean

        Dim message As New System.Net.Mail.MailMessage
        message.From = New System.Net.Mail.MailAddress(strFrom)
        'To, Cc, Bcc, ReplyTo
        message.To.Add(strTo)
        If Not strCC = "" Then message.CC.Add(strCC)
        'Subject, Body, Attachments, Prority
        message.Subject = strSubject
        message.Body = strBody
        If Not strFileAtach = "" Then
            Dim Index As Integer
            ' Each ;-separated path becomes one attachment with its leading spaces trimmed:
            ' "a.pdf; b.xml" attaches a.pdf and b.xml.
            For Index = 0 To strFileAtach.Split(";").Count - 1
                message.Attachments.Add(New System.Net.Mail.Attachment(LTrim(strFileAtach.Split(";")(Index))))
            Next
        End If
        'Si contiene codificación HTML
        message.IsBodyHtml = HTML
        'Prioridad del envió
        message.Priority = System.Net.Mail.MailPriority.Normal
        'Usando este servidor de correo
        Dim SmtpMail As New System.Net.Mail.SmtpClient()
        SmtpMail.Host = _Server
        SmtpMail.Credentials = New System.Net.NetworkCredential(_User, _Password)
        ' The port text is converted to Integer here, outside the Try, so non-numeric text throws
        ' to the caller instead of returning False.
        SmtpMail.Port = _Port
        SmtpMail.EnableSsl = _SSL

        ' Only a failure of the send itself becomes False, and its exception is discarded.
        Try
            SmtpMail.Send(message)
            Send = True
        Catch ex As Exception
            Send = False
        End Try

    End Function

End Class
