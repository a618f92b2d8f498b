Imports System.Net.Mail

''' <summary>
''' Sends one SMTP message. Server, User, Password, Port and SSL are set before Send.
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

    Public WriteOnly Property SSL() As String
        Set(ByVal vNew As String)
            _SSL = vNew
        End Set
    End Property

    ''' <summary>
    ''' strTo and strCC may hold several addresses separated by commas, strFileAtach several paths
    ''' separated by ";". HTML sends the body as HTML. False when the server refuses the message.
    ''' </summary>
    Public Function Send(ByVal strFrom As String, ByVal strTo As String,
                         ByVal strCC As String, ByVal strSubject As String,
                         ByVal strBody As String, ByVal strFileAtach As String,
                         Optional ByVal HTML As Boolean = False) As Boolean

        Dim message As New MailMessage
        message.From = New MailAddress(strFrom)
        message.To.Add(strTo)
        If Not strCC = "" Then message.CC.Add(strCC)
        message.Subject = strSubject
        message.Body = strBody
        message.IsBodyHtml = HTML
        If Not strFileAtach = "" Then
            For Each archivo As String In strFileAtach.Split(";"c)
                message.Attachments.Add(New Attachment(LTrim(archivo)))
            Next
        End If

        Dim SmtpMail As New SmtpClient()
        SmtpMail.Host = _Server
        SmtpMail.Credentials = New System.Net.NetworkCredential(_User, _Password)
        SmtpMail.Port = _Port
        SmtpMail.EnableSsl = _SSL

        Try
            SmtpMail.Send(message)
            Send = True
        Catch ex As Exception
            Send = False
        Finally
            message.Dispose()
        End Try

    End Function

End Class
