' Renders an electronic tax document (DTE) as a PDF by drawing its data over the first page of a
' template file. Buscar_Documento deserializes an EnvioDTE envelope, picks the DTE with the
' requested type code and folio, and hands it to GeneraPDF together with the resolution number and
' date from the envelope cover. GeneraPDF imports the template as the page background and draws a
' PDF417 barcode of the document's TED block. It then flows the emitter, receiver, reference and
' line-item blocks through ColumnText, writes type-specific totals at fixed coordinates and
' returns the bytes through its ByRef array. The write-only properties set instance fields that
' GeneraPDF reads, so they must be assigned before it runs, and Celda and Pone_Celda build the
' table cells. Option Compare Text makes the = string comparisons in this file case-insensitive.
Option Compare Text
Option Strict Off
Imports System.IO
Imports System.Text
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Public Class GenPDF_Proveedores_STD
    ''' <summary>
    ''' Folder holding PlantillaCompra.pdf. When left empty, only the bare file name is used, so the
    ''' template is looked up relative to the process's current directory.
    ''' </summary>
    Private _DirPlantilla As String = ""
    ''' <summary>
    ''' Percentage shown in the IVA labels only. Every printed tax amount comes from the document's
    ''' own totals, so changing this value never changes a printed figure.
    ''' </summary>
    Private v_IVA As Double = 19
    ''' <summary>
    ''' Format pattern for v_IVA. The backslash makes the percent sign literal, so Format does not
    ''' multiply by 100: with the default 19 the label reads "19%".
    ''' </summary>
    Private f_IVA As String = "##\%"

    ''' <summary>
    ''' Values for the optional folio table in the header. Each row is printed only when its field
    ''' is not empty.
    ''' </summary>
    Private _f_recepcion As String = ""
    Private _codigoProveedor As String = ""
    Private _folioObdelio As String = ""

    ''' <summary>
    ''' Must hold text that CDate can parse in the current culture, because GeneraPDF converts it to
    ''' a date and reprints it as dd/MM/yyyy. An unparsable value makes GeneraPDF throw.
    ''' </summary>
    WriteOnly Property F_recepcion() As String
        Set(ByVal value As String)
            _f_recepcion = value
        End Set
    End Property
    WriteOnly Property CodigoProveedor() As String
        Set(ByVal value As String)
            _codigoProveedor = value
        End Set
    End Property
    WriteOnly Property FolioObdelio() As String
        Set(ByVal value As String)
            _folioObdelio = value
        End Set
    End Property
    ''' <summary>
    ''' Folder only; GeneraPDF appends the fixed file name PlantillaCompra.pdf itself.
    ''' </summary>
    WriteOnly Property DirPlantilla() As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property
    WriteOnly Property Porcentaje_IVA() As Double
        Set(ByVal value As Double)
            v_IVA = value
        End Set
    End Property
    WriteOnly Property Formato_IVA() As String
        Set(ByVal value As String)
            f_IVA = value
        End Set
    End Property

    ''' <summary>
    ''' Walks every DTE in the envelope and calls GeneraPDF for each one whose type and folio match.
    ''' When several match, _PDF ends up holding the last one's PDF. When none match, _PDF keeps
    ''' whatever the caller passed in. strEnvio is the full envelope XML.
    ''' </summary>
    Public Sub Buscar_Documento(ByVal strEnvio As String, ByVal _TipoDoc As Integer, ByVal _NroDoc As Integer, ByRef _PDF As Byte())
        Dim _clsEnvio As New xsdEnvioDTE_v10.EnvioDTE
        _clsEnvio = clsSII.Serializar.DesSerializeObjeto(Of xsdEnvioDTE_v10.EnvioDTE)(strEnvio)
        Dim _clsDTE As xsdDTE_V10.DTEDefType


        For Each _clsDTE In _clsEnvio.SetDTE.DTE
            ' The TipoDTE enum names its members "Item" plus the numeric code, so _TipoDoc 33 is
            ' parsed case-insensitively to Item33 before comparing. A code with no such member
            ' makes Enum.Parse throw ArgumentException as soon as the first DTE is checked.
            If _clsDTE.Item.Encabezado.IdDoc.TipoDTE = CType([Enum].Parse(GetType(xsdDTE_V10.DTEType), "Item" & _TipoDoc, True), xsdDTE_V10.DTEType) Then
                If _clsDTE.Item.Encabezado.IdDoc.Folio = _NroDoc Then
                    ' The resolution date is turned into dd/MM/yyyy text here because GeneraPDF
                    ' prints both values verbatim in the caption under the barcode.
                    GeneraPDF(_clsDTE, _PDF, _clsEnvio.SetDTE.Caratula.NroResol, Format(_clsEnvio.SetDTE.Caratula.FchResol, "dd/MM/yyyy"))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws one document onto the template and stores the finished PDF in PDFArray. The template
    ''' file must exist in DirPlantilla. NroResolucion and FechaResolucion only feed the barcode
    ''' caption and default to 0 and an empty string. Only the line-item table can spill onto new
    ''' pages, so everything drawn after it lands on the last page.
    ''' </summary>
    Public Sub GeneraPDF(ByVal _clsDocumentoDTE As xsdDTE_V10.DTEDefType, ByRef PDFArray As Byte(), Optional ByVal NroResolucion As Integer = 0, Optional ByVal FechaResolucion As String = "")
        ' The DTE is serialized back to XML so that its TED block can be cut out as text for the
        ' barcode.
        Dim strStream As String = clsSII.Serializar.SerializeObjeto(Of xsdDTE_V10.DTEDefType)(_clsDocumentoDTE)
        Dim BASE_FONT, BASE_FONT_B, F_ARIAL, BASE_FONT_I, BASE_FONT_C As BaseFont
        Dim iDoc As New Document
        Dim msReport As New MemoryStream

        Dim Codigo, fechavencimiento, RznSocEmisor, CorreoEmisor, RznSocReceptor, referencia, _
                    NomItem, PesoKg As String
        Dim fechaemision As String = Nothing
        Dim esCopia As Boolean = True
        Dim i_NroCopias As Integer = 1
        Dim tDatos, _TipoDoc As Integer

        Dim _TimbreElectronico As String = Nothing
        Dim w_Contenido As String
        Dim _iBuff As Byte()
        Dim _ASCIIEncoding As Encoding
        Dim i As Integer


        Dim w_MontoPesos, xMntPesos As String
        Dim w_ValorDR As String

        ' TipoDTE.ToString gives the enum member name, e.g. "Item33". Stripping "Item" and
        ' applying Val yields 33, the numeric code that every later branch tests.
        _TipoDoc = Val(Replace(_clsDocumentoDTE.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))

        Dim _memory As New MemoryStream
        Dim _ArStream As Byte()
        ' The writer streams into _memory, whose bytes become PDFArray once the document is
        ' closed.
        Dim iWriter As PdfWriter = PdfWriter.GetInstance(iDoc, _memory)
        Dim rutaPlantilla As String = Trim(_DirPlantilla)

        ' Adds a trailing backslash only when a folder was given. For example, " C:\plantillas "
        ' becomes C:\plantillas\PlantillaCompra.pdf, while an empty setting leaves just the file
        ' name.
        If Len(rutaPlantilla) > 0 AndAlso Not Right(rutaPlantilla, 1) = "\" Then rutaPlantilla += "\"
        rutaPlantilla += "PlantillaCompra.pdf"

        ' Opened before the Try so that the Finally, which closes it, runs only once the reader
        ' exists. If the file cannot be read, the exception leaves before any page is drawn.
        Dim lector3 As New PdfReader(rutaPlantilla)
        Try
        ' The output page takes the template's first-page size, so the imported page placed at 0,0
        ' covers it exactly.
        Dim tam As Rectangle = lector3.GetPageSize(1)
        iDoc.SetPageSize(New Rectangle(tam.Width, tam.Height))
        iDoc.Open()
        Dim cb As PdfContentByte = iWriter.DirectContent
        iDoc.NewPage()


        ' The template's first page becomes the background. The same imported page is stamped
        ' again on every page added when the line-item table overflows.
        Dim page3 As PdfImportedPage = iWriter.GetImportedPage(lector3, 1)
        cb.AddTemplate(page3, 0, 0)

        Dim pdf417 As New BarcodePDF417
        Dim img As Image


        pdf417.CodeColumns = 18
        pdf417.CodeRows = 5
        pdf417.LenCodewords = 999
        pdf417.ErrorLevel = 5

        ' Cuts from the first "<TED" through the end of "</TED>": the length is the end position
        ' minus the start position plus 6, the length of "</TED>". For example, a start at 101 and
        ' "</TED>" at 501 give Mid(s, 101, 406), ending at character 506. Line breaks are then
        ' removed. If "<TED" is absent, InStr returns 0 and Mid throws, because its start must be
        ' at least 1.
        w_Contenido = Mid(strStream, InStr(1, strStream, "<TED", 1), InStr(1, strStream, "</TED>", 1) - InStr(1, strStream, "<TED", 1) + 6).Replace(ChrW(13) & ChrW(10), "")
        _ASCIIEncoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
        pdf417.SetText(w_Contenido)
        img = pdf417.GetImage
        ' Anchors the barcode's lower-left corner at 23,38 and stretches it unevenly, to 65% of
        ' its width and 120% of its height.
        img.SetAbsolutePosition(23, 38)
        img.ScalePercent(65, 120)
        iDoc.Add(img)

        ' The Courier and Times faces are standard Type 1 fonts with CP1252 encoding and are not
        ' embedded.
        BASE_FONT = BaseFont.CreateFont(BaseFont.COURIER, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
        BASE_FONT_B = BaseFont.CreateFont(BaseFont.COURIER_BOLD, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
        ' Arial is read from the fixed Windows fonts path, so rendering needs that file on the
        ' machine. It is not embedded in the output.
        F_ARIAL = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)
        BASE_FONT_I = BaseFont.CreateFont(BaseFont.COURIER_OBLIQUE, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
        BASE_FONT_C = BaseFont.CreateFont(BaseFont.TIMES_BOLD, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)

        ' Emitter block: name, line of business and address, one per line.
        Dim Detalle As String = (_clsDocumentoDTE.Item.Encabezado.Emisor.RznSoc & vbCrLf & _
                            _clsDocumentoDTE.Item.Encabezado.Emisor.GiroEmis & vbCrLf & _
                           _clsDocumentoDTE.Item.Encabezado.Emisor.DirOrigen)
        ' Comparing a string with <> Nothing treats Nothing and "" alike, so commune and city are
        ' appended, comma-separated, only when they have text.
        If _clsDocumentoDTE.Item.Encabezado.Emisor.CmnaOrigen <> Nothing Then Detalle &= ", " & _clsDocumentoDTE.Item.Encabezado.Emisor.CmnaOrigen
        If _clsDocumentoDTE.Item.Encabezado.Emisor.CiudadOrigen <> Nothing Then Detalle &= ", " & _clsDocumentoDTE.Item.Encabezado.Emisor.CiudadOrigen


        Dim FuentePDF8L As New Font(Font.HELVETICA, 7, Font.NORMAL)
        Dim FuentePDF6 As New Font(Font.HELVETICA, 6, Font.NORMAL)
        Dim myPAragraph, w_msg As String
        Dim colTexto As New ColumnText(cb)
        ' Two carriage-return paragraphs act as blank lines that push the emitter block down from
        ' the column's top edge.
        colTexto.AddText(New iTextSharp.text.Paragraph(New String(Chr(13), 2), New Font(Font.HELVETICA, 8)))
        colTexto.AddText(New iTextSharp.text.Paragraph(Detalle, New Font(Font.HELVETICA, 8)))
        Dim iGoodPPT As Integer = 0
        Dim index As Integer = 0
        ' Go consumes the column rectangle, so each pass sets it again until ColumnText reports
        ' all text placed. The rectangle runs from x 25 to 400 and from y 70 up to the page top,
        ' with 10-point leading, centered.
        Do Until iGoodPPT = ColumnText.NO_MORE_TEXT
            colTexto.SetSimpleColumn(25, 70, 400, iDoc.PageSize.Height, 10, Element.ALIGN_CENTER)
            iGoodPPT = colTexto.Go()
        Loop
        cb.BeginText()
        cb.SetFontAndSize(BASE_FONT, 4)
        ' Caption centered under the barcode. With the optional arguments left at their defaults,
        ' the second line reads "Res. 0 de  - ...".
        cb.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "Timbre Electrónico SII", 120.896, 33, 0)
        cb.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "Res. " & NroResolucion & " de " & FechaResolucion & " - Verifique documento: www.sii.cl", 120.896, 28, 0)
        cb.SetFontAndSize(BASE_FONT_B, 15)
        cb.SetColorFill(BaseColor.BLACK)

        w_MontoPesos = ""

        Dim _çPrecio As Decimal
        Dim _cantidad As Decimal
        Dim _DEs As Integer


        Dim w_NroDias As Integer = 0

        cb.SetFontAndSize(BASE_FONT_B, 8)
        cb.SetColorFill(BaseColor.BLACK)
        Dim Fecha_Vcmto, Cta_Cte, Ln_Credito, Fecha_Lc As String

        Dim MntPeso As String
        Dim UnmdPeso As String
        Dim nmbTransp As String
        Dim Patente As String
        Dim RutTrans As String
        Dim RutChofer As String
        Dim NombreChofer As String
        Dim TraNeto As String
        Dim msgOC As String
        Dim MntNeto As String

        ' An empty format string leaves the value in its default text form for the current
        ' culture.
        fechaemision = Format(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchEmis, "")


        colTexto = New ColumnText(cb)
        ' Ten blank lines set the vertical offset of the right-hand header tables that follow.
        colTexto.AddElement(New iTextSharp.text.Paragraph(New String(Chr(13), 10), New Font(Font.HELVETICA, 8)))

        Dim _SFolios As Font
        _SFolios = New Font(Font.HELVETICA, 11, Font.BOLD)
        ' Folio table: a fixed 210 points split 60:40, i.e. 126 and 84 points, with labels
        ' right-aligned and values left-aligned. If none of the three properties is set, it has no
        ' rows.
        Dim Folios As PdfPTable = New PdfPTable(2)
        Folios.LockedWidth = True
        Folios.TotalWidth = 210
        Folios.SetWidths(New Single() {60, 40})

        If Not _folioObdelio = "" Then
            Folios.AddCell(Pone_Celda("Folio Obdelio :", _SFolios, 2))
            Folios.AddCell(Pone_Celda(_folioObdelio, _SFolios, 0))
        End If
        If Not _codigoProveedor = "" Then
            Folios.AddCell(Pone_Celda("Codigo Proveedor :", _SFolios, 2))
            Folios.AddCell(Pone_Celda(_codigoProveedor, _SFolios, 0))
        End If
        If Not _f_recepcion = "" Then
            Folios.AddCell(Pone_Celda("Fecha Recepción SII: ", _SFolios, 2))
            ' CDate parses the stored text using the current culture, and the date is reprinted as
            ' dd/MM/yyyy.
            Folios.AddCell(Pone_Celda(Format(CDate(_f_recepcion), "dd/MM/yyyy"), _SFolios, 0))
        End If

        colTexto.AddElement(Folios)
        colTexto.AddElement(New iTextSharp.text.Paragraph(New String(Chr(13), 2), New Font(Font.HELVETICA, 8)))

        Dim pdfTemp2 As iTextSharp.text.pdf.PdfPTable

        ' Receiver table: 210 points split 24:76, i.e. 50.4 and 159.6 points. Labels use alignment
        ' 2 (right) and values use 0 (left). Every label is followed by exactly one value cell,
        ' which keeps the two-column rows paired.
        pdfTemp2 = New PdfPTable(2)
        pdfTemp2.LockedWidth = True
        pdfTemp2.TotalWidth = 210
        pdfTemp2.SetWidths(New Single() {24, 76})

        pdfTemp2.AddCell(Pone_Celda("FECHA :", FuentePDF6, 2))
        pdfTemp2.AddCell(Pone_Celda(fechaemision, FuentePDF6, 0))

        pdfTemp2.AddCell(Pone_Celda("R.U.T. :", FuentePDF6, 2))
        pdfTemp2.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.RUTRecep.ToString, FuentePDF6, 0))

        pdfTemp2.AddCell(Pone_Celda("SEÑOR(ES) : ", FuentePDF6, 2))
        pdfTemp2.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.RznSocRecep, FuentePDF6, 0))

        pdfTemp2.AddCell(Pone_Celda("GIRO :", FuentePDF6, 2))
        pdfTemp2.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.GiroRecep, FuentePDF6, 0))

        pdfTemp2.AddCell(Pone_Celda("DIRECCION :", FuentePDF6, 2))
        pdfTemp2.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.DirRecep, FuentePDF6, 0))

        pdfTemp2.AddCell(Pone_Celda("COMUNA :", FuentePDF6, 2))
        pdfTemp2.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.CmnaRecep, FuentePDF6, 0))

        pdfTemp2.AddCell(Pone_Celda("COD. CLIENTE :", FuentePDF6, 2))
        ' An empty value cell is still added when there is no internal code; otherwise every later
        ' label would shift into the value column.
        If _clsDocumentoDTE.Item.Encabezado.Receptor.CdgIntRecep <> Nothing Then
            pdfTemp2.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.CdgIntRecep, FuentePDF6, 0))
        Else
            pdfTemp2.AddCell(Pone_Celda("", FuentePDF6, 0))
        End If

        pdfTemp2.AddCell(Pone_Celda("VENCIMIENTO :", FuentePDF6, 2))

        ' fechaemision is reused for the due date; its emission-date value has already been placed
        ' in the table.
        If _clsDocumentoDTE.Item.Encabezado.IdDoc.FchVenc <> Nothing Then
            fechaemision = Format(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchVenc, "")
            pdfTemp2.AddCell(Pone_Celda(fechaemision, FuentePDF6, 0))
        Else
            pdfTemp2.AddCell(Pone_Celda("", FuentePDF6, 0))
        End If

        pdfTemp2.AddCell(Pone_Celda("CIUDAD : ", FuentePDF6, 2))
        pdfTemp2.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.CiudadRecep, FuentePDF6, 0))

        colTexto.AddElement(pdfTemp2)
        ' The red text block fills the box at the top right with the emitter's RUT, the folio and
        ' the document title.
        cb.SetColorFill(BaseColor.RED)
        cb.SetFontAndSize(BASE_FONT_B, 9)
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "S.I.I.", 475, 690, 0)
        cb.SetFontAndSize(BASE_FONT_B, 12)
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "R.U.T.: " + _clsDocumentoDTE.Item.Encabezado.Emisor.RUTEmisor, 425, 760, 0)

        cb.SetFontAndSize(BASE_FONT_B, 12)
        cb.SetColorFill(BaseColor.RED)
        ' Val and an empty format turn the folio into plain digits, without thousands separators.
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "No " & Format(Val(_clsDocumentoDTE.Item.Encabezado.IdDoc.Folio), ""), 460, 710, 0)

        Dim s_Documento, s_Documento2 As String
        s_Documento = ""
        s_Documento2 = ""
        ' Maps the type code to a one- or two-line title. Codes not listed leave both lines empty,
        ' so no title is printed.
        Select Case _TipoDoc
            Case 33
                s_Documento = "FACTURA ELECTRONICA"
                s_Documento2 = ""
            Case 34
                s_Documento = "FACTURA NO AFECTA O"
                s_Documento2 = "EXENTA ELECTRONICA"
            Case 46
                s_Documento = "FACTURA DE COMPRA"
                s_Documento2 = "ELECTRONICA"
            Case 52
                s_Documento = "GUIA DE DESPACHO"
                s_Documento2 = "ELECTRONICA"
            Case 56
                s_Documento = "NOTA DE DEBITO"
                s_Documento2 = "ELECTRONICA"
            Case 61
                s_Documento = "NOTA DE CREDITO"
                s_Documento2 = "ELECTRONICA"
            Case 110
                s_Documento = "FACTURA DE EXPORTACION"
                s_Documento2 = "ELECTRONICA"
            Case 111
                s_Documento = "NOTA DE DEBITO DE"
                s_Documento2 = "EXPORTACION ELECTRONICA"
            Case 112
                s_Documento = "NOTA DE CREDITO DE"
                s_Documento2 = "EXPORTACION ELECTRONICA"
        End Select


        ' Both title lines are centered on x 495, ten points apart.
        cb.ShowTextAligned(PdfContentByte.ALIGN_CENTER, s_Documento, 495, 740, 0)
        cb.ShowTextAligned(PdfContentByte.ALIGN_CENTER, s_Documento2, 495, 730, 0)

        cb.SetColorFill(BaseColor.BLACK)
        cb.EndText()

        iGoodPPT = 0
        index = 0

        Do Until iGoodPPT = ColumnText.NO_MORE_TEXT
            ' The corners are passed with x 740 before x 240. SetSimpleColumn takes the smaller
            ' and larger values, so the column spans x 240 to 740, and the fixed-width tables are
            ' centered in it.
            colTexto.SetSimpleColumn(740, 80, 240, iDoc.PageSize.Height, 20, Element.ALIGN_LEFT)
            iGoodPPT = colTexto.Go()
        Loop

        Dim pdfTemp3 As iTextSharp.text.pdf.PdfPTable

        ' Reference table: 210 points split 20:10:10, i.e. 105, 52.5 and 52.5 points, holding
        ' description, folio and date.
        pdfTemp3 = New PdfPTable(3)
        pdfTemp3.LockedWidth = True
        pdfTemp3.TotalWidth = 210
        pdfTemp3.SetWidths(New Single() {20, 10, 10})

        Dim x_folio As Integer = 0
        Dim ref_ As Integer = 0
        ' Prints at most five references. Entries that are Nothing or whose TpoDocRef is not
        ' numeric are skipped and do not count toward the five. For example, references 801, CA
        ' and 33 give two rows.
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For x_folio = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1
                If ref_ < 5 Then
                    If Not IsNothing(_clsDocumentoDTE.Item.Referencia(x_folio)) Then
                        If IsNumeric(_clsDocumentoDTE.Item.Referencia(x_folio).TpoDocRef) Then
                            ' In Celda, alignment 0 is left and 1 is center. The date is
                            ' reformatted as dd/MM/yyyy.
                            pdfTemp3.AddCell(Celda(Descripcion_Referencia(_clsDocumentoDTE.Item.Referencia(x_folio).TpoDocRef), FuentePDF6, 1, 0))
                            pdfTemp3.AddCell(Celda(_clsDocumentoDTE.Item.Referencia(x_folio).FolioRef, FuentePDF6, 1, 1))
                            pdfTemp3.AddCell(Celda(Format(_clsDocumentoDTE.Item.Referencia(x_folio).FchRef, "dd/MM/yyyy"), FuentePDF6, 1, 1))
                            ref_ = ref_ + 1
                        End If
                    End If
                End If
            Next
        End If

        colTexto = New ColumnText(cb)
        ' Twenty-nine blank lines place the reference table below the receiver block, in the same
        ' x 240 to 740 column.
        colTexto.AddElement(New iTextSharp.text.Paragraph(New String(Chr(13), 29), New Font(Font.HELVETICA, 8)))
        colTexto.AddElement(pdfTemp3)

        iGoodPPT = 0
        index = 0
        Do Until iGoodPPT = ColumnText.NO_MORE_TEXT
            colTexto.SetSimpleColumn(740, 80, 240, iDoc.PageSize.Height, 20, Element.ALIGN_LEFT)
            iGoodPPT = colTexto.Go()
        Loop

        Dim pdfTemp4 As iTextSharp.text.pdf.PdfPTable

        ' Line-item table, 355 points wide with relative widths summing to 3.6. That gives
        ' quantity 39.4 points, description 167.6, and about 49.3 each for price, discount and
        ' amount.
        pdfTemp4 = New PdfPTable(5)
        pdfTemp4.LockedWidth = True
        pdfTemp4.TotalWidth = 355
        pdfTemp4.SetWidths(New Single() {0.4, 1.7, 0.5, 0.5, 0.5})
        pdfTemp4.SpacingAfter = 1
        pdfTemp4.SpacingBefore = 1

        Dim c1 As PdfPCell

        Dim otros As Decimal = 0
        Dim Exento As Decimal = 0
        Dim grabado As Decimal = 0
        FuentePDF8L = New Font(Font.HELVETICA, 6.4, Font.NORMAL)

        ' Each line adds exactly five cells, empty ones included, so every line fills one table
        ' row. Detalle is read without a Nothing check.
        For x_folio = 0 To _clsDocumentoDTE.Item.Detalle.Length - 1
            If Not _clsDocumentoDTE.Item.Detalle(x_folio).QtyItem Is Nothing Then
                ' Quantity shows two decimals, price four, and discount and amount none.
                ' Separators follow the current culture; under an English culture, a quantity of
                ' 1234.5 prints as 1,234.50.
                c1 = New PdfPCell(New Phrase(Format(_clsDocumentoDTE.Item.Detalle(x_folio).QtyItem, "#,##0.00"), FuentePDF8L))
            Else
                c1 = New PdfPCell(New Phrase("", FuentePDF8L))
            End If

            c1.PaddingBottom = 0.0F
            c1.PaddingTop = 0
            c1.HorizontalAlignment = 2
            c1.BorderWidth = 0
            c1.BorderColor = BaseColor.RED
            c1.BorderColorBottom = BaseColor.BLACK
            c1.BorderWidthBottom = 0
            pdfTemp4.AddCell(c1)

            ' Name and description share one cell, separated by a line break. Either one alone is
            ' printed as is, and when both are missing the cell is left empty.
            If Not _clsDocumentoDTE.Item.Detalle(x_folio).NmbItem Is Nothing Then
                If Not _clsDocumentoDTE.Item.Detalle(x_folio).DscItem Is Nothing Then
                    c1 = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(x_folio).NmbItem & vbCrLf & _clsDocumentoDTE.Item.Detalle(x_folio).DscItem, FuentePDF8L))
                Else
                    c1 = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(x_folio).NmbItem, FuentePDF8L))
                End If
            Else
                If Not _clsDocumentoDTE.Item.Detalle(x_folio).DscItem Is Nothing Then
                    c1 = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(x_folio).DscItem, FuentePDF8L))
                Else
                    c1 = New PdfPCell(New Phrase("", FuentePDF8L))
                End If
            End If

            c1.PaddingBottom = 0.0F
            c1.PaddingTop = 0
            c1.HorizontalAlignment = 0
            c1.BorderColor = BaseColor.RED
            c1.BorderWidth = 0
            c1.BorderColorBottom = BaseColor.BLACK
            c1.BorderWidthBottom = 0
            pdfTemp4.AddCell(c1)


            If Not _clsDocumentoDTE.Item.Detalle(x_folio).PrcItem Is Nothing Then
                c1 = New PdfPCell(New Phrase(Format(_clsDocumentoDTE.Item.Detalle(x_folio).PrcItem, "#,##0.0000"), FuentePDF8L))
            Else
                c1 = New PdfPCell(New Phrase("", FuentePDF8L))
            End If
            c1.PaddingBottom = 0.0F
            c1.PaddingTop = 0
            c1.HorizontalAlignment = 2
            c1.BorderWidth = 0
            c1.BorderColor = BaseColor.RED
            c1.BorderColorBottom = BaseColor.BLACK
            c1.BorderWidthBottom = 0
            pdfTemp4.AddCell(c1)


            If Not _clsDocumentoDTE.Item.Detalle(x_folio).DescuentoMonto Is Nothing Then
                c1 = New PdfPCell(New Phrase(Format(CDec(_clsDocumentoDTE.Item.Detalle(x_folio).DescuentoMonto), "#,##0"), FuentePDF8L))
            Else
                c1 = New PdfPCell(New Phrase("", FuentePDF8L))
            End If
            c1.PaddingBottom = 0.0F
            c1.PaddingTop = 0
            c1.HorizontalAlignment = 2
            c1.BorderWidth = 0
            c1.BorderColor = BaseColor.RED
            c1.BorderColorBottom = BaseColor.BLACK
            c1.BorderWidthBottom = 0
            pdfTemp4.AddCell(c1)

            If Not _clsDocumentoDTE.Item.Detalle(x_folio).MontoItem Is Nothing Then
                c1 = New PdfPCell(New Phrase(Format(CDec(_clsDocumentoDTE.Item.Detalle(x_folio).MontoItem), "#,##0"), FuentePDF8L))
            Else
                c1 = New PdfPCell(New Phrase("", FuentePDF8L))
            End If
            c1.PaddingBottom = 0.0F
            c1.PaddingTop = 0
            c1.HorizontalAlignment = 2
            c1.BorderWidth = 0
            c1.BorderColor = BaseColor.RED
            c1.BorderColorBottom = BaseColor.BLACK
            c1.BorderWidthBottom = 0
            pdfTemp4.AddCell(c1)

            ' IndExe 1 adds to Exento, any other value adds to grabado, and both add to otros.
            ' IndExe is an enum, never Nothing, so a line without IndExe adds to grabado. otros is
            ' what prints as the subtotal. Example: a line of 10,000 with IndExe 0 and one of 2,000
            ' with IndExe 1 give grabado 10,000, Exento 2,000 and otros 12,000.
            If Not IsNothing(_clsDocumentoDTE.Item.Detalle(x_folio).IndExe) Then
                If _clsDocumentoDTE.Item.Detalle(x_folio).IndExe = 1 Then
                    Exento += _clsDocumentoDTE.Item.Detalle(x_folio).MontoItem
                Else
                    grabado += _clsDocumentoDTE.Item.Detalle(x_folio).MontoItem
                End If
                otros += _clsDocumentoDTE.Item.Detalle(x_folio).MontoItem
            End If

        Next


        ' The item table flows in the left column, from x 10 to 380 and from y 80 up, after ten
        ' blank lines.
        colTexto = New ColumnText(cb)
        colTexto.AddElement(New iTextSharp.text.Paragraph(New String(Chr(13), 10), New Font(Font.HELVETICA, 8)))
        colTexto.AddElement(pdfTemp4)


        iGoodPPT = 0
        index = 0

        Do Until iGoodPPT = ColumnText.NO_MORE_TEXT
            colTexto.SetSimpleColumn(10, 80, 380, iDoc.PageSize.Height, 20, Element.ALIGN_LEFT)
            iGoodPPT = colTexto.Go()
            ' When rows remain, a new page with the template background is started, and the loop
            ' places the rest in the same rectangle. Only this table paginates, so the header,
            ' references and barcode appear on the first page, and the totals drawn below appear
            ' on the last.
            If ColumnText.HasMoreText(iGoodPPT) Then
                iDoc.NewPage()
                cb.AddTemplate(page3, 0, 0)
            End If
        Loop

        Dim tDesc As Decimal = 0
        Dim tRecar As Decimal = 0
        Dim tIvaR As Decimal = 0

        '5.- calculo los descuentos
        If Not _TipoDoc = 43 Then
            If Not IsNothing(_clsDocumentoDTE.Item.DscRcgGlobal) Then
                For i = 0 To _clsDocumentoDTE.Item.DscRcgGlobal.Length - 1

                    If _clsDocumentoDTE.Item.DscRcgGlobal(i).TpoMov = xsdDTE_V10.DTEDefTypeDocumentoDscRcgGlobalTpoMov.D Then

                        If _clsDocumentoDTE.Item.DscRcgGlobal(i).TpoValor = xsdDTE_V10.DineroPorcentajeType.Item Then

                            If _clsDocumentoDTE.Item.DscRcgGlobal(i).IndExeDR = 1 Then
                                tDesc = tDesc + Math.Round((Exento * _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR) / 100)
                            Else
                                tDesc = tDesc + Math.Round((grabado * _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR) / 100)
                            End If
                        Else
                            tDesc = tDesc + _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR
                        End If

                    Else
                        ' Surcharges are recognised by the enum's text "R"; any other movement
                        ' type adds nothing.
                        If _clsDocumentoDTE.Item.DscRcgGlobal(i).TpoMov.ToString = "R" Then
                            If _clsDocumentoDTE.Item.DscRcgGlobal(i).TpoValor = xsdDTE_V10.DineroPorcentajeType.Item Then
                                If _clsDocumentoDTE.Item.DscRcgGlobal(i).IndExeDR = 1 Then
                                    tRecar = tRecar + Math.Round((Exento * _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR) / 100)
                                Else
                                    tRecar = tRecar + Math.Round((grabado * _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR) / 100)
                                End If
                            Else
                                tRecar = tRecar + _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR
                            End If
                        End If
                    End If

                Next


            End If
        End If

        Dim nombre_contacto, Id_O_compra, Ref_CA, w_DirRecep, RUT_contacto As String
        nombre_contacto = ""
        Id_O_compra = ""
        Ref_CA = ""
        w_DirRecep = ""
        RUT_contacto = ""
        ' CStr uses the current culture, and the later Convert.ToDecimal parses with it too, so
        ' the subtotal survives the round trip.
        Dim w_NetoPesos As String = CStr(otros)
        Dim w_CmnaRecep As String = ""
        Dim w_TCL As String = ""
        Dim w_NroGD As String = ""
        PesoKg = ""
        Dim w_DocRef As String = ""
        Dim w_FolioDocRef As String = ""
        Dim w_FolioRef As String = ""
        Dim w_RazonRef As String = ""
        Dim w_FechasRef As String = ""

        ' Sorts the references by code into values printed later: 801 is the order id, 802 the
        ' contact name, CV the contact RUT, CA the CA text, PT the weight, and 52 or 50 the
        ' dispatch guide. Document type codes set a label and folio. A later reference with the
        ' same code overwrites an earlier one. String.Equals compares exactly, so unlike =, it is
        ' case-sensitive here.
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            Dim i_ref As Integer
            For i_ref = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1
                If _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("802") Then
                    nombre_contacto = _clsDocumentoDTE.Item.Referencia(i_ref).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("801") Then
                    Id_O_compra = _clsDocumentoDTE.Item.Referencia(i_ref).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("CV") Then
                    RUT_contacto = _clsDocumentoDTE.Item.Referencia(i_ref).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("TCL") Then
                    w_TCL = _clsDocumentoDTE.Item.Referencia(i_ref).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("CA") Then
                    Ref_CA = _clsDocumentoDTE.Item.Referencia(i_ref).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("52") Then
                    w_NroGD = _clsDocumentoDTE.Item.Referencia(i_ref).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("50") Then
                    If _clsDocumentoDTE.Item.Referencia(i_ref).RazonRef = Nothing Then
                        w_NroGD = ""
                    Else
                        w_NroGD = _clsDocumentoDTE.Item.Referencia(i_ref).RazonRef
                    End If
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("PT") Then
                    PesoKg = _clsDocumentoDTE.Item.Referencia(i_ref).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("33") Then
                    w_DocRef = "FACTURA ELECTRONICA"
                    w_FolioDocRef = _clsDocumentoDTE.Item.Referencia(i_ref).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("34") Then
                    w_DocRef = "FACTURA EXENTA O NO AFECTA ELECTRONICA"
                    w_FolioDocRef = _clsDocumentoDTE.Item.Referencia(i_ref).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("56") Then
                    w_DocRef = "NOTA DEBITO ELECTRONICA"
                    w_FolioDocRef = _clsDocumentoDTE.Item.Referencia(i_ref).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("61") Then
                    w_DocRef = "NOTA CREDITO ELECTRONICA"
                    w_FolioDocRef = _clsDocumentoDTE.Item.Referencia(i_ref).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("46") Then
                    w_DocRef = "FACTURA COMPRA ELECTRONICA"
                    w_FolioDocRef = _clsDocumentoDTE.Item.Referencia(i_ref).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("35") Then
                    w_DocRef = "BOLETA"
                    w_FolioDocRef = _clsDocumentoDTE.Item.Referencia(i_ref).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("38") Then
                    w_DocRef = "BOLETA EXENTA"
                    w_FolioDocRef = _clsDocumentoDTE.Item.Referencia(i_ref).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("39") Then
                    w_DocRef = "BOLETA ELECTRONICA"
                    w_FolioDocRef = _clsDocumentoDTE.Item.Referencia(i_ref).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(i_ref).TpoDocRef.Equals("41") Then
                    w_DocRef = "BOLETA EXENTA ELECTRONICA"
                    w_FolioDocRef = _clsDocumentoDTE.Item.Referencia(i_ref).FolioRef
                End If
                ' These keep the last reference's folio and reason. Dates are appended with no
                ' separator unless FchRef is a single space.
                w_FolioRef = _clsDocumentoDTE.Item.Referencia(i_ref).FolioRef
                w_RazonRef = _clsDocumentoDTE.Item.Referencia(i_ref).RazonRef
                fechaemision = _clsDocumentoDTE.Item.Referencia(i_ref).FchRef
                If Not fechaemision.Equals(" ") Then w_FechasRef += fechaemision
            Next
        End If

        Dim DirDestino As String = ""
        ' The destination address becomes "address, commune, city."; an address of a single space
        ' is kept as is.
        If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte) Then
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte.DirDest) Then
                DirDestino = _clsDocumentoDTE.Item.Encabezado.Transporte.DirDest
                If DirDestino.Equals(" ") Then
                    DirDestino = " "
                Else
                    DirDestino = DirDestino + ", " + _clsDocumentoDTE.Item.Encabezado.Transporte.CmnaDest + ", " + _clsDocumentoDTE.Item.Encabezado.Transporte.CiudadDest + "."
                End If
            End If
        End If

        cb.BeginText()
        cb.SetFontAndSize(F_ARIAL, 8)
        ' The second call overrides the first, so this text block starts in Courier 8.
        cb.SetFontAndSize(BASE_FONT, 8)
        cb.SetColorFill(BaseColor.BLACK)
        Dim Traslado_det As String = ""
        MntNeto = ""
        Dim TasaImpto As String = ""
        Dim w_MntTotal As String = ""

        ' Invoices 33 and 34 share the order id, contact and CA lines, then differ in the totals
        ' box.
        If _TipoDoc = 33 Or _TipoDoc = 34 Then
            Dim w_OtrosImptos As String = ""
            Dim i_Det As Integer


            ' The ImptoReten amounts are summed into w_OtrosImptos, which is printed without
            ' number formatting.
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten) Then
                Dim d_OtrosImptos As Decimal = 0
                For i_Det = 0 To _clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten.Length - 1
                    d_OtrosImptos += Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten(i_Det).MontoImp)
                Next i_Det
                w_OtrosImptos = d_OtrosImptos
            End If



            cb.SetFontAndSize(BASE_FONT_B, 8)


            ' The contact name follows the order id on the same baseline. Courier glyphs are 600
            ' units wide, i.e. 4.8 points at size 8. A 7-character id plus three spaces is 10
            ' glyphs, or 48 points, so the name starts at 465 + 48 = 513.
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, nombre_contacto, 465 + BASE_FONT_B.GetWidthPoint(Id_O_compra & "   ", 8), 635, 0)

            cb.SetFontAndSize(BASE_FONT_B, 8)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Id_O_compra, 465, 635, 0)


            cb.SetFontAndSize(BASE_FONT_B, 8)
            ' The contact RUT and the CA text sit in the same x 465 column, lower down at y 591
            ' and 546.
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, RUT_contacto, 465, 591, 0)


            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.RUTSolicita) Then
                Traslado_det = _clsDocumentoDTE.Item.encabezado.RUTSolicita
                If Not Traslado_det.Equals(" ") Then
                    cb.SetFontAndSize(BASE_FONT_B, 8)
                End If
            End If

            cb.SetFontAndSize(BASE_FONT, 8)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Ref_CA, 465, 546, 0)


            ' Invoice 33 uses two columns. The left one has labels at x 270 and values
            ' right-aligned to x 394; the right one has labels at x 450 and values right-aligned
            ' to x 556. Rows at y 90, 75, 60 and 45 step down 15 points. Discount and surcharge
            ' rows appear only when nonzero.
            If _TipoDoc = 33 Then
                cb.SetFontAndSize(BASE_FONT_B, 8)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "SUB-TOTAL", 270, 90, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(w_NetoPesos), "#,##0"), 394, 90, 0)
                If Not tDesc = 0 Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "DESCUENTO", 270, 75, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(tDesc, "#,##0"), 394, 75, 0)
                End If

                If Not tRecar = 0 Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "RECARGO", 270, 60, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(tRecar, "#,##0"), 394, 60, 0)
                End If
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "OTROS IMP  : ", 270, 45, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, w_OtrosImptos, 394, 45, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO ", 450, 90, 0)

                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    MntNeto = _clsDocumentoDTE.Item.Encabezado.Totales.MntNeto
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(MntNeto), "#,##0"), 556, 90, 0)
                End If
                ' The label uses the configured rate, while the amount comes from Totales.IVA,
                ' e.g. "IVA 19%" next to 1,900.
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA " & Format(v_IVA, f_IVA), 450, 75, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVA) Then
                    TasaImpto = _clsDocumentoDTE.Item.Encabezado.Totales.IVA
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(TasaImpto), "#,##0"), 556, 75, 0)
                End If
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO ", 450, 60, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 556, 60, 0)

                cb.SetFontAndSize(BASE_FONT_B, 9)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 556, 45, 0)
                End If

            End If


            ' Exempt invoice 34 puts all rows in the right column and prints the discount row even
            ' when it is zero. There is no IVA row.
            If _TipoDoc = 34 Then
                cb.SetFontAndSize(BASE_FONT_B, 8)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "SUBTOTAL ", 450, 90, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(w_NetoPesos), "#,##0"), 556, 90, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "DESCUENTO", 450, 75, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(tDesc, "#,##0"), 556, 75, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO", 450, 60, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 556, 60, 0)

                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)

                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 556, 45, 0)

            End If

        End If

        ' TT is an Integer. Under Option Strict Off, each Decimal sum assigned to it is converted
        ' with round-half-to-even, so 1,234.5 becomes 1,234, and a sum beyond the Int32 range
        ' throws OverflowException.
        Dim TT As Integer = 0

        ' Debit and credit notes 56 and 61 use a different totals layout depending on whether the
        ' document carries retained taxes.
        If _TipoDoc = 56 Or _TipoDoc = 61 Then
            cb.SetFontAndSize(BASE_FONT, 8)
            Dim w_NetoTotal, MntNetoImp As String

            w_NetoTotal = ""
            MntNetoImp = ""


            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten) Then
                Dim i_Det As Integer
                For i_Det = 0 To _clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten.Length - 1
                    ' The running sum is kept as text and reparsed on each pass, starting from 0
                    ' when empty. Amounts of 1,900 and 500 give "1900" and then "2400". A
                    ' non-empty result selects the retained-tax layout below.
                    w_NetoTotal = If(w_NetoTotal = "", 0D, Convert.ToDecimal(w_NetoTotal)) + Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten(i_Det).MontoImp)
                Next i_Det
            End If

            cb.SetFontAndSize(F_ARIAL, 8)
            If Not w_NetoTotal = "" Then

                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO ", 450, 90, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    ' Sub-Total adds neto, the retained tax sum and, when present, IVANoRet. For
                    ' example, neto 10,000 with retained 1,900 and no IVANoRet prints 11,900.
                    TT = TT + Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto), "#,##0"), 570, 90, 0)
                Else
                    ' A missing amount prints a bare 0, with the Decimal converted to text
                    ' implicitly.
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0"), 556, 90, 0)
                End If


                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Format(v_IVA, f_IVA), 450, 75, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA RETENIDO ", 452, 140, 0)
                If Not w_NetoTotal.ToString = "" Then
                    TT = TT + Convert.ToDecimal(w_NetoTotal.ToString)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(w_NetoTotal.ToString), "#,##0"), 556, 75, 0)
                Else
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0"), 556, 75, 0)
                End If

                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVANoRet) Then
                    TT = TT + Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.IVANoRet)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA NO RETENIDO ", 452, 130, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.IVANoRet), "#,##0"), 570, 75, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Sub-Total", 452, 120, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(TT), "#,##0"), 582, 120, 0)
                Else
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Sub-Total", 452, 130, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(TT), "#,##0"), 582, 130, 0)
                End If
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Menos " & Format(v_IVA, f_IVA) & " IVA RETENIDO", 435, 110, 0)
                If Not w_NetoTotal.ToString = "" Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(w_NetoTotal.ToString), "#,##0"), 582, 110, 0)
                Else
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0"), 582, 110, 0)
                End If
                cb.SetFontAndSize(F_ARIAL, 8)

                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal), "#,##0"), 570, 45, 0)
                Else
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0"), 570, 45, 0)
                End If


            Else
                ' Without retained taxes, the note prints the usual neto, IVA, exento and total
                ' rows, plus MontoNF only when present.
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO", 450, 90, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto), "#,##0"), 570, 90, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA " & Format(v_IVA, f_IVA), 450, 70, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVA) Then cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.IVA), "#,##0"), 570, 70, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO", 450, 60, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 570, 60, 0)

                cb.SetFontAndSize(F_ARIAL, 8)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal), "#,##0"), 570, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MontoNF) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Monto no Facturable", 435, 35, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MontoNF), "#,##0"), 570, 35, 0)
                End If
            End If


        End If

        ' Dispatch guide 52 prints the order id and contact on one line, the line-item subtotal as
        ' VALOR TOTAL, and the PT reference as the weight.
        If _TipoDoc = 52 Then

            Dim w_TrasladoPagado As String = ""
            Dim sw_OTRAGD As String = ""

            cb.SetFontAndSize(F_ARIAL, 8)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Id_O_compra + "   " + nombre_contacto, 465, 635, 0)

            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "VALOR TOTAL   ", 450, 90, 0)
            cb.SetFontAndSize(F_ARIAL, 8)
            cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(w_NetoPesos), "#,##0"), 556, 90, 0)

            cb.SetFontAndSize(F_ARIAL, 8)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "PESO KG.     : ", 250, 90, 0)
            cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, PesoKg, 310, 90, 0)


            Dim MoTraslado As String = ""
            ' IndTraslado text such as "Item1" loses its "Item" prefix, case-insensitively,
            ' leaving 1.
            Dim itr As Integer = CInt(Val(Replace(_clsDocumentoDTE.Item.Encabezado.IdDoc.IndTraslado.ToString, "Item", "", 1, -1, CompareMethod.Text)))


        End If

        ' The order matters. The text block is ended first. Document.Close then writes the
        ' remaining PDF into _memory, and by iText's default also closes that stream.
        ' MemoryStream.ToArray still returns the bytes of a closed stream.
        cb.EndText()
        iDoc.Close()
        PDFArray = _memory.ToArray()
        iWriter.Close()
        Finally
            ' Runs on success or failure. If anything above throws, PDFArray keeps its previous
            ' value.
            lector3.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Cell for the reference table. It is borderless, with colspan set only when above 1, and
    ''' alignment 0 left, 1 center, 2 right. The fixed 8-point height means text needing a second
    ''' line does not enlarge the row.
    ''' </summary>
    Public Function Celda(ByVal Dato As String, ByVal _Font As Font, ByVal colspan As Integer, ByVal alineacion As Integer) As PdfPCell
        Dim c As PdfPCell
        c = New PdfPCell
        c = New PdfPCell(New Phrase(Dato, _Font))

        If colspan > 1 Then c.Colspan = colspan
        c.HorizontalAlignment = alineacion
        c.BorderWidth = 0
        c.BorderColorBottom = BaseColor.WHITE
        c.BorderWidthBottom = 0
        c.PaddingBottom = 1
        c.PaddingTop = 1
        c.FixedHeight = 8
        Return c
    End Function

    ''' <summary>
    ''' Turns a reference type code into its printed name. Val reads leading digits, so "33" and "33
    ''' " both give the invoice name. An unknown code, a non-numeric code or an empty string (for
    ''' which Val gives 0) returns "".
    ''' </summary>
    Public Function Descripcion_Referencia(ByVal TipoDoc As String) As String
        Dim _TipoDoc As String = ""

        Select Case Val(TipoDoc)
            Case 103
                _TipoDoc = "LIQUIDACION"
            Case 110
                _TipoDoc = "FACTURA EXPORTACIÓN ELECTRONICA"
            Case 111
                _TipoDoc = "NOTA DÉBITO EXPORTACIÓN ELECTRÓNICA"
            Case 112
                _TipoDoc = "NOTA CRÉDITO EXPORTACIÓN ELECTRÓNICA"
            Case 30
                _TipoDoc = "FACTURA"
            Case 32
                _TipoDoc = "FACTURA NO AFECTA O EXENTA"
            Case 33
                _TipoDoc = "FACTURA ELECTRÓNICA"
            Case 34
                _TipoDoc = "FACTURA NO AFECTA O EXENTA ELECTRÓNICA"
            Case 35
                _TipoDoc = "BOLETA"
            Case 38
                _TipoDoc = "BOLETA EXENTA"
            Case 39
                _TipoDoc = "BOLETA ELECTRÓNICA"
            Case 40
                _TipoDoc = "LIQUIDACION FACTURA"
            Case 41
                _TipoDoc = "BOLETA EXENTA ELECTRÓNICA"
            Case 43
                _TipoDoc = "LIQUIDACION FACTURA ELECTRÓNICA"
            Case 45
                _TipoDoc = "FACTURA DE COMPRA"
            Case 46
                _TipoDoc = "FACTURA DE COMPRA ELECTRÓNICA"
            Case 50
                _TipoDoc = "GUÍA DE DESPACHO"
            Case 52
                _TipoDoc = "GUÍA DE DESPACHO ELECTRÓNICA"
            Case 55
                _TipoDoc = "NOTA DE DÉBITO"
            Case 56
                _TipoDoc = "NOTA DE DÉBITO ELECTRÓNICA"
            Case 60
                _TipoDoc = "NOTA DE CRÉDITO"
            Case 61
                _TipoDoc = "NOTA DE CRÉDITO ELECTRÓNICA"
            Case 801
                _TipoDoc = "ORDEN DE COMPRA"
            Case 802
                _TipoDoc = "NOTA DE PEDIDO"
            Case 803
                _TipoDoc = "CONTRATO"
            Case 804
                _TipoDoc = "RESOLUCIÓN"
            Case 805
                _TipoDoc = "PROCESO CHILECOMPRA"
            Case 806
                _TipoDoc = "FICHA CHILECOMPRA"
            Case 807
                _TipoDoc = "DUS"
            Case 808
                _TipoDoc = "B/L (Conocimiento de embarque)"
            Case 809
                _TipoDoc = "AWB (Air Will Bill)"
            Case 810
                _TipoDoc = "MIC/DTA"
            Case 811
                _TipoDoc = "CARTA DE PORTE"
            Case 812
                _TipoDoc = "RESOLICIÓN DEL SNA"
            Case 813
                _TipoDoc = "PASAPORTE"
            Case 814
                _TipoDoc = "CERTIFICADO DE DEPÓSITO"
            Case 815
                _TipoDoc = "VALE DE PRENDA"
        End Select

        Return _TipoDoc
    End Function


    ''' <summary>
    ''' Concatenates, with no separator, the RazonRef of every reference whose non-numeric code
    ''' equals Ref. The = comparison follows Option Compare Text, so "ca" matches "CA". Numeric
    ''' codes never match, and no match returns "".
    ''' </summary>
    Private Function Buscar_Referencia(ByVal _clsDocumentoDTE As xsdDTE_V10.DTEDefType, ByVal Ref As String) As String
        Dim _Resultado As String = ""

        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For i = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1

                If Not IsNothing(_clsDocumentoDTE.Item.Referencia(i)) Then
                    If Not IsNumeric(_clsDocumentoDTE.Item.Referencia(i).TpoDocRef) Then
                        If _clsDocumentoDTE.Item.Referencia(i).TpoDocRef = Ref Then
                            _Resultado = _Resultado & _clsDocumentoDTE.Item.Referencia(i).RazonRef
                        End If
                    End If
                End If
            Next

        End If

        Return _Resultado
    End Function


    ''' <summary>
    ''' Borderless cell for the header tables. It has no fixed height, so long values wrap and the
    ''' row grows, unlike Celda.
    ''' </summary>
    Private Function Pone_Celda(ByVal Dato As String, ByVal fonts As Font, ByVal alinea As Integer) As PdfPCell
        Dim c1 As New PdfPCell(New Phrase(Dato, fonts))
        c1.HorizontalAlignment = alinea
        c1.BorderColor = BaseColor.WHITE
        c1.BorderWidth = 0
        c1.BorderColorBottom = BaseColor.WHITE
        c1.BorderWidthBottom = 0
        Return c1
    End Function

End Class
