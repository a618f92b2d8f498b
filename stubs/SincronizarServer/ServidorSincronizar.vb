' Stand-in for the suite's central web service Sincronizar.asmx (its server is not part of these
' sources): a small working replacement on 127.0.0.1 speaking the SOAP 1.1 document/literal that the
' wsSincronizar proxy sends. SolicitarFolios hands out the next folio range of a document type
' with a CAF it makes itself (a new RSA key pair made by .NET, the DA signed by its own authority
' key, in the SII's AUTORIZACION/CAF shape); SincronizaPOS and SincronizaDTE accept and keep the
' document; DescargarInformación hands out the tables it holds; BuscarCobranza a customer's open documents
' from the ones it holds; a GET answers 200, as the .asmx page does; the licence calls (Validar_Licencia_Producto, Consultar_Licencia_Producto,
' Agregar_Licencia_Terminal) always refuse. Run alone: mono SincronizarServer.exe [port].
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Xml.Serialization
Imports Org.BouncyCastle.Pkcs
Imports Org.BouncyCastle.Security
Imports Org.BouncyCastle.X509

Public Class ServidorSincronizar
    Implements IDisposable

    Private Shared ReadOnly SOAP As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared ReadOnly TEMPURI As XNamespace = "http://tempuri.org/"
    Private ReadOnly _listener As New HttpListener
    Private ReadOnly _autoridad As New RSACryptoServiceProvider(1024)
    Private ReadOnly _siguiente As New Dictionary(Of String, Integer)

    ''' <summary>Documents received by SincronizaPOS/SincronizaDTE: operation, RUT, type or list, XML.</summary>
    Public ReadOnly Documentos As New List(Of String())

    ''' <summary>Each CAF handed out, whole: AUTORIZACION with CAF, RSASK and RSAPUBK.</summary>
    Public ReadOnly Autorizaciones As New List(Of XElement)

    ''' <summary>The service address, http://127.0.0.1:port/wsFactLocal/Sincronizar.asmx</summary>
    Public ReadOnly Property Url As String

    Public Sub New(Optional ByVal puerto As Integer = 0)
        If puerto = 0 Then
            Dim libre As New TcpListener(IPAddress.Loopback, 0)
            libre.Start()
            puerto = CType(libre.LocalEndpoint, IPEndPoint).Port
            libre.Stop()
        End If
        _listener.Prefixes.Add("http://127.0.0.1:" & puerto & "/")
        Url = "http://127.0.0.1:" & puerto & "/wsFactLocal/Sincronizar.asmx"
        _listener.Start()
        Dim hilo As New Thread(AddressOf Atender) With {.IsBackground = True}
        hilo.Start()
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim servidor As New ServidorSincronizar(If(args.Length > 0, CInt(args(0)), 0))
        Console.WriteLine(servidor.Url)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Private Sub Atender()
        While _listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = _listener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Dim respuesta As XElement
            Try
                If ctx.Request.HttpMethod = "GET" Then
                    ctx.Response.StatusCode = 200
                    ctx.Response.Close()
                    Continue While
                End If
                Dim cuerpo As String
                Using sr As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
                    cuerpo = sr.ReadToEnd()
                End Using
                Dim metodo As XElement = XDocument.Parse(cuerpo).Root.Element(SOAP + "Body").Elements().First()
                respuesta = New XElement(TEMPURI + (metodo.Name.LocalName & "Response"),
                                         New XElement(TEMPURI + (metodo.Name.LocalName & "Result"), Atender(metodo)))
                ctx.Response.StatusCode = 200
            Catch ex As Exception
                respuesta = New XElement(SOAP + "Fault", New XElement("faultcode", "soap:Server"), New XElement("faultstring", ex.Message))
                ctx.Response.StatusCode = 500
            End Try
            Dim sobre As New XElement(SOAP + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", SOAP.NamespaceName), New XElement(SOAP + "Body", respuesta))
            Dim datos As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" & sobre.ToString(SaveOptions.DisableFormatting))
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.ContentLength64 = datos.Length
            ctx.Response.OutputStream.Write(datos, 0, datos.Length)
            ctx.Response.Close()
        End While
    End Sub

    ''' <summary>The result's fields for one call.</summary>
    Private Function Atender(ByVal metodo As XElement) As Object()
        Dim p = Function(nombre As String) CStr(metodo.Element(TEMPURI + nombre))
        Select Case metodo.Name.LocalName
            Case "SolicitarFolios"
                Return SolicitarFolios(p("RutEmpresa"), CInt(p("TipoDocto")), CInt(p("Cantidad")))
            Case "SincronizaPOS"
                Return Guardar("SincronizaPOS", p("RutEmpresa"), p("Tipo_Envio"), p("xmldte"))
            Case "SincronizaDTE"
                Return Guardar("SincronizaDTE", p("RutEmpresa"), p("Doctos_Electronicos"), p("xmldte"))
            Case "DescargarInformación"
                Return Descargar(p("Tabla"))
            Case "BuscarCobranza"
                Return BuscarCobranza(p("RutCliente"), p("RazonsSocial"))
            Case "Validar_Licencia_Producto", "Consultar_Licencia_Producto", "Agregar_Licencia_Terminal"
                Return Estado(1, "Licencia no válida para " & p("RutEmpresa"))
            Case Else
                Throw New NotSupportedException("Operación no disponible: " & metodo.Name.LocalName)
        End Select
    End Function

    ''' <summary>The tables DescargarInformación hands out (XMLTabla), by name: what the service holds for the POS.</summary>
    Public ReadOnly Tablas As New Dictionary(Of String, String)

    Private Function Descargar(ByVal tabla As String) As Object()
        Dim xml As String = Nothing
        SyncLock Tablas
            If Not Tablas.TryGetValue(tabla, xml) Then Return Estado(1, "Sin datos para la tabla " & tabla)
        End SyncLock
        Return {New XElement(TEMPURI + "XMLTabla", xml), New XElement(TEMPURI + "Estatus", 0), New XElement(TEMPURI + "MsgEstatus", "Tabla " & tabla)}
    End Function

    ''' <summary>The customers' open documents BuscarCobranza hands out, one row each, with columns RutCliente and RazonSocial.</summary>
    Public ReadOnly Cobranzas As New System.Data.DataTable("Cobranzas")

    ''' <summary>The rows of one customer (RutCliente 0: all), whose RazonSocial holds the text given, as a DataSet.</summary>
    Private Function BuscarCobranza(ByVal rutCliente As String, ByVal razonSocial As String) As Object()
        Dim filtro As New List(Of String)
        If rutCliente <> "" AndAlso rutCliente <> "0" Then filtro.Add("RutCliente = '" & rutCliente.Replace("'", "''") & "'")
        If razonSocial <> "" Then filtro.Add("RazonSocial LIKE '%" & razonSocial.Replace("'", "''") & "%'")
        Dim ds As New System.Data.DataSet("dsCancelacionClte")
        SyncLock Cobranzas
            ds.Tables.Add(Cobranzas.Clone())
            For Each fila In Cobranzas.Select(String.Join(" AND ", filtro))
                ds.Tables(0).ImportRow(fila)
            Next
        End SyncLock
        If ds.Tables(0).Rows.Count = 0 Then Return Estado(1, "No existen documentos por cobrar")
        Dim sw As New StringWriter
        Call New XmlSerializer(GetType(System.Data.DataSet)).Serialize(sw, ds)
        Return {New XElement(TEMPURI + "dsCancelacionClte", XDocument.Parse(sw.ToString()).Root.Elements()), New XElement(TEMPURI + "Estatus", 0), New XElement(TEMPURI + "MsgEstatus", ds.Tables(0).Rows.Count & " documentos")}
    End Function

    Private Shared Function Estado(ByVal estatus As Integer, ByVal mensaje As String) As Object()
        Return {New XElement(TEMPURI + "Estatus", estatus), New XElement(TEMPURI + "MsgEstatus", mensaje)}
    End Function

    Private Function Guardar(ByVal operacion As String, ByVal rut As String, ByVal tipo As String, ByVal xml As String) As Object()
        If String.IsNullOrEmpty(xml) Then Return Estado(1, "Documento vacío")
        SyncLock Documentos
            Documentos.Add({operacion, rut, tipo, xml})
        End SyncLock
        Return Estado(0, "Documento sincronizado")
    End Function

    ''' <summary>
    ''' The next Cantidad folios of the type for this RUT, with a CAF of that range: the DA (issuer,
    ''' type, range, date, the new key's public part) signed SHA1withRSA by the authority key.
    ''' </summary>
    Private Function SolicitarFolios(ByVal rut As String, ByVal tipo As Integer, ByVal cantidad As Integer) As Object()
        If cantidad < 1 Then Return Estado(1, "Cantidad de folios no válida")
        Dim desde As Integer
        SyncLock _siguiente
            Dim clave = rut & "|" & tipo
            If Not _siguiente.TryGetValue(clave, desde) Then desde = 1
            _siguiente(clave) = desde + cantidad
        End SyncLock
        Dim hasta = desde + cantidad - 1
        Dim fecha = Format(Now, "yyyy-MM-dd")
        Using llave As New RSACryptoServiceProvider(1024)
            Dim publica = llave.ExportParameters(False)
            Dim da As New XElement("DA", New XElement("RE", rut), New XElement("RS", "EMPRESA " & rut), New XElement("TD", tipo),
                                   New XElement("RNG", New XElement("D", desde), New XElement("H", hasta)), New XElement("FA", fecha),
                                   New XElement("RSAPK", New XElement("M", Convert.ToBase64String(publica.Modulus)), New XElement("E", Convert.ToBase64String(publica.Exponent))),
                                   New XElement("IDK", 100))
            Dim firma = _autoridad.SignData(Encoding.GetEncoding("ISO-8859-1").GetBytes(da.ToString(SaveOptions.DisableFormatting)), "SHA1")
            Dim caf As New XElement("CAF", New XAttribute("version", "1.0"), da, New XElement("FRMA", New XAttribute("algoritmo", "SHA1withRSA"), Convert.ToBase64String(firma)))
            Dim par = DotNetUtilities.GetRsaKeyPair(llave)
            Dim privada = Pem("PRIVATE KEY", PrivateKeyInfoFactory.CreatePrivateKeyInfo(par.Private).GetDerEncoded())
            Autorizaciones.Add(New XElement("AUTORIZACION", caf, New XElement("RSASK", privada),
                                             New XElement("RSAPUBK", Pem("PUBLIC KEY", SubjectPublicKeyInfoFactory.CreateSubjectPublicKeyInfo(par.Public).GetDerEncoded()))))
            Return {New XElement(TEMPURI + "TipoDocto", tipo), New XElement(TEMPURI + "FolioInicio", desde), New XElement(TEMPURI + "FolioTermino", hasta),
                    New XElement(TEMPURI + "FolioDisponible", desde), New XElement(TEMPURI + "CAFXML", caf.ToString(SaveOptions.DisableFormatting)),
                    New XElement(TEMPURI + "PrivateKey", privada), New XElement(TEMPURI + "Estatus", 0), New XElement(TEMPURI + "MsgEstatus", "Folios asignados"),
                    New XElement(TEMPURI + "CAF_Fecha_Autorizacion", fecha), New XElement(TEMPURI + "CAF_Fecha_Vencimiento", Format(Now.AddMonths(6), "yyyy-MM-dd"))}
        End Using
    End Function

    Private Shared Function Pem(ByVal tipo As String, ByVal der As Byte()) As String
        Return "-----BEGIN " & tipo & "-----" & vbLf & Convert.ToBase64String(der, Base64FormattingOptions.InsertLineBreaks).Replace(vbCrLf, vbLf) & vbLf & "-----END " & tipo & "-----"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Close()
        _autoridad.Dispose()
    End Sub
End Class
