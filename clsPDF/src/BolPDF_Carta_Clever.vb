' Renders a Chilean electronic receipt (boleta) XML as a one-page PDF, returned to the caller as a
' byte array. GeneraPDF deserializes the envelope and uses page 1 of a per-document-type template
' PDF as the page background. It adds a PDF417 stamp built from the TED block and writes header
' text at fixed coordinates. It then lays out a six-column detail table and prints the totals. The
' write-only properties must be set before GeneraPDF runs, because they only feed values into it.
' The other members are standalone helpers: an image watermarker, small cell and text utilities,
' and lookups for reference codes and text.
Imports System.Drawing.Text
Imports System.Drawing
Imports System.Text
Imports System.IO
Imports System.Linq
Imports clsValviria

Imports iTextSharp

Imports iTextSharp.text
Imports iTextSharp.text.pdf


Imports xsdDTE_V10
Imports xsdenvioBOLETA_V11

Public Class BolPDF_Carta_Clever

    ''' <summary>
    ''' Template directory; GeneraPDF trims it, appends a backslash if missing, then appends the
    ''' file name.
    ''' </summary>
    Dim _DirPlantilla As String = ""
    Dim _Giro As String = ""
    ''' <summary>
    ''' Printed in the stamp caption as "Res. n de date"; stays 0 and "1900-01-01" unless the
    ''' properties below are set.
    ''' </summary>
    Dim _NroResol As Integer = 0
    Dim _FechaRes As String = "1900-01-01"
    Dim v_Ciudad As String = "Santiago, "
    Dim v_Cedible As Boolean = False
    Dim v_IVA As Double = 19
    Dim f_IVA As String = "##\%"
    ''' <summary>
    ''' Custom verification address; when left empty, GeneraPDF prints a fixed default address
    ''' instead.
    ''' </summary>
    Dim _www As String = ""


#Region "Propiedades"

    Public WriteOnly Property Giro() As String
        Set(ByVal value As String)
            _Giro = value
        End Set
    End Property

    Public WriteOnly Property www() As String
        Set(ByVal value As String)
            _www = value
        End Set
    End Property


    Public WriteOnly Property DirPlantilla() As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property


    ''' <summary>
    ''' The string is converted implicitly into the Integer field, so a non-numeric value throws on
    ''' assignment rather than at print time.
    ''' </summary>
    Public WriteOnly Property Numero_Resolucion() As String
        Set(ByVal value As String)
            _NroResol = value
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

    Public WriteOnly Property PDF_Cedible() As Boolean
        Set(ByVal value As Boolean)
            v_Cedible = value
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



#End Region

    ''' <summary>
    ''' Builds the PDF in memory and returns it through PDFArray. Only DTE(0) of the envelope is
    ''' read. Any missing template, missing TED block or malformed receptor RUT raises an exception,
    ''' and no partial array is returned.
    ''' </summary>
    Public Sub GeneraPDF(ByVal xmlDoc As String, ByRef PDFArray As Byte())

        Dim e As New xsdenvioBOLETA_V11.EnvioBOLETA

        ' The envelope's DTE element gets the SII namespace so that the deserializer matches the
        ' schema classes. Only the exact text `<DTE version="1.0">` is rewritten, so other spacing
        ' or attributes are left untouched.
        xmlDoc = xmlDoc.Replace("<DTE version=""1.0"">", "<DTE version=""1.0"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns=""http://www.sii.cl/SiiDte"">")
        e = clsValviria.Serializar.DesSerializeObjeto(Of xsdenvioBOLETA_V11.EnvioBOLETA)((xmlDoc))

        Dim documento As iTextSharp.text.Document = New Document()
        Dim ms As New MemoryStream
        Dim fac_elect As String = Nothing
        Dim cant_Pag As Integer = 1

        Dim TipoDoc As String = Nothing
        ' TipoDTE is a generated enum whose names look like "Item39"; stripping "Item" and
        ' applying Val gives 39, which picks the template and the title below.
        Dim result As Integer = Val(Replace(e.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))
        Dim pdfStream As Byte()
        Dim stream As New System.IO.MemoryStream
        Dim writer As PdfWriter = PdfWriter.GetInstance(documento, stream)

        Dim RutaPlantilla As String = Trim(_DirPlantilla)

        If Not RutaPlantilla.EndsWith("\") Then
            Dim dato As String
            dato = ("\")
            RutaPlantilla = RutaPlantilla & dato
        End If

        ' For example, type 39 loads "Plantilla_39.pdf" from the template directory; the field
        ' keeps the directory for the next call.
        RutaPlantilla = RutaPlantilla & "Plantilla_" & result & ".pdf"

        ' Only page 1 of the template is used, both for the page size and as the background.
        ' SetPageSize must run before Open so that the first page takes the template's size.
        Dim _reader As PdfReader = New PdfReader(RutaPlantilla)
        Dim _size As iTextSharp.text.Rectangle = _reader.GetPageSize(1)
        documento.SetPageSize(New iTextSharp.text.Rectangle(_size.Width, _size.Height))
        documento.Open()

        Dim content As PdfContentByte = writer.DirectContent
        documento.NewPage()

        Dim page As PdfImportedPage = writer.GetImportedPage(_reader, 1)
        ' The imported page is drawn at the origin, so every absolute coordinate below is measured
        ' from the template's lower-left corner.
        content.AddTemplate(page, 0, 0)

        Dim code_Z As New BarcodePDF417
        ' Fixed PDF417 geometry of 18 columns by 5 rows with error level 5; the image is later
        ' scaled unevenly (68% wide, 120% tall) to fit the stamp box.
        code_Z.CodeColumns = 18
        code_Z.CodeRows = 5
        code_Z.LenCodewords = 999
        code_Z.ErrorLevel = 5
        ' Cuts from "<TED" through the end of "</TED>" (+6 is that tag's length). For example,
        ' "<TED" at 100 and "</TED>" at 500 give 406 characters ending on the closing ">". If
        ' "<TED" is absent, InStr returns 0 and Mid throws.
        Dim code As String = Mid(xmlDoc, InStr(1, xmlDoc, "<TED"), InStr(1, xmlDoc, "</TED>") - InStr(1, xmlDoc, "<TED") + 6).Replace(vbCrLf, "")
        ' The stamp bytes are ISO-8859-1, so accented characters take one byte each in the
        ' barcode.
        Dim codeEncoding As Encoding = Encoding.GetEncoding("ISO-8859-1")
        code_Z.Text = codeEncoding.GetBytes(code)
        Dim img As iTextSharp.text.Image = code_Z.GetImage()
        img.SetAbsolutePosition((150), (417))
        img.ScalePercent(68, 120)
        documento.Add(img)

        Dim _Font As iTextSharp.text.pdf.BaseFont
        Dim _Font_Bold As iTextSharp.text.pdf.BaseFont
        Dim _Font_Neg As iTextSharp.text.pdf.BaseFont
        Dim _Font_IT As iTextSharp.text.pdf.BaseFont
        Dim _Font_BoldIT As iTextSharp.text.pdf.BaseFont

        ' All five fonts load the same Arial file from the Windows font folder without embedding
        ' it, so this file must exist on the machine that renders the PDF.
        _Font = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)
        _Font_Bold = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)
        _Font_Neg = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)
        _Font_IT = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)
        _Font_BoldIT = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)


        ' Text written to DirectContent must sit between BeginText and EndText; this block closes
        ' at the EndText after the receptor fields.
        content.BeginText()
        content.SetFontAndSize(_Font, 5)

        ' For this one emitter RUT, a Code 128 barcode and its caption are drawn near the top of
        ' the page.
        If (e.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor = "76660180-4") Then
            Dim codeQr128 As New iTextSharp.text.pdf.Barcode128
            codeQr128.StartStopText = False
            codeQr128.BarHeight = 100
            ' Type padded to 3 digits and folio padded to 10 digits: type 39 with folio 1234 gives
            ' "039-0000001234".
            codeQr128.Code = Format(Val(result), "000") & "-" & Format(Val(e.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000")
            Dim imgQr128 As System.Drawing.Image = DrawingImage(codeQr128.CreateDrawingImage(System.Drawing.Color.Black, System.Drawing.Color.White))
            Dim ms128 As New MemoryStream
            imgQr128.Save(ms128, System.Drawing.Imaging.ImageFormat.Png)
            imgQr128.Dispose()
            ' The PNG in ms128 is loaded back as an iTextSharp image so that it can be positioned
            ' like the PDF417 stamp.
            Dim instQr128 As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(ms128.GetBuffer())
            instQr128.SetAbsolutePosition(270, 680)

            instQr128.ScalePercent(80, 30)

            documento.Add(instQr128)

            ' Caption centred just below the Code 128 bar; it uses the same 10-digit folio as the
            ' barcode, for example "BOL-0000001234".
            content.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "BOL-" & Format(Val(e.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000"), 335, 678 - 3, 0)
        End If
        content.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "Timbre Electrónico SII", 250, 412 + 0, 0)
        content.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "Res. " & _NroResol & " de " & _FechaRes.ToString & " - Verifique documento: www.sii.cl", 250, 407, 0)
        ' IIf evaluates both branches, but only a non-empty _www replaces the default address.
        content.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "Verifique Documento en:" & IIf(_www = "", "http://visor.example/DTEView", _www), 250, 402, 0)

        content.SetFontAndSize(_Font_Bold, 12)
        content.SetColorFill(iTextSharp.text.BaseColor.RED)
        ' The folio is printed in red at 12 pt as "No " plus 10 digits; the fill colour stays red
        ' until it is reset below.
        content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "No " & Format(Val(e.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000"), 445, 690, 0)


        '
        'BOLETA ELECTRONICA Código SII 39
        'BOLETA NO AFECTA O EXENTA ELECTRONICA Código SII 41
        '

        Dim TdteX As String = ""
        Dim TdteY As String = ""

        ' Only types 39 and 41 get a title; any other type leaves both title lines empty.
        Select Case result
            Case 39
                TdteX = "BOLETA ELECTRONICA"
                TdteY = ""
            Case 41
                TdteX = "BOLETA NO AFECTA O"
                TdteY = "EXENTA ELECTRONICA"
        End Select


        'ESTE ES EL CARRO QUE IMPRIME EL SII
        content.ShowTextAligned(PdfContentByte.ALIGN_CENTER, TdteX, 490, 725, 0)
        content.ShowTextAligned(PdfContentByte.ALIGN_CENTER, TdteY, 490, 715, 0)


        ' Switches back to black at 7 pt for the receptor block.
        content.SetFontAndSize(_Font_Neg, 7)
        content.SetColorFill(iTextSharp.text.BaseColor.BLACK)
        Dim Ahora As String = Format(e.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchEmis, "dd/MM/yyyy")
        content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Ahora, 105, 645, 0)

        ' Formats the RUT body with thousands separators and then re-appends the last two
        ' characters. For example, "12345678-9" becomes "12,345,678" plus "-9" (the separator
        ' follows the current culture). The body must be numeric, and the RUT must be at least two
        ' characters long.
        fac_elect = Format(Convert.ToDecimal(Mid(e.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep, 1, Len(e.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep) - 2)), "#,##0")
        fac_elect = fac_elect & Mid(e.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep, Len(e.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep) - 1, 2)

        content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, fac_elect, 455, 645, 0)
        content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, e.SetDTE.DTE(0).Documento.Encabezado.Receptor.RznSocRecep, 105, 633, 0)
        ' In VB, comparing a string with Nothing treats Nothing as "", so both null and empty
        ' fields are skipped.
        If e.SetDTE.DTE(0).Documento.Encabezado.Receptor.CiudadRecep <> Nothing Then
            content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, e.SetDTE.DTE(0).Documento.Encabezado.Receptor.CiudadRecep, 455, 633, 0)
        End If

        If e.SetDTE.DTE(0).Documento.Encabezado.Receptor.DirRecep <> Nothing Then
            content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, e.SetDTE.DTE(0).Documento.Encabezado.Receptor.DirRecep, 105, 622, 0)
        End If
        If e.SetDTE.DTE(0).Documento.Encabezado.Receptor.CmnaRecep <> Nothing Then
            content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, e.SetDTE.DTE(0).Documento.Encabezado.Receptor.CmnaRecep, 455, 622, 0)
        End If

        ' Prints the RazonRef of the first reference whose CodRef is "DR", or nothing if there is
        ' none.
        content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(e.SetDTE.DTE(0).Documento, "DR"), 105, 599, 0)

        'Hay un caso particular de cliente sin RUT pero con SucursalSII, esta se agrego en Razon Social
        'Se debe buscar en Referencia
        If (e.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor = "76660180-4") Then
            If Not IsNothing(e.SetDTE.DTE(0).Documento.Referencia) Then
                If Not IsNothing(e.SetDTE.DTE(0).Documento.Referencia(0).RazonRef) Then
                    content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, e.SetDTE.DTE(0).Documento.Referencia(0).RazonRef, 105, 592, 0)
                End If
            End If
        Else
            If e.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur <> Nothing Then
                ' A branch code equal to the literal 99999999 is not printed.
                If e.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur.ToString <> "99999999" Then
                    content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, e.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur, 105, 592, 0)
                End If
            End If
        End If

        ' Thirteen empty lines at 9.5 pt push the document's flow position down, so the detail
        ' table starts below the header drawn at absolute positions.
        Dim ps As New Paragraph(New String(vbCr, 13), New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 9.5F))
        documento.Add(ps)

        'Se crea la "Fuente" para agregar los textos del detalle 

        Dim _FontDetalle10 As New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 7.0F, 0)
        Dim _FontDetalle09 As New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 6.0F, 0)

        content.SetColorFill(iTextSharp.text.BaseColor.BLACK)
        content.EndText()


        ' The columns are code, description, quantity, unit, unit price and amount, in that order.
        ' The six AddCell calls per line must keep this order, or values will land in the wrong
        ' column.
        Dim DetalleTable As New PdfPTable(6)
        Dim _PdfCell As PdfPCell

        'Tags nuevos Ley 21210
        Dim _IndExe_Consolidado_1 As Decimal = 0 'Exento
        Dim _IndExe_Consolidado As Decimal = 0 'Suma totales linea
        Dim _IndExe_Consolidado_2 As Decimal = 0 'Afecto

        DetalleTable.LockedWidth = True
        DetalleTable.TotalWidth = 566
        ' The widths are relative and sum to 102 over 566 pt, so the description gets about 566 ×
        ' 50.6 / 102 ≈ 281 pt.
        DetalleTable.SetWidths(New Single() {13, 50.6, 8.7, 7, 10, 12.7})
        DetalleTable.SpacingAfter = 2
        DetalleTable.SpacingBefore = 2


        ' An empty Detalle array skips the loop; a missing Detalle array throws here.
        Dim c As Integer = e.SetDTE.DTE(0).Documento.Detalle.Length - 1

        For i As Integer = 0 To c


            'es la 2da linea del comentario 
            If e.SetDTE.DTE(0).Documento.Detalle(i).PrcItem = 0 Then
                _PdfCell = New PdfPCell(New Phrase("", _FontDetalle10))
            Else

                If IsNothing((e.SetDTE.DTE(0).Documento.Detalle(i).CdgItem)) Then
                    _PdfCell = New PdfPCell(New Phrase("", _FontDetalle10))
                Else

                    If e.SetDTE.DTE(0).Documento.Detalle(i).QtyItem = 0 Then
                        _PdfCell = New PdfPCell(New Phrase("", _FontDetalle10))
                    Else
                        ' Only the part after the first hyphen of the first code is shown:
                        ' "ABC-123" prints "123", and "A-B-C" prints "B". A code without a hyphen
                        ' prints unchanged.
                        If e.SetDTE.DTE(0).Documento.Detalle(i).CdgItem(0).VlrCodigo.Split("-").Count > 1 Then
                            _PdfCell = New PdfPCell(New Phrase(e.SetDTE.DTE(0).Documento.Detalle(i).CdgItem(0).VlrCodigo.Split("-")(1), _FontDetalle10))

                        Else
                            _PdfCell = New PdfPCell(New Phrase(e.SetDTE.DTE(0).Documento.Detalle(i).CdgItem(0).VlrCodigo, _FontDetalle10))
                        End If
                    End If
                End If
            End If
            _PdfCell.HorizontalAlignment = Element.ALIGN_LEFT

            _PdfCell.BorderColor = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidth = 0
            _PdfCell.BorderColorBottom = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidthBottom = 0
            DetalleTable.AddCell(_PdfCell)

            Dim lin_det = e.SetDTE.DTE(0).Documento.Detalle(i).NmbItem
            If Not IsNothing(e.SetDTE.DTE(0).Documento.Detalle(i).DscItem) Then
                ' The description is added on a second line only when it differs from the item
                ' name, so identical text is not printed twice.
                If e.SetDTE.DTE(0).Documento.Detalle(i).NmbItem <> e.SetDTE.DTE(0).Documento.Detalle(i).DscItem Then
                    lin_det = lin_det & vbNewLine & e.SetDTE.DTE(0).Documento.Detalle(i).DscItem
                End If
            End If

            _PdfCell = New PdfPCell(New Phrase(lin_det, _FontDetalle10))
            ' For this emitter, zero-price lines are right-aligned in the description column; all
            ' other lines are left-aligned.
            If e.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor = "89784800-7" Then
                If e.SetDTE.DTE(0).Documento.Detalle(i).PrcItem = 0 Then
                    _PdfCell.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
                Else
                    _PdfCell.HorizontalAlignment = PdfPCell.ALIGN_LEFT
                End If
            Else
                _PdfCell.HorizontalAlignment = PdfPCell.ALIGN_LEFT
            End If

            _PdfCell.BorderColor = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidth = 0
            _PdfCell.BorderColorBottom = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidthBottom = 0
            DetalleTable.AddCell(_PdfCell)

            ' Zero-price lines leave quantity, price and amount blank, so they show only text in
            ' the description column.
            If e.SetDTE.DTE(0).Documento.Detalle(i).PrcItem = 0 Then
                _PdfCell = New PdfPCell(New Phrase("", _FontDetalle10))
            Else

                _PdfCell = New PdfPCell(New Phrase(Format(e.SetDTE.DTE(0).Documento.Detalle(i).QtyItem, "#,##0.00"), _FontDetalle10))

            End If
            _PdfCell.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
            _PdfCell.BorderColor = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidth = 0
            _PdfCell.BorderColorBottom = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidthBottom = 0

            DetalleTable.AddCell(_PdfCell)


            If IsNothing(e.SetDTE.DTE(0).Documento.Detalle(i).UnmdItem) Then
                _PdfCell = New PdfPCell(New Phrase("", _FontDetalle10))
            Else
                _PdfCell = New PdfPCell(New Phrase(e.SetDTE.DTE(0).Documento.Detalle(i).UnmdItem, _FontDetalle10))
            End If
            _PdfCell.HorizontalAlignment = PdfPCell.ALIGN_LEFT
            _PdfCell.BorderColor = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidth = 0
            _PdfCell.BorderColorBottom = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidthBottom = 0
            DetalleTable.AddCell(_PdfCell)

            If e.SetDTE.DTE(0).Documento.Detalle(i).PrcItem = 0 Then
                _PdfCell = New PdfPCell(New Phrase("", _FontDetalle10))
            Else

                ' Only this emitter shows unit prices with two decimals; all others are rounded to
                ' whole numbers by "#,##0".
                If e.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor = "76286198-4" Then
                    _PdfCell = New PdfPCell(New Phrase(Format(e.SetDTE.DTE(0).Documento.Detalle(i).PrcItem, "#,##0.00"), _FontDetalle10))
                Else
                    _PdfCell = New PdfPCell(New Phrase(Format(e.SetDTE.DTE(0).Documento.Detalle(i).PrcItem, "#,##0"), _FontDetalle10))
                End If
            End If
            _PdfCell.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
            _PdfCell.BorderColor = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidth = 0
            _PdfCell.BorderColorBottom = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidthBottom = 0
            DetalleTable.AddCell(_PdfCell)

            If e.SetDTE.DTE(0).Documento.Detalle(i).PrcItem = 0 Then
                _PdfCell = New PdfPCell(New Phrase("", _FontDetalle10))
            Else

                _PdfCell = New PdfPCell(New Phrase(Format(CDec(e.SetDTE.DTE(0).Documento.Detalle(i).MontoItem), "#,##0"), _FontDetalle10))

            End If
            _PdfCell.HorizontalAlignment = PdfPCell.ALIGN_RIGHT
            _PdfCell.BorderColor = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidth = 0
            _PdfCell.BorderColorBottom = iTextSharp.text.BaseColor.BLACK
            _PdfCell.BorderWidthBottom = 0
            DetalleTable.AddCell(_PdfCell)

            Dim IndExeItem As String = ""
            If e.SetDTE.DTE(0).Documento.Detalle(i).IndExeSpecified Then
                ' The enum name "Item1" becomes "1". When IndExe is not specified, IndExeItem
                ' stays "" and the line counts as afecto below.
                IndExeItem = e.SetDTE.DTE(0).Documento.Detalle(i).IndExe.ToString.Replace("Item", "")
            End If

            If Not IsNothing((e.SetDTE.DTE(0).Documento.Detalle(i).IndExe)) Then
                'SUBTOTAL ANTICIPO
                If IndExeItem = "1" Then
                    _IndExe_Consolidado_1 += e.SetDTE.DTE(0).Documento.Detalle(i).MontoItem
                Else
                    _IndExe_Consolidado_2 += e.SetDTE.DTE(0).Documento.Detalle(i).MontoItem
                End If
                _IndExe_Consolidado += e.SetDTE.DTE(0).Documento.Detalle(i).MontoItem
            End If

        Next
        ' Adding the table lets the document flow it from the position left by the blank
        ' paragraph, and it breaks onto a new page if it overflows.
        documento.Add(DetalleTable)


        'Descuentos/Recargos Globales
        Dim TotDrExe As Decimal = 0
        Dim TotDrExeAnt As Decimal = 0

        If Not IsNothing(e.SetDTE.DTE(0).Documento.DscRcgGlobal) Then
            Dim Descuentos As New xsdDTE_V10.DTEDefTypeDocumentoDscRcgGlobal
            If Descuentos.IndExeDRSpecified Then

            End If

            Dim a As Integer
            For a = 0 To e.SetDTE.DTE(0).Documento.DscRcgGlobal.Length - 1

                If e.SetDTE.DTE(0).Documento.DscRcgGlobal(a).TpoMov = xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDscRcgGlobalTpoMov.D Then 'Descuento
                    ' A percentage discount is applied to the subtotal chosen by IndExeDR and
                    ' rounded. For example, 10,000 × 15 / 100 = 1,500. Decimal Math.Round rounds
                    ' to even, so 12.5 becomes 12.
                    If e.SetDTE.DTE(0).Documento.DscRcgGlobal(a).TpoValor = xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDscRcgGlobalTpoValor.Item Then '("%")
                        'Descuentos al total del exento
                        If e.SetDTE.DTE(0).Documento.DscRcgGlobal(a).IndExeDRSpecified Then
                            If e.SetDTE.DTE(0).Documento.DscRcgGlobal(a).IndExeDR = xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDscRcgGlobalIndExeDR.Item1 Then
                                TotDrExe += Math.Round(((_IndExe_Consolidado_1 * e.SetDTE.DTE(0).Documento.DscRcgGlobal(a).ValorDR) / 100))
                            Else 'Descuentos al afecto.. pero se almacena en el exento
                                TotDrExe += Math.Round(((_IndExe_Consolidado_2 * e.SetDTE.DTE(0).Documento.DscRcgGlobal(a).ValorDR) / 100))
                            End If
                        Else
                            'Todo descuento que afecta a un valor neto, va siempre con el IndExe = 0=Afecto
                            TotDrExe += Math.Round(((_IndExe_Consolidado_2 * e.SetDTE.DTE(0).Documento.DscRcgGlobal(a).ValorDR) / 100))
                        End If

                    Else
                        'Descuentos al total del exento
                        TotDrExe += e.SetDTE.DTE(0).Documento.DscRcgGlobal(a).ValorDR
                    End If
                Else 'Cargos se descuentan siempre
                    If e.SetDTE.DTE(0).Documento.DscRcgGlobal(a).TpoMov = xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDscRcgGlobalTpoMov.D Then
                        TotDrExeAnt = (TotDrExeAnt + e.SetDTE.DTE(0).Documento.DscRcgGlobal(a).ValorDR)
                    End If
                End If

            Next
        End If
        Dim Fon_Pa As String = (_IndExe_Consolidado)

        ' A second text block for the totals area; the font is set twice and the last call
        ' (regular, 7 pt) is the one in effect.
        content.BeginText()
        content.SetFontAndSize(_Font_Neg, 7)
        content.SetFontAndSize(_Font, 7)

        content.SetColorFill(iTextSharp.text.BaseColor.BLACK)


        'Aqui se imprime el "Exento"
        content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL Exento ", 450, 450, 0)
        ' Both amounts are right-aligned at x = 586, so their last digit lines up with the right
        ' edge of the totals column.
        If Not IsNothing(e.SetDTE.DTE(0).Documento.Encabezado.Totales.MntExe) Then
            content.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(e.SetDTE.DTE(0).Documento.Encabezado.Totales.MntExe), "#,##0"), 586, 450 + 7, 0)
        Else
            content.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(0, "#,##0"), 586, 450, 0)
        End If

        'IMPRIMO TOTAL
        content.SetFontAndSize(_Font_Neg, 8)
        content.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 420, 0)
        If Not IsNothing(e.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal) Then
            content.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(e.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal), "#,##0"), 586, 420 + 7, 0)
        End If

        content.EndText()


        ' Closing the document writes the PDF trailer into the stream, so this must happen before
        ' the bytes are read. The template reader is released after the writer is done with its
        ' imported page.
        writer.Flush()
        documento.Close()
        _reader.Close()
        stream.Close()

        ' MemoryStream.ToArray still returns the contents after the stream is closed, so the bytes
        ' are copied here.
        PDFArray = stream.ToArray

    End Sub

    ''' <summary>
    ''' Copies a PDF to a new file and draws an image under the content of every page. The image is
    ''' scaled to 50%, centred using the width of page 1 (taking rotation into account) and placed
    ''' 200 pt from the bottom. An existing destination file is overwritten.
    ''' </summary>
    Public Shared Sub agregarMarcaAguaImagen(ByVal strRutaFicheroOriginal As String, _
                                             ByVal strRutaFicheroDestino As String, _
                                             ByVal strRutaImagen As String)

        Dim objLector As iTextSharp.text.pdf.PdfReader = Nothing
        Dim objEscritor As iTextSharp.text.pdf.PdfStamper = Nothing
        Dim fsDestino As FileStream = Nothing

        Dim imgMarcaAgua As iTextSharp.text.Image = Nothing
        Dim contenidoPaginas As iTextSharp.text.pdf.PdfContentByte = Nothing
        Dim rectanguloPagina As iTextSharp.text.Rectangle = Nothing

        Dim posicionAncho, posicionAltura As Single
        Dim numeroPagina As Integer = 0

        Try

            objLector = New iTextSharp.text.pdf.PdfReader(strRutaFicheroOriginal)
            rectanguloPagina = objLector.GetPageSizeWithRotation(1)
            fsDestino = New FileStream(strRutaFicheroDestino, FileMode.Create)
            objEscritor = New iTextSharp.text.pdf.PdfStamper(objLector, fsDestino)

            imgMarcaAgua = iTextSharp.text.Image.GetInstance(strRutaImagen)
            imgMarcaAgua.ScalePercent(50)

            posicionAncho = (rectanguloPagina.Width - imgMarcaAgua.ScaledWidth) / 2
            posicionAltura = 200

            imgMarcaAgua.SetAbsolutePosition(posicionAncho, posicionAltura)

            numeroPagina = objLector.NumberOfPages

            For i As Integer = 1 To numeroPagina
                ' Under-content places the image beneath the existing page content, so the page's
                ' text stays on top.
                contenidoPaginas = objEscritor.GetUnderContent(i)
                contenidoPaginas.AddImage(imgMarcaAgua)
            Next i

        Catch objError As Exception
            Throw objError
        Finally
            ' The stamper is closed first because closing it writes the output. The nested Finally
            ' still closes the file stream and the reader if that close throws.
            Try
                If objEscritor IsNot Nothing Then objEscritor.Close()
            Finally
                If fsDestino IsNot Nothing Then fsDestino.Close()
                If objLector IsNot Nothing Then objLector.Close()
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" for Nothing and the string itself otherwise, so callers can print optional fields
    ''' without a null check.
    ''' </summary>
    Public Function IMP_Dato_str(ByVal Dato As String) As String

        Dim obs As String
        obs = ""

        If IsNothing(Dato) Then
            IMP_Dato_str = obs
            Exit Function
        End If

        obs = Dato
        IMP_Dato_str = obs

    End Function

    ''' <summary>
    ''' Builds a borderless cell, 8 pt high with 1 pt top and bottom padding. A colspan of 1 or less
    ''' leaves the default span of one column.
    ''' </summary>
    Public Function Celda(ByVal Dato As String, _Font As iTextSharp.text.Font, colspan As Integer, ByVal alineacion As Integer) As PdfPCell

        Dim _PdfCell As New PdfPCell

        _PdfCell = New PdfPCell(New Phrase(Dato, _Font))
        If colspan > 1 Then
            _PdfCell.Colspan = colspan
        End If
        _PdfCell.HorizontalAlignment = alineacion
        _PdfCell.BorderWidth = 0
        _PdfCell.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        _PdfCell.BorderWidthBottom = 0
        _PdfCell.PaddingBottom = 1
        _PdfCell.PaddingTop = 1
        _PdfCell.FixedHeight = 8
        Celda = _PdfCell


    End Function

  ''' <summary>
  ''' Val reads the leading number, so "33" and "33abc" both give FACTURA ELECTRÓNICA. Unknown or
  ''' non-numeric codes (Val gives 0) return "".
  ''' </summary>
  Public Function Descripcion_Referencia(ByVal TipoDoc As String) As String
    Descripcion_Referencia = ""

    Select Case Val(TipoDoc)

      Case 103
        Descripcion_Referencia = "LIQUIDACION"
      Case 110
        Descripcion_Referencia = "FACTURA EXPORTACIÓN ELECTRONICA"

      Case 111
        Descripcion_Referencia = "NOTA DÉBITO EXPORTACIÓN ELECTRÓNICA"

      Case 112
        Descripcion_Referencia = "NOTA CRÉDITO EXPORTACIÓN ELECTRÓNICA"

      Case 30
        Descripcion_Referencia = "FACTURA"

      Case 32
        Descripcion_Referencia = "FACTURA NO AFECTA O EXENTA"

      Case 33
        Descripcion_Referencia = "FACTURA ELECTRÓNICA"

      Case 34
        Descripcion_Referencia = "FACTURA NO AFECTA O EXENTA ELECTRÓNICA"

      Case 35
        Descripcion_Referencia = "BOLETA"

      Case 38
        Descripcion_Referencia = "BOLETA EXENTA"

      Case 39
        Descripcion_Referencia = "BOLETA ELECTRÓNICA"

      Case 40
        Descripcion_Referencia = "LIQUIDACION FACTURA"

      Case 41
        Descripcion_Referencia = "BOLETA EXENTA ELECTRÓNICA"

      Case 43
        Descripcion_Referencia = "LIQUIDACION FACTURA ELECTRÓNICA"

      Case 45
        Descripcion_Referencia = "FACTURA DE COMPRA"

      Case 46
        Descripcion_Referencia = "FACTURA DE COMPRA ELECTRÓNICA"

      Case 48
        Descripcion_Referencia = "COMPROBANTE PAGO ELECTRÓNICO (TRANSBANK)"

      Case 50
        Descripcion_Referencia = "GUÍA DE DESPACHO"

      Case 52
        Descripcion_Referencia = "GUÍA DE DESPACHO ELECTRÓNICA"

      Case 55
        Descripcion_Referencia = "NOTA DE DÉBITO"

      Case 56
        Descripcion_Referencia = "NOTA DE DÉBITO ELECTRÓNICA"

      Case 60
        Descripcion_Referencia = "NOTA DE CRÉDITO"

      Case 61
        Descripcion_Referencia = "NOTA DE CRÉDITO ELECTRÓNICA"

      Case 801
        Descripcion_Referencia = "ORDEN DE COMPRA"

      Case 802
        Descripcion_Referencia = "NOTA DE PEDIDO"

      Case 803
        Descripcion_Referencia = "CONTRATO"

      Case 804
        Descripcion_Referencia = "RESOLUCIÓN"

      Case 805
        Descripcion_Referencia = "PROCESO CHILECOMPRA"

      Case 806
        Descripcion_Referencia = "FICHA CHILECOMPRA"

      Case 807
        Descripcion_Referencia = "DUS"

      Case 808
        Descripcion_Referencia = "B/L (Conocimiento de embarque)"

      Case 809
        Descripcion_Referencia = "AWB (Air Will Bill)"

      Case 810
        Descripcion_Referencia = "MIC/DTA"

      Case 811
        Descripcion_Referencia = "CARTA DE PORTE"

      Case 812
        Descripcion_Referencia = "RESOLUCIÓN DEL SNA"

      Case 813
        Descripcion_Referencia = "PASAPORTE"

      Case 814
        Descripcion_Referencia = "CERTIFICADO DE DEPÓSITO"

      Case 815
        Descripcion_Referencia = "VALE DE PRENDA"

    End Select
  End Function

  ''' <summary>
  ''' Returns the RazonRef of the first non-null reference whose CodRef equals RefaBuscar, or ""
  ''' when there are no references or none match.
  ''' </summary>
  Private Function Buscar_Referencia(_Documento As xsdenvioBOLETA_V11.BOLETADefTypeDocumento, RefaBuscar As String) As String
    Buscar_Referencia = ""

    If Not IsNothing(_Documento.Referencia) Then
      For Each Row As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoReferencia In _Documento.Referencia
        If Not IsNothing(Row) Then
          If Row.CodRef = RefaBuscar Then
            Buscar_Referencia = Row.RazonRef
            Exit Function
          End If
        End If
      Next
    End If
  End Function

End Class
