' Stand-in for OpenPop.Pop3.Pop3Client (OpenPop.NET is not served): a POP3 mailbox read through
' MailKit's Pop3Client. Messages are numbered from 1 as in OpenPop. Only the members the parts call.
Imports MailKit.Security

Namespace Pop3

    Public Enum AuthenticationMethod
        UsernameAndPassword
    End Enum

    Public Class Pop3Client
        Private ReadOnly _cliente As New MailKit.Net.Pop3.Pop3Client

        ''' <summary>useSsl: TLS from the start of the connection.</summary>
        Public Sub Connect(ByVal hostname As String, ByVal port As Integer, ByVal useSsl As Boolean)
            _cliente.Connect(hostname, port, If(useSsl, SecureSocketOptions.SslOnConnect, SecureSocketOptions.None))
        End Sub

        ''' <summary>USER/PASS login; throws when the server refuses it.</summary>
        Public Sub Authenticate(ByVal username As String, ByVal password As String, ByVal authenticationMethod As AuthenticationMethod)
            _cliente.AuthenticationMechanisms.Clear()
            _cliente.Authenticate(username, password)
        End Sub

        Public Function GetMessageCount() As Integer
            Return _cliente.Count
        End Function

        ''' <summary>The message numbered messageNumber, 1 to GetMessageCount().</summary>
        Public Function GetMessage(ByVal messageNumber As Integer) As Mime.Message
            Return New Mime.Message(_cliente.GetMessage(messageNumber - 1))
        End Function

        ''' <summary>Marks the message deleted; the server removes it when the session ends on Disconnect.</summary>
        Public Sub DeleteMessage(ByVal messageNumber As Integer)
            _cliente.DeleteMessage(messageNumber - 1)
        End Sub

        Public ReadOnly Property Connected As Boolean
            Get
                Return _cliente.IsConnected
            End Get
        End Property

        Public Sub Disconnect()
            _cliente.Disconnect(True)
        End Sub
    End Class

End Namespace
