' Renders an electronic tax document (DTE), given as XML text, into PDF bytes by drawing text, a
' PDF417 stamp and tables over the first page of a template chosen by document type. Callers set
' the write-only properties first; GeneraPDF reads them while it deserializes the XML, imports the
' template page and draws the header and receiver fields in absolute coordinates. It then lays out
' the reference and detail tables in document flow and draws a totals block specific to the
' document type. The finished bytes come back through the ByRef array. Celda,
' Descripcion_Referencia and Buscar_Referencia are helpers for those steps; agregarMarcaAguaImagen
' stamps an image behind every page of an existing PDF file, and MontoEscrito spells a whole
' number in Spanish words by recursion.
Imports xsdDTE_V10
Imports iTextSharp
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.IO
''' <summary>
''' Holds layout settings in fields that only the property setters change; GeneraPDF keeps all its
''' working state in locals, so one configured instance can render several documents in turn.
''' </summary>
Public Class GenPDF_TORMEBEX
    ''' <summary>
    ''' Folder of the template files. GeneraPDF trims it and adds a trailing backslash when one is
    ''' missing, so callers may give it either way.
    ''' </summary>
    Private _DirPlantilla As String = ""
    Public WriteOnly Property DirPlantilla() As String
        Set(ByVal value As String)
            Me._DirPlantilla = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as Integer while the property takes a String, so the setter relies on implicit
    ''' conversion; a non-numeric string fails at assignment, not when the PDF is drawn.
    ''' </summary>
    Private _NroResol As Integer = 0
    Public WriteOnly Property Numero_Resolucion() As String
        Set(ByVal value As String)
            Me._NroResol = value
        End Set
    End Property
    ''' <summary>
    ''' Printed verbatim after "de" in the resolution line under the barcode; it is never parsed, so
    ''' whatever date format the caller passes appears as given.
    ''' </summary>
    Private _FechaRes As String = "1900-01-01"
    Public WriteOnly Property Fecha_Resolucion() As String
        Set(ByVal value As String)
            Me._FechaRes = value
        End Set
    End Property
    Private v_Ciudad As String = "Santiago, "
    Public WriteOnly Property Ciudad_Fecha() As String
        Set(ByVal value As String)
            Me.v_Ciudad = value
        End Set

    End Property
    ''' <summary>
    ''' Only affects document types 52, 33 and 34, where it adds a red stamp near the bottom edge of
    ''' the page.
    ''' </summary>
    Private v_Cedible As Boolean = False
    Public WriteOnly Property PDF_Cedible() As Boolean
        Set(ByVal value As Boolean)
            Me.v_Cedible = value
        End Set
    End Property
    ''' <summary>
    ''' Used only as printed text through f_IVA. Every tax amount on the page comes from the XML
    ''' totals, so changing this rate recomputes nothing.
    ''' </summary>
    Private v_IVA As Double = 19
    Public WriteOnly Property Porcentaje_IVA() As Double
        Set(ByVal value As Double)
            Me.v_IVA = value
        End Set
    End Property
    ''' <summary>
    ''' The backslash makes "%" a literal character; an unescaped "%" in a VB Format pattern
    ''' multiplies by 100. With the defaults, Format(19, "##\%") gives "19%".
    ''' </summary>
    Private f_IVA As String = "##\%"
    Public WriteOnly Property Formato_IVA() As String
        Set(ByVal value As String)
            Me.f_IVA = value
        End Set
    End Property
    Private _Observaciones As String = ""

    ''' <summary>
    ''' xmlDoc must be DTE XML with a TED element and a non-null Detalle array, and DirPlantilla
    ''' must hold Plantilla_&lt;type&gt;.pdf for its TipoDTE. PDFArray is replaced with the complete
    ''' PDF file bytes.
    ''' </summary>
    Public Sub GeneraPDF(ByVal xmlDoc As String, ByRef PDFArray As Byte())
        Dim _clsDocumentoDTE As New xsdDTE_V10.DTEDefType
        ' Adds namespace declarations to the root so the deserializer, which expects the schema
        ' namespace, accepts documents emitted without it. Only the exact text <DTE version="1.0">
        ' is matched; a root with other attributes or spacing passes through unchanged.
        xmlDoc = xmlDoc.Replace("<DTE version=""1.0"">", "<DTE version=""1.0"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns=""http://www.sii.cl/SiiDte"">")
        ' Everything below reads the deserialized object's Item as the document body: Encabezado,
        ' Detalle, Referencia, DscRcgGlobal.
        _clsDocumentoDTE = clsValviria.Serializar.DesSerializeObjeto(Of DTEDefType)(xmlDoc)
        Dim myDocumento As New Document
        Dim myMS As New MemoryStream
        Dim tType As String = Nothing
        Dim Contador As Integer = 1
        Dim Referencia As String = Nothing
        ' The TipoDTE enum member names look like "Item33", so removing "Item" and applying Val
        ' gives 33. A name with no leading digits gives 0, and then a template named
        ' Plantilla_0.pdf is looked for.
        Dim IdDoc As Integer = Val(Replace(_clsDocumentoDTE.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))

        Dim msPdf As New MemoryStream
        ' The writer must be bound to the document before Open; all page content then accumulates
        ' in msPdf until the document is closed.
        Dim writer As PdfWriter = PdfWriter.GetInstance(myDocumento, msPdf)

        '** Drectorios de la configuración
        Dim RutaPlantilla As String = Trim(_DirPlantilla)
        ' Without the separator the file name would be glued to the last folder name.
        If Right(RutaPlantilla, 1) <> "\" Then RutaPlantilla += "\"
        ' The full template path is built in a local, e.g. folder\Plantilla_33.pdf for an
        ' invoice, so the field keeps the folder. Each document
        ' type needs its own template file.
        RutaPlantilla += "Plantilla_" & IdDoc & ".pdf"


        '* PLANTILLA DE DATOS 
        Dim reader As PdfReader = New PdfReader(RutaPlantilla)
        ' The output page copies the size of the template's first page, so the hard-coded
        ' coordinates below line up with the template's printed boxes.
        Dim size As Rectangle = reader.GetPageSize(1)
        myDocumento.SetPageSize(New Rectangle(size.Width, size.Height))
        myDocumento.Open()
        Dim cb As PdfContentByte = writer.DirectContent
        myDocumento.NewPage()
        ' Only page 1 of the template is imported. It is drawn at the origin as the background,
        ' and every later coordinate is in points measured from its lower-left corner.
        Dim page As PdfImportedPage = writer.GetImportedPage(reader, 1)
        cb.AddTemplate(page, 0, 0)

        'Timbre Electrónico
        Dim barcode As New iTextSharp.text.pdf.BarcodePDF417
        barcode.CodeColumns = 18
        barcode.CodeRows = 5
        barcode.LenCodewords = 999
        ' ErrorLevel is the PDF417 error-correction level; higher levels add recovery codewords
        ' and enlarge the symbol that is placed and scaled below.
        barcode.ErrorLevel = 5

        '' DATOS TED  
        Dim TedTmp As String = Microsoft.VisualBasic.Mid(xmlDoc, InStr(1, xmlDoc, "<TED"), _
                                                    InStr(1, xmlDoc, "</TED>") - InStr(1, xmlDoc, "<TED") + Len("</TED>")).Replace(vbCrLf, "")

        ' ISO-8859-1 maps each accented character to a single byte, and the barcode encodes
        ' exactly these bytes.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
        barcode.Text = enc.GetBytes(TedTmp)

        Dim codeImage As iTextSharp.text.Image = barcode.GetImage()
        ' The position is absolute from the lower-left corner, so adding the image to the document
        ' does not move the flow cursor. ScalePercent(60, 110) narrows the symbol and stretches it
        ' vertically.
        codeImage.SetAbsolutePosition(20, 30)
        codeImage.ScalePercent(60, 110)

        myDocumento.Add(codeImage)

        '* Caja de TEXTO
        ' Declaraciones
        Dim bf As iTextSharp.text.pdf.BaseFont
        ' The Courier faces are built-in PDF fonts and need no file.
        bf = iTextSharp.text.pdf.BaseFont.CreateFont(iTextSharp.text.pdf.BaseFont.COURIER, "Cp1252", iTextSharp.text.pdf.BaseFont.NOT_EMBEDDED)
        Dim bfb As iTextSharp.text.pdf.BaseFont
        bfb = iTextSharp.text.pdf.BaseFont.CreateFont(iTextSharp.text.pdf.BaseFont.COURIER_BOLD, "Cp1252", iTextSharp.text.pdf.BaseFont.NOT_EMBEDDED)
        Dim bfcn As iTextSharp.text.pdf.BaseFont
        ' The Arial file is read from the Windows font folder with Identity-H encoding, so
        ' rendering needs that file on the machine. Most data fields and totals are drawn with it.
        bfcn = iTextSharp.text.pdf.BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", "Identity-H", iTextSharp.text.pdf.BaseFont.NOT_EMBEDDED)
        Dim bfico As iTextSharp.text.pdf.BaseFont
        bfico = iTextSharp.text.pdf.BaseFont.CreateFont(iTextSharp.text.pdf.BaseFont.COURIER_OBLIQUE, "Cp1252", iTextSharp.text.pdf.BaseFont.NOT_EMBEDDED)
        Dim bfbt As iTextSharp.text.pdf.BaseFont
        bfbt = iTextSharp.text.pdf.BaseFont.CreateFont(iTextSharp.text.pdf.BaseFont.TIMES_BOLD, "Cp1252", iTextSharp.text.pdf.BaseFont.NOT_EMBEDDED)
        '------
        cb.BeginText()

        'Resolución SII
        cb.SetFontAndSize(bf, 5)
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Timbre Electrónico SII", 77, 25, 0)
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Res. " & _NroResol & " de " & _FechaRes & " - Verifique documento: www.sii.cl", 35, 20, 0)

        'Numero de factura
        cb.SetFontAndSize(bfb, 12)
        cb.SetColorFill(BaseColor.RED)
        ' Val strips the folio to a number and the pattern pads it to ten digits: folio "123"
        ' prints as "No 0000000123". The red fill stays active until the next SetColorFill.
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "No " & (Format(Val(_clsDocumentoDTE.Item.Encabezado.IdDoc.Folio), "0000000000")), 445, 690, 0)

        'Agregar Folio del Documento
        Dim strDocumento As String = ""
        Dim strDocumento2 As String = ""
        ' Types outside these cases leave both strings empty, so nothing is printed in the title
        ' box.
        Select Case IdDoc
            Case 33
                strDocumento = "FACTURA ELECTRONICA"
                strDocumento2 = ""
            Case 34
                strDocumento = "FACTURA NO AFECTA O"
                strDocumento2 = "EXENTA ELECTRONICA"
            Case 46
                strDocumento = "FACTURA DE COMPRA"
                strDocumento2 = "ELECTRONICA"
            Case 52
                strDocumento = "GUIA DE DESPACHO"
                strDocumento2 = "ELECTRONICA"
            Case 56
                strDocumento = "NOTA DE DEBITO"
                strDocumento2 = "ELECTRONICA"
            Case 61
                strDocumento = "NOTA DE CREDITO"
                strDocumento2 = "ELECTRONICA"
            Case 110
                strDocumento = "FACTURA DE EXPORTACION"
                strDocumento2 = "ELECTRONICA"
            Case 111
                strDocumento = "NOTA DE DEBITO DE"
                strDocumento2 = "EXPORTACIÓN ELECTRONICA"
            Case 112
                strDocumento = "NOTA DE CREDITO DE"
                strDocumento2 = "EXPORTACION ELECTRONICA"
        End Select

        ' With center alignment, x = 490 is the middle of the title box, so titles of any length
        ' stay centred.
        cb.ShowTextAligned(PdfContentByte.ALIGN_CENTER, strDocumento, 490, 725, 0)
        cb.ShowTextAligned(PdfContentByte.ALIGN_CENTER, strDocumento2, 490, 715, 0)

        '* Datos de la VENTA en Linea
        cb.SetFontAndSize(bfcn, 7)
        ' Resets the fill from the red used for the folio and title.
        cb.SetColorFill(BaseColor.BLACK)

        ' Free-text header fields are stored as Referencia entries with a non-numeric code such as
        ' "FRP" or "BUL". A code that is absent yields an empty string, which draws nothing at
        ' that spot.
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "FRP"), 76.5792, 174.6064, 0) ''Pedido
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "NAV"), 55.2312, 186.0184, 0) ''Fax

        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "BUL"), 49.3992, 151.9048, 0) 'BULTOS
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "KIL"), 289.3608, 152.3272, 0) 'Kilos
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "ORG"), 50.22, 140.6152, 0) 'ORIGEN
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "DST"), 280.584, 140.608, 0) 'DESTINO
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "PAI"), 45.1944, 130.2, 0) 'PAIS COMPRADOR
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "MON"), 306.324, 96.32, 0) 'TIPO MONEDA
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "TCP"), 57.744, 119, 0) 'TIPO CAMBIO
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "OBS"), 300.0384, 130.2, 0) 'OBSERVACIONES
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "TRP"), 282.456, 163.216, 0) 'TIPO DE TRANSPORTE
        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Buscar_Referencia(_clsDocumentoDTE, "EMC"), 296.9064, 119, 0) 'EMBARCADO EN

        ' Datos del Cliente
        If (IdDoc = 110 Or IdDoc = 111 Or IdDoc = 112) Then
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.RznSocRecep, 95, 645, 0)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.RUTRecep, 105, 635, 0)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.DirRecep, 103, 624, 0)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.CiudadRecep, 130, 613, 0)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.CmnaRecep, 85, 602, 0)
        Else
            ' Type 45 prints only the receiver's name. This Select has no title for 45 and no
            ' totals branch for it.
            If IdDoc = 45 Then ''Codigo para documento de compra
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.RznSocRecep, 108, 616, 0)
            Else
                ' Splits the RUT before its last two characters, formats the numeric body with
                ' grouping and re-appends the tail. "12345678-9" gives "12,345,678" + "-9", with
                ' the group separator depending on the current culture. A body that is not
                ' numeric, or a RUT shorter than two characters, makes the conversion fail.
                Referencia = Format(Convert.ToDecimal(Mid(_clsDocumentoDTE.Item.Encabezado.Receptor.RUTRecep, 1, Len(_clsDocumentoDTE.Item.Encabezado.Receptor.RUTRecep()) - 2)), "#,##0")
                Referencia += Mid(_clsDocumentoDTE.Item.Encabezado.Receptor.RUTRecep, Len(_clsDocumentoDTE.Item.Encabezado.Receptor.RUTRecep) - 1, 2)

                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Referencia, 84, 646, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.RznSocRecep, 84, 635, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.GiroRecep, 84, 624, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.DirRecep, 84, 613, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.CmnaRecep, 453, 624, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, _clsDocumentoDTE.Item.Encabezado.Receptor.CiudadRecep, 453, 613, 0)

                ' 0001-01-01 is DateTime's default value, which is what an absent due date
                ' deserializes to, so the date is drawn only when the XML supplied one.
                If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchVenc) And Format(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchVenc, "yyyy-MM-dd") <> "0001-01-01" Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Format(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchVenc, "dd/MM/yyyy"), 453, 635, 0)
                End If
            End If  '' Hasta aquí documento de compras.
        End If

        If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchEmis) Then
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Format(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchEmis, "dd/MM/yyyy"), 453, 646, 0)
        End If

        ' The cedible stamp differs by type: 52 gets a 10 pt line at x = 400, while 33 and 34 get
        ' a 13 pt word at x = 510.
        If IdDoc = 33 Or IdDoc = 52 Or IdDoc = 61 Or IdDoc = 34 Then
            Dim bfc As iTextSharp.text.pdf.BaseFont
            bfc = iTextSharp.text.pdf.BaseFont.CreateFont(iTextSharp.text.pdf.BaseFont.COURIER_BOLD, "Cp1252", iTextSharp.text.pdf.BaseFont.NOT_EMBEDDED)
            If IdDoc = 52 And v_Cedible Then
                cb.SetFontAndSize(bfc, 10)
                cb.SetColorFill(BaseColor.RED)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "CEDIBLE CON SU FACTURA", 400, 20, 0)
            End If
            If (IdDoc = 33 Or IdDoc = 34) And v_Cedible Then
                cb.SetFontAndSize(bfc, 13)
                cb.SetColorFill(BaseColor.RED)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "CEDIBLE ", 510, 20, 0)
            End If
        End If

        ' Returns the fill to black so that text in the second text block is not drawn red after a
        ' cedible stamp.
        cb.SetColorFill(BaseColor.BLACK)

        cb.EndText()
        'Detalle del Agregado de la Referencia
        myDocumento.Add(New Paragraph(New String(ControlChars.Cr, 10), New Font(Font.HELVETICA, 11)))

        Dim _HelveticaFuente As New Font(Font.HELVETICA, 7, Font.NORMAL)
        Dim iFontHelvetica6 As New Font(Font.HELVETICA, 6, Font.NORMAL)
        ' A fixed width of 566 pt with relative widths summing to 100 gives columns of about 164,
        ' 91, 76 and 235 pt for type, folio, date and reason.
        Dim miTablaReferencia As New PdfPTable(4)
        With miTablaReferencia
            .LockedWidth = True
            .TotalWidth = 566.0F
            .SetWidths(New Single() {29.0F, 16.0F, 13.5F, 41.5F})
        End With

        Dim c As Integer = 0
        Dim c_ As Integer = 0
        ' Only entries with numeric TpoDocRef become rows here. Non-numeric ones are the header
        ' fields read by Buscar_Referencia. The c_ < 5 check keeps at most five rows.
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For c = 0 To (_clsDocumentoDTE.Item.Referencia.Length - 1)
                If c_ < 5 Then
                    If Not IsNothing(_clsDocumentoDTE.Item.Referencia(c)) Then
                        If IsNumeric(_clsDocumentoDTE.Item.Referencia(c).TpoDocRef) Then
                            miTablaReferencia.AddCell(Celda(Descripcion_Referencia(_clsDocumentoDTE.Item.Referencia(c).TpoDocRef), iFontHelvetica6, 1, Element.ALIGN_LEFT))
                            miTablaReferencia.AddCell(Celda(_clsDocumentoDTE.Item.Referencia(c).FolioRef, iFontHelvetica6, 1, Element.ALIGN_CENTER))
                            miTablaReferencia.AddCell(Celda(Format(_clsDocumentoDTE.Item.Referencia(c).FchRef, "dd/MM/yyyy"), iFontHelvetica6, 1, Element.ALIGN_CENTER))
                            miTablaReferencia.AddCell(Celda(_clsDocumentoDTE.Item.Referencia(c).RazonRef, iFontHelvetica6, 1, Element.ALIGN_LEFT))
                            c_ += 1
                        End If
                    End If
                End If
            Next
        End If
        ' Pads with blank rows from c_ up to 5 inclusive. With two references it adds four blank
        ' rows, giving six in total. Because Celda fixes each row at 8 pt, the table keeps the
        ' same height and the detail table starts at the same place.
        For c = c_ To 5
            miTablaReferencia.AddCell(Celda("", iFontHelvetica6, 1, Element.ALIGN_LEFT))
            miTablaReferencia.AddCell(Celda("", iFontHelvetica6, 1, Element.ALIGN_CENTER))
            miTablaReferencia.AddCell(Celda("", iFontHelvetica6, 1, Element.ALIGN_CENTER))
            miTablaReferencia.AddCell(Celda("", iFontHelvetica6, 1, Element.ALIGN_LEFT))
        Next
        myDocumento.Add(miTablaReferencia)

        myDocumento.Add(New Paragraph(New String(ControlChars.Cr, 1), New Font(Font.HELVETICA, 8)))

        ' AGREGARDO EL DETALLE
        Dim miTablaDetalle As New PdfPTable(2)
        Dim miPdfPCell As PdfPCell

        With miTablaDetalle
            .LockedWidth = True
            .TotalWidth = 566.0F
            ' Relative widths 87 and 13 of 566 pt give a description column of about 492 pt and an
            ' amount column of about 74 pt.
            .SetWidths(New Single() {87, 13})
            .SpacingAfter = 2.0F
            .SpacingBefore = 2.0F
        End With
        Dim TotalItemes As Decimal = 0.0 ' Inicializando el Total a 0
        Dim TotalDescuento As Decimal = 0.0
        Dim TotalNeto As Decimal = 0.0
        ' The description uses DscItem when present and otherwise NmbItem. Both running totals
        ' receive the same item amount, and the sum later drives the printed subtotal and
        ' percentage discounts.
        For c = 0 To _clsDocumentoDTE.Item.Detalle.Length - 1
            If IsNothing(_clsDocumentoDTE.Item.Detalle(c).DscItem) Then
                miPdfPCell = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(c).NmbItem, _HelveticaFuente))
            Else
                miPdfPCell = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(c).DscItem, _HelveticaFuente))
            End If
            miPdfPCell.HorizontalAlignment = Element.ALIGN_LEFT
            miPdfPCell.BorderColor = BaseColor.WHITE
            miPdfPCell.BorderWidth = 0
            miPdfPCell.BorderColorBottom = BaseColor.WHITE
            miPdfPCell.BorderWidthBottom = 0
            miTablaDetalle.AddCell(miPdfPCell)
            ' "#,##0" shows no decimals, so a fractional MontoItem is rounded on the page while
            ' the running totals keep the exact value.
            miPdfPCell = New PdfPCell(New Phrase(Format(CDec(_clsDocumentoDTE.Item.Detalle(c).MontoItem), "#,##0"), _HelveticaFuente))
            miPdfPCell.HorizontalAlignment = Element.ALIGN_RIGHT
            miPdfPCell.BorderColor = BaseColor.WHITE
            miPdfPCell.BorderWidth = 0
            miPdfPCell.BorderColorBottom = BaseColor.WHITE
            miPdfPCell.BorderWidthBottom = 0
            miTablaDetalle.AddCell(miPdfPCell)
            TotalItemes += CDec(_clsDocumentoDTE.Item.Detalle(c).MontoItem)
            TotalNeto += CDec(_clsDocumentoDTE.Item.Detalle(c).MontoItem)

        Next

        myDocumento.Add(miTablaDetalle)
        ' Linea de DESCUENTO
        Dim Descuento As Decimal = 0
        Dim Recargo As Decimal = 0
        ' Sums global discounts for display. Percentage entries are taken on the item total and
        ' rounded half-to-even: 5 percent of 10,000 adds 500. Amount entries add ValorDR directly.
        If Not (IdDoc = 43) Then
            If Not IsNothing(_clsDocumentoDTE.Item.DscRcgGlobal) Then
                Dim c_dr As New DTEDefTypeDocumentoDscRcgGlobal
                If c_dr.IndExeDRSpecified = True Then
                End If

                Dim m As Integer
                For m = 0 To _clsDocumentoDTE.Item.DscRcgGlobal.Length - 1
                    If _clsDocumentoDTE.Item.DscRcgGlobal(m).TpoMov = DTEDefTypeDocumentoDscRcgGlobalTpoMov.D Then
                        ' DineroPorcentajeType.Item entries are handled as percentages and every
                        ' other value type as a fixed amount.
                        If _clsDocumentoDTE.Item.DscRcgGlobal(m).TpoValor = DineroPorcentajeType.Item Then
                            'Recargo por Item
                            If _clsDocumentoDTE.Item.DscRcgGlobal(m).IndExeDRSpecified = True Then
                                If _clsDocumentoDTE.Item.DscRcgGlobal(m).IndExeDR = DTEDefTypeDocumentoDscRcgGlobalIndExeDR.Item1 Then
                                    Descuento = Descuento + Math.Round((TotalDescuento * _clsDocumentoDTE.Item.DscRcgGlobal(m).ValorDR) / 100)
                                Else
                                    Descuento += Math.Round((TotalNeto * _clsDocumentoDTE.Item.DscRcgGlobal(m).ValorDR) / 100)
                                End If
                            Else
                                Descuento += Math.Round((TotalNeto * _clsDocumentoDTE.Item.DscRcgGlobal(m).ValorDR) / 100)
                            End If
                        Else
                            Descuento += _clsDocumentoDTE.Item.DscRcgGlobal(m).ValorDR
                        End If
                    Else
                        ' Linea que resta descuento                        
                        If _clsDocumentoDTE.Item.DscRcgGlobal(m).TpoMov = DTEDefTypeDocumentoDscRcgGlobalTpoMov.D Then
                            Recargo = Recargo + _clsDocumentoDTE.Item.DscRcgGlobal(m).ValorDR
                        End If
                    End If
                Next

            End If
        End If

        ' Kept as text and parsed back with Convert.ToDecimal in the totals blocks; both
        ' conversions use the current culture, so the round trip keeps the value.
        Dim SNeto As String = CDec(TotalItemes)
        Dim SGlosa As String = ""

        'Glosa de la Factura
        If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte) Then
            SGlosa = _clsDocumentoDTE.Item.Encabezado.Transporte.DirDest
            If IsNothing(SGlosa) OrElse SGlosa.Equals(" ") Then
                SGlosa = " "
            Else
                SGlosa = SGlosa + ", " + _clsDocumentoDTE.Item.Encabezado.Transporte.CmnaDest + ", " + _clsDocumentoDTE.Item.Encabezado.Transporte.CiudadDest + "."
            End If

        End If

        cb.BeginText()
        cb.SetFontAndSize(bfcn, 7)

        cb.SetFontAndSize(bf, 7)
        cb.SetColorFill(BaseColor.BLACK)

        Dim RutAutorizado As String = ""
        Dim TotNeto As String = ""
        Dim Total As String = ""
        Dim SRUTAutorizado = ""

        ' Types 33 and 34 print RUTSolicita at the top right unless it is a single space. After
        ' that each type gets its own totals column.
        If (IdDoc = 33 Or IdDoc = 34) Then
            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.RUTSolicita) Then
                RutAutorizado = _clsDocumentoDTE.Item.encabezado.RUTSolicita
                If Not RutAutorizado.Equals(" ") Then
                    cb.SetFontAndSize(bf, 8)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, RutAutorizado, 465, 561, 0)
                End If
            End If
            cb.SetFontAndSize(bfcn, 8)

            cb.SetFontAndSize(bfcn, 7)
            ' Type 33 column: labels at x = 475, values right-aligned to x = 590, rows 12 pt apart
            ' from 173 down to 113. SUB-TOTAL comes from the item sum, while NETO, IVA, EXENTO and
            ' TOTAL come from the XML totals, so they can differ when discounts apply.
            If (IdDoc = 33) Then
                If Convert.ToDecimal(SNeto) > 0 Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "SUB-TOTAL", 475, 173, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(SNeto), "#,##0"), 590, 173, 0)
                End If
                If Descuento <> 0 Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "DESCUENTO", 475, 161, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Descuento, "#,##0"), 590, 161, 0)
                End If

                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO ", 475, 149, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    TotNeto = _clsDocumentoDTE.Item.Encabezado.Totales.MntNeto
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(TotNeto), "#,##0"), 590, 149, 0)
                End If
                ' Prints the rate label from the properties, for example "IVA 19%"; the amount
                ' beside it is the XML IVA total.
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA " & Format(v_IVA, f_IVA), 475, 137, 0)

                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVA) Then
                    Total = _clsDocumentoDTE.Item.Encabezado.Totales.IVA
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(Total), "#,##0"), 590, 137, 0)
                End If
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO ", 475, 125, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 590, 125, 0)
                End If

                cb.SetFontAndSize(bfcn, 8)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 475, 113, 0)

                If Not (IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal)) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 590, 113, 0)
                End If

            End If

            ' Exempt invoices skip the NETO and IVA rows, so their rows start one step lower, at
            ' 161, and TOTAL ends at 125.
            If (IdDoc = 34) Then
                If Convert.ToDecimal(SNeto) > 0 Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "SUBTOTAL ", 475, 161, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(SNeto), "#,##0"), 590, 161, 0)
                End If
                If Descuento <> 0 Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "DESCUENTO", 475, 149, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Descuento, "#,##0"), 590, 149, 0)
                End If
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO", 475, 137, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 590, 137, 0)
                End If

                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 475, 125, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 590, 125, 0)
                End If
            End If
        End If
        ' This subtotal accumulator is Integer: each Decimal addition is converted back with
        ' rounding, and a sum beyond Integer's range raises an overflow error.
        Dim colocaIVA As Integer = 0
        ' Purchase invoice: Sub-Total = MntNeto + retained tax amounts + IVANoRet. Neto 100,000
        ' with 19,000 retained and no IVANoRet prints Sub-Total 119,000, then the retained line
        ' and the XML TOTAL.
        If (IdDoc = 46) Then
            cb.SetFontAndSize(bfcn, 7)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO ", 452, 170, 0)

            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                colocaIVA += Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto)
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntNeto), "#,##0"), 582, 170, 0)
            Else
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0").ToString, 582, 170, 0)
            End If

            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Format(v_IVA, f_IVA), 435, 160, 0)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA RETENIDO", 452, 160, 0)
            Dim IValImptoReten As String = ""
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten) Then
                Dim IvaImptoReten As String = ""
                Dim M2 As Object
                ' colocaIVA adds every retained amount, while IValImptoReten keeps only the last
                ' entry's amount for the two retained rows; with a single entry both match.
                For M2 = 0 To _clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten.Length - 1
                    IValImptoReten = Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten(M2).MontoImp)
                    colocaIVA += Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten(M2).MontoImp)
                Next
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(IValImptoReten.ToString), "#,##0"), 582, 160, 0)
            Else
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0").ToString, 582, 160, 0)
            End If

            ' When IVANoRet is present it takes the 150 row and pushes Sub-Total down to 140;
            ' otherwise Sub-Total sits at 150.
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.IVANoRet) Then
                colocaIVA += Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.IVANoRet)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA NO RETENIDO", 452, 150, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.IVANoRet), "#,##0"), 582, 150, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Sub-Total", 452, 140, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(colocaIVA), "#,##0"), 582, 140, 0)
            Else
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Sub-Total", 452, 150, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(colocaIVA), "#,##0"), 582, 150, 0)
            End If

            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Menos " & Format(v_IVA, f_IVA) & " IVA RETENIDO", 435, 130, 0)

            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten) Then
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(IValImptoReten), "#,##0"), 582, 130, 0)
            Else
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0").ToString, 582, 130, 0)
            End If

            cb.SetFontAndSize(bfcn, 9)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 435, 110, 0)
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal) Then
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 582, 110, 0)
            Else
                cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0").ToString, 582, 110, 0)
            End If
        End If

        ' Debit and credit notes choose their layout by whether any ImptoReten entry exists. If
        ' one does, they use the retained-tax layout also used for type 46; if not, they get a
        ' plain NETO/EXENTO/IVA/TOTAL column.
        If (IdDoc = 56 Or IdDoc = 61) Then

            cb.SetFontAndSize(bfcn, 7)
            Dim IValImptoReten_ As String = ""
            Dim IvaImptoReten_ As String = ""
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten) Then
                Dim M3 As Object
                For M3 = 0 To _clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten.Length - 1
                    IValImptoReten_ = Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten(M3).MontoImp)
                Next
            End If
            cb.SetFontAndSize(bfcn, 7)

            ' An empty string means the XML had no ImptoReten entries; otherwise the string holds
            ' the last entry's MontoImp.
            If Not (IValImptoReten_ = "") Then
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO ", 473, 85, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    colocaIVA += Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntNeto), "#,##0"), 586, 85, 0)
                Else
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0").ToString, 586, 85, 0)
                End If
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Format(v_IVA, f_IVA), 435, 160, 0)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA RETENIDO ", 452, 160, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.Detalle.CodImpAdic) Then
                    colocaIVA += Convert.ToDecimal(IValImptoReten_.ToString)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(IValImptoReten_.ToString), "#,##0"), 582, 160, 0)
                Else
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0").ToString, 582, 160, 0)
                End If

                If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.IVANoRet) Then
                    colocaIVA += Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.IVANoRet)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA NO RETENIDO ", 452, 150, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.IVANoRet), "#,##0"), 582, 150, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Sub-Total", 452, 140, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(colocaIVA), "#,##0"), 582, 140, 0)
                Else
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Sub-Total", 452, 150, 0)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(colocaIVA), "#,##0"), 582, 150, 0)
                End If

                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Menos " & Format(v_IVA, f_IVA) & " IVA RETENIDO", 435, 130, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.Detalle.CodImpAdic) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(IValImptoReten_.ToString), "#,##0"), 582, 130, 0)
                Else
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0").ToString, 582, 130, 0)
                End If

                cb.SetFontAndSize(bfcn, 8)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 435, 110, 0)

                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 581, 110, 0)
                Else
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0").ToString, 581, 110, 0)
                End If
            Else
                ' Plain layout at about 12 pt steps from 131.69 down to 107.15, with TOTAL at
                ' 83.30, which leaves one empty row above the total.
                cb.SetFontAndSize(bfcn, 8)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO", 449.28, 131.6944, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntNeto), "#,##0"), 580.7304, 131.6944, 0)
                End If
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO", 449.28, 119.7856, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 580.7304, 119.7856, 0)
                End If
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA " & Format(v_IVA, f_IVA), 449.28, 107.1496, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVA) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.IVA), "#,##0"), 580.7304, 107.1496, 0)
                End If

                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 449.28, 83.3032, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 580.7304, 83.3032, 0)
                End If
            End If
        End If

        ' Dispatch guide: VALOR TOTAL is the item sum, not the XML MntTotal. The transfer type,
        ' ship-to address, carrier RUT and plate are listed down the left margin at y = 90, 80, 70
        ' and 60.
        If IdDoc = 52 Then
            Dim sRUTTransportes As String = ""
            Dim sPatente As String = ""
            cb.SetFontAndSize(bfcn, 8)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "VALOR TOTAL   ", 435, 170, 0)
            cb.SetFontAndSize(bfcn, 8)
            cb.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(SNeto), "#,##0"), 581, 170, 0)

            Dim TipoTraslado As String = ""
            ' The enum name such as "Item5" is stripped to 5, giving "TRASLADOS INTERNOS". An
            ' unmatched number leaves the text after "TIPO TRASLADO: " empty.
            Select Case CInt(Val(Replace(_clsDocumentoDTE.Item.Encabezado.IdDoc.IndTraslado.ToString, "Item", "")))
                Case 1
                    TipoTraslado = "OPERACION CONSTITUYE VENTA"
                Case 2
                    TipoTraslado = "VENTA POR EFECTUAR"
                Case 3
                    TipoTraslado = "CONSIGNACIONES"
                Case 4
                    TipoTraslado = "ENTREGA GRATUITA"
                Case 5
                    TipoTraslado = "TRASLADOS INTERNOS"
                Case 6
                    TipoTraslado = "OTROS TRASLADOS NO VENTA"
                Case 7
                    TipoTraslado = "GUIA DE DEVOLUCION"
                Case 8
                    TipoTraslado = "TRASLADO PARA EXPORTACION (NO VENTA)"
                Case 9
                    TipoTraslado = "VENTA PARA EXPORTACION"
            End Select
            cb.SetFontAndSize(bfcn, 8)
            cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, ("TIPO TRASLADO: " & TipoTraslado), 25, 90, 0)

            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte) Then
                cb.SetFontAndSize(bfcn, 8)
                cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, ("DESPACHAR A : " & SGlosa), 25, 80, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte.RUTTrans) Then
                    sRUTTransportes = _clsDocumentoDTE.Item.Encabezado.Transporte.RUTTrans
                    If Not sRUTTransportes.Equals(" ") Then
                        cb.SetFontAndSize(bfcn, 8)
                        cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, ("RUT TRANSPORTE : " & sRUTTransportes), 25, 70, 0)
                    End If
                End If
                ' Patente can be Nothing, so AndAlso prevents Equals from being called on a null
                ' reference.
                sPatente = _clsDocumentoDTE.Item.Encabezado.Transporte.Patente
                If Not IsNothing(sPatente) AndAlso Not sPatente.Equals(" ") Then
                    cb.SetFontAndSize(bfcn, 8)
                    cb.ShowTextAligned(PdfContentByte.ALIGN_LEFT, ("PATENTE : " & sPatente), 25, 60, 0)
                End If
            End If
        End If

        ' Termina el arnes
        cb.EndText()
        ' Closing the document writes the PDF trailer into msPdf. MemoryStream.ToArray still
        ' returns the contents after the stream is closed, so the bytes are read last; reading
        ' before myDocumento.Close would leave the file incomplete.
        writer.Flush()
        myDocumento.Close()
        reader.Close()
        msPdf.Close()

        PDFArray = msPdf.ToArray

    End Sub

    ''' <summary>
    ''' Writes a copy of the source PDF to the destination path, creating or overwriting it, with
    ''' the image at half size behind every page. On any error it closes whatever it opened and
    ''' rethrows, and a partly written destination file may remain.
    ''' </summary>
    Public Shared Sub agregarMarcaAguaImagen(ByVal strRutaFicheroOriginal As String, _
                                             ByVal strRutaFicheroDestino As String, _
                                             ByVal strRutaImagen As String)
        Dim reader As iTextSharp.text.pdf.PdfReader = Nothing
        Dim stamper As iTextSharp.text.pdf.PdfStamper = Nothing
        Dim image As iTextSharp.text.Image = Nothing
        Dim under As iTextSharp.text.pdf.PdfContentByte = Nothing
        Dim pagesize As iTextSharp.text.Rectangle = Nothing
        Dim x, y As Single
        Dim nPageCount As Integer = 0
        Dim fs As FileStream = Nothing
        Try
            reader = New iTextSharp.text.pdf.PdfReader(strRutaFicheroOriginal)
            pagesize = reader.GetPageSizeWithRotation(1)
            fs = New FileStream(strRutaFicheroDestino, FileMode.Create)
            stamper = New iTextSharp.text.pdf.PdfStamper(reader, fs)
            image = iTextSharp.text.Image.GetInstance(strRutaImagen)
            image.ScalePercent(50.0F)
            ' Centres the image horizontally using page 1's width for every page: a 612 pt wide
            ' page and a 200 pt scaled image give x = 206. The vertical position is fixed at 200
            ' pt.
            x = (pagesize.Width - image.ScaledWidth) / 2
            y = 200
            image.SetAbsolutePosition(x, y)

            nPageCount = reader.NumberOfPages()

            For i As Integer = 1 To nPageCount
                ' Under-content is painted before the page's own content, so the image appears
                ' behind existing text and opaque areas can cover it.
                under = stamper.GetUnderContent(i)
                under.AddImage(image)
            Next
            stamper.Close()
            reader.Close()
        Catch ex As Exception
            Try
                If stamper IsNot Nothing Then stamper.Close()
            Catch
            End Try
            If fs IsNot Nothing Then fs.Close()
            If reader IsNot Nothing Then reader.Close()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the borderless cells for the reference table with a fixed 8 pt height and 1 pt top
    ''' and bottom padding; text needing more height than that is cut off. Colspan is set only when
    ''' it exceeds 1.
    ''' </summary>
    Function Celda(ByVal Dato As String, _Font As Font, ByVal colspan As Integer, ByVal alineacion As Integer) As PdfPCell
        Dim _PdfpCell As New PdfPCell()
        _PdfpCell = New PdfPCell(New Phrase(Dato, _Font))
        If colspan > 1 Then
            _PdfpCell.Colspan = colspan
        End If
        _PdfpCell.HorizontalAlignment = alineacion
        _PdfpCell.BorderWidth = 0
        _PdfpCell.BorderColorBottom = BaseColor.WHITE
        _PdfpCell.BorderWidthBottom = 0
        _PdfpCell.PaddingBottom = 1
        _PdfpCell.PaddingTop = 1
        _PdfpCell.FixedHeight = 8
        Return _PdfpCell

    End Function
    ''' <summary>
    ''' Maps a numeric reference document code to its printed name through Val, so "33" gives
    ''' "FACTURA ELECTRÓNICA". Codes not listed return an empty string, which leaves the type cell
    ''' blank.
    ''' </summary>
    Function Descripcion_Referencia(ByVal TipoDoc As String) As String
        Dim _Retorno As String = ""
        Select Case Val(TipoDoc)
            Case 103
                _Retorno = "LIQUIDACION"
            Case 110
                _Retorno = "FACTURA EXPORTACIÓN ELECTRONICA"
            Case 111
                _Retorno = "NOTA DÉBITO EXPORTACIÓN ELECTRÓNICA"
            Case 112
                _Retorno = "NOTA CRÉDITO EXPORTACIÓN ELECTRÓNICA"
            Case 30
                _Retorno = "FACTURA"
            Case 32
                _Retorno = "FACTURA NO AFECTA O EXENTA"
            Case 33
                _Retorno = "FACTURA ELECTRÓNICA"
            Case 34
                _Retorno = "FACTURA NO AFECTA O EXENTA ELECTRÓNICA"
            Case 35
                _Retorno = "BOLETA"
            Case 38
                _Retorno = "BOLETA EXENTA"
            Case 39
                _Retorno = "BOLETA ELECTRÓNICA"
            Case 40
                _Retorno = "LIQUIDACION FACTURA"
            Case 41
                _Retorno = "BOLETA EXENTA ELECTRÓNICA"
            Case 43
                _Retorno = "LIQUIDACION FACTURA ELECTRÓNICA"
            Case 45
                _Retorno = "FACTURA DE COMPRA"
            Case 46
                _Retorno = "FACTURA DE COMPRA ELECTRÓNICA"
            Case 48
                _Retorno = "COMPROBANTE PAGO ELECTRÓNICO (TRANSBANK)"
            Case 50
                _Retorno = "GUÍA DE DESPACHO"
            Case 52
                _Retorno = "GUÍA DE DESPACHO ELECTRÓNICA"
            Case 55
                _Retorno = "NOTA DE DÉBITO"
            Case 56
                _Retorno = "NOTA DE DÉBITO ELECTRÓNICA"
            Case 60
                _Retorno = "NOTA DE CRÉDITO"
            Case 61
                _Retorno = "NOTA DE CRÉDITO ELECTRÓNICA"
            Case 801
                _Retorno = "ORDEN DE COMPRA"
            Case 802
                _Retorno = "NOTA DE PEDIDO"
            Case 803
                _Retorno = "CONTRATO"
            Case 804
                _Retorno = "RESOLUCIÓN"
            Case 805
                _Retorno = "PROCESO CHILECOMPRA"
            Case 806
                _Retorno = "FICHA CHILECOMPRA"
            Case 807
                _Retorno = "DUS"
            Case 808
                _Retorno = "B/L (Conocimiento de embarque)"
            Case 809
                _Retorno = "AWB (Air Will Bill)"
            Case 810
                _Retorno = "MIC/DTA"
            Case 811
                _Retorno = "CARTA DE PORTE"
            Case 812
                _Retorno = "RESOLUCIÓN DEL SNA"
            Case 813
                _Retorno = "PASAPORTE"
            Case 814
                _Retorno = "CERTIFICADO DE DEPÓSITO"
            Case 815
                _Retorno = "VALE DE PRENDA"
        End Select


        Return _Retorno

    End Function

    ''' <summary>
    ''' Concatenates the RazonRef of every entry whose non-numeric TpoDocRef equals Ref, with no
    ''' separator: two "OBS" entries "A" and "B" give "AB". It returns an empty string when there
    ''' are no references or no match.
    ''' </summary>
    Private Function Buscar_Referencia(ByVal _clsDocumentoDTE As xsdDTE_V10.DTEDefType, ByVal Ref As String) As String
        Dim _Retorno As String = ""
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            Dim I As Object
            For I = 0 To (_clsDocumentoDTE.Item.Referencia.Length - 1)
                If Not IsNothing(_clsDocumentoDTE.Item.Referencia(I)) Then
                    If Not IsNumeric(_clsDocumentoDTE.Item.Referencia(I).TpoDocRef) Then
                        If _clsDocumentoDTE.Item.Referencia(I).TpoDocRef = Ref Then
                            _Retorno &= _clsDocumentoDTE.Item.Referencia(I).RazonRef
                        End If
                    End If
                End If
            Next
        End If

        Return _Retorno
    End Function

    ' Función que entrega el monto escrito del documento
    Public Function MontoEscrito(ByVal value As Double) As String
        ' Expects a non-negative whole number. Exact values are listed before each range, so the
        ' first matching Case wins: 16 falls to "Is < 20" and gives "DIECI" & "SEIS", and 21 gives
        ' "VEINTIUN".
        Select Case value
            Case 0 : MontoEscrito = "CERO"
            Case 1 : MontoEscrito = "UN"
            Case 2 : MontoEscrito = "DOS"
            Case 3 : MontoEscrito = "TRES"
            Case 4 : MontoEscrito = "CUATRO"
            Case 5 : MontoEscrito = "CINCO"
            Case 6 : MontoEscrito = "SEIS"
            Case 7 : MontoEscrito = "SIETE"
            Case 8 : MontoEscrito = "OCHO"
            Case 9 : MontoEscrito = "NUEVE"
            Case 10 : MontoEscrito = "DIEZ"
            Case 11 : MontoEscrito = "ONCE"
            Case 12 : MontoEscrito = "DOCE"
            Case 13 : MontoEscrito = "TRECE"
            Case 14 : MontoEscrito = "CATORCE"
            Case 15 : MontoEscrito = "QUINCE"
            Case Is < 20 : MontoEscrito = "DIECI" & MontoEscrito(value - 10)
            Case 20 : MontoEscrito = "VEINTE"
            Case Is < 30 : MontoEscrito = "VEINTI" & MontoEscrito(value - 20)
            Case 30 : MontoEscrito = "TREINTA"
            Case 40 : MontoEscrito = "CUARENTA"
            Case 50 : MontoEscrito = "CINCUENTA"
            Case 60 : MontoEscrito = "SESENTA"
            Case 70 : MontoEscrito = "SETENTA"
            Case 80 : MontoEscrito = "OCHENTA"
            Case 90 : MontoEscrito = "NOVENTA"
            ' Tens from 31 to 99 that are not exact multiples of ten: 45 becomes MontoEscrito(40)
            ' & " Y " & MontoEscrito(5), which gives "CUARENTA Y CINCO".
            Case Is < 100 : MontoEscrito = MontoEscrito(Int(value \ 10) * 10) & " Y " & MontoEscrito(value Mod 10)
            Case 100 : MontoEscrito = "CIEN"
            Case Is < 200 : MontoEscrito = "CIENTO " & MontoEscrito(value - 100)
            ' Regular hundreds are built from the digit: 200 gives "DOS" & "CIENTOS". The
            ' irregular forms 500, 700 and 900 have their own cases.
            Case 200, 300, 400, 600, 800 : MontoEscrito = MontoEscrito(Int(value \ 100)) & "CIENTOS"
            Case 500 : MontoEscrito = "QUINIENTOS"
            Case 700 : MontoEscrito = "SETECIENTOS"
            Case 900 : MontoEscrito = "NOVECIENTOS"
            ' 345 becomes "TRESCIENTOS" & " " & "CUARENTA Y CINCO".
            Case Is < 1000 : MontoEscrito = MontoEscrito(Int(value \ 100) * 100) & " " & MontoEscrito(value Mod 100)
            Case 1000 : MontoEscrito = "MIL"
            Case Is < 2000 : MontoEscrito = "MIL " & MontoEscrito(value Mod 1000)
            Case Is < 1000000
                ' The thousands count is spelled first, and the remainder is appended only when
                ' Mod 1000 is nonzero: 21,000 gives "VEINTIUN MIL", and 2,500 gives "DOS MIL
                ' QUINIENTOS".
                MontoEscrito = MontoEscrito(Int(value \ 1000)) & " MIL"
                If value Mod 1000 Then MontoEscrito = MontoEscrito & " " & MontoEscrito(value Mod 1000)
            Case 1000000 : MontoEscrito = "UN MILLON"
            Case Is < 2000000 : MontoEscrito = "UN MILLON " & MontoEscrito(value Mod 1000000)
            Case Is < 1000000000000.0#
                ' Millions are split with Int(value / 1000000): 2,500,000 gives "DOS MILLONES"
                ' followed by the remainder 500,000, "QUINIENTOS MIL".
                MontoEscrito = MontoEscrito(Int(value / 1000000)) & " MILLONES"
                If (value - Int(value / 1000000) * 1000000) Then MontoEscrito = MontoEscrito & " " & MontoEscrito(value - Int(value / 1000000) * 1000000)
            Case 1000000000000.0# : MontoEscrito = "UN BILLON"
            Case Is < 2000000000000.0# : MontoEscrito = "UN BILLON " & MontoEscrito(value - Int(value / 1000000000000.0#) * 1000000000000.0#)
            ' Values from 2,000,000,000,000 upward are spelled as a count of BILLONES followed by
            ' the remainder, using the same pattern as millions.
            Case Else : MontoEscrito = MontoEscrito(Int(value / 1000000000000.0#)) & " BILLONES"
                If (value - Int(value / 1000000000000.0#) * 1000000000000.0#) Then MontoEscrito = MontoEscrito & " " & MontoEscrito(value - Int(value / 1000000000000.0#) * 1000000000000.0#)
        End Select
    End Function
End Class
