' Turns one electronic tax document (DTE) into a PDF by stamping the first page of a
' PlantillaCompra.pdf template and drawing the document's data over it at fixed page coordinates.
' Buscar_Documento deserializes a whole envelope, picks the document whose type and folio match,
' and hands it to GeneraPDF together with the envelope's resolution number and date. GeneraPDF
' draws the emitter block, a PDF417 stamp built from the TED section, a reference table, a detail
' table and a totals block chosen by document type, then returns the file as bytes through a ByRef
' array. The template directory and the IVA label rate and format sit in fields that must be set
' before generating. Option Compare Text makes every "=" and "<>" comparison between strings in
' the file case-insensitive, while the .Equals calls stay case-sensitive.
Option Compare Text

Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports System.IO
Imports xsdDTE_V10
Imports xsdEnvioDTE_v10

''' <summary>
''' Keeps no document between calls: each GeneraPDF call creates its own reader, writer and stream,
''' so only the three configuration fields carry over from one call to the next.
''' </summary>
Public Class GenPDF_Proveedores

    ''' <summary>
    ''' Directory that holds PlantillaCompra.pdf. Left empty, the template is opened by its bare
    ''' file name, which resolves against the process's current directory.
    ''' </summary>
    Dim _DirPlantilla As String = ""
    ''' <summary>
    ''' Rate shown in the IVA labels of the totals block. It only feeds label text and takes no part
    ''' in any amount; every printed amount comes from the document's own totals.
    ''' </summary>
    Dim v_IVA As Double
    ''' <summary>
    ''' Custom numeric pattern for v_IVA. The backslash makes the percent sign literal, so 19 prints
    ''' as "19%"; a plain "%" would multiply by 100 and give "1900%".
    ''' </summary>
    Dim f_IVA As String
    ''' <summary>
    ''' With these defaults the labels read "19%" until Porcentaje_IVA or Formato_IVA replace them.
    ''' </summary>
    Sub New()
        v_IVA = 19
        f_IVA = "##\%"
    End Sub
    ''' <summary>
    ''' Write-only, so callers cannot read the value back. GeneraPDF reads it when it builds the
    ''' template path, so it has to be set before that call.
    ''' </summary>
    Public WriteOnly Property DirPlantilla() As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property
    ''' <summary>
    ''' Replaces the rate printed in the IVA labels. The default pattern has no decimal places, so a
    ''' rate such as 19.5 needs a matching Formato_IVA before its decimals will print.
    ''' </summary>
    Public WriteOnly Property Porcentaje_IVA() As Double
        Set(ByVal value As Double)
            v_IVA = value
        End Set

    End Property
    ''' <summary>
    ''' Pattern used by Format(v_IVA, ...) in every IVA label. A backslash must precede % for the
    ''' rate to print unscaled.
    ''' </summary>
    Public WriteOnly Property Formato_IVA() As String
        Set(ByVal value As String)
            f_IVA = value
        End Set
    End Property

    ''' <summary>
    ''' Deserializes strEnvio into an EnvioDTE through Serializar and renders each DTE whose type
    ''' code and folio equal _TipoDoc and _NroDoc. _PDF is written only when a match exists; with no
    ''' match it keeps whatever the caller passed in. With several matches each render overwrites
    ''' it, so the last one wins.
    ''' </summary>
    Public Sub Buscar_Documento(ByVal strEnvio As String, ByVal _TipoDoc As Integer, ByVal _NroDoc As Integer, ByRef _PDF As Byte())
        Dim _clsEnvioDTE_v10 As New EnvioDTE
        _clsEnvioDTE_v10 = Serializar.DesSerializeObjeto(Of EnvioDTE)(strEnvio)

        For Each _clsDocumentoDTE In _clsEnvioDTE_v10.SetDTE.DTE
            ' The enum member is looked up by name: _TipoDoc 33 gives "Item33", matched ignoring
            ' case. A type code with no such member makes Enum.Parse throw ArgumentException
            ' before any folio is compared. The parse runs again for every document in the set.
            If _clsDocumentoDTE.Item.Encabezado.IdDoc.TipoDTE = DirectCast([Enum].Parse(GetType(xsdDTE_V10.DTEType), "Item" & _TipoDoc, True), xsdDTE_V10.DTEType) Then
                If _clsDocumentoDTE.Item.Encabezado.IdDoc.Folio = _NroDoc Then
                    ' The resolution date uses the pattern "dd/MM/yyyy", in which "/" is replaced
                    ' by the current culture's date separator. Under a culture that uses dashes,
                    ' the stamp line therefore shows dashes.
                    GeneraPDF(_clsDocumentoDTE, _PDF, _clsEnvioDTE_v10.SetDTE.Caratula.NroResol, Format(_clsEnvioDTE_v10.SetDTE.Caratula.FchResol, "dd/MM/yyyy"))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the PDF for one DTE and writes the finished bytes to PDFArray. The steps run in a
    ''' fixed order: open the template and size the page from it, stamp it, draw the barcode and
    ''' header text on the direct content, add the reference and detail tables to the document flow,
    ''' add up global discounts and surcharges, then draw the type-specific totals and close. Called
    ''' directly without the optional arguments, the stamp line reads "Res. 0 de " followed by
    ''' nothing.
    ''' </summary>
    Public Sub GeneraPDF(ByVal _clsDocumentoDTE As xsdDTE_V10.DTEDefType, ByRef PDFArray As Byte(), Optional ByVal NroResolucion As Integer = 0, Optional ByVal FechaResolucion As String = "")

        'ELEMENTOS PARA EL TIMBRE
        Dim S_TIMBRE As String = Serializar.SerializeObjeto(Of xsdDTE_V10.DTEDefType)(_clsDocumentoDTE)
        Dim _arialFont As BaseFont
        Dim _CourierFont As BaseFont
        Dim _CourierBoldFont As BaseFont
        Dim _CourierObliqueFont As BaseFont
        Dim _TimesBoldFont As BaseFont
        Dim _DocPDF As New iTextSharp.text.Document()
        Dim _textStr As String
        Dim _cb As PdfContentByte
        Dim _encoding As System.Text.Encoding
        Dim _pdfReader As PdfReader
        Dim _Stream As MemoryStream
        Dim _PdfWriter As PdfWriter
        Dim _Rect As Rectangle
        Dim _PdfCeldas As PdfPTable
        Dim _Fecha As String
        Dim _FechaVenc As String
        Dim _CellPDF As PdfPCell
        Dim _PdfFont6 As Font
        Dim _PdfFonth8 As Font
        Dim TipoDoc As Integer
        Dim _PDF417 As iTextSharp.text.pdf.BarcodePDF417
        Dim _StrBar417 As String
        Dim ContReferencia As Integer
        Dim Detalle_4 As Decimal
        Dim NetoAfecto As Decimal
        Dim Mnt_Impuesto As Decimal
        Dim Hasta As Integer
        Dim Fct As Integer

        ' Turns the TipoDTE enum name back into its numeric code: "Item33" loses "Item" and Val
        ' reads "33" as 33. Every later layout choice keys off this number.
        TipoDoc = Val(Replace(_clsDocumentoDTE.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))
        _Stream = New MemoryStream()
        ' Binds the writer to the document and to the in-memory stream before the document is
        ' opened, so every page written ends up in _Stream.
        _PdfWriter = PdfWriter.GetInstance(_DocPDF, _Stream)

        Dim RootPath As String = _DirPlantilla

        ' Surrounding spaces are dropped before the separator check, so " C:\Plantillas " becomes
        ' "C:\Plantillas\PlantillaCompra.pdf".
        RootPath = Trim(RootPath)

        ' The configured value is treated as a directory: a separator is ensured when it is not
        ' empty and the fixed file name is always appended.
        If Len(RootPath) > 0 AndAlso Not Right(RootPath, 1) = "\" Then
            RootPath &= "\"
        End If
        RootPath &= "PlantillaCompra.pdf"

        ' The reader is opened before the Try, so a missing or unreadable template throws here and
        ' the Finally does not run. Once the reader is open, the Finally closes it on success and
        ' on failure.
        _pdfReader = New PdfReader(RootPath)
        Try

        ' PdfReader numbers pages from 1. The new document copies that page's width and height so
        ' the template lands on the page unscaled.
        _Rect = _pdfReader.GetPageSize(1)

        ' crear el nuevo documente con las dimensiones del original
        _DocPDF.SetPageSize(New Rectangle(_Rect.Width, _Rect.Height))

        ' SetPageSize must come before Open, because the size in effect when a page begins is the
        ' size that page gets.
        _DocPDF.Open()

        ' The template and every ShowTextAligned call draw on this layer. Its origin (0,0) is the
        ' page's lower-left corner and y grows upward, so a larger y sits higher on the page.
        _cb = _PdfWriter.DirectContent

        _DocPDF.NewPage()

        ' Usamos la plantilla
        Dim importedPage As PdfImportedPage = _PdfWriter.GetImportedPage(_pdfReader, 1)
        ' Drawing the imported page at (0,0) with no scaling lays it exactly over the new page,
        ' since both share the same size. Anything drawn later on this layer appears on top of it.
        _cb.AddTemplate(importedPage, 0, 0)


        ' The barcode's column count, row count, codeword length and error correction level are
        ' fixed here, so every rendered stamp uses the same settings.
        _PDF417 = New BarcodePDF417
        _PDF417.CodeColumns = 18
        _PDF417.CodeRows = 5
        _PDF417.LenCodewords = 999
        _PDF417.ErrorLevel = 5

        ' Cuts the TED element out of the serialized document. The start is the first "<TED", and
        ' the length reaches the end of "</TED>"; that closing tag has six characters, which is
        ' why 6 is added. For a start of 100 and an end tag at 500, the length is 500 - 100 + 6 =
        ' 406, ending on the closing ">". Both searches ignore case. CR-LF pairs are then removed
        ' so the barcode text has no line breaks.
        _StrBar417 = Mid(S_TIMBRE, (InStr(1, S_TIMBRE, "<TED", vbTextCompare)), (InStr(1, S_TIMBRE, "</TED>", vbTextCompare) - InStr(1, S_TIMBRE, "<TED", vbTextCompare) + 6)).Replace(vbNewLine, "")
        _encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")

        ' The barcode encodes the extracted TED text exactly as given, and GetImage renders it at
        ' the size the settings above produce.
        _PDF417.SetText(_StrBar417)
        Dim code39image As Image = _PDF417.GetImage()
        ' The lower-left corner goes to (23, 38), just above the two caption lines drawn at y 33
        ' and 28. Because an absolute position is set, the image does not follow the document
        ' flow. The scale is 65% across and 120% up, so the symbol is stretched vertically.
        code39image.SetAbsolutePosition(23, 38)
        code39image.ScalePercent(65, 120)
        _DocPDF.Add(code39image)

        ' Standard Type 1 fonts with Windows-1252 encoding and no embedding; the PDF carries only
        ' their names and metrics, and the viewer supplies the glyphs.
        _CourierFont = BaseFont.CreateFont(BaseFont.COURIER, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
        _CourierBoldFont = BaseFont.CreateFont(BaseFont.COURIER_BOLD, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
        ' Loaded from a fixed Windows font path with Identity-H encoding. If the file is not
        ' there, font creation throws and no PDF is produced.
        _arialFont = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)
        _CourierObliqueFont = BaseFont.CreateFont(BaseFont.COURIER_OBLIQUE, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
        _TimesBoldFont = BaseFont.CreateFont(BaseFont.TIMES_BOLD, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)

        ' Emitter block: business name, line of business and address on three lines. Comuna and
        ' city are appended after ", " only when present. Comparing a String with "<> Nothing"
        ' treats an empty string like Nothing, so empty values are skipped too.
        _textStr = _clsDocumentoDTE.Item.Encabezado.Emisor.RznSoc & vbCrLf & _clsDocumentoDTE.Item.Encabezado.Emisor.GiroEmis & vbCrLf & _clsDocumentoDTE.Item.Encabezado.Emisor.DirOrigen
        If _clsDocumentoDTE.Item.Encabezado.Emisor.CmnaOrigen <> Nothing Then
            _textStr &= ", " & _clsDocumentoDTE.Item.Encabezado.Emisor.CmnaOrigen
        End If
        If _clsDocumentoDTE.Item.Encabezado.Emisor.CiudadOrigen <> Nothing Then
            _textStr &= ", " & _clsDocumentoDTE.Item.Encabezado.Emisor.CiudadOrigen
        End If

        'CUADRO EMISOR
        Dim _Font = New Font(Font.HELVETICA, 10, Font.NORMAL)

        ' The column places the emitter text inside a fixed box, so long lines wrap instead of
        ' running off the page.
        Dim _TextoDocumento As New iTextSharp.text.pdf.ColumnText(_cb)

        ' Box corners at (36, 980) and (364.8616, 880.5272), with 12-point leading; alignment 1
        ' centers each line.
        _TextoDocumento.SetSimpleColumn(36, 980, 364.8616, 880.5272, 12, 1)

        'el alineado del texto
        Dim _phrase As New iTextSharp.text.Phrase(1, _textStr, _Font)
        ' The trailing NEWLINE chunk closes the last line so it is laid out like the others.
        ' Go(False) then draws for real rather than only measuring, and text that does not fit the
        ' box is not drawn.
        _phrase.Chunks.Add(Chunk.NEWLINE)
        _TextoDocumento.AddText(_phrase)

        'mostrar el texto
        _TextoDocumento.Go(False)


        ' escribir el texto
        _cb.BeginText()

        ' colocar el tamaño y el tipo de la font a usar
        _cb.SetFontAndSize(_CourierFont, 4)

        ' Timbre S.I.I
        _cb.ShowTextAligned(Element.ALIGN_CENTER, "Timbre Electrónico SII", 120.896, 33, 0)
        ' Both caption lines are centered on x 120.896, below the barcode. NroResolucion and
        ' FechaResolucion are joined exactly as received, so the caller decides how the date
        ' looks.
        _cb.ShowTextAligned(Element.ALIGN_CENTER, "Res. " & NroResolucion & " de " & FechaResolucion & " - Verifique documento: www.sii.cl", 120.896, 28, 0)

        ' colocar el tamaño y el tipo de la font a usar
        _cb.SetFontAndSize(_CourierBoldFont, 15)

        'Color para los cuadros (válido para los rectangulos y las lineas)
        _cb.SetColorFill(BaseColor.BLACK)

        ' Only the font and size in effect when text is shown count, so the 15-point Courier Bold
        ' set just before has no visible effect. The labels below use 8-point Courier Bold.
        _cb.SetFontAndSize(_CourierBoldFont, 8)
        _cb.SetColorFill(BaseColor.BLACK)

        ' Cuadro Datos del Cliente
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "FECHA    : ", 37, 860, 0)
        ' Customer labels sit at x 37 with their values at x 90, on rows 10 points apart from y
        ' 860 down to y 810. The right-hand block uses x 370 for labels and x 465 for values on
        ' the same rows.
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "R.U.T.   : ", 37, 850, 0)
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "SEÑOR(ES): ", 37, 840, 0)
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "GIRO     : ", 37, 830, 0)
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "DIRECCION: ", 37, 820, 0)
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "COMUNA   : ", 37, 810, 0)

        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "CODIGO CLIENTE  : ", 370, 850, 0)
        ' The receiver's internal code is drawn only when non-empty, since "<> Nothing" on a
        ' String is also false for "".
        If _clsDocumentoDTE.Item.Encabezado.Receptor.CdgIntRecep <> Nothing Then
            _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.CdgIntRecep, 465, 850, 0)
        End If
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "COND. DE VENTA  : ", 370, 860, 0)
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "VENCIMIENTO     : ", 370, 830, 0)
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "CIUDAD          : ", 370, 810, 0)


        ' Format with an empty pattern gives the value's default text in the current culture. This
        ' date is therefore not forced into "dd/MM/yyyy" the way the resolution date is.
        If _clsDocumentoDTE.Item.Encabezado.IdDoc.FchVenc <> Nothing Then
            _FechaVenc = Format(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchVenc, "")
            _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _FechaVenc, 465, 830, 0)
        End If

        ' Fecha
        _Fecha = Format(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchEmis, "")
        ' FchEmis is printed the same way as FchVenc, as the culture's default text, next to the
        ' FECHA label.
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _Fecha, 90, 860, 0)

        'R.U.T
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.RUTRecep.ToString, 90, 850, 0)
        'Razón Social
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.RznSocRecep, 90, 840, 0)
        'Giro   
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.GiroRecep, 90, 830, 0)
        'Direccion
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.DirRecep, 90, 820, 0)
        'Comuna    
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.CmnaRecep, 90, 810, 0)
        'Ciudad        
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.CiudadRecep, 465, 810, 0)


        'FiN CUADRO CLIENTE

        '###########################################################################################################################################
        '#################################################### CUADRO DERECHO #######################################################################
        '###########################################################################################################################################

        ' colocar el tamaño y el tipo de la font a usar
        _cb.SetColorFill(BaseColor.RED)

        ' Red text for the boxed header on the right: the "S.I.I." tag, the emitter's R.U.T. at
        ' the top and the folio, then the document title further down.
        _cb.SetFontAndSize(_CourierBoldFont, 9)
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "S.I.I.", 475, 885, 0)
        _cb.SetFontAndSize(_CourierBoldFont, 12)
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "R.U.T.: " + _clsDocumentoDTE.Item.Encabezado.Emisor.RUTEmisor, 425, 960, 0)
        _cb.SetFontAndSize(_CourierBoldFont, 12)
        _cb.SetColorFill(BaseColor.RED)
        ' Val followed by Format with an empty pattern prints the folio as a plain number without
        ' grouping, so folio 1234 shows as "No 1234".
        _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "No " & Format(Val(_clsDocumentoDTE.Item.Encabezado.IdDoc.Folio), ""), 460, 900, 0)

        '###########################################################################################################################################
        '################################################ FIN CUADRO DERECHO #######################################################################
        '###########################################################################################################################################

        ' colocar el texto
        Dim _Texto1 As String = ""
        Dim _Texto2 As String = ""

        ' Maps the type code to two centered title lines. A code with no case here, such as 43,
        ' leaves both lines empty and the box shows no title.
        Select Case TipoDoc
            Case 33
                _Texto1 = "FACTURA ELECTRONICA"
                _Texto2 = ""

            Case 34
                _Texto1 = "FACTURA NO AFECTA O"
                _Texto2 = "EXENTA ELECTRONICA"
            Case 46
                _Texto1 = "FACTURA DE COMPRA"
                _Texto2 = "ELECTRONICA"
            Case 52
                _Texto1 = "GUIA DE DESPACHO"
                _Texto2 = "ELECTRONICA"
            Case 56
                _Texto1 = "NOTA DE DEBITO"
                _Texto2 = "ELECTRONICA"
            Case 61
                _Texto1 = "NOTA DE CREDITO"
                _Texto2 = "ELECTRONICA"
            Case 110
                _Texto1 = "FACTURA DE EXPORTACION"
                _Texto2 = "ELECTRONICA"
            Case 111
                _Texto1 = "NOTA DE DEBITO DE"
                _Texto2 = "EXPORTACION ELECTRONICA"
            Case 112
                _Texto1 = "NOTA DE CREDITO DE"
                _Texto2 = "EXPORTACION ELECTRONICA"

        End Select

        ' Both title lines are centered on x 490, ten points apart.
        _cb.ShowTextAligned(PdfContentByte.ALIGN_CENTER, _Texto1, 490, 935, 0)
        _cb.ShowTextAligned(PdfContentByte.ALIGN_CENTER, _Texto2, 490, 925, 0)

        ' Color para los cuadros (válido para los rectangulos y las lineas)
        _cb.SetColorFill(BaseColor.BLACK)
        ' Ends the header text object. The summary block further down opens its own with BeginText
        ' before its ShowTextAligned calls.
        _cb.EndText()

        '###########################################################################################################################################
        '################################################### CONTENIDO #############################################################################
        '###########################################################################################################################################
        '-----CUADRO REFERENCIAS-------------------

        _PdfFont6 = New Font(Font.HELVETICA, 6, Font.NORMAL)

        ' Reference table with four columns (type description, folio, date, reason), locked to a
        ' total width of 566 points.
        _PdfCeldas = New PdfPTable(4)
        _PdfCeldas.LockedWidth = True
        _PdfCeldas.TotalWidth = 566

        ' The relative widths sum to 100, so the columns come to 164.14, 90.56, 76.41 and 234.89
        ' points of the 566.
        _PdfCeldas.SetWidths(New Single() {29, 16, 13.5, 41.5})

        ' Hasta is reused later as the detail loop index. ContReferencia counts only the rows
        ' actually written.
        Hasta = 0
        ContReferencia = 0

        ' At most five references go into the table, and only non-null ones whose TpoDocRef is
        ' numeric. Non-numeric codes such as "CV" or "PT" stay out of the table and only feed the
        ' summary fields further down.
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For Hasta = 0 To (_clsDocumentoDTE.Item.Referencia.Length - 1)
                If ContReferencia < 5 Then
                    If Not IsNothing(_clsDocumentoDTE.Item.Referencia(Hasta)) Then
                        If IsNumeric(_clsDocumentoDTE.Item.Referencia(Hasta).TpoDocRef) Then
                            ' The type cell shows the name returned by Descripcion_Referencia,
                            ' left aligned. Folio and date cells are centered.
                            _PdfCeldas.AddCell(Celda(Descripcion_Referencia(_clsDocumentoDTE.Item.Referencia(Hasta).TpoDocRef), _PdfFont6, 1, 0))
                            _PdfCeldas.AddCell(Celda(_clsDocumentoDTE.Item.Referencia(Hasta).FolioRef, _PdfFont6, 1, 1))
                            _PdfCeldas.AddCell(Celda(Format(_clsDocumentoDTE.Item.Referencia(Hasta).FchRef, "dd/MM/yyyy"), _PdfFont6, 1, 1))
                            ' A missing or empty reason still gets an empty cell, so the row keeps
                            ' all four cells.
                            If _clsDocumentoDTE.Item.Referencia(Hasta).RazonRef = Nothing Then
                                _PdfCeldas.AddCell(Celda("", _PdfFont6, 1, 0))
                            Else
                                _PdfCeldas.AddCell(Celda(_clsDocumentoDTE.Item.Referencia(Hasta).RazonRef, _PdfFont6, 1, 0))
                            End If
                            ContReferencia += 1
                        End If
                    End If
                End If
            Next
        End If

        ' Pads the table with blank rows from ContReferencia up to 5 inclusive, so it always ends
        ' up with six rows. Two references get four blank rows; five references get one.
        For Hasta = ContReferencia To 5
            _PdfCeldas.AddCell(Celda("", _PdfFont6, 1, 0))
            _PdfCeldas.AddCell(Celda("", _PdfFont6, 1, 1))
            _PdfCeldas.AddCell(Celda("", _PdfFont6, 1, 1))
            _PdfCeldas.AddCell(Celda("", _PdfFont6, 1, 0))
        Next
        ' Sixteen carriage returns at 7.7 points push the flowing content below the header drawn
        ' at absolute coordinates. Changing the count or the size moves both tables up or down.
        _DocPDF.Add(New Paragraph(New String(ControlChars.Cr, 16), New iTextSharp.text.Font(Font.HELVETICA, 7.7)))
        ' Every cell built by Celda has a fixed height of 8 points, so the table's height does not
        ' change with text length.
        _DocPDF.Add(_PdfCeldas)
        '####################### FIN CUADRO REFERENCIAS ############################################################

        '------------CUADRO DETALLE -------   
        _DocPDF.Add(New Paragraph(New String(ControlChars.Cr, 1), New iTextSharp.text.Font(Font.HELVETICA, 2)))
        'Datos Detalle
        _PdfCeldas = New PdfPTable(7)
        ' Detail table with seven columns, the first a blank spacer, locked to a total width of
        ' 555 points.
        _PdfCeldas.LockedWidth = True
        _PdfCeldas.TotalWidth = 555
        ' The relative widths sum to 5.4. That gives about 10.28, 41.11, 71.94, 205.56, 71.94,
        ' 61.67 and 92.5 points for spacer, quantity, code, description, price, discount and
        ' value.
        _PdfCeldas.SetWidths(New Single() {0.1, 0.4, 0.7, 2, 0.7, 0.6, 0.9})

        _PdfCeldas.SpacingAfter = 2
        _PdfCeldas.SpacingBefore = 2
        Detalle_4 = 0
        NetoAfecto = 0
        Mnt_Impuesto = 0
        ' Header and detail cells use 6.4-point bold Helvetica. Alignment 0 is left, 1 is centered
        ' and 2 is right.
        _PdfFonth8 = New Font(Font.HELVETICA, 6.4, Font.BOLD)
        _CellPDF = New PdfPCell(New Phrase("", _PdfFonth8))
        _CellPDF.HorizontalAlignment = 1
        _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
        ' Border widths are zero, so the red and white border colors set on each cell never show.
        _CellPDF.BorderWidth = 0
        _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        _CellPDF.BorderWidthBottom = 0
        _PdfCeldas.AddCell(_CellPDF)
        _CellPDF = New PdfPCell(New Phrase("CANTIDAD", _PdfFonth8))
        _CellPDF.HorizontalAlignment = 1
        _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
        _CellPDF.BorderWidth = 0
        _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        _CellPDF.BorderWidthBottom = 0
        _PdfCeldas.AddCell(_CellPDF)
        _CellPDF = New PdfPCell(New Phrase("CODIGO", _PdfFonth8))
        _CellPDF.HorizontalAlignment = 0
        _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
        _CellPDF.BorderWidth = 0
        _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        _CellPDF.BorderWidthBottom = 0
        _PdfCeldas.AddCell(_CellPDF)
        _CellPDF = New PdfPCell(New Phrase("DESCRIPCION", _PdfFonth8))
        _CellPDF.HorizontalAlignment = 1
        _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
        _CellPDF.BorderWidth = 0
        _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        _CellPDF.BorderWidthBottom = 0
        _PdfCeldas.AddCell(_CellPDF)
        _CellPDF = New PdfPCell(New Phrase("PRECIO", _PdfFonth8))
        _CellPDF.HorizontalAlignment = 1
        _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
        _CellPDF.BorderWidth = 0
        _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        _CellPDF.BorderWidthBottom = 0
        _PdfCeldas.AddCell(_CellPDF)

        _CellPDF = New PdfPCell(New Phrase("DESCTO.", _PdfFonth8))
        _CellPDF.HorizontalAlignment = 1
        _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
        _CellPDF.BorderWidth = 0
        _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        _CellPDF.BorderWidthBottom = 0
        _PdfCeldas.AddCell(_CellPDF)
        _CellPDF = New PdfPCell(New Phrase("VALOR", _PdfFonth8))
        _CellPDF.HorizontalAlignment = 1
        _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
        _CellPDF.BorderWidth = 0
        _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        _CellPDF.BorderWidthBottom = 0
        _PdfCeldas.AddCell(_CellPDF)

        ' Each pass adds exactly seven cells, one per column, so every detail line fills exactly
        ' one row. The Detalle array is read directly and is expected to be present.
        For Hasta = 0 To (_clsDocumentoDTE.Item.Detalle.Length - 1)

            _CellPDF = New PdfPCell(New Phrase("", _PdfFonth8))
            _CellPDF.HorizontalAlignment = 1
            _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
            _CellPDF.BorderWidth = 0
            _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
            _CellPDF.BorderWidthBottom = 0
            _PdfCeldas.AddCell(_CellPDF)

            If Not _clsDocumentoDTE.Item.Detalle(Hasta).QtyItem Is Nothing Then
                ' Quantity keeps two decimals with grouping, so 1500 prints as "1,500.00" under a
                ' culture that uses those separators.
                _CellPDF = New PdfPCell(New Phrase(Format(_clsDocumentoDTE.Item.Detalle(Hasta).QtyItem, "#,##0.00"), _PdfFonth8))
            Else
                _CellPDF = New PdfPCell(New Phrase("", _PdfFonth8))
            End If
            _CellPDF.HorizontalAlignment = 2
            _CellPDF.BorderWidth = 0
            _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
            _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
            _CellPDF.BorderWidthBottom = 0
            _PdfCeldas.AddCell(_CellPDF)

            If Not _clsDocumentoDTE.Item.Detalle(Hasta).CdgItem Is Nothing Then
                ' Only the item's first code, index 0, is shown.
                _CellPDF = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(Hasta).CdgItem(0).VlrCodigo, _PdfFonth8))
            Else
                _CellPDF = New PdfPCell(New Phrase("", _PdfFonth8))
            End If

            _CellPDF.HorizontalAlignment = 0
            _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
            _CellPDF.BorderWidth = 0
            _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
            _CellPDF.BorderWidthBottom = 0
            _PdfCeldas.AddCell(_CellPDF)

            If Not _clsDocumentoDTE.Item.Detalle(Hasta).NmbItem Is Nothing Then
                _CellPDF = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(Hasta).NmbItem, _PdfFonth8))
            Else
                _CellPDF = New PdfPCell(New Phrase("", _PdfFonth8))
            End If
            _CellPDF.HorizontalAlignment = 0
            _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
            _CellPDF.BorderWidth = 0
            _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
            _CellPDF.BorderWidthBottom = 0
            _PdfCeldas.AddCell(_CellPDF)

            If Not _clsDocumentoDTE.Item.Detalle(Hasta).PrcItem Is Nothing Then
                ' The price is turned into text without a pattern, so it has no thousands
                ' grouping, unlike the discount and value columns.
                _CellPDF = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(Hasta).PrcItem, _PdfFonth8))
            Else
                _CellPDF = New PdfPCell(New Phrase("", _PdfFonth8))
            End If
            _CellPDF.HorizontalAlignment = 2
            _CellPDF.BorderWidth = 0
            _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
            _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
            _CellPDF.BorderWidthBottom = 0
            _PdfCeldas.AddCell(_CellPDF)

            If Not _clsDocumentoDTE.Item.Detalle(Hasta).DescuentoMonto Is Nothing Then
                ' Discount and line value are converted to Decimal and shown with grouping and no
                ' decimals: 12500 prints as "12,500" or "12.500", depending on the culture's
                ' separators.
                _CellPDF = New PdfPCell(New Phrase(Format(CDec(_clsDocumentoDTE.Item.Detalle(Hasta).DescuentoMonto), "#,##0"), _PdfFonth8))
            Else
                _CellPDF = New PdfPCell(New Phrase("", _PdfFonth8))
            End If
            _CellPDF.HorizontalAlignment = 2
            _CellPDF.BorderWidth = 0
            _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
            _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
            _CellPDF.BorderWidthBottom = 0
            _PdfCeldas.AddCell(_CellPDF)
            If Not _clsDocumentoDTE.Item.Detalle(Hasta).MontoItem Is Nothing Then
                _CellPDF = New PdfPCell(New Phrase(Format(CDec(_clsDocumentoDTE.Item.Detalle(Hasta).MontoItem), "#,##0"), _PdfFonth8))
            Else
                _CellPDF = New PdfPCell(New Phrase("", _PdfFonth8))
            End If
            _CellPDF.HorizontalAlignment = 2
            _CellPDF.BorderWidth = 0
            _CellPDF.BorderColor = iTextSharp.text.BaseColor.RED
            _CellPDF.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
            _CellPDF.BorderWidthBottom = 0
            _PdfCeldas.AddCell(_CellPDF)

            ' IndExe 1 adds to NetoAfecto, any other value to Mnt_Impuesto, and Detalle_4 is the
            ' sum of both. Lines without IndExe add to Mnt_Impuesto and to the subtotal.
            If Not IsNothing(_clsDocumentoDTE.Item.Detalle(Hasta).IndExe) Then
                If _clsDocumentoDTE.Item.Detalle(Hasta).IndExe = 1 Then
                    NetoAfecto += _clsDocumentoDTE.Item.Detalle(Hasta).MontoItem
                Else
                    Mnt_Impuesto += _clsDocumentoDTE.Item.Detalle(Hasta).MontoItem
                End If
                ' Example: a line of 1000 with IndExe 1 and a line of 2500 with another value
                ' leave NetoAfecto at 1000, Mnt_Impuesto at 2500 and Detalle_4 at 3500. Detalle_4
                ' becomes the printed subtotal.
                Detalle_4 += _clsDocumentoDTE.Item.Detalle(Hasta).MontoItem
            End If

        Next

        ' The filled detail table follows the reference table in the document flow.
        _DocPDF.Add(_PdfCeldas)
        Dim PorcDR As Decimal = 0
        Dim SumD As Decimal = 0
        ' Global discounts and surcharges are skipped for type 43. For every other type, PorcDR
        ' collects discounts and SumD collects surcharges.
        If Not TipoDoc = 43 Then
            If Not IsNothing(_clsDocumentoDTE.Item.DscRcgGlobal) Then
                For Fct = 0 To (_clsDocumentoDTE.Item.DscRcgGlobal.Length - 1)
                    If _clsDocumentoDTE.Item.DscRcgGlobal(Fct).TpoMov = xsdDTE_V10.DTEDefTypeDocumentoDscRcgGlobalTpoMov.D Then
                        ' When TpoValor is DineroPorcentajeType.Item, ValorDR is applied as a
                        ' percentage of a base: NetoAfecto when IndExeDR is 1, Mnt_Impuesto
                        ' otherwise. Any other TpoValor adds ValorDR as a plain amount.
                        If _clsDocumentoDTE.Item.DscRcgGlobal(Fct).TpoValor = xsdDTE_V10.DineroPorcentajeType.Item Then
                            If _clsDocumentoDTE.Item.DscRcgGlobal(Fct).IndExeDR = 1 Then
                                ' Math.Round on a Decimal rounds halves to even. A base of 12345
                                ' at 7 gives 864.15, rounded to 864; a base of 50 at 5 gives 2.5,
                                ' rounded to 2.
                                PorcDR += Math.Round(((NetoAfecto * _clsDocumentoDTE.Item.DscRcgGlobal(Fct).ValorDR) / 100))
                            Else
                                PorcDR += Math.Round(((Mnt_Impuesto * _clsDocumentoDTE.Item.DscRcgGlobal(Fct).ValorDR) / 100))
                            End If
                        Else
                            PorcDR += _clsDocumentoDTE.Item.DscRcgGlobal(Fct).ValorDR
                        End If
                    Else
                        ' TpoMov's member name is compared as text, and Option Compare Text makes
                        ' the check case-insensitive. Entries that are neither D nor R add
                        ' nothing.
                        If _clsDocumentoDTE.Item.DscRcgGlobal(Fct).TpoMov.ToString = "R" Then
                            If _clsDocumentoDTE.Item.DscRcgGlobal(Fct).TpoValor = xsdDTE_V10.DineroPorcentajeType.Item Then
                                If _clsDocumentoDTE.Item.DscRcgGlobal(Fct).IndExeDR = 1 Then
                                    SumD += Math.Round(((NetoAfecto * _clsDocumentoDTE.Item.DscRcgGlobal(Fct).ValorDR) / 100))
                                Else
                                    SumD += Math.Round(((Mnt_Impuesto * _clsDocumentoDTE.Item.DscRcgGlobal(Fct).ValorDR) / 100))
                                End If
                            Else
                                SumD += _clsDocumentoDTE.Item.DscRcgGlobal(Fct).ValorDR
                            End If
                        End If
                    End If
                Next
            End If
        End If

        Dim NotaPedido As String
        Dim OrdenCompra As String
        Dim Ref_CA As String
        Dim Ref_CV As String
        Dim valor_subtotal As String
        Dim Ref_TCL As String
        Dim GuiaDespacho As String
        Dim Peso_TERMINO As String
        Dim TipoDoc_AnuladoReferencia As String
        Dim Folio_AnuladoReferencia As String
        Dim FolioRef As String
        Dim RazonRef As String
        Dim FchRef As String
        Dim _FchRef As String
        Dim CntRef As Integer
        Dim DestEstecimiento As String
        Dim RutSolicita As String
        Dim v_Neto As String
        Dim MontoIVA As String
        Dim I_ImpReten As String
        Dim NumImp As Integer
        Dim TotInt As Integer
        Dim Retenedor As String
        Dim HastaDr As Integer

        '####################### CUADRO SINOPSIS ###################################################################
        NotaPedido = ""
        OrdenCompra = ""
        Ref_CA = ""
        Ref_CV = ""
        ' Assigning the Decimal to a String uses the current culture. The later Convert.ToDecimal
        ' calls read it back under the same culture, so the round trip keeps the value.
        valor_subtotal = Detalle_4
        Ref_TCL = ""
        GuiaDespacho = ""
        Peso_TERMINO = ""
        TipoDoc_AnuladoReferencia = ""
        Folio_AnuladoReferencia = ""
        FolioRef = ""
        RazonRef = ""
        _FchRef = ""

        ' Second pass over all references, numeric or not, to fill the summary fields. When
        ' several entries have the same kind, later ones overwrite earlier ones, so the last one
        ' wins.
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For CntRef = 0 To (_clsDocumentoDTE.Item.Referencia.Length - 1)
                ' Equals compares ordinally and case-sensitively, unaffected by Option Compare
                ' Text. It is called on TpoDocRef directly, so each entry here needs a non-null
                ' reference and type.
                If _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("802") Then
                    NotaPedido = _clsDocumentoDTE.Item.Referencia(CntRef).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("801") Then
                    OrdenCompra = _clsDocumentoDTE.Item.Referencia(CntRef).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("CV") Then
                    Ref_CV = _clsDocumentoDTE.Item.Referencia(CntRef).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("TCL") Then
                    Ref_TCL = _clsDocumentoDTE.Item.Referencia(CntRef).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("CA") Then
                    Ref_CA = _clsDocumentoDTE.Item.Referencia(CntRef).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("52") Then
                    GuiaDespacho = _clsDocumentoDTE.Item.Referencia(CntRef).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("50") Then
                    ' Both 50 and 52 fill GuiaDespacho; for 50, an empty or missing reason is
                    ' stored as "".
                    If _clsDocumentoDTE.Item.Referencia(CntRef).RazonRef = Nothing Then
                        GuiaDespacho = ""
                    Else
                        GuiaDespacho = _clsDocumentoDTE.Item.Referencia(CntRef).RazonRef
                    End If
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("PT") Then
                    Peso_TERMINO = _clsDocumentoDTE.Item.Referencia(CntRef).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("33") Then
                    TipoDoc_AnuladoReferencia = "FACTURA ELECTRONICA"
                    Folio_AnuladoReferencia = _clsDocumentoDTE.Item.Referencia(CntRef).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("34") Then
                    TipoDoc_AnuladoReferencia = "FACTURA EXENTA O NO AFECTA ELECTRONICA"
                    Folio_AnuladoReferencia = _clsDocumentoDTE.Item.Referencia(CntRef).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("56") Then
                    TipoDoc_AnuladoReferencia = "NOTA DEBITO ELECTRONICA"
                    Folio_AnuladoReferencia = _clsDocumentoDTE.Item.Referencia(CntRef).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("61") Then
                    TipoDoc_AnuladoReferencia = "NOTA CREDITO ELECTRONICA"
                    Folio_AnuladoReferencia = _clsDocumentoDTE.Item.Referencia(CntRef).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("46") Then
                    TipoDoc_AnuladoReferencia = "FACTURA COMPRA ELECTRONICA"
                    Folio_AnuladoReferencia = _clsDocumentoDTE.Item.Referencia(CntRef).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("35") Then
                    TipoDoc_AnuladoReferencia = "BOLETA"
                    Folio_AnuladoReferencia = _clsDocumentoDTE.Item.Referencia(CntRef).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("38") Then
                    TipoDoc_AnuladoReferencia = "BOLETA EXENTA"
                    Folio_AnuladoReferencia = _clsDocumentoDTE.Item.Referencia(CntRef).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("39") Then
                    TipoDoc_AnuladoReferencia = "BOLETA ELECTRONICA"
                    Folio_AnuladoReferencia = _clsDocumentoDTE.Item.Referencia(CntRef).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(CntRef).TpoDocRef.Equals("41") Then
                    TipoDoc_AnuladoReferencia = "BOLETA EXENTA ELECTRONICA"
                    Folio_AnuladoReferencia = _clsDocumentoDTE.Item.Referencia(CntRef).FolioRef
                End If
                ' Whatever the type, FolioRef and RazonRef end up holding the last reference's
                ' values. _FchRef joins every date that is not a single space, with no separator
                ' between them.
                FolioRef = _clsDocumentoDTE.Item.Referencia(CntRef).FolioRef
                RazonRef = _clsDocumentoDTE.Item.Referencia(CntRef).RazonRef
                FchRef = _clsDocumentoDTE.Item.Referencia(CntRef).FchRef
                If Not FchRef.Equals(" ") Then
                    _FchRef &= FchRef
                End If
            Next
        End If

        ' Destination text: when DirDest is present and not a single space, comuna and city are
        ' appended after ", " followed by a final period, so "A", "B" and "C" give "A, B, C.".
        DestEstecimiento = ""
        If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte) Then
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte.DirDest) Then
                DestEstecimiento = _clsDocumentoDTE.Item.Encabezado.Transporte.DirDest
                If DestEstecimiento.Equals(" ") Then
                    DestEstecimiento = " "
                Else
                    DestEstecimiento = DestEstecimiento + ", " + _clsDocumentoDTE.Item.Encabezado.Transporte.CmnaDest + ", " + _clsDocumentoDTE.Item.Encabezado.Transporte.CiudadDest + "."
                End If
            End If
        End If

        ' Second text object, for the summary and totals. The Courier call right after the Arial
        ' one is the font that takes effect.
        _cb.BeginText()
        _cb.SetFontAndSize(_arialFont, 8)
        _cb.SetFontAndSize(_CourierFont, 8)
        _cb.SetColorFill(BaseColor.BLACK)
        RutSolicita = ""
        v_Neto = ""
        MontoIVA = ""

        ' Types 33 and 34 share the reference lines and the retained-tax sum, then each draws its
        ' own totals layout.
        If TipoDoc = 33 Or TipoDoc = 34 Then
            I_ImpReten = ""
            ' Each pass adds to I_ImpReten, so it holds the sum of the retained tax amounts. It is
            ' stored as an unformatted culture string.
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten) Then
                For NumImp = 0 To (_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten.Length - 1)
                    ' Example: retained amounts of 100 and 250 give "100" after the first pass and
                    ' "350" after the second. With no entries, I_ImpReten stays "".
                    I_ImpReten = CStr(If(I_ImpReten = "", 0D, Convert.ToDecimal(I_ImpReten)) + Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten(NumImp).MontoImp))
                Next
            End If
            _cb.SetFontAndSize(_CourierBoldFont, 8)
            ' NotaPedido is placed after OrdenCompra plus three spaces. Courier Bold is monospaced
            ' at 600 units per character, so at 8 points each character is 4.8 points wide; an
            ' order "12345" puts NotaPedido at 465 + 8 × 4.8 = 503.4.
            _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, NotaPedido, 465 + _CourierBoldFont.GetWidthPoint(OrdenCompra & "   ", 8), 635, 0)
            _cb.SetFontAndSize(_CourierBoldFont, 8)
            _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, OrdenCompra, 465, 635, 0)
            _cb.SetFontAndSize(_CourierBoldFont, 8)
            _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Ref_CV, 465, 591, 0)
            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.RUTSolicita) Then
                RutSolicita = _clsDocumentoDTE.Item.encabezado.RUTSolicita
                If Not RutSolicita.Equals(" ") Then
                    _cb.SetFontAndSize(_CourierBoldFont, 8)
                End If
            End If
            ' Ref_CA is printed in regular Courier, while the other reference lines use bold.
            _cb.SetFontAndSize(_CourierFont, 8)
            _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Ref_CA, 465, 546, 0)

            ' Type 33 uses two columns on rows at y 90, 75, 60 and 45. The left column has labels
            ' at x 270 with amounts right-aligned on x 394; the right column has labels at x 450
            ' with amounts right-aligned on x 556.
            If TipoDoc = 33 Then
                _cb.SetFontAndSize(_CourierBoldFont, 8)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "SUB-TOTAL", 270, 90, 0)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(valor_subtotal), "#,##0"), 394, 90, 0)
                ' DESCUENTO and RECARGO rows appear only when their sums are non-zero, so a
                ' document without them leaves those rows blank.
                If Not PorcDR = 0 Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "DESCUENTO", 270, 75, 0)
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(PorcDR, "#,##0"), 394, 75, 0)
                End If
                If Not SumD = 0 Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "RECARGO", 270, 60, 0)
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(SumD, "#,##0"), 394, 60, 0)
                End If
                ' The retained-tax sum is printed as stored, without the grouping pattern used for
                ' the other amounts.
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "OTROS IMP  : ", 270, 45, 0)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, I_ImpReten, 394, 45, 0)

                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO ", 450, 90, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    v_Neto = _clsDocumentoDTE.Item.Encabezado.Totales.MntNeto
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(v_Neto), "#,##0"), 556, 90, 0)
                End If
                ' With the defaults the label reads "IVA 19%". The amount beside it comes from
                ' Totales.IVA, not from v_IVA.
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA " & Format(v_IVA, f_IVA), 450, 75, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVA) Then
                    MontoIVA = _clsDocumentoDTE.Item.Encabezado.Totales.IVA
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(MontoIVA), "#,##0"), 556, 75, 0)
                End If
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO ", 450, 60, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 556, 60, 0)
                End If
                _cb.SetFontAndSize(_CourierBoldFont, 9)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 556, 45, 0)
                End If
            End If

            ' Type 34 uses only the right column and always shows DESCUENTO, even when PorcDR is
            ' 0. Surcharges are not shown.
            If TipoDoc = 34 Then
                _cb.SetFontAndSize(_CourierBoldFont, 8)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "SUBTOTAL ", 450, 90, 0)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(valor_subtotal), "#,##0"), 556, 90, 0)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "DESCUENTO", 450, 75, 0)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(PorcDR, "#,##0"), 556, 75, 0)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO", 450, 60, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 556, 60, 0)
                End If
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 556, 45, 0)
                End If
            End If
        End If

        ' TotInt accumulates the sub-total shown in the retained-tax layout of types 56 and 61.
        TotInt = 0
        If TipoDoc = 56 Or TipoDoc = 61 Then
            _cb.SetFontAndSize(_CourierFont, 8)
            Retenedor = ""
            ' As with type 33, the retained tax entries are summed. An empty Retenedor selects the
            ' plain layout below.
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten) Then
                For HastaDr = 0 To (_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten.Length - 1)
                    Retenedor = CStr(If(Retenedor = "", 0D, Convert.ToDecimal(Retenedor)) + Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten(HastaDr).MontoImp))
                Next
            End If
            _cb.SetFontAndSize(_arialFont, 8)
            ' A non-empty Retenedor selects the retained-tax layout; otherwise the plain layout in
            ' the Else branch is used.
            If Not Retenedor = "" Then
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO ", 450, 90, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    ' Each addition goes through Convert.ToInt32, which rounds halves to even and
                    ' throws OverflowException beyond the Int32 range. Example: a net of 10000 and
                    ' a retained sum of 1900 with no IVANoRet give TotInt 11900, printed as
                    ' Sub-Total at y 130.
                    TotInt = Convert.ToInt32(TotInt + Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto))
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto), "#,##0"), 570, 90, 0)
                Else
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, CStr(Convert.ToDecimal("0")), 556, 90, 0)
                End If
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Format(v_IVA, f_IVA), 450, 75, 0)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA RETENIDO ", 452, 140, 0)
                If Not Retenedor.ToString = "" Then
                    TotInt = Convert.ToInt32(TotInt + Convert.ToDecimal(Retenedor.ToString))
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(Retenedor.ToString), "#,##0"), 556, 75, 0)
                Else
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, CStr(Convert.ToDecimal("0")), 556, 75, 0)
                End If
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVANoRet) Then
                    ' When IVANoRet is present, it joins TotInt and moves the Sub-Total line from
                    ' y 130 to y 120, making room for the IVA NO RETENIDO label.
                    TotInt = Convert.ToInt32(TotInt + Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.IVANoRet))
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA NO RETENIDO ", 452, 130, 0)
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.IVANoRet), "#,##0"), 570, 75, 0)
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Sub-Total", 452, 120, 0)
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(TotInt), "#,##0"), 582, 120, 0)
                Else
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Sub-Total", 452, 130, 0)
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(TotInt), "#,##0"), 582, 130, 0)
                End If
                ' With the defaults this reads "Menos 19% IVA RETENIDO", with the retained sum
                ' right-aligned on x 582.
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Menos " & Format(v_IVA, f_IVA) & " IVA RETENIDO", 435, 110, 0)
                If Not Retenedor.ToString = "" Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(Retenedor.ToString), "#,##0"), 582, 110, 0)
                Else
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, CStr(Convert.ToDecimal("0")), 582, 110, 0)
                End If
                _cb.SetFontAndSize(_arialFont, 8)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal), "#,##0"), 570, 45, 0)
                Else
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, CStr(Convert.ToDecimal("0")), 570, 45, 0)
                End If
            Else
                ' Plain layout for notes without retained tax: NETO, IVA, EXENTO and TOTAL,
                ' right-aligned on x 570, each amount drawn only when present.
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO", 450, 90, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto), "#,##0"), 570, 90, 0)
                End If
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA " & Format(v_IVA, f_IVA), 450, 70, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVA) Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.IVA), "#,##0"), 570, 70, 0)
                End If
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO", 450, 60, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 570, 60, 0)
                End If
                _cb.SetFontAndSize(_arialFont, 8)
                _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal), "#,##0"), 570, 45, 0)
                End If
                ' The non-billable amount gets an extra line at y 35, and only when MontoNF is
                ' present.
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MontoNF) Then
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Monto no Facturable", 435, 35, 0)
                    _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MontoNF), "#,##0"), 570, 35, 0)
                End If
            End If
        End If

        ' Dispatch guides show the order and note references together, the detail subtotal as
        ' VALOR TOTAL, and the weight taken from the "PT" reference's reason, right-aligned on x
        ' 176.
        If TipoDoc = 52 Then
            _cb.SetFontAndSize(_arialFont, 8)
            ' Types 33 and 34 position NotaPedido by measured width; here both values are instead
            ' joined with three spaces into a single string.
            _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, OrdenCompra & "   " & NotaPedido, 465, 635, 0)
            _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "VALOR TOTAL   ", 450, 110, 0)
            _cb.SetFontAndSize(_arialFont, 8)
            _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(valor_subtotal), "#,##0"), 556, 110, 0)
            _cb.SetFontAndSize(_arialFont, 8)
            _cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "PESO KG.     : ", 37, 110, 0)
            _cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Peso_TERMINO, 176, 110, 0)
        End If

        ' Ends the summary text object before the document is closed.
        _cb.EndText()
        ' Closing the document finishes the page and writes the file's closing structures into
        ' _Stream, so the bytes are complete only after this call. MemoryStream.ToArray still
        ' returns the contents even if the stream was closed along with the document.
        _DocPDF.Close()

        ' obtener el documento en una area de memoria
        PDFArray = _Stream.ToArray()
        _PdfWriter.Close()
        Finally
            ' Releases the template file whether rendering succeeded or threw.
            _pdfReader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Builds a reference-table cell. Colspan is set only when above 1, alignment takes 0 for left,
    ''' 1 for center or 2 for right, borders are zero, and padding is 1 point at top and bottom.
    ''' </summary>
    Function Celda(ByVal Dato As String, ByVal _Font As iTextSharp.text.Font, ByVal colspan As Integer, ByVal alineacion As Integer) As PdfPCell
        Dim _Celda As New PdfPCell
        _Celda = New PdfPCell(New Phrase(Dato, _Font))
        If colspan > 1 Then
            _Celda.Colspan = colspan
        End If
        _Celda.HorizontalAlignment = alineacion
        _Celda.BorderWidth = 0
        _Celda.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        _Celda.BorderWidthBottom = 0
        _Celda.PaddingBottom = 1
        _Celda.PaddingTop = 1
        ' A fixed height of 8 points keeps every row the same size; text that needs more height is
        ' cut off instead of growing the row.
        _Celda.FixedHeight = 8
        ' The cell is returned by assigning it to the function name.
        Celda = _Celda
    End Function
    ''' <summary>
    ''' Turns a numeric reference type code into its printed name. Val reads leading digits, so "33"
    ''' and "33A" both give 33, and text without leading digits gives 0. Any code without a case
    ''' returns "".
    ''' </summary>
    Public Function Descripcion_Referencia(ByVal TipoDoc As String) As String
        Dim RetVal As String = ""
        Select Case Val(TipoDoc)
            Case 103
                RetVal = "LIQUIDACION"
            Case 110
                RetVal = "FACTURA EXPORTACIÓN ELECTRONICA"
            Case 111
                RetVal = "NOTA DÉBITO EXPORTACIÓN ELECTRÓNICA"
            Case 112
                RetVal = "NOTA CRÉDITO EXPORTACIÓN ELECTRÓNICA"
            Case 30
                RetVal = "FACTURA"
            Case 32
                RetVal = "FACTURA NO AFECTA O EXENTA"
            Case 33
                RetVal = "FACTURA ELECTRÓNICA"
            Case 34
                RetVal = "FACTURA NO AFECTA O EXENTA ELECTRÓNICA"
            Case 35
                RetVal = "BOLETA"
            Case 38
                RetVal = "BOLETA EXENTA"
            Case 39
                RetVal = "BOLETA ELECTRÓNICA"
            Case 40
                RetVal = "LIQUIDACION FACTURA"
            Case 41
                RetVal = "BOLETA EXENTA ELECTRÓNICA"
            Case 43
                RetVal = "LIQUIDACION FACTURA ELECTRÓNICA"
            Case 45
                RetVal = "FACTURA DE COMPRA"
            Case 46
                RetVal = "FACTURA DE COMPRA ELECTRÓNICA"
            Case 50
                RetVal = "GUÍA DE DESPACHO"
            Case 52
                RetVal = "GUÍA DE DESPACHO ELECTRÓNICA"
            Case 55
                RetVal = "NOTA DE DÉBITO"
            Case 56
                RetVal = "NOTA DE DÉBITO ELECTRÓNICA"
            Case 60
                RetVal = "NOTA DE CRÉDITO"
            Case 61
                RetVal = "NOTA DE CRÉDITO ELECTRÓNICA"
            Case 801
                RetVal = "ORDEN DE COMPRA"
            Case 802
                RetVal = "NOTA DE PEDIDO"
            Case 803
                RetVal = "CONTRATO"
            Case 804
                RetVal = "RESOLUCIÓN"
            Case 805
                RetVal = "PROCESO CHILECOMPRA"
            Case 806
                RetVal = "FICHA CHILECOMPRA"
            Case 807
                RetVal = "DUS"
            Case 808
                RetVal = "B/L (Conocimiento de embarque)"
            Case 809
                RetVal = "AWB (Air Will Bill)"
            Case 810
                RetVal = "MIC/DTA"
            Case 811
                RetVal = "CARTA DE PORTE"
            Case 812
                RetVal = "RESOLICIÓN DEL SNA"
            Case 813
                RetVal = "PASAPORTE"
            Case 814
                RetVal = "CERTIFICADO DE DEPÓSITO"
            Case 815
                RetVal = "VALE DE PRENDA"
        End Select
        ' Unmatched codes fall through with RetVal still at its initial empty value.
        Return RetVal
    End Function
    ''' <summary>
    ''' Joins, with no separator, the reasons of every non-null, non-numeric reference whose type
    ''' equals Ref.
    ''' </summary>
    Private Function Buscar_Referencia(_clsDocumentoDTE As xsdDTE_V10.DTEDefType, Ref As String) As String
        Dim RetVal As String = ""
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For FctRef = 0 To (_clsDocumentoDTE.Item.Referencia.Length - 1)
                If Not IsNothing(_clsDocumentoDTE.Item.Referencia(FctRef)) Then
                    If Not IsNumeric(_clsDocumentoDTE.Item.Referencia(FctRef).TpoDocRef) Then
                        ' This "=" follows Option Compare Text, so "cv" matches "CV", unlike the
                        ' Equals calls in GeneraPDF.
                        If _clsDocumentoDTE.Item.Referencia(FctRef).TpoDocRef = Ref Then
                            RetVal &= _clsDocumentoDTE.Item.Referencia(FctRef).RazonRef
                        End If
                    End If
                End If
            Next
        End If
        Return RetVal
    End Function
End Class
