' Stand-in for the SII's web services (the tax authority's servers can't be reached here): a small
' working replacement that listens on 127.0.0.1 only. It hands out a seed (CrSeed), gives a token
' for a seed whose XML signature verifies (GetTokenFromSeed), answers an upload whose token is
' valid and whose signature verifies with a new track id (DTEUpload), and answers status queries:
' an upload's by its track id (QueryEstUp) and a document's by its issuer, type and folio
' (QueryEstDteAv), and keeps the acceptance and claim events of a received document, lists them and
' tells when its upload came (RegistroReclamoDte). The services are told apart by the last segment
' of the URL path.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Threading

Public Class ServidorSII
    Implements IDisposable

    Private Const NS_SII As String = "http://www.sii.cl/XMLSchema"
    Private ReadOnly _listener As New HttpListener
    Private ReadOnly _azar As New Random
    Private ReadOnly _semillas As New HashSet(Of String)
    Private ReadOnly _tokens As New Dictionary(Of String, String)
    Private ReadOnly _envios As New Dictionary(Of Long, XmlDocument)
    Private ReadOnly _recepciones As New Dictionary(Of Long, String)
    Private ReadOnly _eventos As New Dictionary(Of XmlNode, List(Of String))
    Private _ultimoTrackID As Long = 1000

    ''' <summary>Base address, e.g. http://127.0.0.1:port/ ; the services lie under it.</summary>
    Public ReadOnly Property Url As String

    Public Sub New()
        Dim libre As New TcpListener(IPAddress.Loopback, 0)
        libre.Start()
        Dim puerto As Integer = CType(libre.LocalEndpoint, IPEndPoint).Port
        libre.Stop()
        Url = "http://127.0.0.1:" & puerto & "/"
        _listener.Prefixes.Add(Url)
        _listener.Start()
        Dim hilo As New Thread(AddressOf Atender) With {.IsBackground = True}
        hilo.Start()
    End Sub

    Private Sub Atender()
        While _listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = _listener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Dim respuesta As String
            Dim tipo As String = "text/xml; charset=utf-8"
            Try
                Dim cuerpo As String
                Using sr As New StreamReader(ctx.Request.InputStream, Encoding.GetEncoding("ISO-8859-1"))
                    cuerpo = sr.ReadToEnd()
                End Using
                Dim servicio As String = ctx.Request.Url.Segments(ctx.Request.Url.Segments.Length - 1)
                Dim cookie As Cookie = ctx.Request.Cookies("TOKEN")
                Dim t As String = If(cookie Is Nothing, "", cookie.Value)
                If servicio = "DTEUpload" Then
                    respuesta = Recibir(cuerpo, t)
                Else
                    respuesta = Soap(servicio, cuerpo, t)
                End If
            Catch ex As Exception
                ctx.Response.StatusCode = 500
                respuesta = ex.Message
                tipo = "text/plain"
            End Try
            Dim datos As Byte() = Encoding.UTF8.GetBytes(respuesta)
            ctx.Response.ContentType = tipo
            ctx.Response.ContentLength64 = datos.Length
            ctx.Response.OutputStream.Write(datos, 0, datos.Length)
            ctx.Response.Close()
        End While
    End Sub

    ''' <summary>A SOAP call: the method is the Body's first element, its arguments its children in order.</summary>
    Private Function Soap(ByVal servicio As String, ByVal sobre As String, ByVal t As String) As String
        Dim doc As New XmlDocument With {.XmlResolver = Nothing}
        doc.LoadXml(sobre)
        Dim metodo As XmlElement = Nothing
        For Each nodo As XmlNode In doc.DocumentElement.ChildNodes
            If nodo.LocalName = "Body" Then metodo = nodo.FirstChild
        Next
        Dim args As New Dictionary(Of String, String)
        For Each nodo As XmlNode In metodo.ChildNodes
            If nodo.NodeType = XmlNodeType.Element Then args(nodo.LocalName) = nodo.InnerText
        Next
        Dim arg = Function(nombre As String) If(args.ContainsKey(nombre), args(nombre), "")
        If servicio = "registroreclamodteservice" Then Return Reclamo(metodo.LocalName, arg, t)
        Dim resultado As String
        Select Case metodo.LocalName
            Case "getSeed" : resultado = Semilla()
            Case "getToken" : resultado = Token(arg("pszXml"))
            Case "getEstUp" : resultado = EstadoEnvio(arg("TrackId"), arg("Token"))
            Case "getEstDteAv" : resultado = EstadoDocumento(arg)
            Case Else : Throw New Exception("Metodo desconocido: " & metodo.LocalName)
        End Select
        Dim ns As String = "https://palena.sii.cl/DTEWS/" & servicio
        If servicio = "QueryEstDteAv" Then ns = "https://palena.sii.cl/DTEWS/services/QueryEstDteAv"
        Return "<?xml version=""1.0"" encoding=""UTF-8""?>" &
            "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">" &
            "<soapenv:Body><ns1:" & metodo.LocalName & "Response soapenv:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/"" xmlns:ns1=""" & ns & """>" &
            "<" & metodo.LocalName & "Return xsi:type=""xsd:string"">" & System.Security.SecurityElement.Escape(resultado) & "</" & metodo.LocalName & "Return>" &
            "</ns1:" & metodo.LocalName & "Response></soapenv:Body></soapenv:Envelope>"
    End Function

    Private Shared Function Respuesta(ByVal cuerpo As String, ByVal cabecera As String) As String
        Return "<?xml version=""1.0"" encoding=""UTF-8""?><SII:RESPUESTA xmlns:SII=""" & NS_SII & """>" &
            "<SII:RESP_BODY>" & cuerpo & "</SII:RESP_BODY><SII:RESP_HDR>" & cabecera & "</SII:RESP_HDR></SII:RESPUESTA>"
    End Function

    Private Function Semilla() As String
        Dim s As String
        SyncLock _semillas
            s = _azar.Next(100000, 999999).ToString & _azar.Next(100000, 999999).ToString
            _semillas.Add(s)
        End SyncLock
        Return Respuesta("<SEMILLA>" & s & "</SEMILLA>", "<ESTADO>00</ESTADO>")
    End Function

    ''' <summary>
    ''' The seed must be one handed out and not yet used, and the signature must verify. The token
    ''' keeps the RUT its certificate's subject names (the one responsible for its events).
    ''' </summary>
    Private Function Token(ByVal xml As String) As String
        Dim doc As New XmlDocument With {.PreserveWhitespace = True, .XmlResolver = Nothing}
        doc.LoadXml(xml)
        Dim nodo As XmlNode = doc.SelectSingleNode("/getToken/item/Semilla")
        Dim s As String = If(nodo Is Nothing, "", nodo.InnerText)
        If Not FirmaValida(doc) Then Return Respuesta("", "<ESTADO>-07</ESTADO><GLOSA>Error : Firma no valida</GLOSA>")
        SyncLock _semillas
            If Not _semillas.Remove(s) Then Return Respuesta("", "<ESTADO>-03</ESTADO><GLOSA>Error : Semilla no existe</GLOSA>")
        End SyncLock
        Dim t As String = Guid.NewGuid().ToString("N").Substring(0, 13).ToUpper()
        Dim cert As XmlNode = doc.SelectSingleNode("//*[local-name()='X509Certificate']")
        SyncLock _tokens
            _tokens(t) = If(cert Is Nothing, "", RegularExpressions.Regex.Match(New X509Certificate2(Convert.FromBase64String(cert.InnerText)).Subject, "\d+-[\dkK]").Value)
        End SyncLock
        Return Respuesta("<TOKEN>" & t & "</TOKEN>", "<ESTADO>00</ESTADO><GLOSA>Token Creado</GLOSA>")
    End Function

    Private Function TokenValido(ByVal t As String) As Boolean
        SyncLock _tokens
            Return _tokens.ContainsKey(t)
        End SyncLock
    End Function

    ''' <summary>Every signature in the document must verify against the key it carries.</summary>
    Private Shared Function FirmaValida(ByVal doc As XmlDocument) As Boolean
        Dim firmas As XmlNodeList = doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)
        If firmas.Count = 0 Then Return False
        For Each firma As XmlElement In firmas
            Dim sx As New SignedXml(doc)
            sx.LoadXml(firma)
            If Not sx.CheckSignature() Then Return False
        Next
        Return True
    End Function

    ''' <summary>A multipart upload: the form fields, then the file in the part named "archivo".</summary>
    Private Function Recibir(ByVal cuerpo As String, ByVal t As String) As String
        Dim campos As New Dictionary(Of String, String)
        Dim archivo As String = ""
        Dim limite As String = cuerpo.Substring(0, cuerpo.IndexOf(vbCrLf))
        For Each parte As String In cuerpo.Split(New String() {limite}, StringSplitOptions.RemoveEmptyEntries)
            Dim corte As Integer = parte.IndexOf(vbCrLf & vbCrLf)
            If corte < 0 Then Continue For
            Dim cabecera As String = parte.Substring(0, corte)
            Dim contenido As String = parte.Substring(corte + 4).TrimEnd(ControlChars.Cr, ControlChars.Lf)
            Dim i As Integer = cabecera.IndexOf("name=""")
            If i < 0 Then Continue For
            Dim nombre As String = cabecera.Substring(i + 6, cabecera.IndexOf("""", i + 6) - i - 6)
            If nombre = "archivo" Then archivo = contenido Else campos(nombre) = contenido
        Next
        Dim estado As Integer = 0
        Dim doc As New XmlDocument With {.PreserveWhitespace = True, .XmlResolver = Nothing}
        If Not TokenValido(t) Then
            estado = 5
        Else
            Try
                doc.LoadXml(archivo)
                If Not FirmaValida(doc) Then estado = 8
            Catch ex As XmlException
                estado = 7
            End Try
        End If
        Dim track As Long = 0
        Dim ahora As String = Format(Now, "yyyy-MM-dd HH:mm:ss")
        If estado = 0 Then
            SyncLock _envios
                _ultimoTrackID += 1
                track = _ultimoTrackID
                _envios(track) = doc
                _recepciones(track) = ahora
            End SyncLock
        End If
        Dim valor = Function(k As String) If(campos.ContainsKey(k), campos(k), "")
        Return "<?xml version=""1.0""?><RECEPCIONDTE><RUTSENDER>" & valor("rutSender") & "-" & valor("dvSender") &
            "</RUTSENDER><RUTCOMPANY>" & valor("rutCompany") & "-" & valor("dvCompany") & "</RUTCOMPANY><FILE>archivo</FILE><TIMESTAMP>" &
            ahora & "</TIMESTAMP><STATUS>" & estado & "</STATUS>" &
            If(estado = 0, "<TRACKID>" & track & "</TRACKID>", "") & "</RECEPCIONDTE>"
    End Function

    Private Function Envio(ByVal track As String) As XmlDocument
        Dim n As Long
        SyncLock _envios
            If Long.TryParse(track, n) AndAlso _envios.ContainsKey(n) Then Return _envios(n)
        End SyncLock
        Return Nothing
    End Function

    ''' <summary>An accepted upload is processed at once: every document it holds counts as accepted.</summary>
    Private Function EstadoEnvio(ByVal track As String, ByVal t As String) As String
        If Not TokenValido(t) Then Return Respuesta("", "<ESTADO>001</ESTADO><GLOSA>Token no valido</GLOSA>")
        Dim doc As XmlDocument = Envio(track)
        If doc Is Nothing Then Return Respuesta("", "<ESTADO>-11</ESTADO><GLOSA>TrackID no existe</GLOSA>")
        Dim n As Integer = doc.SelectNodes("//*[local-name()='DTE']").Count
        If n = 0 Then n = 1
        Return Respuesta("<TIPO_DOCTO></TIPO_DOCTO><INFORMADOS>" & n & "</INFORMADOS><ACEPTADOS>" & n &
            "</ACEPTADOS><RECHAZADOS>0</RECHAZADOS><REPAROS>0</REPAROS>",
            "<TRACKID>" & track & "</TRACKID><ESTADO>EPR</ESTADO><GLOSA>Envio Procesado</GLOSA><NUM_ATENCION>" & track & "</NUM_ATENCION>")
    End Function

    ''' <summary>
    ''' The issuer's, receiver's, type's, folio's, issue date's (dd-MM-yyyy) and amount's arguments
    ''' by name: DOK when an upload holds that document with the same data, DNK when the data
    ''' differ, FAU when no upload holds it.
    ''' </summary>
    Private Function EstadoDocumento(ByVal a As Func(Of String, String)) As String
        If Not TokenValido(a("Token")) Then Return Respuesta("", "<ESTADO>001</ESTADO><GLOSA>Token no valido</GLOSA>")
        Dim encontrado As XmlNode = Documento(a("RutEmpresa") & "-" & a("DvEmpresa"), a("TipoDte"), a("FolioDte"))
        Dim estado As String = "FAU", glosa As String = "Documento No Recibido por el SII"
        If encontrado IsNot Nothing Then
            estado = "DNK" : glosa = "Documento Recibido por el SII. Datos No Coinciden"
            Dim fecha As Date
            If Campo(encontrado, "RUTRecep") = a("RutReceptor") & "-" & a("DvReceptor") AndAlso Date.TryParse(Campo(encontrado, "FchEmis"), fecha) AndAlso
               Format(fecha, "dd-MM-yyyy") = a("FechaEmisionDte") AndAlso Val(Campo(encontrado, "MntTotal")) = Val(a("MontoDte")) Then
                estado = "DOK" : glosa = "Documento Recibido por el SII. Datos Coinciden"
            End If
        End If
        Return Respuesta("<RECIBIDO>" & If(encontrado Is Nothing, "NO", "SI") & "</RECIBIDO><ESTADO>" & estado & "</ESTADO><GLOSA>" & glosa & "</GLOSA><NUMATENCION></NUMATENCION>",
                         "<ESTADO>0</ESTADO>")
    End Function

    ''' <summary>The Encabezado of a DTE an upload holds, by issuer, type and folio, and when that upload came; Nothing if none holds it.</summary>
    Private Function Documento(ByVal rut As String, ByVal tipo As String, ByVal folio As String, Optional ByRef recibido As String = "") As XmlNode
        SyncLock _envios
            For Each par In _envios
                For Each enc As XmlNode In par.Value.SelectNodes("//*[local-name()='Encabezado']")
                    If Campo(enc, "RUTEmisor") = rut AndAlso Campo(enc, "TipoDTE") = tipo AndAlso Campo(enc, "Folio") = folio Then
                        recibido = _recepciones(par.Key)
                        Return enc
                    End If
                Next
            Next
        End SyncLock
        Return Nothing
    End Function

    ''' <summary>
    ''' RegistroReclamoDte, document/literal, the token in the TOKEN cookie, the document by issuer
    ''' (rutEmisor, dvEmisor), tipoDoc and folio. ingresarAceptacionReclamoDoc keeps the event accionDoc
    ''' on a document an upload held, listarEventosHistDoc lists the events kept, each answering
    ''' codResp 0 when done, 1 for a token not valid, 2 for an action not known, 3 for a document
    ''' never received; consultarFechaRecepcionSii gives when the upload came, "" otherwise.
    ''' </summary>
    Private Function Reclamo(ByVal metodo As String, ByVal a As Func(Of String, String), ByVal t As String) As String
        Dim acciones As New Dictionary(Of String, String) From {{"ACD", "Acepta Contenido del Documento"}, {"RCD", "Reclamo al Contenido del Documento"},
            {"ERM", "Otorga Recibo de Mercaderías o Servicios"}, {"RFP", "Reclamo por Falta Parcial de Mercaderías"}, {"RFT", "Reclamo por Falta Total de Mercaderías"}}
        Dim recibido As String = ""
        Dim doc As XmlNode = Documento(a("rutEmisor") & "-" & a("dvEmisor"), a("tipoDoc"), a("folio"), recibido)
        Dim cod As Integer = 0, desc As String = "Accion Completada OK", resultado As String = ""
        If Not TokenValido(t) Then
            cod = 1 : desc = "Token no valido" : recibido = ""
        ElseIf doc Is Nothing Then
            cod = 3 : desc = "Documento no recibido por el SII"
        End If
        SyncLock _eventos
            Select Case metodo
                Case "consultarFechaRecepcionSii" : resultado = recibido
                Case "listarEventosHistDoc" : If cod = 0 AndAlso _eventos.ContainsKey(doc) Then resultado = String.Join("", _eventos(doc))
                Case "ingresarAceptacionReclamoDoc"
                    If cod = 0 AndAlso Not acciones.ContainsKey(a("accionDoc")) Then
                        cod = 2 : desc = "Accion no valida"
                    ElseIf cod = 0 Then
                        Dim rut As String() = (_tokens(t) & "-").Split("-"c)
                        If Not _eventos.ContainsKey(doc) Then _eventos(doc) = New List(Of String)
                        _eventos(doc).Add("<listaEventosDoc><codEvento>" & a("accionDoc") & "</codEvento><descEvento>" & acciones(a("accionDoc")) & "</descEvento><rutResponsable>" & rut(0) &
                            "</rutResponsable><dvResponsable>" & rut(1) & "</dvResponsable><fechaEvento>" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "</fechaEvento></listaEventosDoc>")
                    End If
                Case Else : Throw New Exception("Metodo desconocido: " & metodo)
            End Select
        End SyncLock
        If metodo <> "consultarFechaRecepcionSii" Then resultado = "<codResp>" & cod & "</codResp><descResp>" & desc & "</descResp>" & resultado
        Return "<?xml version=""1.0"" encoding=""UTF-8""?><S:Envelope xmlns:S=""http://schemas.xmlsoap.org/soap/envelope/""><S:Body>" &
            "<ns2:" & metodo & "Response xmlns:ns2=""http://ws.registroreclamodte.diii.sdi.sii.cl""><return>" & resultado & "</return></ns2:" & metodo & "Response></S:Body></S:Envelope>"
    End Function

    Private Shared Function Campo(ByVal nodo As XmlNode, ByVal nombre As String) As String
        Dim n As XmlNode = nodo.SelectSingleNode(".//*[local-name()='" & nombre & "']")
        Return If(n Is Nothing, "", n.InnerText.Trim())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Close()
    End Sub

End Class
