Option Compare Text

Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports clsSII.Serializar

Public Class GetSocket


#Region "PostMarket"
#Region "SOCKET"
    Const CtrlM As Char = ChrW(13)

    ''' <summary>
    ''' Resolves the host and tries each of its addresses in the order DNS returns them, giving back
    ''' the first TCP socket that connects. The caller then owns that open socket and must close it.
    ''' If every address fails, the result is Nothing.
    ''' </summary>
    Public Shared Function ConnectSocket(ByVal server As String, ByVal port As Integer) As Socket
        Dim s As Socket = Nothing
        Dim hostEntry As IPHostEntry = Nothing
        ' A name that cannot be resolved throws here, outside the per-address Try, so the
        ' exception reaches the caller instead of producing Nothing.
        hostEntry = Dns.GetHostEntry(server)
        For Each address As IPAddress In hostEntry.AddressList
            Dim ipe = New IPEndPoint(address, port)

            Dim tempSocket = New Socket(ipe.AddressFamily, SocketType.Stream, ProtocolType.Tcp)

            Try
                tempSocket.Connect(ipe)
            Catch ex As SocketException
                ' A failed attempt closes its socket, which leaves Connected False so the loop
                ' moves on to the next address.
                tempSocket.Close()
            End Try

            If tempSocket.Connected Then
                s = tempSocket
                Exit For
            End If

        Next
        Return s
    End Function

#End Region

#Region "UP_MARKET"
    ''' <summary>
    ''' Posts a signed document to the server as multipart form data, parses the XML reply and
    ''' returns its TrackID. A status other than 0 throws with the reply text attached. GzipMode
    ''' picks the upload variant, and both variants share the same headers and form fields.
    ''' </summary>
    Public Shared Function EnviarDocumento(server As String, port As Integer, Token As String, rutSender As String, rutCompany As String, Datos As String, Optional GzipMode As Boolean = False) As Long
        Dim RespuestaSII As String
        Dim RecepcionSII As xsdRecepcionDTE.RECEPCIONDTE
        Dim Result As Long = 0
        Try
            Dim headerItems As New System.Collections.Specialized.NameValueCollection
            headerItems.Add("Referer", "http://www.vendor.example")
            headerItems.Add("Accept-Language", "es-cl")
            headerItems.Add("Accept-Encoding", "gzip, deflate")
            headerItems.Add("Cache-Control", "no-cache")
            ' The session token travels only as a cookie; the form fields carry the RUTs.
            headerItems.Add("Cookie", "TOKEN=" & Token)

            Dim Data As New System.Collections.Specialized.NameValueCollection

            ' Each RUT must end in a dash and one check digit. For "12345678-9", Len is 10, so
            ' Mid(…,1,8) gives "12345678" and Mid(…,10,1) gives "9". A shorter tail or no dash
            ' splits wrongly.
            Data.Add("rutSender", Mid(rutSender, 1, Len(rutSender) - 2))
            Data.Add("dvSender", Mid(rutSender, Len(rutSender), 1))
            Data.Add("rutCompany", Mid(rutCompany, 1, Len(rutCompany) - 2))
            Data.Add("dvCompany", Mid(rutCompany, Len(rutCompany), 1))

            If GzipMode Then
                RespuestaSII = HttpUploadZIPFile(server, Datos, Data, headerItems)
            Else
                RespuestaSII = HttpUploadFile(server, Datos, Data, headerItems)
            End If
            Try
                RecepcionSII = DesSerializeObjeto(Of xsdRecepcionDTE.RECEPCIONDTE)(RespuestaSII)
            Catch ex As Exception
                ' An XML error at position (0, 0) means the reply was empty or not XML at all, so
                ' it is reported as a communication failure rather than a parse error.
                If ex.Message = "Error en el documento XML (0, 0)." Then
                    Throw New Exception("ERROR de COMUNICACION")
                Else
                    Throw New Exception(ex.Message)
                End If
            End Try
            'Comprueba status
            If RecepcionSII.Status = 0 Then
                Result = RecepcionSII.TrackID
            Else
                Dim Mensaje As String

                Select Case RecepcionSII.Status
                    Case "1" : Mensaje = " Status --> 1 - " & "El Sender no tiene permiso para enviar."
                    Case "2" : Mensaje = " Status --> 2 " & "= Error en tamaño del archivo (muy grande o muy chico)"
                    Case "3" : Mensaje = " Status --> 3 " & "= Archivo cortado (tamaño <> al parámetro size)"
                    Case "5" : Mensaje = " Status --> 5 " & "= No está autenticado"
                    Case "6" : Mensaje = " Status --> 6 " & "= Empresa no autorizada a enviar archivos"
                    Case "7" : Mensaje = " Status --> 7" & "= Esquema Invalido"
                    Case "8" : Mensaje = " Status --> 8" & "= Firma del Documento"
                    Case "9" : Mensaje = " Status --> 9" & "= Sistema Bloqueado"
                    Case "Otro" : Mensaje = " Status --> Otro" & " = Error Interno."
                    Case Else : Mensaje = " Status --> " & RecepcionSII.Status & " = NO DEFINIDO."
                End Select
                ' The raw reply is appended after a blank line, so the rejection message keeps the
                ' server's full answer for diagnosis.
                Mensaje = "Envio Rechazado por el SII." & Chr(13) & Chr(10) & Mensaje & Chr(13) & Chr(10) & Chr(13) & Chr(10) & RespuestaSII
                Throw New Exception(Mensaje)


            End If

        Catch ex As Exception
            ' Every failure, including the rejections built above, is rewrapped with only its
            ' message, so callers see a plain Exception.
            Throw New Exception(ex.Message)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Builds the whole multipart body as one string: each form field comes first, then the
    ''' document as an XML file part, then the closing boundary. It sends the body in a single write
    ''' and returns the response text.
    ''' </summary>
    Public Shared Function HttpUploadFile(url As String, _
      file As String, _
      nvc As System.Collections.Specialized.NameValueCollection, _
      headerItems As System.Collections.Specialized.NameValueCollection) As String
        Dim Result As String = ""
        ' The current tick count in hex makes the boundary differ between calls, so it is unlikely
        ' to appear inside the document text.
        Dim boundary As String = "----------------------------" & DateTime.Now.Ticks.ToString("x")
        Dim HttpSeparator As String = String.Format("--{0}", boundary) & vbCrLf
        Dim HttpSeparatorEnd As String = HttpSeparator & "--" & vbCrLf
        ' This setting applies to the whole process, so every later request made through
        ' ServicePointManager also uses TLS 1.2 only.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim wr As HttpWebRequest = HttpWebRequest.Create(url)
        wr.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
        wr.Method = "POST"
        wr.Accept = "image/gif, image/x-xbitm   ap, image/jpeg, image/pjpeg, application/vnd.ms-powerpoint, application/ms-excel,application/msword, */*"
        wr.ContentType = "multipart/form-data; boundary=" & boundary
        wr.UserAgent = "Mozilla/4.0 (compatible; PROG 1.0; Windows NT 5.0; YComp 5.0.2.4)"
        wr.KeepAlive = True
        Dim HeaderItem As String
        ' Referer is a restricted header on HttpWebRequest and must go through its property.
        ' Passing it to Headers.Add would throw ArgumentException.
        For Each HeaderItem In headerItems.Keys
            If HeaderItem = "Referer" Then
                wr.Referer = headerItems(HeaderItem)
            ElseIf HeaderItem = "" Then
                wr.Headers.Set(HeaderItem, headerItems(HeaderItem))
            Else
                wr.Headers.Add(HeaderItem, headerItems(HeaderItem))
            End If
        Next


        ' The request is sent as HTTP/1.0 with an explicit length, so the body is never chunked.
        wr.ProtocolVersion = HttpVersion.Version10
        wr.KeepAlive = True
        ' 180000 ms is three minutes. The gzip variant sets no timeout and keeps the
        ' HttpWebRequest default.
        wr.Timeout = 180000

        Dim sb As New StringBuilder()

        Dim Texto As String = ""
        Dim formdataTemplate As String = "Content-Disposition: form-data; name=""{0}""" & vbCrLf & _
                                        vbCrLf & _
                                        "{1}" & vbCrLf
        ' Every field is preceded by its own separator and ends with CRLF, which the template adds
        ' after the value.
        For Each key As String In nvc.Keys
            Texto &= HttpSeparator
            Texto &= String.Format(formdataTemplate, key, nvc(key))
        Next key


        Dim Nombre As String = "ENV_" & Format(Now, "yyyyMMddhhmmssffff") & ".XML"

        Texto &= HttpSeparator
        ' The file part is named "archivo" and gets a timestamped file name.
        Texto &= String.Format("Content-Disposition: form-data; name=""archivo""; filename=""{0}""" & vbCrLf & "Content-Type: text/xml" & vbCrLf & vbCrLf, Nombre)
        Texto &= file & vbCrLf & vbCrLf
        Texto &= HttpSeparatorEnd
        ' Characters outside Latin-1 cannot be represented here and are replaced during encoding,
        ' so the document text must already fit this charset.
        Dim isoEncoding As Encoding = Encoding.GetEncoding("ISO-8859-1")
        Dim content As Byte() = isoEncoding.GetBytes(Texto.ToString)
        ' The length is taken from the encoded bytes, not from the string, and it must be set
        ' before the request stream is opened.
        wr.ContentLength = content.Length
        Using reqStream As Stream = wr.GetRequestStream()
            reqStream.Write(content, 0, content.Length)
        End Using
        ' Send request & get a response.
        Dim hwrResponse As HttpWebResponse = Nothing
        Try
            hwrResponse = wr.GetResponse
            Dim SDRecibido As System.IO.Stream = hwrResponse.GetResponseStream()
            Dim myReader As New System.IO.StreamReader(SDRecibido)
            Dim strSDRecibido As String = myReader.ReadToEnd()
            Result = strSDRecibido
            hwrResponse.Close()
            hwrResponse = Nothing
        Catch WE As WebException
            hwrResponse = WE.Response
            ' When the WebException carries no response, nothing is rethrown and the method
            ' returns the empty Result.
            If hwrResponse IsNot Nothing Then
                Using responseStream = New System.IO.StreamReader(hwrResponse.GetResponseStream())
                    Dim responseText As String = responseStream.ReadToEnd()
                    Throw New Exception(responseText)
                End Using
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            wr = Nothing
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Same flow as HttpUploadFile, but the file part is labelled as gzip-encoded with a .gz name.
    ''' Because the body is encoded as ISO-8859-1, the caller's string must hold one character per
    ''' compressed byte, with each character in the range 0–255, so the bytes go out unchanged.
    ''' </summary>
    Public Shared Function HttpUploadZIPFile(url As String, _
                                             file As String, _
                                             nvc As System.Collections.Specialized.NameValueCollection, _
                                             headerItems As System.Collections.Specialized.NameValueCollection) As String
        Dim Result As String = ""
        Dim boundary As String = "----------------------------" & DateTime.Now.Ticks.ToString("x")
        Dim HttpSeparator As String = String.Format("--{0}", boundary) & vbCrLf
        Dim HttpSeparatorEnd As String = HttpSeparator & "--" & vbCrLf
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim wr As HttpWebRequest = HttpWebRequest.Create(url)
        wr.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
        wr.Method = "POST"
        wr.Accept = "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/vnd.ms-powerpoint, application/ms-excel,application/msword, */*"
        wr.ContentType = "multipart/form-data; boundary=" & boundary
        wr.UserAgent = "Mozilla/4.0 (compatible; PROG 1.0; Windows NT 5.0; YComp 5.0.2.4)"
        Dim HeaderItem As String
        For Each HeaderItem In headerItems.Keys
            If HeaderItem = "Referer" Then
                wr.Referer = headerItems(HeaderItem)
            ElseIf HeaderItem = "" Then
                wr.Headers.Set(HeaderItem, headerItems(HeaderItem))
            Else
                wr.Headers.Add(HeaderItem, headerItems(HeaderItem))
            End If
        Next

        wr.ProtocolVersion = HttpVersion.Version10
        wr.KeepAlive = True

        Dim sb As New StringBuilder()

        Dim Texto As String = ""
        Dim formdataTemplate As String = "Content-Disposition: form-data; name=""{0}""" & vbCrLf & _
                                        vbCrLf & _
                                        "{1}" & vbCrLf
        For Each key As String In nvc.Keys
            Texto &= HttpSeparator
            Texto &= String.Format(formdataTemplate, key, nvc(key))
        Next key


        Dim Nombre As String = "ENV_" & Format(Now, "yyyyMMddhhmmssffff") & ".gz"

        Texto &= HttpSeparator
        Texto &= String.Format("Content-Disposition: form-data; name=""archivo""; filename=""{0}""" & vbCrLf, Nombre)

        ' These headers sit inside the file part, not on the request, and the blank line after
        ' them starts the payload.
        Texto &= "Content-type: text/plain" & vbCrLf
        Texto &= "Content-encoding: gzip" & vbCrLf & vbCrLf
        Texto &= file & vbCrLf & vbCrLf
        Texto &= HttpSeparatorEnd

        Dim isoEncoding As Encoding = Encoding.GetEncoding("ISO-8859-1")
        Dim content As Byte() = isoEncoding.GetBytes(Texto.ToString)
        wr.ContentLength = content.Length
        Using reqStream As Stream = wr.GetRequestStream()
            reqStream.Write(content, 0, content.Length)
        End Using

        Dim hwrResponse As HttpWebResponse = Nothing
        Try
            hwrResponse = wr.GetResponse
            Dim SDRecibido As System.IO.Stream = hwrResponse.GetResponseStream()
            Dim myReader As New System.IO.StreamReader(SDRecibido)
            Dim strSDRecibido As String = myReader.ReadToEnd()
            Result = strSDRecibido
            hwrResponse.Close()
            hwrResponse = Nothing
        Catch WE As WebException
            hwrResponse = WE.Response
            If hwrResponse IsNot Nothing Then
                Using responseStream = New System.IO.StreamReader(hwrResponse.GetResponseStream())
                    Dim responseText As String = responseStream.ReadToEnd()
                    Throw New Exception(responseText)
                End Using
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            wr = Nothing
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Assigns value to target and returns that same value, so an assignment can be used inside an
    ''' expression.
    ''' </summary>
    Public Shared Function InlineAssignHelper(Of T)(ByRef target As T, value As T) As T
        target = value
        Return value
    End Function

#End Region
#End Region


End Class
