Imports clsSII

''' <summary>
''' Each job through the service's handler behind its licence tie (SNE against the machine's name,
''' in force): a file dropped in DirEntrada is handed to Procesar as the watcher would. The CAF
''' comes from the central service's stand-in, the certificate is made by openssl.
''' </summary>
Public Class CargaTXTClienteXMLTests
    Implements IDisposable

    ''' <summary>
    ''' This RUT is the issuer in every document, the company RUT in the configuration, and the RUT
    ''' the folios are requested for.
    ''' </summary>
    Private Const Rut As String = "76123456-0"
    Private Const Clave As String = "clave prueba"
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder, service and CAF
    ''' table. Dispose removes the folder.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "cargatxt" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Hoy is the yyyyMMdd subfolder the asserts expect under out and pdf, and with an E_ prefix
    ''' under no.
    ''' </summary>
    Private ReadOnly Hoy As String = Format(Now, "yyyyMMdd")
    Private ReadOnly Svc As New Carga_TXTClienteXML.CargaTXTCltXML

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Dir, "caf"))
        ' openssl first makes a self-signed key and certificate for 30 days, then packs them into
        ' firma.pfx with SHA1/3DES and the Clave password. The service signs with that file.
        OpenSsl("req -x509 -newkey rsa:2048 -nodes -keyout firma.key -out firma.crt -days 30 -subj ""/CN=Firmante Prueba""")
        OpenSsl("pkcs12 -export -out firma.pfx -inkey firma.key -in firma.crt -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout ""pass:" & Clave & """")
        ' The CAF table is written as CAF.xml in DirCaf, with one row per document type holding
        ' its folio range, CAF XML and private key.
        Dim dt As New DataTable("XMLCAF")
        For Each c In {"DTET_Tipo_Documento", "CAF_Folio_Inicio", "CAF_Folio_Termino", "CAF_Folio_Disponible", "CAF_XML", "CAF_PrivateKey", "CAF_Fecha_Autorizacion", "CAF_Fecha_Vencimiento"}
            dt.Columns.Add(c)
        Next
        Using servidor As New SincronizarServer.ServidorSincronizar
            ' Ten folios are requested for each of types 39, 41 and 33, the three types the tests
            ' submit. Each test therefore expects folio 1.
            For Each tipo In {39, 41, 33}
                Dim f = New wsSincronizar.Sincronizar With {.Url = servidor.Url}.SolicitarFolios(Rut, tipo, 10)
                dt.Rows.Add(f.TipoDocto, f.FolioInicio, f.FolioTermino, f.FolioDisponible, f.CAFXML, f.PrivateKey, f.CAF_Fecha_Autorizacion, f.CAF_Fecha_Vencimiento)
            Next
        End Using
        dt.WriteXml(Path.Combine(Dir, "caf", "CAF.xml"))
        ' Config is private, so it is fetched by reflection. Its ConfigServices is replaced before
        ' OnStart so that every folder the service uses is inside Dir.
        Dim cfg = CType(GetType(Carga_TXTClienteXML.CargaTXTCltXML).GetField("Config", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Svc), ClteConfig)
        cfg.ConfigServices = New ClteConfigServices With {
            .General = New ClteConfigServicesGeneral With {.RUTEmpresa = Rut, .DIRLogs = Path.Combine(Dir, "logs") & "/"},
            .ClienteXML = New ClteConfigServicesClienteXML With {.DirEntrada = Path.Combine(Dir, "in"), .DirSalida = Path.Combine(Dir, "out"),
                .DirNoProcesados = Path.Combine(Dir, "no"), .DirPDF = Path.Combine(Dir, "pdf"), .DirCaf = Path.Combine(Dir, "caf"),
                .DirDTExSincronizar = Path.Combine(Dir, "dte"), .DirEsquemas = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Esquemas") & "/",
                .Certificado = Path.Combine(Dir, "firma.pfx"), .ClaveCertificado = Clave, .FechaResolucion = "2026-01-05", .NumeroResolucion = "0",
                .RUTEnvia = "11111111-1", .RUTSii = "60803000-K", .TasaIVA = 19, .DecenCantidad = "0", .FmtImpresionDoc = "50", .FmtImpresionBol = "0",
                .NroCopiasBol = "1", .genPDF = "S", .ImpresionAutomatica = "N", .wwwVerificacion = "www.sii.cl", .CiudadFecha = "SANTIAGO", .NroCopiasDoc = "1"}}
        ' OnStart runs only after the configuration has been replaced, and it receives an empty
        ' argument array.
        GetType(Carga_TXTClienteXML.CargaTXTCltXML).GetMethod("OnStart", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Svc, {New String() {}})
        ' The watcher's own events stop at the licence tie; the tests hand each file to Procesar.
        CType(GetType(Carga_TXTClienteXML.CargaTXTCltXML).GetProperty("CarpetaEntrada", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Svc), FileSystemWatcher).EnableRaisingEvents = False
    End Sub

    ''' <summary>
    ''' Standard error is read to the end before WaitForExit. This keeps a full redirected pipe from
    ''' stalling openssl.
    ''' </summary>
    Private Sub OpenSsl(ByVal args As String)
        Using p = Process.Start(New ProcessStartInfo("openssl", args) With {.UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = Dir})
            p.StandardError.ReadToEnd() : p.WaitForExit()
        End Using
    End Sub

    ''' <summary>
    ''' The file is written in ISO-8859-1 and Procesar is called directly with a Created event. When
    ''' Dejar returns, processing has finished and the outputs can be asserted.
    ''' </summary>
    Private Sub Dejar(ByVal nombre As String, ByVal texto As String)
        File.WriteAllText(Path.Combine(Dir, "in", nombre), texto, Text.Encoding.GetEncoding("ISO-8859-1"))
        GetType(Carga_TXTClienteXML.CargaTXTCltXML).GetMethod("Procesar", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Svc,
            {New FileSystemEventArgs(WatcherChangeTypes.Created, Path.Combine(Dir, "in"), nombre)})
    End Sub

    <Fact>
    Public Sub Boleta_BecomesASignedEnvioBoletaWithItsPdf()
        ' The amounts 1000, 190 and 1190 keep the 19 percent TasaIVA set in the configuration: 19%
        ' of 1000 is 190.
        Dejar("B1.TXT", "ENC|39|1|" & Format(Now, "yyyy-MM-dd") & "|3|||||" & Rut & "|EMPRESA PRUEBA|VENTA AL DETALLE||AV. CENTRAL 100|SANTIAGO|SANTIAGO|66666666-6||||||||||1000||190|1190|||||" & vbCrLf &
                        "DETBOL|1||||CAFE GRANDE||||||||||||1|UN|1190|||||1190" & vbCrLf)
        ' The XML name pads the folio to nine digits, while the PDF name below uses eight.
        Dim xml = File.ReadAllText(Path.Combine(Dir, "dte", "DTE_39_000000001.XML"))
        Assert.Contains("<EnvioBOLETA", xml)
        ' FRMT is the TED stamp signed with the CAF key. SignatureValue comes from the XML
        ' signature made with the certificate.
        Assert.Contains("<FRMT algoritmo=""SHA1withRSA"">", xml)
        Assert.Contains("SignatureValue", xml)
        ' Once processed, the source file is moved to out under today's date folder.
        Assert.True(File.Exists(Path.Combine(Dir, "out", Hoy, "B1.TXT")))
        Assert.True(File.Exists(Path.Combine(Dir, "pdf", Hoy, "DTE-39-00000001.pdf")))
    End Sub

    <Fact>
    Public Sub BoletaExentaXml_BecomesASignedEnvioBoleta()
        ' The source carries folio 0, yet the output is named for folio 1, which the service takes
        ' from the CAF.
        Dejar("B41.XML", "<DTE version=""1.0"" xmlns=""http://www.sii.cl/SiiDte""><Documento><Encabezado><IdDoc><TipoDTE>41</TipoDTE><Folio>0</Folio><FchEmis>" & Format(Now, "yyyy-MM-dd") & "</FchEmis><IndServicio>3</IndServicio></IdDoc>" &
            "<Emisor><RUTEmisor>" & Rut & "</RUTEmisor><RznSocEmisor>EMPRESA PRUEBA</RznSocEmisor><GiroEmisor>VENTA AL DETALLE</GiroEmisor><DirOrigen>AV. CENTRAL 100</DirOrigen><CmnaOrigen>SANTIAGO</CmnaOrigen><CiudadOrigen>SANTIAGO</CiudadOrigen></Emisor>" &
            "<Receptor><RUTRecep>66666666-6</RUTRecep></Receptor><Totales><MntExe>1000</MntExe><MntTotal>1000</MntTotal></Totales></Encabezado>" &
            "<Detalle><NroLinDet>1</NroLinDet><IndExe>1</IndExe><NmbItem>LIBRO</NmbItem><QtyItem>1</QtyItem><PrcItem>1000</PrcItem><MontoItem>1000</MontoItem></Detalle></Documento></DTE>")
        Assert.Contains("<EnvioBOLETA", File.ReadAllText(Path.Combine(Dir, "dte", "DTE_41_000000001.XML")))
        Assert.True(File.Exists(Path.Combine(Dir, "out", Hoy, "B41.XML")))
    End Sub

    <Fact>
    Public Sub Factura_BecomesASignedDteWithItsPdfs()
        ' The TXT is built with the program's own GeneraDTETXT, so the service receives the layout
        ' that class writes: net 1000, 19% IVA 190, total 1190.
        Dim txt As New clsFactura.GeneraDTETXT With {.TipoDocumento = 33, .FechaEmision = Now.Date, .RUTEmisor = Rut, .RazonSocialEmisor = "EMPRESA PRUEBA",
            .GiroEmisor = "VENTAS", .RUTReceptor = "11111111-1", .RazonSocialReceptor = "CLIENTE SPA", .MontoNeto = 1000, .PorcentajeIVA = 19, .MontoIVA = 190, .MontoTotal = 1190}
        txt.AgregarDetalle(New clsFactura.DetalleDTE With {.DescripcionCorta = "SERVICIO", .Cantidad = 1, .UnidadMedida = "UN", .PrecioUnitario = 1000, .TotalLinea = 1000})
        Dejar("F1.TXT", txt.Genera_Archivo())
        ' PreserveWhitespace keeps the text exactly as signed. Without it, reformatting would make
        ' CheckSignature fail.
        Dim dte As New Xml.XmlDocument With {.PreserveWhitespace = True}
        dte.Load(Path.Combine(Dir, "dte", "DTE_33_000000001.XML"))
        Dim ns As New Xml.XmlNamespaceManager(dte.NameTable)
        ns.AddNamespace("s", "http://www.sii.cl/SiiDte")
        Assert.Equal("1", dte.SelectSingleNode("/s:DTE/s:Documento/s:Encabezado/s:IdDoc/s:Folio", ns).InnerText)
        Assert.Equal("1190", dte.SelectSingleNode("/s:DTE/s:Documento/s:TED/s:DD/s:MNT", ns).InnerText)
        ' FRMT: SHA1withRSA by the CAF's key (RSAPK) over the DD's text as written, in ISO-8859-1.
        Dim dd = Text.RegularExpressions.Regex.Match(File.ReadAllText(Path.Combine(Dir, "dte", "DTE_33_000000001.XML"), Text.Encoding.GetEncoding("ISO-8859-1")), "<DD>.*</DD>").Value
        Dim rsapk As New Security.Cryptography.RSACryptoServiceProvider
        ' The TED's RSAPK holds the CAF key's modulus and exponent in base64. Those two values are
        ' enough to verify the stamp.
        rsapk.ImportParameters(New Security.Cryptography.RSAParameters With {.Modulus = Convert.FromBase64String(dte.SelectSingleNode("//s:RSAPK/s:M", ns).InnerText),
                                                                            .Exponent = Convert.FromBase64String(dte.SelectSingleNode("//s:RSAPK/s:E", ns).InnerText)})
        Assert.True(rsapk.VerifyData(Text.Encoding.GetEncoding("ISO-8859-1").GetBytes(dd), "SHA1", Convert.FromBase64String(dte.SelectSingleNode("//s:FRMT", ns).InnerText)))
        ' SignedXml with no key argument checks the signature against the key carried in its
        ' KeyInfo.
        Dim firma As New Security.Cryptography.Xml.SignedXml(dte)
        firma.LoadXml(CType(dte.GetElementsByTagName("Signature", "http://www.w3.org/2000/09/xmldsig#")(0), Xml.XmlElement))
        Assert.True(firma.CheckSignature())
        Assert.True(File.Exists(Path.Combine(Dir, "out", Hoy, "F1.TXT")))
        Assert.True(File.Exists(Path.Combine(Dir, "pdf", Hoy, "DTE-33-00000001.pdf")))
        ' A factura produces two PDFs: the normal one and a copy with the _Cedible suffix.
        Assert.True(File.Exists(Path.Combine(Dir, "pdf", Hoy, "DTE-33-00000001_Cedible.pdf")))
    End Sub

    <Fact>
    Public Sub BadFile_GoesToDirNoProcesados()
        ' Content in no known layout must land in no under E_ and today's date, and must leave in.
        Dejar("MALO.TXT", "ESTO NO ES UN DOCUMENTO")
        Assert.True(File.Exists(Path.Combine(Dir, "no", "E_" & Hoy, "MALO.TXT")))
        Assert.False(File.Exists(Path.Combine(Dir, "in", "MALO.TXT")))
    End Sub

    ''' <summary>
    ''' The recursive delete removes the generated key, certificate, CAF and all output folders.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub
End Class
