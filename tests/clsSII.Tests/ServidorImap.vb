Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' A small IMAP4rev1 mail server for the tests, on 127.0.0.1 only: one user, one INBOX held in
''' memory. It answers what a client needs to log in, select, search, fetch, flag and expunge.
''' </summary>
Public Class ServidorImap
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system pick a free port, which the constructor reads back into Puerto.
    ''' </summary>
    Private ReadOnly _escucha As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly _usuario As String, _clave As String
    ''' <summary>
    ''' Uids start at 1 and only grow, so a uid is never reused after expunge. The SELECT reply
    ''' sends the next one as UIDNEXT.
    ''' </summary>
    Private _proximoUid As Integer = 1
    ''' <summary>The INBOX: uid, message text, deleted flag.</summary>
    Public ReadOnly Mensajes As New List(Of Tuple(Of Integer, String, Boolean))

    Public ReadOnly Property Puerto As Integer

    Public Sub New(ByVal usuario As String, ByVal clave As String)
        _usuario = usuario
        _clave = clave
        _escucha.Start()
        Puerto = CType(_escucha.LocalEndpoint, IPEndPoint).Port
        ' A background thread does not keep the test process alive once the tests finish.
        Dim hilo As New Thread(AddressOf Atender) With {.IsBackground = True}
        hilo.Start()
    End Sub

    ''' <summary>
    ''' Locked because the session thread reads and changes Mensajes while holding the same lock.
    ''' </summary>
    Public Sub Agregar(ByVal mensaje As String)
        SyncLock Mensajes
            Mensajes.Add(Tuple.Create(_proximoUid, mensaje, False))
            _proximoUid += 1
        End SyncLock
    End Sub

    ''' <summary>
    ''' One client at a time: the next connection is accepted only after Sesion returns. Dispose
    ''' stops the listener, AcceptTcpClient then throws, and the Catch ends the thread quietly.
    ''' </summary>
    Private Sub Atender()
        Try
            While True
                Using cliente As TcpClient = _escucha.AcceptTcpClient()
                    Sesion(cliente.GetStream())
                End Using
            End While
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each request line is read as tag, command and arguments split on single spaces. Every reply
    ''' is written while holding the Mensajes lock.
    ''' </summary>
    Private Sub Sesion(ByVal red As NetworkStream)
        Dim latin As Encoding = Encoding.GetEncoding("ISO-8859-1")
        Dim lector As New IO.StreamReader(red, latin)
        ' Every reply line gets CRLF and is sent as Latin-1 bytes, the same encoding used for the
        ' literal sizes in FETCH.
        Dim escribir = Sub(s As String)
                           Dim b As Byte() = latin.GetBytes(s & vbCrLf)
                           red.Write(b, 0, b.Length)
                       End Sub
        escribir("* OK [CAPABILITY IMAP4rev1] listo")
        While True
            Dim linea As String = lector.ReadLine()
            ' A null line means the client closed the connection.
            If linea Is Nothing Then Exit While
            Dim partes As String() = linea.Split(" "c)
            Dim tag As String = partes(0)
            Dim cmd As String = partes(1).ToUpper()
            Dim argumentos As String() = partes.Skip(2).ToArray()
            ' A UID prefix is folded into the command: "a3 UID FETCH 1:* (BODY[])" gives cmd "UID
            ' FETCH" and arguments "1:*" and "(BODY[])".
            If cmd = "UID" Then
                cmd = "UID " & partes(2).ToUpper()
                argumentos = partes.Skip(3).ToArray()
            End If
            SyncLock Mensajes
                Select Case cmd
                    Case "CAPABILITY"
                        escribir("* CAPABILITY IMAP4rev1")
                        escribir(tag & " OK")
                    Case "LOGIN"
                        ' Surrounding quotes are trimmed before the user and password are
                        ' compared.
                        If argumentos(0).Trim(""""c) = _usuario AndAlso argumentos(1).Trim(""""c) = _clave Then
                            escribir(tag & " OK [CAPABILITY IMAP4rev1] LOGIN")
                        Else
                            escribir(tag & " NO [AUTHENTICATIONFAILED] LOGIN")
                        End If
                    Case "LIST"
                        ' LIST "" "" asks for the hierarchy delimiter, answered with a \Noselect
                        ' root using "/".
                        If argumentos.Length > 1 AndAlso argumentos(1) = """""" Then
                            escribir("* LIST (\Noselect) ""/"" """"")
                        Else
                            escribir("* LIST (\HasNoChildren) ""/"" INBOX")
                        End If
                        escribir(tag & " OK")
                    Case "SELECT", "EXAMINE"
                        ' EXISTS counts every message, including any flagged deleted but not yet
                        ' expunged.
                        escribir("* " & Mensajes.Count & " EXISTS")
                        escribir("* 0 RECENT")
                        escribir("* FLAGS (\Seen \Deleted)")
                        escribir("* OK [PERMANENTFLAGS (\Seen \Deleted)]")
                        escribir("* OK [UIDVALIDITY 1]")
                        escribir("* OK [UIDNEXT " & _proximoUid & "]")
                        escribir(tag & " OK [READ-WRITE] SELECT")
                    Case "UID SEARCH", "SEARCH"
                        ' Search criteria are ignored: every uid in the INBOX is returned.
                        escribir("* SEARCH" & String.Concat(Mensajes.Select(Function(m) " " & m.Item1)))
                        escribir(tag & " OK")
                    Case "UID FETCH"
                        For Each i In Indices(argumentos(0))
                            Dim m = Mensajes(i)
                            ' The literal {n} is the Latin-1 byte count of the message, followed
                            ' by exactly those bytes and the closing parenthesis. The sequence
                            ' number is the list position plus one.
                            escribir("* " & (i + 1) & " FETCH (UID " & m.Item1 & " BODY[] {" & latin.GetByteCount(m.Item2) & "}")
                            escribir(m.Item2 & ")")
                        Next
                        escribir(tag & " OK")
                    Case "UID STORE"
                        ' Only adding \Deleted (an argument such as "+FLAGS" or "+FLAGS.SILENT")
                        ' marks messages. Any other STORE gets a bare OK.
                        If linea.Contains("\Deleted") AndAlso argumentos(1).StartsWith("+") Then
                            For Each i In Indices(argumentos(0))
                                Mensajes(i) = Tuple.Create(Mensajes(i).Item1, Mensajes(i).Item2, True)
                            Next
                        End If
                        escribir(tag & " OK")
                    Case "EXPUNGE"
                        ' Walking backwards keeps earlier positions valid after each RemoveAt.
                        ' Each EXPUNGE number then matches the mailbox as it stands at that
                        ' moment.
                        For i As Integer = Mensajes.Count - 1 To 0 Step -1
                            If Mensajes(i).Item3 Then
                                Mensajes.RemoveAt(i)
                                escribir("* " & (i + 1) & " EXPUNGE")
                            End If
                        Next
                        escribir(tag & " OK")
                    Case "LOGOUT"
                        escribir("* BYE")
                        escribir(tag & " OK")
                        Exit While
                    Case Else
                        ' Unknown commands such as NOOP get a plain OK.
                        escribir(tag & " OK")
                End Select
            End SyncLock
        End While
    End Sub

    ''' <summary>Positions of the messages whose uids a set such as "1", "1:3" or "2,4" names.</summary>
    Private Function Indices(ByVal conjunto As String) As List(Of Integer)
        ' For uids 1,2,3, "2:*" yields positions 1 and 2, with "*" treated as no upper bound.
        ' Positions come back in mailbox order, and the HashSet drops uids named twice.
        Dim uids As New HashSet(Of Integer)
        For Each rango In conjunto.Split(","c)
            Dim d = rango.Split(":"c)
            Dim desde As Integer = CInt(d(0))
            Dim hasta As Integer = If(d.Length > 1, If(d(1) = "*", Integer.MaxValue, CInt(d(1))), desde)
            For Each m In Mensajes
                If m.Item1 >= desde AndAlso m.Item1 <= hasta Then uids.Add(m.Item1)
            Next
        Next
        Return Enumerable.Range(0, Mensajes.Count).Where(Function(i) uids.Contains(Mensajes(i).Item1)).ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the listener unblocks the pending accept in Atender.
        _escucha.Stop()
    End Sub
End Class
