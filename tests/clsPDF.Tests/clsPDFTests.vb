Imports System.Text
Imports iTextSharp.text.pdf
Imports ZXing
Imports ZXing.Common
Imports ZXing.QrCode

Public Class clsPDFTests
    ' The stamp of the documents below; the PDFs carry it as a PDF417 code.
    Private Const TED As String = "<TED version=""1.0""><DD><RE>76123456-0</RE><TD>{0}</TD><F>1234</F><FE>2024-05-10</FE><RR>11111111-1</RR><RSR>Cliente Ltda</RSR><MNT>11900</MNT><IT1>Servicio</IT1><TSTED>2024-05-10T10:00:00</TSTED></DD><FRMT algoritmo=""SHA1withRSA"">AAAA</FRMT></TED>"

    Private Shared Function Factura(Optional ByVal tipo As Integer = 33) As String
        Return "<DTE version=""1.0""><Documento ID=""F1234T33""><Encabezado>" &
            "<IdDoc><TipoDTE>" & tipo & "</TipoDTE><Folio>1234</Folio><FchEmis>2024-05-10</FchEmis></IdDoc>" &
            "<Emisor><RUTEmisor>76123456-0</RUTEmisor><RznSoc>Comercial Andes SpA</RznSoc><GiroEmis>Ventas</GiroEmis><Acteco>523930</Acteco><DirOrigen>Av. Matta 100</DirOrigen><CmnaOrigen>Santiago</CmnaOrigen><CiudadOrigen>Santiago</CiudadOrigen></Emisor>" &
            "<Receptor><RUTRecep>11111111-1</RUTRecep><RznSocRecep>Cliente Ltda</RznSocRecep><GiroRecep>Servicios</GiroRecep><DirRecep>Calle 2</DirRecep><CmnaRecep>Providencia</CmnaRecep><CiudadRecep>Santiago</CiudadRecep></Receptor>" &
            "<Totales><MntNeto>10000</MntNeto><TasaIVA>19</TasaIVA><IVA>1900</IVA><MntTotal>11900</MntTotal></Totales></Encabezado>" &
            "<Detalle><NroLinDet>1</NroLinDet><NmbItem>Servicio</NmbItem><QtyItem>2</QtyItem><PrcItem>5000</PrcItem><MontoItem>10000</MontoItem></Detalle>" &
            String.Format(TED, tipo) & "<TmstFirma>2024-05-10T10:00:00</TmstFirma></Documento></DTE>"
    End Function

    Private Shared Function Boleta() As String
        Return "<EnvioBOLETA xmlns=""http://www.sii.cl/SiiDte"" version=""1.0""><SetDTE ID=""SetDoc"">" &
            "<Caratula version=""1.0""><RutEmisor>76123456-0</RutEmisor><RutEnvia>11111111-1</RutEnvia><RutReceptor>60803000-K</RutReceptor><FchResol>2014-08-22</FchResol><NroResol>80</NroResol><TmstFirmaEnv>2024-05-10T10:00:00</TmstFirmaEnv></Caratula>" &
            "<DTE version=""1.0""><Documento ID=""B1234T39""><Encabezado>" &
            "<IdDoc><TipoDTE>39</TipoDTE><Folio>1234</Folio><FchEmis>2024-05-10</FchEmis><IndServicio>3</IndServicio></IdDoc>" &
            "<Emisor><RUTEmisor>76123456-0</RUTEmisor><RznSocEmisor>Comercial Andes SpA</RznSocEmisor><GiroEmisor>Ventas</GiroEmisor><DirOrigen>Av. Matta 100</DirOrigen><CmnaOrigen>Santiago</CmnaOrigen><CiudadOrigen>Santiago</CiudadOrigen></Emisor>" &
            "<Receptor><RUTRecep>66666666-6</RUTRecep></Receptor>" &
            "<Totales><MntNeto>10000</MntNeto><IVA>1900</IVA><MntTotal>11900</MntTotal></Totales></Encabezado>" &
            "<Detalle><NroLinDet>1</NroLinDet><NmbItem>Servicio</NmbItem><QtyItem>2</QtyItem><PrcItem>5950</PrcItem><MontoItem>11900</MontoItem></Detalle>" &
            String.Format(TED, 39) & "<TmstFirma>2024-05-10T10:00:00</TmstFirma></Documento></DTE></SetDTE></EnvioBOLETA>"
    End Function

    ''' <summary>The text the first page of a PDF draws, read back with the package's PdfReader.</summary>
    Private Shared Function Texto(ByVal pdf As Byte()) As String
        Assert.Equal("%PDF", Encoding.ASCII.GetString(pdf, 0, 4))
        Return Encoding.GetEncoding(1252).GetString(New PdfReader(pdf).GetPageContent(1))
    End Function

    <Fact>
    Public Sub GenPDF_MakesTheFacturaPdf()
        Dim pdf As Byte() = Nothing
        Dim gen As New clsPDF.GenPDF
        gen.Giro = "Ventas al por menor"
        ' Format 13 is the factura's PDF that CargaTXTClienteXML files for thermal printing.
        gen.GeneraPDF(Factura(), pdf, "", True, 13, 1)
        Dim t As String = Texto(pdf)
        Assert.Contains("0000001234", t)
        Assert.Contains(Format(11900, "#,##0"), t)
        Assert.Contains("FACTURA ELECTRONICA", t)
    End Sub

    <Fact>
    Public Sub GenPDF_PrintsTheAssignableCopyOnlyForAFactura()
        Dim pdf As Byte() = Nothing
        Dim gen As New clsPDF.GenPDF
        gen.PDF_Cedible = True
        gen.GeneraPDF(Factura(33), pdf, "", True, 13, 1)
        Assert.Contains("CEDIBLE", Texto(pdf))
        ' A credit note never carries it, whatever the setting.
        gen.GeneraPDF(Factura(61), pdf, "", True, 13, 1)
        Assert.DoesNotContain("CEDIBLE", Texto(pdf))
        Assert.Contains("NOTA DE CREDITO", Texto(pdf))
    End Sub

    <Fact>
    Public Sub BolPDF_MakesTheBoletaPdf()
        Dim pdf As Byte() = Nothing
        Dim bol As New clsPDF.BolPDF
        bol.www = "www.sii.cl"
        ' No printer and no thermal format: the boleta's PDF, as CargaTXTClienteXML files it.
        bol.GeneraPDF(Boleta(), pdf, "", False, 0, 1)
        Dim t As String = Texto(pdf)
        Assert.Contains("0000001234", t)
        Assert.Contains(Format(11900, "#,##0"), t)
    End Sub

    <Fact>
    Public Sub BolPDF_ReturnsThePdfWithoutTrailingBytes()
        Dim pdf As Byte() = Nothing
        ' The boleta's PDF (BolPDF_Termica) as DalbeLio writes it to its .pdf file: the document ends at %%EOF.
        Call New clsPDF.BolPDF().GeneraPDF(Boleta(), pdf, "", False, 0, 1)
        Assert.EndsWith("%%EOF", Encoding.ASCII.GetString(pdf).TrimEnd())
    End Sub

    <Fact>
    Public Sub Doc_Termica_DibujaUnaGuiaConDestinoYSinPatente()
        ' The printer ticket's page handler, drawn on a bitmap: Mono has no printer to run Comprobante.
        Dim xml = Factura(52).Replace("<DTE ", "<DTE xmlns=""http://www.sii.cl/SiiDte"" ").Replace("<Totales>", "<Transporte><DirDest>Calle 3</DirDest><CmnaDest>Maipu</CmnaDest><CiudadDest>Santiago</CiudadDest></Transporte><Totales>")
        Dim d As New clsPDF.Doc_Termica
        Dim campo = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        GetType(clsPDF.Doc_Termica).GetField("xmlDoc", campo).SetValue(d, xml)
        Using bmp As New Drawing.Bitmap(285, 2000), g = Drawing.Graphics.FromImage(bmp)
            Dim r As New Drawing.Rectangle(0, 0, 285, 2000)
            Dim e As New Drawing.Printing.PrintPageEventArgs(g, r, r, Nothing)
            GetType(clsPDF.Doc_Termica).GetMethod("print_PrintPage", campo).Invoke(d, {Nothing, e})
            Assert.False(e.HasMorePages)
        End Using
    End Sub

    <Fact>
    Public Sub Genara_QR_MakesAPdfWhoseQrCodeReadsBack()
        Dim qr As New clsPDF.Genara_QR
        qr.Text_CodigoQR = "FOLIO 1234 TOTAL 11900"
        qr.GenerarPDFConQR()

        ' The one image of the page is the QR code, one grey byte a pixel.
        Dim lector As New PdfReader(qr.PDFArray)
        Assert.Contains("COMPROBANTE DE RESERVA", Texto(qr.PDFArray))
        Dim objetos As PdfDictionary = lector.GetPageN(1).GetAsDict(PdfName.Resources).GetAsDict(PdfName.Xobject)
        Dim imagen As PRStream = Nothing
        For Each nombre As PdfName In objetos.Keys
            imagen = CType(PdfReader.GetPdfObject(objetos.Get(nombre)), PRStream)
        Next
        Dim ancho As Integer = imagen.GetAsNumber(PdfName.Width).IntValue
        Dim alto As Integer = imagen.GetAsNumber(PdfName.Height).IntValue
        Dim gris As Byte() = PdfReader.GetStreamBytes(imagen)
        Dim leido As Result = New QRCodeReader().decode(New BinaryBitmap(New HybridBinarizer(New RGBLuminanceSource(gris, ancho, alto, RGBLuminanceSource.BitmapFormat.Gray8))))
        Assert.Equal("FOLIO 1234 TOTAL 11900", leido.Text)
    End Sub
End Class
