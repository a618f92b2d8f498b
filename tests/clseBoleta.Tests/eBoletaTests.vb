Imports System.Security.Cryptography.Xml
Imports System.Text

''' <summary>One boleta run through DTEBoletaXML.Procesar_Archivo, shared by the tests that read it.</summary>
Public Class BoletaProcesada
    Implements IDisposable

    Public ReadOnly M As New Material
    Public ReadOnly Xml As String

    ' ENC: 35 fields (type, folio, date, service, ..., emisor 9-15, receptor 16-25, totals 26-33);
    ' DETBOL: 25 fields (line, ..., name 5, quantity 17, price 19, amount 24).
    Public Shared ReadOnly Txt As String = String.Join(vbCrLf, {
        "ENC|39|7|2026-12-14|3|||||" & Material.RutEmisor & "|EMPRESA PRUEBA|VENTA AL DETALLE||AV. CENTRAL 100|SANTIAGO|SANTIAGO|66666666-6||||||||||1000||190|1190|||||",
        "DETBOL|1||||CAFE GRANDE||||||||||||1|UN|1190|||||1190",
        ""})

    Public Sub New()
        M.TablaCaf(39, 1, 50)
        Xml = Procesar(M, Txt)
    End Sub

    ''' <summary>A TXT boleta through Procesar_Archivo, with the CAF table already in M's folder.</summary>
    Public Shared Function Procesar(ByVal M As Material, ByVal texto As String) As String
        Dim pfx = M.Certificado()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Esquemas", "EnvioBOLETA_v11.xsd"), Path.Combine(M.Carpeta, "EnvioBOLETA_v11.xsd"))
        Dim d As New clseBoleta.DTEBoletaXML
        d.DirectorioCaf = M.Carpeta
        d.DirectorioDTE = M.Carpeta
        d.DIR_ESQUEMAS = M.Carpeta
        d.Certificado = pfx
        d.ClaveCertificado = Material.ClaveEncriptada()
        d.RUTEmisor = Material.RutEmisor
        d.RUTEnvia = "11111111-1"
        d.RUTSII = "60803000-K"
        d.FechaResol = "2026-01-05"
        d.NumeroResol = "0"
        Return d.Procesar_Archivo(texto)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(M.Carpeta, True)
    End Sub
End Class

Public Class DTEBoletaXMLTests
    Implements IClassFixture(Of BoletaProcesada)

    Private ReadOnly _b As BoletaProcesada

    Public Sub New(ByVal b As BoletaProcesada)
        _b = b
    End Sub

    Private Function Documento() As XmlDocument
        Dim doc As New XmlDocument With {.PreserveWhitespace = True}
        doc.LoadXml(_b.Xml)
        Return doc
    End Function

    <Fact>
    Public Sub Procesar_Archivo_TxtDaEnvioBOLETAConTimbreYFirma()
        Dim doc = Documento()
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("s", "http://www.sii.cl/SiiDte")
        Assert.Equal("EnvioBOLETA", doc.DocumentElement.LocalName)
        Assert.Equal("7", doc.SelectSingleNode("//s:DTE/s:Documento/s:Encabezado/s:IdDoc/s:Folio", ns).InnerText)
        ' The file is also left in DirectorioDTE.
        Assert.True(File.Exists(Path.Combine(_b.M.Carpeta, "DTE_39_000000007.XML")))

        ' TED: FRMT is the CAF key's signature of DD, flattened the way the stamp is taken.
        Dim dd = doc.SelectSingleNode("//s:TED/s:DD", ns).OuterXml.Replace(" xmlns=""http://www.sii.cl/SiiDte""", "")
        dd = dd.Replace(vbCr, "").Replace(vbLf, "").Replace(vbTab, "")
        Dim frmt = Convert.FromBase64String(doc.SelectSingleNode("//s:TED/s:FRMT", ns).InnerText)
        Assert.True(_b.M.VerificaConCaf(dd, frmt))

        ' The DTE's signature and the envelope's (the last one, over SetDTE) verify in place with their own key info.
        Dim firmas = doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)
        Assert.Equal(2, firmas.Count)
        Dim sx As SignedXml = Nothing
        For Each firma As XmlElement In firmas
            sx = New SignedXml(doc)
            sx.LoadXml(firma)
            Assert.True(sx.CheckSignature())
        Next
        Assert.Equal("#" & doc.SelectSingleNode("//s:SetDTE", ns).Attributes("ID").Value, CType(sx.SignedInfo.References(0), Reference).Uri)
    End Sub

    <Fact>
    Public Sub Procesar_Archivo_DatosDeTicketYCodigoAlFinalDeLineaCrLf()
        Dim m As New Material
        Try
            m.TablaCaf(39, 1, 50)
            Dim doc As New XmlDocument
            doc.LoadXml(BoletaProcesada.Procesar(m, BoletaProcesada.Txt.Replace("|CAFE GRANDE||", "|CAFE GRANDE|15|") & "ITEM|INT1|7801234" & vbCrLf))
            Assert.Equal("15", doc.GetElementsByTagName("FolioTicket")(0).InnerText)
            Assert.Equal("7801234", doc.GetElementsByTagName("VlrCodigo")(0).InnerText)
        Finally
            Directory.Delete(m.Carpeta, True)
        End Try
    End Sub

    <Fact>
    Public Sub Validar_XML_AceptaElEnvioYReportaUnoRoto()
        Dim esquema = Path.Combine(_b.M.Carpeta, "EnvioBOLETA_v11.xsd")
        Dim v As New clsValviria.Validar_XML
        v.Archivo_XSD = esquema
        v.Documento_XML = _b.Xml
        Assert.True(v.XMLValido())

        ' Without RutEmisor the Caratula breaks the schema.
        Dim doc = Documento()
        Dim rut = doc.GetElementsByTagName("RutEmisor")(0)
        rut.ParentNode.RemoveChild(rut)
        v.Documento_XML = doc.OuterXml
        Dim ex = Assert.Throws(Of Exception)(Function() v.XMLValido())
        Assert.Contains("NOT VALID", ex.Message)

        ' A schema that is not there is reported before reading.
        v.Archivo_XSD = esquema & ".no"
        Assert.Contains("no existe", Assert.Throws(Of Exception)(Function() v.XMLValido()).Message)
    End Sub

    ''' <summary>The boleta as the run leaves it, read back and printed to the file named by ArchivoImpresoraPOS.</summary>
    Private Function Ticket(ByVal imprime As Action(Of xsdenvioBOLETA_V11.EnvioBOLETA)) As String
        Dim archivo = Configuration.ConfigurationManager.AppSettings("ArchivoImpresoraPOS")
        File.Delete(archivo)
        imprime(Conection.Serializar.DesSerializeObjeto(Of xsdenvioBOLETA_V11.EnvioBOLETA)(_b.Xml))
        Return File.ReadAllText(archivo)
    End Function

    <Fact>
    Public Sub POS_LK_T200_ImprimeLaBoletaConSuTimbre()
        Dim pos As New clseBoleta.POS_LK_T200 With {.PuertoImpresora = "COM1", .Bits = "9600"}
        Dim t = Ticket(Sub(b) pos.Imprime_Boleta_Electronica(b, "www.empresa.cl"))
        Assert.Contains("R.U.T. 76.123.456-0", t)
        Assert.Contains("Boleta Electronica: 7", t)
        Assert.Contains("CAFE GRANDE", t)
        Assert.Contains("Total            1190", t)
        Assert.Contains("<TED version=""1.0"">", t)
        Assert.Contains("Verifique documento: www.empresa.cl", t)
    End Sub

    <Fact>
    Public Sub POS_IBM_ImprimeElTimbreComoPDF417()
        Dim pos As New clseBoleta.POS_IBM With {.PuertoImpresora = "COM1", .Bits = "9600"}
        Dim t = Ticket(Sub(b) pos.Imprime_Boleta_Electronica(b, ""))
        ' The TED is stored in the symbol (GS ( k pL pH 0 P 0 data), then printed (GS ( k 3 0 0 Q 0).
        Dim i = t.IndexOf("0P0")
        Assert.True(i > 5)
        Assert.Equal(ChrW(&H1D) & "(k", t.Substring(i - 5, 3))
        Assert.StartsWith("<TED version=""1.0"">", t.Substring(i + 3).TrimStart())
        Assert.Contains(ChrW(&H1D) & "(k" & ChrW(3) & ChrW(0) & "0Q0", t)
    End Sub
End Class

Public Class TimbreCAFTests
    <Fact>
    Public Sub Firmar_TED_FirmaElDDConLaLlaveDelCaf()
        Dim m As New Material
        Try
            m.Caf(39, 1, 10)
            Dim dd = "<DD>" & vbCrLf & vbTab & "<RE>" & Material.RutEmisor & "</RE><TD>39</TD><F>3</F><FE>2026-12-14</FE><RR>66666666-6</RR><RSR>CLIENTE GENERICO</RSR><MNT>1190</MNT><IT1>CAFÉ</IT1>" & vbCrLf & "</DD>"
            Dim t As New clseBoleta.TimbreCAF
            t.Documento_a_Timbrar = dd
            Dim firma = t.Firmar_TED(m.LlavePrivadaCaf)
            ' Signed as one line: tabs and line breaks are dropped first.
            Assert.True(m.VerificaConCaf(dd.Replace(vbCrLf, "").Replace(vbTab, ""), firma))
            Assert.False(m.VerificaConCaf(dd, firma))
        Finally
            Directory.Delete(m.Carpeta, True)
        End Try
    End Sub
End Class
