Imports System.Windows.Forms

''' <summary>
''' The SII jobs of clsSII against the SII stand-in (stubs/SiiServer) on 127.0.0.1, with a
''' certificate made at test time; the mail job against a local IMAP server.
''' </summary>
Public Class ClsSIITests
    Implements IClassFixture(Of Material)

    ''' <summary>
    ''' Shared by every test in the class: xUnit builds one Material per test class and disposes it
    ''' after the last test, so the certificate, the temp folder and the SII server live across all
    ''' tests.
    ''' </summary>
    Private ReadOnly M As Material

    Public Sub New(ByVal material As Material)
        M = material
    End Sub

    ''' <summary>
    ''' Each call goes through the seed and token URLs and signs the seed with the .pfx, so every
    ''' caller gets a new token. The plain password ClavePfx goes here, unlike the classes below
    ''' that take ClaveEncriptada.
    ''' </summary>
    Private Function Token() As String
        Dim u = M.Urls()
        Return New clsSII.ConexionSII().AutentificaSII(u.URL_Semilla, u.URL_Token, Material.ClavePfx, M.Pfx)
    End Function

    ''' <summary>
    ''' Uploads the signed EnvioDTE (type 33, folio 7) and returns the trackid. Tests that query or
    ''' act on that document call it first so the server holds it.
    ''' </summary>
    Private Function Subir() As Long
        Dim u = M.Urls()
        Return clsSII.GetSocket.EnviarDocumento(u.URL_Upload, u.URL_Upload_PTO, Token(), Material.RutEnvia, Material.RutEmisor, M.EnvioDTEFirmado())
    End Function

    <Fact>
    Public Sub AutentificaSII_da_un_token_por_la_semilla_firmada()
        ' The token must be exactly 13 characters, each a digit or an upper-case letter.
        Assert.Matches("^[0-9A-Z]{13}$", Token())
    End Sub

    <Fact>
    Public Sub AutentificaSII_informa_la_llamada_alcanzada_cuando_la_clave_no_abre_el_certificado()
        Dim u = M.Urls()
        ' The password "otra" does not open the .pfx, so the call throws.
        Dim ex = Assert.Throws(Of Exception)(Function() New clsSII.ConexionSII().AutentificaSII(u.URL_Semilla, u.URL_Token, "otra", M.Pfx))
        ' The expected message prefix is a "LOG --> " header followed by the seed URL on its own
        ' line, so the error reports which URL had been reached.
        Assert.StartsWith("LOG --> " & vbNewLine & u.URL_Semilla & vbNewLine, ex.Message)
    End Sub

    <Fact>
    Public Sub EnviarDocumento_sube_el_EnvioDTE_firmado_y_devuelve_su_trackid()
        Assert.True(Subir() > 0)
    End Sub

    <Fact>
    Public Sub EnviarDocumento_rechaza_con_el_status_del_SII_un_envio_cuya_firma_no_verifica()
        Dim u = M.Urls()
        ' Folio sits inside the signed SetDTE, so changing 7 to 8 after signing leaves a signature
        ' that no longer matches the content.
        Dim alterado = M.EnvioDTEFirmado().Replace("<Folio>7</Folio>", "<Folio>8</Folio>")
        Dim ex = Assert.Throws(Of Exception)(Function() clsSII.GetSocket.EnviarDocumento(u.URL_Upload, u.URL_Upload_PTO, Token(), Material.RutEnvia, Material.RutEmisor, alterado))
        ' The rejection message must carry the status the server returns, here 8.
        Assert.StartsWith("Envio Rechazado por el SII." & vbCrLf & " Status --> 8", ex.Message)
    End Sub

    <Fact>
    Public Sub Consulta_EnvioSII_lee_el_estado_del_envio()
        Dim u = M.Urls()
        ' TrackID is a string, so the trackid from a fresh upload is converted.
        Dim consulta As New clsSII.Consulta_EnvioSII With {.TrackID = Subir().ToString()}
        consulta.UrlSemilla = u.URL_Semilla
        consulta.UrlToken = u.URL_Token
        consulta.UrlConsultaSII = u.URL_ConsultaSII
        consulta.Certificado = M.Pfx
        ' ClaveCert takes the password as the classes store it, that is, encrypted.
        consulta.ClaveCert = Material.ClaveEncriptada()
        ' Rut and DV are given separately: 76123456 and 0 are the two halves of RutEmisor
        ' "76123456-0".
        consulta.Rut = "76123456"
        consulta.DV = "0"
        Dim doc As New XmlDocument
        ' Dropping the "SII:" prefixes lets the unprefixed XPath below match the response
        ' elements.
        doc.LoadXml(consulta.ConsultaEnvio().Replace("SII:", ""))
        Assert.Equal("EPR", doc.SelectSingleNode("RESPUESTA/RESP_HDR/ESTADO").InnerText)
        ' One document was uploaded, so the server reports one accepted.
        Assert.Equal("1", doc.SelectSingleNode("RESPUESTA/RESP_BODY/ACEPTADOS").InnerText)
    End Sub

    <Fact>
    Public Sub ConsEstado_DTE_lee_el_estado_de_un_documento_enviado()
        ' Only the side effect is needed: folio 7 must exist before its state is asked for. The
        ' trackid is discarded.
        Subir()
        Dim u = M.Urls()
        ' Each field matches the signed EnvioDTE: receiver 96543210-1, type 33, folio 7, issued
        ' 2026-12-14, total 1190.
        Dim consulta As New clsSII.ConsEstado_DTE With {.URL = u.URL_ConsEstadoDTE, .Token = Token(), .RUTEmpresa = Material.RutEmisor,
            .RUTReceptor = "96543210-1", .TipoDTE = 33, .Folio = 7, .FechaEmisiòn = New Date(2026, 12, 14), .MontoDocto = 1190}
        Assert.Equal("DOK", consulta.Consulta_Estado_DTE().RESP_BODY.ESTADO)
    End Sub

    <Fact>
    Public Sub AceptacionReclamo_registra_la_aceptacion_de_un_documento_enviado_y_lee_sus_eventos_y_su_recepcion()
        Subir()
        Dim u = M.Urls()
        ' The reclamation service URL is built from the server root, because Urls() has no entry
        ' for it.
        Dim acepta As New clsSII.AceptacionReclamo With {.UrlSemilla = u.URL_Semilla, .UrlToken = u.URL_Token, .Certificado = M.Pfx, .ClaveCert = Material.ClaveEncriptada(),
            .UrlAceptacionReclamo = M.Sii.Url & "WSREGISTRORECLAMODTE/registroreclamodteservice", .Rut = "76123456", .DV = "0", .TpoDocto = "33", .Folio = "7", .AccionDoc = "ACD"}
        Assert.Equal("Accion Completada OK", acepta.RegistrarEvento().descResp)
        ' Exactly one event is expected, the ACD just registered. The responsible party is
        ' 11111111-1, the RutEnvia written into the certificate's subject, split into number and
        ' check digit.
        Dim evento = Assert.Single(acepta.buscar_Eventos().listaEventosDoc)
        Assert.Equal({"ACD", "11111111", "1"}, {evento.codEvento, evento.rutResponsable, evento.dvResponsable})
        Assert.Equal(Date.Today, Date.Parse(acepta.Fecha_Resepcion()).Date)
        ' Folio 99 was never uploaded, so the same request with it must come back with codResp 3.
        acepta.Folio = "99"
        Assert.Equal(3, acepta.RegistrarEvento().codResp)
    End Sub

    <Fact>
    Public Sub AceptacionReclamo_informa_que_no_pudo_autentificarse_en_vez_de_una_respuesta_vacia()
        Dim u = M.Urls()
        ' A certificate path that does not exist makes authentication fail. Both calls must throw
        ' rather than return an empty result.
        Dim acepta As New clsSII.AceptacionReclamo With {.UrlSemilla = u.URL_Semilla, .UrlToken = u.URL_Token, .Certificado = Path.Combine(M.Carpeta, "no_existe.pfx"),
            .ClaveCert = Material.ClaveEncriptada(), .UrlAceptacionReclamo = M.Sii.Url & "WSREGISTRORECLAMODTE/registroreclamodteservice",
            .Rut = "76123456", .DV = "0", .TpoDocto = "33", .Folio = "7", .AccionDoc = "ACD"}
        Assert.Throws(Of Exception)(Function() acepta.RegistrarEvento())
        Assert.Throws(Of Exception)(Function() acepta.Fecha_Resepcion())
    End Sub

    <Fact>
    Public Sub ClteConfig_lee_lo_que_graba()
        ' ClteConfig writes its settings next to the running executable. The Finally deletes the
        ' file so later runs do not read this test's values.
        Dim archivo = Application.StartupPath & "\ClteConfigServices.bin"
        Try
            Dim cfg As New clsSII.ClteConfig
            cfg.ConfigServices.General.RUTEmpresa = Material.RutEmisor
            cfg.ConfigServices.General.WSSincronizador = "http://127.0.0.1:8080/wsfactlocal/Sincronizar.asmx"
            cfg.ConfigServices.SolicitarFolios.Folios(0).CantidadFolios = "25"
            cfg.Grabar_ConfigServices()
            ' A second instance reads the file written by Grabar_ConfigServices, so the values
            ' must survive the trip through disk, not just sit in memory.
            Dim leido As New clsSII.ClteConfig
            Assert.Equal(Material.RutEmisor, leido.ConfigServices.General.RUTEmpresa)
            Assert.Equal("http://127.0.0.1:8080/wsfactlocal/Sincronizar.asmx", leido.ConfigServices.General.WSSincronizador)
            Assert.Equal("25", leido.ConfigServices.SolicitarFolios.Folios(0).CantidadFolios)
        Finally
            File.Delete(archivo)
        End Try
    End Sub

    <Fact>
    Public Sub Config_sin_archivo_da_a_cada_estado_DTE_su_bit()
        ' With no settings file, Config falls back to its built-in values.
        Dim dte = New clsSII.Config().ConfigServices.Estados.DTE
        ' The two states are typed differently: Aceptado_Reparos_SII is the string "32" (bit 5)
        ' and Aceptado_Cliente the UShort 256 (bit 8).
        Assert.Equal("32", dte.Aceptado_Reparos_SII)
        Assert.Equal(CUShort(256), dte.Aceptado_Cliente)
    End Sub

    <Fact>
    Public Sub LibrosCVTXT_rechaza_un_libro_cuya_caratula_no_tiene_sus_campos()
        Dim libro As New clsSII.LibrosCVTXT With {.ClaveCertificado = Material.ClaveEncriptada(), .Certificado = M.Pfx}
        ' Carátula fields are separated by "|". The third and fifth fields are empty here, and
        ' that alone must make ProcesarLibros reject the line.
        Dim ex = Assert.Throws(Of Exception)(Sub() libro.ProcesarLibros("CAR|" & Material.RutEmisor & "||2026-11||VENTA|MENSUAL|TOTAL" & vbLf, "TXT"))
        Assert.Contains("CAR: Caratula de Libro mal formada", ex.Message)
    End Sub

    <Fact>
    Public Sub LeerEmailsProv_lee_por_IMAP_el_EnvioDTE_de_un_proveedor()
        ' The schema folder lives under the fixture folder, so Dispose removes it.
        Dim esquemas = Path.Combine(M.Carpeta, "esquemas")
        Directory.CreateDirectory(esquemas)
        ' The plainest schema that takes an EnvioDTE: the SII namespace, any content.
        File.WriteAllText(Path.Combine(esquemas, "EnvioDTE_v10.xsd"),
            "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"" targetNamespace=""http://www.sii.cl/SiiDte"" elementFormDefault=""qualified"">" &
            "<xs:element name=""EnvioDTE""><xs:complexType><xs:sequence><xs:any processContents=""skip"" maxOccurs=""unbounded""/></xs:sequence>" &
            "<xs:anyAttribute processContents=""skip""/></xs:complexType></xs:element></xs:schema>")
        ' The credentials match the user and password given to LeerEmailsProv below.
        Using imap As New ServidorImap("dte@empresa.example", "secreto")
            ' A multipart mail with a text part and the signed EnvioDTE attached as base64. The
            ' XML is encoded as ISO-8859-1 to match its own declaration.
            imap.Agregar("From: Proveedor <facturas@proveedor.example>" & vbCrLf & "To: dte@empresa.example" & vbCrLf &
                "Subject: EnvioDTE" & vbCrLf & "Date: Mon, 14 Dec 2026 10:00:00 -0300" & vbCrLf & "MIME-Version: 1.0" & vbCrLf &
                "Content-Type: multipart/mixed; boundary=""limite""" & vbCrLf & vbCrLf &
                "--limite" & vbCrLf & "Content-Type: text/plain" & vbCrLf & vbCrLf & "Adjunto DTE" & vbCrLf &
                "--limite" & vbCrLf & "Content-Type: text/xml; name=""ENVIO_7.xml""" & vbCrLf & "Content-Disposition: attachment; filename=""ENVIO_7.xml""" & vbCrLf &
                "Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf &
                Convert.ToBase64String(Text.Encoding.GetEncoding("ISO-8859-1").GetBytes(M.EnvioDTEFirmado()), Base64FormattingOptions.InsertLineBreaks) & vbCrLf &
                "--limite--" & vbCrLf)
            ' Port and SSL are passed as strings, and "N" turns SSL off against the plain server.
            Dim lector As New clsSII.LeerEmailsProv With {.server = "127.0.0.1", .Port = imap.Puerto.ToString(), .user = "dte@empresa.example", .password = "secreto",
                .SSL = "N", .DIR_ESQUEMAS = esquemas, .IDEmpresa = "96543210-1"}
            ' Closing the writer at the end of the Using flushes the log before LOG is checked.
            Using log As New StreamWriter(Path.Combine(M.Carpeta, "log.txt"))
                lector.LOG_Write = log
                lector.Leer_Correos_IMAP()
            End Using
            ' The attachment passed its schema and was read as an EnvioDTE; the next step asks the
            ' database about the issuer (Mono has no OLE DB), and the mail stays for the next round.
            Assert.Equal("Proveedor <facturas@proveedor.example>-clsSII.LeerEmailsProv.ProcesarArchivo: OleDb is not implemented." & vbCrLf, lector.LOG)
            ' The mail was not flagged and expunged, so the INBOX still holds it.
            Assert.Single(imap.Mensajes)
        End Using
    End Sub

End Class
