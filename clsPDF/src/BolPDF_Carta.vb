' Turns the XML of an SII electronic receipt envelope into a one-page PDF built on a per-type
' template, and can also stamp an image under every page of an existing PDF file. The write-only
' properties store values in fields that GeneraPDF reads later, so they must be set before it is
' called. GeneraPDF patches the DTE tag with namespaces, deserializes the envelope, and reads only
' the first DTE in the set. It then draws the template, a PDF417 of the TED element, the header
' text, a six-column item table, the discount and the totals. The finished bytes go back through
' the ByRef array. agregarMarcaAguaImagen is shared and uses no instance state; the remaining
' functions are small helpers for text, cells and reference labels.
Option Strict Off
Imports System
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports clsValviria

Public Class BolPDF_Carta

    ' ----- Versión 00 -----

    '-------------------------------------------
    '
    ' Variables con valores típicos
    '
    '-------------------------------------------

    Private _DirPlantilla As String = ""
    Private _Giro As String = ""
    ''' <summary>
    ''' Printed after "Res." in the footer under the barcode; it stays 0 when Numero_Resolucion is
    ''' never set.
    ''' </summary>
    Private _NroResol As Integer = 0
    ''' <summary>
    ''' Printed exactly as stored, with no date parsing or reformatting, so the caller decides its
    ''' format.
    ''' </summary>
    Private _FechaRes As String = "1900-01-01"
    Private v_Ciudad As String = "Santiago, "
    Private v_Cedible As Boolean = False
    Private v_IVA As Double = 19
    Private f_IVA As String = "##\%"

    ''' <summary>
    ''' Appended right after "Verifique Documento en:" with no space in between, so any separator
    ''' has to be part of the value itself.
    ''' </summary>
    Private _www As String = ""

    '-------------------------------------------
    '
    ' Métodos para setear las variables
    '
    ' (Se agregarán los que se quieran modificar
    '-------------------------------------------

    Public WriteOnly Property Giro() As String
        Set(ByVal Value As String)
            _Giro = Value
        End Set
    End Property

    Public WriteOnly Property www() As String
        Set(ByVal Value As String)
            _www = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds only the folder. GeneraPDF adds a trailing backslash when it is missing and then
    ''' "Plantilla_&lt;type&gt;.pdf". For example, "C:\Plant" and type 39 give
    ''' "C:\Plant\Plantilla_39.pdf". When the folder is empty the bare file name is resolved against
    ''' the current directory.
    ''' </summary>
    Public WriteOnly Property DirPlantilla() As String
        Set(ByVal Value As String)
            _DirPlantilla = Value
        End Set
    End Property
    ''' <summary>
    ''' The String value is converted implicitly to the Integer field, which Option Strict Off
    ''' allows. Numeric text such as "80" stores 80, while non-numeric text throws an
    ''' InvalidCastException at assignment time.
    ''' </summary>
    Public WriteOnly Property Numero_Resolucion() As String
        Set(ByVal Value As String)
            _NroResol = Value
        End Set
    End Property
    Public WriteOnly Property Fecha_Resolucion() As String
        Set(ByVal Value As String)
            _FechaRes = Value
        End Set
    End Property
    Public WriteOnly Property Ciudad_Fecha() As String
        Set(ByVal Value As String)
            v_Ciudad = Value
        End Set
    End Property
    Public WriteOnly Property PDF_Cedible() As Boolean
        Set(ByVal Value As Boolean)
            v_Cedible = Value
        End Set
    End Property
    Public WriteOnly Property Porcentaje_IVA() As Double
        Set(ByVal Value As Double)
            v_IVA = Value
        End Set
    End Property
    Public WriteOnly Property Formato_IVA() As String
        Set(ByVal Value As String)
            f_IVA = Value
        End Set
    End Property

    '-------------------------------------------
    '
    ' Rutina principal
    '
    '-------------------------------------------
    Public Sub GeneraPDF(ByVal xmlDoc As String, ByRef PDFArray As Byte())
        Dim _clsDocumentoDTE As New xsdenvioBOLETA_V11.EnvioBOLETA

        ' The literal DTE tag is rewritten to carry the SII default namespace, so the deserializer
        ' maps the elements into the schema classes. A tag written any other way (other
        ' attributes, other quoting) is left unchanged. This modified text is also the source the
        ' TED slice is cut from later.
        xmlDoc = xmlDoc.Replace("<DTE version=""1.0"">", "<DTE version=""1.0"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns=""http://www.sii.cl/SiiDte"">")

        ' Replaces the empty instance created above. From here on every read goes through
        ' SetDTE.DTE(0), so any later DTE in the set is never rendered.
        _clsDocumentoDTE = Serializar.DesSerializeObjeto(Of xsdenvioBOLETA_V11.EnvioBOLETA)(xmlDoc)

        Dim _doc As New Document
        Dim _writer As PdfWriter
        Dim _memoryStream As New MemoryStream
        Dim _fecha As String = Nothing
        Dim Cont As Integer = 1
        Dim _RSR As String = Nothing
        ' The enum value prints as a member name such as "Item39". Stripping "Item" leaves "39",
        ' which Val turns into 39. If no leading digits remain, Val returns 0 and the template
        ' name becomes "Plantilla_0.pdf".
        Dim _TipoDTE As Integer = Val(Replace(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))

        Dim ostremisorpdf As New MemoryStream
        ' The writer is bound to ostremisorpdf, which is the stream whose bytes are returned at
        ' the end.
        _writer = PdfWriter.GetInstance(_doc, ostremisorpdf)
        ' The full template file path is built in a local, so the field keeps the folder.
        Dim _RutaPlantilla As String = Trim(_DirPlantilla)
        If _RutaPlantilla <> "" AndAlso Right(_RutaPlantilla, 1) <> "\" Then
            _RutaPlantilla &= "\"
        End If
        _RutaPlantilla &= "Plantilla_" & _TipoDTE & ".pdf"

        ' --------------------------------
        '
        ' Plantilla
        '
        ' --------------------------------

        Dim _reader As New PdfReader(_RutaPlantilla)
        Try
        ' Page 1 of the template sets the output page size, so coordinates in this method are
        ' points measured from the template's bottom-left corner.
        Dim _rect As Rectangle = _reader.GetPageSize(1)

        _doc.SetPageSize(New iTextSharp.text.Rectangle(_rect.Width, _rect.Height))
        ' The page size has to be set before Open, because the first page takes the size that is
        ' current when the document opens.
        _doc.Open()

        Dim contenido As PdfContentByte = _writer.DirectContent
        _doc.NewPage()

        Dim pagina As PdfImportedPage = _writer.GetImportedPage(_reader, 1)
        ' The imported template page is drawn first at the origin, so everything drawn afterwards
        ' lies on top of it.
        contenido.AddTemplate(pagina, 0.0F, 0.0F)

        ' --------------------------------
        '
        ' Timbre
        '
        ' --------------------------------

        Dim pdf417 As New BarcodePDF417
        ' Columns, rows, codeword length and error level together fix the PDF417 symbol layout.
        ' Level 5 is a PDF417 error-correction level.
        pdf417.CodeColumns = 18 ' Columnas
        pdf417.CodeRows = 5 ' Filas
        pdf417.LenCodewords = 999
        pdf417.ErrorLevel = 5 ' Nivel Correc

        Dim timbre As String
        ' The slice starts at "<TED", and its length is end position minus start plus 6, the
        ' length of "</TED>", so the closing tag is included. For example, "<TED" at 100 and
        ' "</TED>" at 400 give length 306, which covers characters 100 to 405. A missing "<TED"
        ' makes InStr return 0, and Mid then throws. Only CRLF pairs are removed.
        timbre = Mid(xmlDoc, InStr(1, xmlDoc, "<TED"), InStr(1, xmlDoc, "</TED>") - InStr(1, xmlDoc, "<TED") + 6).Replace(vbCrLf, "")
        Dim encodingISO As Encoding = Encoding.GetEncoding("ISO-8859-1")
        ' ISO-8859-1 maps each character to a single byte, which is what the barcode encodes.
        pdf417.Text = encodingISO.GetBytes(timbre)

        Dim pdf417Img As Image = pdf417.GetImage
        pdf417Img.SetAbsolutePosition(150.0F, 55.0F)
        ' Scaling 68% across and 120% up stretches the symbol vertically. Its bottom-left corner
        ' is fixed at (150, 55), just above the footer lines.
        pdf417Img.ScalePercent(68.0F, 120.0F)
        _doc.Add(pdf417Img)

        ' --------------------------------
        '
        ' Fonts
        '
        ' --------------------------------

        Dim bfArialPST01 As BaseFont = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)
        Dim bfArialPST02 As BaseFont = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)
        Dim bfArialPST07 As BaseFont = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)

        Dim bfArialAnchoPST01 As BaseFont = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)
        Dim bfArialNegritaPST01 As BaseFont = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)

        ' --------------------------------
        '
        ' Encabezado
        '
        ' --------------------------------

        contenido.BeginText()

        contenido.SetFontAndSize(bfArialPST01, 5)
        ' The Code 128 barcode and its caption are drawn only when the issuer RUT matches one
        ' fixed value.
        If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor = "76660180-4" Then
            Dim barra128 As New Barcode128
            barra128.StartStopText = False
            barra128.BarHeight = 100
            ' The code is the type padded to 3 digits and the folio padded to 10. For example,
            ' type 39 and folio 1234 give "039-0000001234".
            barra128.Code = Format(Val(_TipoDTE), "000") & "-" & Format(Val(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000")
            Dim DIBarra As Drawing.Image = DrawingImage(barra128.CreateDrawingImage(Drawing.Color.Black, Drawing.Color.White))
            Dim osBarra As New MemoryStream
            ' The barcode is rendered through System.Drawing, saved as PNG into a memory stream,
            ' and reloaded as an iText image.
            DIBarra.Save(osBarra, ImageFormat.Png)
            DIBarra.Dispose()
            Dim ImagenBarra128 As Image = iTextSharp.text.Image.GetInstance(osBarra.GetBuffer)
            ImagenBarra128.SetAbsolutePosition(270, 680)
            ImagenBarra128.ScalePercent(80, 30)
            _doc.Add(ImagenBarra128)
            contenido.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "BOL-" & Format(Val(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000"), 335, 675, 0)
        End If

        contenido.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "Timbre Electrónico SII", 250, 50, 0)
        contenido.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "Res. " & _NroResol & " de " & _FechaRes & " - Verifique documento: www.sii.cl", 250, 45, 0)
        contenido.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "Verifique Documento en:" & _www, 250, 40, 0)

        ' The red fill set here also colours the document-type titles below, until black is
        ' restored.
        contenido.SetFontAndSize(bfArialPST02, 12)
        contenido.SetColorFill(BaseColor.RED)
        contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "No " & Format(Val(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000"), 445, 690, 0)

        Dim documentoIngles As String = ""
        Dim cedibleIngles As String = ""
        ' Only types 39 and 41 get a title; any other type leaves both title lines blank. The type
        ' 41 title is split over two lines, at y 725 and 715.
        Select Case _TipoDTE
            Case 39
                documentoIngles = "BOLETA ELECTRONICA"
                cedibleIngles = ""
            Case 41
                documentoIngles = "BOLETA NO AFECTA O"
                cedibleIngles = "EXENTA ELECTRONICA"
        End Select
        contenido.ShowTextAligned(PdfContentByte.ALIGN_CENTER, documentoIngles, 490, 725, 0)
        contenido.ShowTextAligned(PdfContentByte.ALIGN_CENTER, cedibleIngles, 490, 715, 0)

        contenido.SetFontAndSize(bfArialPST07, 7)
        contenido.SetColorFill(BaseColor.BLACK)

        contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.RznSocRecep, 105, 626, 0)
        ' With Option Strict Off, comparing a String to Nothing treats an empty string as equal,
        ' so both empty and missing values are skipped.
        If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.DirRecep <> Nothing Then
            contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.DirRecep, 105, 615, 0)
        End If

        If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.CiudadRecep <> Nothing Then
            contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.CiudadRecep, 455, 626, 0)
        End If
        If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.CmnaRecep <> Nothing Then
            contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.CmnaRecep, 455, 615, 0)
        End If

        ' The last two characters (hyphen and check digit) are cut off, the number part is
        ' formatted with group separators, and those two characters are appended again. For
        ' example, "12345678-9" becomes "12,345,678-9" under a comma-grouping culture. A
        ' non-numeric body throws, and so does a RUT shorter than two characters.
        _RSR = Format(Convert.ToDecimal(Mid(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep, 1, Len(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep) - 2)), "#,##0")
        _RSR = _RSR & Mid(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep, Len(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep) - 1, 2)

        contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _RSR, 455, 638, 0)
        ' Printed as day/month/year in the top-left field of the receiver block.
        contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Format(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchVenc, "dd/MM/yyyy"), 105, 638, 0)

        ' For the same fixed issuer RUT this slot shows the first reference's RazonRef. Every
        ' other issuer shows its branch code there instead, unless the code equals one fixed
        ' value.
        If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor = "76660180-4" Then
            If Not IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Referencia) Then
                If Not IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Referencia(0).RazonRef) Then
                    contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.SetDTE.DTE(0).Documento.Referencia(0).RazonRef, 105, 592, 0)
                End If
            End If
        Else
            If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur <> Nothing Then
                If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur.ToString <> "99999999" Then
                    contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur, 105, 592, 0)
                End If
            End If
        End If


        ' Absolutely positioned text does not move the document's flow cursor. These 13 line
        ' breaks push that cursor down, so the detail table added later starts below the header
        ' area.
        _doc.Add(New Paragraph(New String(Chr(13), 13), New Font(Font.HELVETICA, 10)))

        ' --------------------------------
        '
        ' Detalles
        '
        ' --------------------------------

        Dim bfArialPQT07 As New Font(Font.HELVETICA, 7, 0)
        Dim bfArialPQT06 As New Font(Font.HELVETICA, 6, 0)

        contenido.SetColorFill(BaseColor.BLACK)

        ' The text block has to close before the table is added through _doc.
        contenido.EndText()

        Dim _ptDetalle As New PdfPTable(6)
        Dim _celdaDetalle As PdfPCell

        _ptDetalle.LockedWidth = True
        _ptDetalle.TotalWidth = 566
        ' The widths are relative and sum to 102 across 566 locked points. The code column
        ' therefore gets about 566×13/102 ≈ 72 points, and the description column about 281.
        _ptDetalle.SetWidths(New Single() {13, 50.6, 8.7, 7, 10, 12.7})
        _ptDetalle.SpacingAfter = 2
        _ptDetalle.SpacingBefore = 2


        Dim Afecto As Decimal = 0
        Dim Exento As Decimal = 0
        Dim Total As Decimal = 0

        ' Each pass adds exactly six cells in a fixed order: code, description, quantity, unit,
        ' price and amount. This keeps every row aligned with the six columns.
        For X = 0 To _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle.Length - 1

            ' The code cell stays blank when the price is zero, when there is no CdgItem, or when
            ' the quantity is zero. Otherwise it shows the first code's VlrCodigo.
            If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).PrcItem = 0 Then
                _celdaDetalle = New PdfPCell(New Phrase("", bfArialPQT07))
            Else
                If IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).CdgItem) Then
                    _celdaDetalle = New PdfPCell(New Phrase("", bfArialPQT07))
                Else
                    If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).QtyItem = 0 Then
                        _celdaDetalle = New PdfPCell(New Phrase("", bfArialPQT07))
                    Else
                        _celdaDetalle = New PdfPCell(New Phrase(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).CdgItem(0).VlrCodigo, bfArialPQT07))
                    End If
                End If
            End If
            _celdaDetalle.HorizontalAlignment = PdfPCell.ALIGN_LEFT
            _celdaDetalle.BorderColor = BaseColor.BLACK
            ' Zero widths on every side leave the cell without visible borders.
            _celdaDetalle.BorderWidth = 0.0
            _celdaDetalle.BorderColorBottom = BaseColor.BLACK
            _celdaDetalle.BorderWidthBottom = 0.0
            _ptDetalle.AddCell(_celdaDetalle)

            Dim NmbItem As String
            NmbItem = _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).NmbItem
            ' DscItem is appended on a second line only when it exists and differs from NmbItem,
            ' so the same text is never shown twice.
            If Not IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).DscItem) Then
                If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).NmbItem <> _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).DscItem Then
                    NmbItem = NmbItem & vbCrLf & _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).DscItem
                End If
            End If
            _celdaDetalle = New PdfPCell(New Phrase(NmbItem, bfArialPQT07))
            ' For this one issuer RUT, zero-price lines are right-aligned in the description
            ' column; every other line, and every other issuer, stays left-aligned.
            If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor = "89784800-7" Then
                If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).PrcItem = 0 Then
                    _celdaDetalle.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
                Else
                    _celdaDetalle.HorizontalAlignment = PdfPCell.ALIGN_LEFT
                End If
            Else
                _celdaDetalle.HorizontalAlignment = PdfPCell.ALIGN_LEFT
            End If
            _celdaDetalle.BorderColor = BaseColor.BLACK
            _celdaDetalle.BorderWidth = 0.0
            _celdaDetalle.BorderColorBottom = BaseColor.BLACK
            _celdaDetalle.BorderWidthBottom = 0.0
            _ptDetalle.AddCell(_celdaDetalle)


            ' Lines with price zero show no quantity, price or amount. This lets such lines act as
            ' plain text rows.
            If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).PrcItem = 0 Then
                _celdaDetalle = New PdfPCell(New Phrase("", bfArialPQT07))
            Else
                _celdaDetalle = New PdfPCell(New Phrase(Format(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).QtyItem, "#,##0.00"), bfArialPQT07))
            End If
            _celdaDetalle.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
            _celdaDetalle.BorderColor = BaseColor.BLACK
            _celdaDetalle.BorderWidth = 0.0
            _celdaDetalle.BorderColorBottom = BaseColor.BLACK
            _celdaDetalle.BorderWidthBottom = 0.0
            _ptDetalle.AddCell(_celdaDetalle)


            If IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).UnmdItem) Then
                _celdaDetalle = New PdfPCell(New Phrase("", bfArialPQT07))
            Else
                _celdaDetalle = New PdfPCell(New Phrase(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).UnmdItem, bfArialPQT07))
            End If
            _celdaDetalle.HorizontalAlignment = PdfPCell.ALIGN_LEFT
            _celdaDetalle.BorderColor = BaseColor.BLACK
            _celdaDetalle.BorderWidth = 0.0
            _celdaDetalle.BorderColorBottom = BaseColor.BLACK
            _celdaDetalle.BorderWidthBottom = 0.0
            _ptDetalle.AddCell(_celdaDetalle)

            If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).PrcItem = 0 Then
                _celdaDetalle = New PdfPCell(New Phrase("", bfArialPQT07))
            Else
                ' One fixed issuer RUT shows prices with two decimals, and every other issuer
                ' shows whole numbers. For example, 1234.56 prints as "1,234.56" or as "1,235".
                If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor = "76286198-4" Then
                    _celdaDetalle = New PdfPCell(New Phrase(Format(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).PrcItem, "#,##0.00"), bfArialPQT07))
                Else
                    _celdaDetalle = New PdfPCell(New Phrase(Format(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).PrcItem, "#,##0"), bfArialPQT07))
                End If
            End If
            _celdaDetalle.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
            _celdaDetalle.BorderColor = BaseColor.BLACK
            _celdaDetalle.BorderWidth = 0.0
            _celdaDetalle.BorderColorBottom = BaseColor.BLACK
            _celdaDetalle.BorderWidthBottom = 0.0
            _ptDetalle.AddCell(_celdaDetalle)


            If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).PrcItem = 0 Then
                _celdaDetalle = New PdfPCell(New Phrase("", bfArialPQT07))
            Else
                _celdaDetalle = New PdfPCell(New Phrase(Format(CType(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).MontoItem, Decimal), "#,##0"), bfArialPQT07))
            End If
            _celdaDetalle.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
            _celdaDetalle.BorderColor = BaseColor.BLACK
            _celdaDetalle.BorderWidth = 0.0
            _celdaDetalle.BorderColorBottom = BaseColor.BLACK
            _celdaDetalle.BorderWidthBottom = 0.0
            _ptDetalle.AddCell(_celdaDetalle)

            Dim IndExeStr As String = ""
            ' The enum name has "Item" removed, so for example "Item1" becomes "1". When
            ' IndExeSpecified is false the string stays empty.
            If _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).IndExeSpecified Then
                IndExeStr = _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).IndExe.ToString.Replace("Item", "")
            End If
            If Not IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).IndExe) Then
                ' Indicator "1" adds the amount to Exento. Anything else, including the empty
                ' unspecified case, adds it to both Total and Afecto. Total is the base used for
                ' the percentage discounts.
                If IndExeStr = "1" Then
                    Exento += _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).MontoItem
                Else
                    Total += _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).MontoItem
                    Afecto += _clsDocumentoDTE.SetDTE.DTE(0).Documento.Detalle(X).MontoItem
                End If
            End If


        Next

        ' Added after the line-break paragraph, so the table flows from the lowered cursor
        ' position.
        _doc.Add(_ptDetalle)

        ' --------------------------------
        '
        ' Descuentos
        '
        ' --------------------------------

        Dim ValorDscto As Decimal = 0
        Dim ValorRecargo As Decimal = 0
        If Not IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal) Then
            Dim tiposPorcentajeDescRecargo As New xsdDTE_V10.DTEDefTypeDocumentoDscRcgGlobal

            If tiposPorcentajeDescRecargo.IndExeDRSpecified Then
            End If
            For X = 0 To _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal.Length - 1
                ' Si el tipo de moviemiento es 
                ' Segun el DR es 0
                '    Si el tipo de movimiento es 'Descuento'
                '       Si el formato del valor es Porcentaje es 0
                '          Si el item es afecto o exento tiene determinacion
                '             Multiplicar el monto exento o el afecto por el porcentaje del descuento y sumarlo al ValorDscto
                '          Sino
                '             Multiplicar el total por el porcentaje del descuento y sumarlo al ValorDscto
                '          Si es pesos
                '             Sumar el valor al ValorDscto
                '    Sino 
                '       Sumar el valor al ValorRecargo
                If _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal(X).TpoMov = 0 Then
                    ' TpoValor 0 is applied as a percentage of a base and rounded, and any other
                    ' value is added as a plain amount. For example, Total 10000 at 15 gives 1500.
                    ' Math.Round rounds half to even, so 2500 at 0.5 gives 12.5, which becomes 12.
                    If _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal(X).TpoValor = 0 Then
                        If _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal(X).IndExeDRSpecified Then
                            If _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal(X).IndExeDR = 0 Then
                                ValorDscto += System.Math.Round(Exento * _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal(X).ValorDR / 100)
                            Else
                                ValorDscto += System.Math.Round(Total * _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal(X).ValorDR / 100)
                            End If
                        Else
                            ValorDscto += System.Math.Round(Total * _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal(X).ValorDR / 100)
                        End If
                    Else
                        ValorDscto += _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal(X).ValorDR
                    End If
                Else
                    If _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal(X).TpoMov = 0 Then
                        ValorRecargo += _clsDocumentoDTE.SetDTE.DTE(0).Documento.DscRcgGlobal(X).ValorDR
                    End If
                End If
            Next
        End If


        ' --------------------------------
        '
        ' Valores
        '
        ' --------------------------------


        Dim vbAfecto As String = Afecto
        contenido.BeginText()

        contenido.SetFontAndSize(bfArialPST07, 7)
        contenido.SetFontAndSize(bfArialPST01, 7)
        contenido.SetColorFill(BaseColor.BLACK)

        If Not IsNothing(vbAfecto) Then
            ' Labels start at x 435.968 and amounts end right-aligned at x 586. The rows sit 10
            ' points apart, from y 100 down to y 70.
            contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL Afecto", 435.968, 100, 0)
            contenido.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(vbAfecto), "#,##0"), 586, 100, 0)
        End If

        contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL Exento ", 435.968, 90, 0)
        ' The exempt line shows the header's MntExe, not the Exento sum computed from the lines,
        ' and prints 0 when MntExe is absent.
        If Not IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Totales.MntExe) Then
            contenido.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Totales.MntExe), "#,##0"), 586, 90, 0)
        Else
            contenido.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(0, "#,##0"), 586, 90, 0)
        End If

        contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Descuento ", 435.968, 80, 0)
        contenido.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(ValorDscto, "#,##0"), 586, 80, 0)

        contenido.SetFontAndSize(bfArialPST07, 8)
        contenido.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 435.968, 70, 0)
        ' The TOTAL label is always printed, but its amount appears only when MntTotal is present.
        If Not IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal) Then
            contenido.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal), "#,##0"), 586, 70, 0)
        End If

        contenido.EndText()

        ' --------------------------------
        '
        ' Cerrar
        '
        ' --------------------------------

        _writer.Flush()
        ' Closing the document writes the PDF trailer into ostremisorpdf. ToArray still works
        ' after the MemoryStream is closed, which is why the bytes are copied after Close.
        _doc.Close()
        ostremisorpdf.Close()
        PDFArray = ostremisorpdf.ToArray()
        Finally
            ' The template reader is released whether rendering succeeds or throws.
            _reader.Close()
        End Try

    End Sub

    '-------------------------------------------
    '
    ' Inserción de una imagen como marca de agua
    '
    ' strRutaFicheroOriginal: pdf sobre el que insertar la marca de agua
    ' strRutaFicheroDestino: pdf con marca de agua
    ' strRutaImagen: ruta de imagen a agregar como marca de agua
    '
    '-------------------------------------------
    Public Shared Sub agregarMarcaAguaImagen(ByVal strRutaFicheroOriginal As String, ByVal strRutaFicheroDestino As String, ByVal strRutaImagen As String)
        Dim r As PdfReader = Nothing
        Dim s As PdfStamper = Nothing
        Dim img As Image = Nothing
        Dim cb As PdfContentByte = Nothing
        Dim psize As Rectangle = Nothing
        Dim xPos As Single
        Dim yPos As Single
        Dim numberOfPages As Integer = 0
        Dim fs As FileStream = Nothing

        ' A failure after the destination file is created leaves that file on disk, since
        ' FileMode.Create has already truncated or created it.
        Try
            ' Lectura y carga de pdf original
            r = New PdfReader(strRutaFicheroOriginal)

            ' Obtención de tamaño y rotación de la primera página
            psize = r.GetPageSizeWithRotation(1)

            ' Lectura pdf original
            fs = New FileStream(strRutaFicheroDestino, FileMode.Create)
            ' The stamper copies the source pages into the destination stream and lets extra
            ' content be layered onto each page.
            s = New PdfStamper(r, fs)

            ' Carga de imagen
            img = Image.GetInstance(strRutaImagen)

            ' Reducción del tamaño de la imagen
            ' (al 50% en el eje X y al 50% en el eje Y)
            img.ScalePercent(50.0F)

            ' Cálculo de centrado horizontal
            xPos = (psize.Width - img.ScaledWidth) / 2.0F

            ' Posición vertical fija
            yPos = 200.0F

            ' Posicionar imagen
            img.SetAbsolutePosition(xPos, yPos)

            ' Aplicación de imagen a todas las páginas del documento original
            numberOfPages = r.NumberOfPages
            ' Pages are numbered from 1. GetUnderContent places the image beneath each page's
            ' existing content, so text stays visible over it.
            For i As Integer = 1 To numberOfPages Step 1

                ' Obtención de propiedades de acceso al espacio de usuario
                cb = s.GetUnderContent(i)

                ' Agregar contenido: imagen
                cb.AddImage(img)
            Next

            ' Creación del pdf
            s.Close()
            r.Close()

        Catch ex As Exception
            ' Releases the file and reader on failure before rethrowing the exception to the
            ' caller.
            If fs IsNot Nothing Then fs.Close()
            If r IsNot Nothing Then r.Close()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty string for Nothing and otherwise returns the input unchanged, so callers
    ''' can print it without a null check.
    ''' </summary>
    Public Function IMP_Dato_str(ByVal Dato As String) As String

        Dim Resultado As String = ""

        If IsNothing(Dato) Then
            Resultado = ""
        Else
            Resultado = Dato
        End If

        Return Resultado

    End Function

    ''' <summary>
    ''' Builds a borderless cell with a fixed height of 8 points and 1 point of padding above and
    ''' below. Colspan is set only for values above 1, so 0 or 1 keeps the default of a single
    ''' column.
    ''' </summary>
    Public Function Celda(ByVal Dato As String, ByVal _Font As iTextSharp.text.Font, ByVal colspan As Integer, ByVal alineacion As Integer) As iTextSharp.text.pdf.PdfPCell
        Dim _celdaEmisor As New PdfPCell()

        _celdaEmisor = New PdfPCell(New Phrase(Dato, _Font))
        If colspan > 1 Then
            _celdaEmisor.Colspan = colspan
        End If
        _celdaEmisor.HorizontalAlignment = alineacion
        _celdaEmisor.BorderWidth = 0.0F
        _celdaEmisor.BorderColorBottom = BaseColor.WHITE
        _celdaEmisor.BorderWidthBottom = 0.0F
        _celdaEmisor.PaddingBottom = 1
        _celdaEmisor.PaddingTop = 1
        _celdaEmisor.FixedHeight = 8
        Return _celdaEmisor

    End Function

    ''' <summary>
    ''' Val reads the leading digits, so "33abc" maps to 33. Codes with no case, or non-numeric text
    ''' (which Val turns into 0), return an empty string.
    ''' </summary>
    Public Function Descripcion_Referencia(ByVal TipoDoc As String) As String
        Dim _tipoDocumento As String = ""
        Select Case Val(TipoDoc)
            Case 103
                _tipoDocumento = "LIQUIDACION"
            Case 110
                _tipoDocumento = "FACTURA EXPORTACIÓN ELECTRONICA"
            Case 111
                _tipoDocumento = "NOTA DÉBITO EXPORTACIÓN ELECTRÓNICA"
            Case 112
                _tipoDocumento = "NOTA CRÉDITO EXPORTACIÓN ELECTRÓNICA"
            Case 30
                _tipoDocumento = "FACTURA"
            Case 32
                _tipoDocumento = "FACTURA NO AFECTA O EXENTA"
            Case 33
                _tipoDocumento = "FACTURA ELECTRÓNICA"
            Case 34
                _tipoDocumento = "FACTURA NO AFECTA O EXENTA ELECTRÓNICA"
            Case 35
                _tipoDocumento = "BOLETA"
            Case 38
                _tipoDocumento = "BOLETA EXENTA"
            Case 39
                _tipoDocumento = "BOLETA ELECTRÓNICA"
            Case 40
                _tipoDocumento = "LIQUIDACION FACTURA"
            Case 41
                _tipoDocumento = "BOLETA EXENTA ELECTRÓNICA"
            Case 43
                _tipoDocumento = "LIQUIDACION FACTURA ELECTRÓNICA"
            Case 45
                _tipoDocumento = "FACTURA DE COMPRA"
            Case 46
                _tipoDocumento = "FACTURA DE COMPRA ELECTRÓNICA"
            Case 48
                _tipoDocumento = "COMPROBANTE PAGO ELECTRÓNICO (TRANSBANK)"
            Case 50
                _tipoDocumento = "GUÍA DE DESPACHO"
            Case 52
                _tipoDocumento = "GUÍA DE DESPACHO ELECTRÓNICA"
            Case 55
                _tipoDocumento = "NOTA DE DÉBITO"
            Case 56
                _tipoDocumento = "NOTA DE DÉBITO ELECTRÓNICA"
            Case 60
                _tipoDocumento = "NOTA DE CRÉDITO"
            Case 61
                _tipoDocumento = "NOTA DE CRÉDITO ELECTRÓNICA"
            Case 801
                _tipoDocumento = "ORDEN DE COMPRA"
            Case 802
                _tipoDocumento = "NOTA DE PEDIDO"
            Case 803
                _tipoDocumento = "CONTRATO"
            Case 804
                _tipoDocumento = "RESOLUCIÓN"
            Case 805
                _tipoDocumento = "PROCESO CHILECOMPRA"
            Case 806
                _tipoDocumento = "FICHA CHILECOMPRA"
            Case 807
                _tipoDocumento = "DUS"
            Case 808
                _tipoDocumento = "B/L (Conocimiento de embarque)"
            Case 809
                _tipoDocumento = "AWB (Air Will Bill)"
            Case 810
                _tipoDocumento = "MIC/DTA"
            Case 811
                _tipoDocumento = "CARTA DE PORTE"
            Case 812
                _tipoDocumento = "RESOLUCIÓN DEL SNA"
            Case 813
                _tipoDocumento = "PASAPORTE"
            Case 814
                _tipoDocumento = "CERTIFICADO DE DEPÓSITO"
            Case 815
                _tipoDocumento = "VALE DE PRENDA"
        End Select

        Return _tipoDocumento

    End Function

    ''' <summary>
    ''' Joins the RazonRef of every non-null reference of the first DTE with no separator, so "A"
    ''' and "B" give "AB". When there are no references it returns an empty string.
    ''' </summary>
    Private Function Buscar_Referencia(ByVal _clsDocumentoDTE As xsdenvioBOLETA_V11.EnvioBOLETA, ByVal Ref As String) As String
        Dim _RefCom As String = ""
        If Not IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Referencia) Then
            For X = 0 To _clsDocumentoDTE.SetDTE.DTE(0).Documento.Referencia.Length - 1
                If Not IsNothing(_clsDocumentoDTE.SetDTE.DTE(0).Documento.Referencia(X)) Then
                    _RefCom = _RefCom & _clsDocumentoDTE.SetDTE.DTE(0).Documento.Referencia(X).RazonRef
                End If
            Next
        End If
        Return _RefCom
    End Function

End Class
