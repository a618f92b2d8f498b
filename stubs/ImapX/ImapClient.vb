' Stand-in for ImapX.ImapClient (ImapX is not served): connects, logs in and opens folders by
' handing on to MailKit's ImapClient. Only the members the parts call.
Imports System.Security.Authentication
Imports MailKit.Security

Public Class ImapClient

    Private ReadOnly _cliente As New MailKit.Net.Imap.ImapClient
    Private ReadOnly _host As String
    Private ReadOnly _puerto As Integer
    Private ReadOnly _ssl As Boolean

    ''' <summary>
    ''' ssl: TLS from the start of the connection; sslProtocols: the TLS versions allowed;
    ''' validate: when False, the server's certificate is taken without checking.
    ''' </summary>
    Public Sub New(ByVal host As String, ByVal port As Integer, ByVal ssl As Boolean, ByVal sslProtocols As SslProtocols, ByVal validate As Boolean)
        _host = host
        _puerto = port
        _ssl = ssl
        If sslProtocols <> SslProtocols.None AndAlso sslProtocols <> SslProtocols.Default Then _cliente.SslProtocols = sslProtocols
        If Not validate Then _cliente.ServerCertificateValidationCallback = Function(s, c, h, e) True
    End Sub

    ''' <summary>Connects to the server; False when it can't be reached.</summary>
    Public Function Connection() As Boolean
        Try
            _cliente.Connect(_host, _puerto, If(_ssl, SecureSocketOptions.SslOnConnect, SecureSocketOptions.None))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Logs in with user and password; False when the server refuses them.</summary>
    Public Function LogIn(ByVal user As String, ByVal password As String) As Boolean
        Try
            _cliente.Authenticate(user, password)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public ReadOnly Property IsConnected As Boolean
        Get
            Return _cliente.IsConnected
        End Get
    End Property

    ''' <summary>The mailbox's folders by name, e.g. Folders("INBOX").</summary>
    Public ReadOnly Property Folders As FolderCollection
        Get
            Return New FolderCollection(_cliente)
        End Get
    End Property

    Public Sub Disconnect()
        _cliente.Disconnect(True)
    End Sub

End Class

''' <summary>The folders of a mailbox, looked up by name.</summary>
Public Class FolderCollection
    Private ReadOnly _cliente As MailKit.Net.Imap.ImapClient

    Friend Sub New(ByVal cliente As MailKit.Net.Imap.ImapClient)
        _cliente = cliente
    End Sub

    Default Public ReadOnly Property Item(ByVal name As String) As Folder
        Get
            If String.Equals(name, "INBOX", StringComparison.OrdinalIgnoreCase) Then Return New Folder(_cliente.Inbox)
            Return New Folder(_cliente.GetFolder(name))
        End Get
    End Property
End Class
