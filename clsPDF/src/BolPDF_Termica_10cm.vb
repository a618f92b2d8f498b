' Renders the first document of an electronic receipt (boleta) envelope XML as a single narrow PDF
' page and returns it as a byte array. The write-only properties store header text such as the
' business line and verification website, and they must be set before GeneraPDF runs. GeneraPDF
' deserializes the XML and lays every printed element out as cells of one five-column table, using
' Celda for borderless cells and the private helpers for reference lookups, padding and dates. It
' then sizes the page to the finished table's height. The TED fragment is cut directly from the
' raw XML text and drawn as a PDF417 barcode near the bottom.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports clsValviria.RUT
Imports xsdDTE_V10
Imports xsdenvioBOLETA_V11
Imports clsValviria
Imports System.Text


Public Class BolPDF_Termica_10cm

    Private _DirPlantilla As String = ""
    Private _Giro As String = ""
    Private _NroResol As Integer = 0
    Private _FechaRes As String = "1900-01-01"
    Private v_Ciudad As String = "Santiago, "
    Private v_IVA As Double = 19.0
    Private f_IVA As String = "##\%"
    Private _www As String = ""

    Public WriteOnly Property DirPlantilla() As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property

    Public WriteOnly Property Giro() As String
        Set(ByVal value As String)
            _Giro = value
        End Set
    End Property

    ''' <summary>
    ''' CInt throws InvalidCastException on non-numeric text, so a bad value fails when the property
    ''' is assigned, not during rendering.
    ''' </summary>
    Public WriteOnly Property Numero_Resolucion() As String
        Set(ByVal value As String)
            _NroResol = CInt(value)
        End Set
    End Property

    Public WriteOnly Property www() As String
        Set(ByVal value As String)
            _www = value
        End Set
    End Property

    Public WriteOnly Property Fecha_Resolucion() As String
        Set(ByVal value As String)
            _FechaRes = value
        End Set
    End Property

    Public WriteOnly Property Ciudad_Fecha() As String
        Set(ByVal value As String)
            v_Ciudad = value
        End Set
    End Property

    Public WriteOnly Property Porcentaje_IVA() As Double
        Set(ByVal value As Double)
            v_IVA = value
        End Set
    End Property

    Public WriteOnly Property Formato_IVA() As String
        Set(ByVal value As String)
            f_IVA = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a cell with zero-width borders, so only its text shows. Every row GeneraPDF adds must
    ''' have colspans that add up to 5, because PdfPTable fills cells left to right and wraps after
    ''' five columns.
    ''' </summary>
    Public Function Celda(ByVal Dato As String, ByVal _Font As iTextSharp.text.Font, ByVal colspan As Integer, ByVal alineacion As Integer) As PdfPCell
        Dim oCelda As PdfPCell = New PdfPCell()
        oCelda = New PdfPCell(New Phrase(Dato, _Font))
        oCelda.Colspan = colspan
        oCelda.HorizontalAlignment = alineacion
        oCelda.BorderWidth = 0
        oCelda.BorderColorBottom = BaseColor.WHITE
        oCelda.BorderWidthBottom = 0

        Return oCelda
    End Function

    ''' <summary>
    ''' Only DTE(0) of the envelope is printed. Cells are added in reading order, so moving a block
    ''' means moving all of its AddCell calls together and keeping each row at five columns.
    ''' </summary>
    Public Sub GeneraPDF(xmlDoc As String, ByRef PDFArray As Byte())

        'clases que utilizaré
        Dim oRut As New clsValviria.RUT

        Dim objEnv_Boleta As xsdenvioBOLETA_V11.EnvioBOLETA = New EnvioBOLETA()

        ' Everything below reads from this object, except the barcode, which takes its data from
        ' the original xmlDoc string.
        objEnv_Boleta = clsValviria.Serializar.DesSerializeObjeto(Of EnvioBOLETA)(xmlDoc)

        Dim Ftabla As New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 7, iTextSharp.text.Font.NORMAL)
        Dim F10 As New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 9, iTextSharp.text.Font.BOLD)

        Dim Tabla As New PdfPTable(5)

        Dim Documento As PdfPCell

        Dim BodegaORef As String

        ' TotalWidth only takes effect while LockedWidth is True. The locked width also lets iText
        ' compute Tabla.TotalHeight before the table is added, and the page size depends on that
        ' height. The relative widths 12/46/14/14/14 give the columns about 35, 136, 41, 41 and 41
        ' points out of 295.
        Tabla.LockedWidth = True
        Tabla.TotalWidth = 295
        Tabla.SetWidths(New Single() {12, 46, 14, 14, 14})

        ' The first row is two empty columns followed by a bordered three-column box holding the
        ' issuer RUT, the title and the folio.
        Tabla.AddCell(Celda("", Ftabla, 2, Element.ALIGN_RIGHT))
        Dim Emisor = objEnv_Boleta.SetDTE.DTE(0).Documento.Encabezado.Emisor
        oRut.Rut_Sin_Formato = Emisor.RUTEmisor
        ' Val turns the folio into a number and the format left-pads it to ten digits, so 123
        ' prints as 0000000123. A non-numeric folio gives 0.
        Documento = New PdfPCell(New Phrase("R.U.T. " & oRut.Rut_Con_Formato & vbCr & "BOLETA ELECTRÓNICA" & vbCr & "N° " & Format(Val(objEnv_Boleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000"), F10))
        Documento.Colspan = 3
        Documento.HorizontalAlignment = Element.ALIGN_CENTER
        Documento.BorderWidth = 1
        Documento.BorderColorBottom = BaseColor.BLACK
        Documento.BorderWidthBottom = 1
        Tabla.AddCell(Documento)
        Tabla.AddCell(Celda("", Ftabla, 5, Element.ALIGN_RIGHT))
        Tabla.AddCell(Celda(Emisor.RznSocEmisor, Ftabla, 5, Element.ALIGN_CENTER))

        Dim Datos As String = ""

        Datos = Datos & "GIRO: " & _Giro & vbCr
        ' The branch line is printed only when the issuer has a CdgSIISucur value. The other
        ' address lines are always printed, even when empty.
        If Not IsNothing(Emisor.CdgSIISucur) Then Datos = Datos & "SUCURSAL: " & Emisor.CdgSIISucur & vbCr
        Datos = Datos & "DIRECCION: " & Emisor.DirOrigen & vbCr
        Datos = Datos & "COMUNA: " & Emisor.CmnaOrigen & vbCr
        Datos = Datos & "CIUDAD: " & Emisor.CiudadOrigen & vbCr
        Tabla.AddCell(Celda(Datos, Ftabla, 5, Element.ALIGN_CENTER))
        Emisor = Nothing
        Tabla.AddCell(Celda("", Ftabla, 5, Element.ALIGN_RIGHT))

        ' The backslash keeps the H of HORA literal, so it is not read as an hour. The letters
        ' after it are not format specifiers and print as they are, so the time follows the date
        ' on one line. The separators follow the current culture.
        Tabla.AddCell(Celda("Fecha: " & Format(objEnv_Boleta.SetDTE.Caratula.TmstFirmaEnv, "dd/MM/yyyy \HORA: HH:mm:ss"), Ftabla, 5, Element.ALIGN_LEFT))

        ' Buscar_Referencia returns an empty string when no reference has CodRef BOR, so the text
        ' still equal to the bare prefix means there is nothing to print.
        BodegaORef = "Bodega: " & Buscar_Referencia(objEnv_Boleta.SetDTE.DTE(0).Documento, "BOR")
        If BodegaORef <> "Bodega: " Then Tabla.AddCell(Celda(BodegaORef, Ftabla, 5, Element.ALIGN_LEFT))
        ' Each label searches the references twice: once to test for a value and once to print it.
        ' Both calls return the first match.
        If Buscar_Referencia(objEnv_Boleta.SetDTE.DTE(0).Documento, "CAJA") <> "" Then Tabla.AddCell(Celda("Caja: " & Buscar_Referencia(objEnv_Boleta.SetDTE.DTE(0).Documento, "CAJA"), Ftabla, 5, Element.ALIGN_LEFT))
        If Buscar_Referencia(objEnv_Boleta.SetDTE.DTE(0).Documento, "CAJERA") <> "" Then Tabla.AddCell(Celda("Cajera: " & Buscar_Referencia(objEnv_Boleta.SetDTE.DTE(0).Documento, "CAJERA"), Ftabla, 5, Element.ALIGN_LEFT))
        If Buscar_Referencia(objEnv_Boleta.SetDTE.DTE(0).Documento, "VENDEDOR") <> "" Then Tabla.AddCell(Celda("Vendedor: " & Buscar_Referencia(objEnv_Boleta.SetDTE.DTE(0).Documento, "VENDEDOR"), Ftabla, 5, Element.ALIGN_LEFT))

        Dim Receptor = objEnv_Boleta.SetDTE.DTE(0).Documento.Encabezado.Receptor
        ' When the receiver RUT is exactly this literal, the customer block is skipped and only
        ' the spacer row after the If is added.
        If Receptor.RUTRecep <> "66666666-6" Then
            oRut.Rut_Sin_Formato = Receptor.RUTRecep

            Tabla.AddCell(Celda("", Ftabla, 5, Element.ALIGN_RIGHT))
            Tabla.AddCell(Celda("Clte: " & oRut.Rut_Con_Formato & vbCr & "         " & Receptor.RznSocRecep, Ftabla, 5, Element.ALIGN_LEFT))
            Tabla.AddCell(Celda("Dirección: " & Receptor.DirRecep, Ftabla, 5, Element.ALIGN_LEFT))
            Tabla.AddCell(Celda("Comuna: " & Receptor.CmnaRecep & "     Ciudad: " & Receptor.CiudadRecep, Ftabla, 5, Element.ALIGN_LEFT))
        End If
        Receptor = Nothing
        Tabla.AddCell(Celda("", Ftabla, 5, Element.ALIGN_RIGHT))

        ' These five column headers fill one full row. Each has black top and bottom borders and
        ' white left and right borders, so on paper it looks like a band of horizontal rules.
        Documento = New PdfPCell(New Phrase("CODIGO", Ftabla))
        Documento.Colspan = 1
        Documento.HorizontalAlignment = Element.ALIGN_LEFT
        Documento.BorderWidth = 1
        Documento.BorderColorBottom = BaseColor.BLACK
        Documento.BorderColorTop = BaseColor.BLACK
        Documento.BorderColorLeft = BaseColor.WHITE
        Documento.BorderColorRight = BaseColor.WHITE
        Documento.BorderWidthBottom = 1
        Tabla.AddCell(Documento)

        Documento = New PdfPCell(New Phrase("DESCRIPCION", Ftabla))
        Documento.Colspan = 1
        Documento.HorizontalAlignment = Element.ALIGN_LEFT
        Documento.BorderWidth = 1
        Documento.BorderColorBottom = BaseColor.BLACK
        Documento.BorderColorTop = BaseColor.BLACK
        Documento.BorderColorLeft = BaseColor.WHITE
        Documento.BorderColorRight = BaseColor.WHITE
        Documento.BorderWidthBottom = 1
        Tabla.AddCell(Documento)

        Documento = New PdfPCell(New Phrase("CANT./ UN", Ftabla))
        Documento.Colspan = 1
        Documento.HorizontalAlignment = Element.ALIGN_LEFT
        Documento.BorderWidth = 1
        Documento.BorderColorBottom = BaseColor.BLACK
        Documento.BorderColorTop = BaseColor.BLACK
        Documento.BorderColorLeft = BaseColor.WHITE
        Documento.BorderColorRight = BaseColor.WHITE
        Documento.BorderWidthBottom = 1
        Tabla.AddCell(Documento)

        Documento = New PdfPCell(New Phrase("PR.UNIT.", Ftabla))
        Documento.Colspan = 1
        Documento.HorizontalAlignment = Element.ALIGN_LEFT
        Documento.BorderWidth = 1
        Documento.BorderColorBottom = BaseColor.BLACK
        Documento.BorderColorTop = BaseColor.BLACK
        Documento.BorderColorLeft = BaseColor.WHITE
        Documento.BorderColorRight = BaseColor.WHITE
        Documento.BorderWidthBottom = 1
        Tabla.AddCell(Documento)

        Documento = New PdfPCell(New Phrase("VALOR", Ftabla))
        Documento.Colspan = 1
        Documento.HorizontalAlignment = Element.ALIGN_LEFT
        Documento.BorderWidth = 1
        Documento.BorderColorBottom = BaseColor.BLACK
        Documento.BorderColorTop = BaseColor.BLACK
        Documento.BorderColorLeft = BaseColor.WHITE
        Documento.BorderColorRight = BaseColor.WHITE
        Documento.BorderWidthBottom = 1
        Tabla.AddCell(Documento)

        ' Every non-null line adds its MontoItem to exactly one of these two sums.
        Dim _TotalNeto As Decimal = 0
        Dim _TotalExento As Decimal = 0
        For Each Detalle As BOLETADefTypeDocumentoDetalle In objEnv_Boleta.SetDTE.DTE(0).Documento.Detalle
            If Not IsNothing(Detalle) Then
                ' Only the first item code is printed, and a line without one leaves the code
                ' blank. Null entries in Detalle are skipped.
                Tabla.AddCell(Celda(If(IsNothing(Detalle.CdgItem) OrElse Detalle.CdgItem.Length = 0, "", Detalle.CdgItem(0).VlrCodigo), Ftabla, 1, Element.ALIGN_LEFT))
                Tabla.AddCell(Celda(Detalle.NmbItem, Ftabla, 1, Element.ALIGN_LEFT))
                Tabla.AddCell(Celda(Formato(Detalle.QtyItem, "###0.00", 7) & " " & XFormato(Detalle.UnmdItem, 2), Ftabla, 1, Element.ALIGN_LEFT))
                Tabla.AddCell(Celda(Formato(Detalle.PrcItem, "#,##0.00", 10), Ftabla, 1, Element.ALIGN_RIGHT))
                Tabla.AddCell(Celda(Format(CDec(Detalle.MontoItem), "#,##0"), Ftabla, 1, Element.ALIGN_RIGHT))
                ' A line counts as exempt only when IndExe is present and its enum member name is
                ' Item1. For lines of 1000 marked Item1 and 2500 unmarked, Afecto prints 2,500 and
                ' Exento prints 1,000.
                If Detalle.IndExeSpecified And Detalle.IndExe.ToString = "Item1" Then
                    _TotalExento = _TotalExento + CDec(Detalle.MontoItem)
                Else
                    _TotalNeto += CDec(Detalle.MontoItem)
                End If
            End If
        Next
        ' The two empty columns plus the two-column label and the one-column value make up one
        ' five-column row, with a black rule above the label and the value.
        Tabla.AddCell(Celda("", Ftabla, 2, Element.ALIGN_RIGHT))
        Documento = New PdfPCell(New Phrase("TOTAL Afecto", Ftabla))
        Documento.Colspan = 2
        Documento.HorizontalAlignment = Element.ALIGN_RIGHT
        Documento.BorderWidth = 1
        Documento.BorderColorBottom = BaseColor.WHITE
        Documento.BorderColorTop = BaseColor.BLACK
        Documento.BorderColorLeft = BaseColor.WHITE
        Documento.BorderColorRight = BaseColor.WHITE
        Documento.BorderWidthBottom = 1
        Tabla.AddCell(Documento)

        Documento = New PdfPCell(New Phrase(Format(_TotalNeto, "#,##0"), Ftabla))
        Documento.Colspan = 1
        Documento.HorizontalAlignment = Element.ALIGN_RIGHT
        Documento.BorderWidth = 1
        Documento.BorderColorBottom = BaseColor.WHITE
        Documento.BorderColorTop = BaseColor.BLACK
        Documento.BorderColorLeft = BaseColor.WHITE
        Documento.BorderColorRight = BaseColor.WHITE
        Documento.BorderWidthBottom = 1
        Tabla.AddCell(Documento)


        Tabla.AddCell(Celda("", Ftabla, 1, Element.ALIGN_RIGHT))
        Tabla.AddCell(Celda("TOTAL Exento", Ftabla, 3, Element.ALIGN_RIGHT))
        Tabla.AddCell(Celda(Format(_TotalExento, "#,##0"), Ftabla, 1, Element.ALIGN_RIGHT))

        ' Each global discount or surcharge gets its own row, with the gloss in columns 2 to 4 and
        ' its ValorDR in the last column.
        If Not IsNothing(objEnv_Boleta.SetDTE.DTE(0).Documento.DscRcgGlobal) Then
            For Each Descuento As BOLETADefTypeDocumentoDscRcgGlobal In objEnv_Boleta.SetDTE.DTE(0).Documento.DscRcgGlobal
                Tabla.AddCell(Celda("", Ftabla, 1, Element.ALIGN_RIGHT))
                Tabla.AddCell(Celda(Descuento.GlosaDR, Ftabla, 3, Element.ALIGN_RIGHT))
                Tabla.AddCell(Celda(Format(Descuento.ValorDR, "#,##0"), Ftabla, 1, Element.ALIGN_RIGHT))
            Next
        End If

        Tabla.AddCell(Celda("", Ftabla, 1, Element.ALIGN_RIGHT))
        Tabla.AddCell(Celda("TOTAL", Ftabla, 3, Element.ALIGN_RIGHT))

        ' The grand total is MntTotal from the document's Totales, not a value computed from the
        ' sums printed above.
        Tabla.AddCell(Celda(Format(CDec(objEnv_Boleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal), "#,##0"), Ftabla, 1, Element.ALIGN_RIGHT))

        Tabla.AddCell(Celda("", Ftabla, 5, Element.ALIGN_RIGHT))
        Tabla.AddCell(Celda("", Ftabla, 5, Element.ALIGN_RIGHT))

        If Not IsNothing(objEnv_Boleta.SetDTE.DTE(0).Documento.Referencia) Then
            For Each Referencia As BOLETADefTypeDocumentoReferencia In objEnv_Boleta.SetDTE.DTE(0).Documento.Referencia
                If Not IsNothing(Referencia) Then
                    ' The payment method and change references print only their RazonRef text, in
                    ' the middle three columns, and leave the amount column blank.
                    If Referencia.CodRef = "FORMAPAGO" Then
                        Tabla.AddCell(Celda("", Ftabla, 1, Element.ALIGN_RIGHT))
                        Tabla.AddCell(Celda(Referencia.RazonRef, Ftabla, 3, Element.ALIGN_RIGHT))
                        Tabla.AddCell(Celda("", Ftabla, 1, Element.ALIGN_RIGHT))
                    End If

                    If Referencia.CodRef = "VUELTO" Then
                        Tabla.AddCell(Celda("", Ftabla, 1, Element.ALIGN_RIGHT))
                        Tabla.AddCell(Celda(Referencia.RazonRef, Ftabla, 3, Element.ALIGN_RIGHT))
                        Tabla.AddCell(Celda("", Ftabla, 1, Element.ALIGN_RIGHT))
                    End If
                End If
            Next
        End If
        Tabla.AddCell(Celda("", Ftabla, 5, Element.ALIGN_RIGHT))

        Dim codigoBarras As BarcodePDF417 = New BarcodePDF417()

        ' Fixes the PDF417 grid at 18 data columns and 5 rows, with error-correction level 5,
        ' before the text is assigned.
        codigoBarras.CodeColumns = 18
        codigoBarras.CodeRows = 5
        codigoBarras.LenCodewords = 999
        codigoBarras.ErrorLevel = 5

        ' Cuts the raw text from the first <TED to the end of the first </TED>, searching
        ' case-sensitively. For example, if <TED starts at 100 and </TED> at 500, the length is
        ' 500 - 100 + 6 = 406, which ends on the closing >. If <TED is missing, InStr returns 0
        ' and Mid throws ArgumentException. CRLF pairs are removed before encoding.
        Dim sTED As String = Mid(xmlDoc, InStr(1, xmlDoc, "<TED", vbBinaryCompare), (InStr(1, xmlDoc, "</TED>", vbBinaryCompare) - InStr(1, xmlDoc, "<TED", vbBinaryCompare) + 6)).Replace(vbCrLf, "")
        ' ISO-8859-1 writes one byte per Latin-1 character, so accented text in the TED becomes
        ' single bytes in the barcode.
        Dim Unicode As System.Text.Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
        codigoBarras.Text = Unicode.GetBytes(sTED)

        ' Pasamos a imagen el código de barras
        Dim imgBarras As iTextSharp.text.Image = codigoBarras.GetImage()
        ' Modificamos el tamaño de la imagen
        imgBarras.ScalePercent(80, 160)

        ' The barcode is placed as an element of an empty cell, and the Chunk's true argument lets
        ' the image change the line leading so it is not clipped. The image is first scaled to 80%
        ' of its width and 160% of its height.
        Documento = New PdfPCell()
        Documento.Colspan = 5
        Documento.HorizontalAlignment = Element.ALIGN_CENTER
        Documento.VerticalAlignment = Element.ALIGN_CENTER
        Documento.BorderWidth = 0
        Documento.BorderColorBottom = BaseColor.WHITE
        Documento.BorderWidthBottom = 0

        Documento.AddElement(New Chunk(imgBarras, 5, 0, True))

        Tabla.AddCell(Documento)
        ' The resolution number and date come from the envelope's Caratula, not from the
        ' Numero_Resolucion and Fecha_Resolucion properties.
        Tabla.AddCell(Celda("Timbre Electronico SII" & vbCr & "RES. NRO " & objEnv_Boleta.SetDTE.Caratula.NroResol & " DEL " & FechaResolucion(objEnv_Boleta.SetDTE.Caratula.FchResol), Ftabla, 5, Element.ALIGN_CENTER))
        Tabla.AddCell(Celda("Verifique documento en " & _www, Ftabla, 5, Element.ALIGN_CENTER))

        ' Create the Document
        Dim Docu As Document = New Document(New iTextSharp.text.Rectangle(Tabla.TotalWidth, Tabla.TotalHeight + 60), 28.0, 28.0, 28.0, 28.0)

        ' Redirect the output
        Dim memStream As New MemoryStream()
        ' The page created above is exactly as wide as the table, and its height is the table's
        ' height plus 60, so the whole receipt fits on one page.
        Dim writer As PdfWriter = PdfWriter.GetInstance(Docu, memStream)
        Docu.Open()

        Docu.NewPage()

        Docu.Add(Tabla)

        ' The document must be closed before ToArray so the PDF's ending structure is written into
        ' memStream; reading the stream earlier gives an incomplete file.
        writer.Flush()
        ' Close the Document
        Docu.Close()
        PDFArray = memStream.ToArray()
        memStream.Close()
        writer = Nothing
        Docu = Nothing
    End Sub

    ''' <summary>
    ''' Returns the RazonRef of the first non-null reference whose CodRef matches exactly, with case
    ''' counted. It returns an empty string when there are no references or no match.
    ''' </summary>
    Private Function Buscar_Referencia(_Documento As BOLETADefTypeDocumento, RefaBuscar As String) As String
        Dim Referencia As String = ""
        If Not IsNothing(_Documento.Referencia) Then
            For Each Ref As BOLETADefTypeDocumentoReferencia In _Documento.Referencia
                If Not IsNothing(Ref) Then
                    If Ref.CodRef = RefaBuscar Then
                        Referencia = Ref.RazonRef
                        Exit For
                    End If
                End If
            Next
        End If
        Return Referencia
    End Function

    ''' <summary>
    ''' Non-numeric input prints as zero. The result is left-padded to largo, e.g. 1234.5 with
    ''' "#,##0.00" and 10 gives "  1,234.50". Separators follow the current culture. A result longer
    ''' than largo is returned unpadded.
    ''' </summary>
    Private Function Formato(fData As Object, Estilo As String, largo As Integer)
        If Not IsNumeric(fData) Then fData = 0
        If fData Is Nothing Then fData = 0
        fData = Format(CDec(fData), Estilo)
        If Len(fData) < largo Then fData = Space(largo - Len(fData)) & fData
        Return fData
    End Function

    ''' <summary>
    ''' Cuts or right-pads the text to exactly largo characters. With largo 2, "Unid" becomes "Un"
    ''' and Nothing becomes two spaces, because Len(Nothing) is 0.
    ''' </summary>
    Private Function XFormato(fData As String, largo As Integer)
        If Len(fData) > largo Then fData = Mid(fData, 1, largo)
        fData = fData & Space(largo - Len(fData))
        Return fData
    End Function

    ''' <summary>
    ''' Builds the resolution date as two-digit day, Spanish month name and four-digit year. A date
    ''' with day 5 in March starts "05 DE MARZO DE".
    ''' </summary>
    Private Function FechaResolucion(FecResol As DateTime)
        Dim Fecha As String = ""
        Dim Meses() As String = {"ENERO", "FEBRERO", "MARZO", "ABRIL", "MAYO", "JUNIO", "JULIO", "AGOSTO", "SEPTIEMBRE", "OCTUBRE", "NOVIEMBRE", "DICIEMBRE"}
        Fecha = Fecha & Format(Day(FecResol), "00") & " DE "
        ' Month returns 1 to 12, so subtracting 1 gives an index into the twelve names of Meses.
        Fecha = Fecha & Meses(Month(FecResol) - 1) & " DE "
        Fecha = Fecha & Format(Year(FecResol), "0000")
        Return Fecha
    End Function

End Class
