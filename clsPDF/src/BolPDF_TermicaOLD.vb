' Turns the XML of an electronic receipt envelope into a narrow one-page PDF, sized for a thermal
' printer, and hands it back as a byte array. The write-only properties store values in fields
' before GeneraPDF runs; the Giro and www values show up in the header and footer. GeneraPDF
' deserializes the XML and fills a five-column table row by row. It uses Celda for borderless
' cells, and small helpers to look up references, pad text and spell out the resolution date. Last
' it cuts the TED node from the raw XML text into a PDF417 barcode and makes the page exactly as
' tall as the table.
Imports clsValviria

Public Class BolPDF_TermicaOLD
    Private _DirPlantilla As String = ""
    Private _Giro As String = ""
    Private _NroResol As Integer = 0
    Private _FechaRes As String = "1900-01-01"
    Private v_Ciudad As String = "Santiago, "
    Private v_IVA As Double = 19
    Private f_IVA As String = "##\%"
    Private _www As String = ""

    Public WriteOnly Property DirPlantilla As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property

    Public WriteOnly Property Giro As String
        Set(ByVal value As String)
            _Giro = value
        End Set
    End Property

    Public WriteOnly Property Numero_Resolucion As String
        Set(ByVal value As String)
            ' CInt raises an exception on text that is not numeric, so callers must pass a number.
            _NroResol = CInt(value)
        End Set
    End Property
    Public WriteOnly Property www As String
        Set(ByVal value As String)
            _www = value
        End Set
    End Property

    Public WriteOnly Property Fecha_Resolucion As String
        Set(ByVal value As String)
            _FechaRes = value
        End Set
    End Property

    Public WriteOnly Property Ciudad_Fecha As String
        Set(ByVal value As String)
            v_Ciudad = value
        End Set
    End Property

    Public WriteOnly Property Porcentaje_IVA As Double
        Set(ByVal value As Double)
            v_IVA = value
        End Set
    End Property

    Public WriteOnly Property Formato_IVA As String
        Set(ByVal value As String)
            f_IVA = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a borderless cell that spans colspan columns. In iTextSharp, alignment 0, 1 and 2
    ''' mean left, center and right. The spans of each row must add up to the table's five columns,
    ''' or the cells run on into the next row.
    ''' </summary>
    Public Function Celda(ByVal Dato As String, ByVal _Font As iTextSharp.text.Font, ByVal colspan As Integer, ByVal alineacion As Integer) As iTextSharp.text.pdf.PdfPCell
        Dim pdfCelda As New iTextSharp.text.pdf.PdfPCell

        pdfCelda = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(Dato, _Font))
        pdfCelda.Colspan = colspan
        pdfCelda.HorizontalAlignment = alineacion
        pdfCelda.BorderWidth = 0
        pdfCelda.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        pdfCelda.BorderWidthBottom = 0

        Return pdfCelda
    End Function

    ''' <summary>
    ''' Only the first DTE in the envelope is rendered. The finished PDF comes back through the
    ''' ByRef PDFArray rather than as a return value.
    ''' </summary>
    Public Sub GeneraPDF(ByVal xmlDoc As String, ByRef PDFArray() As Byte)
        Dim RutE As New clsValviria.RUT
        Dim _Boleta As New xsdenvioBOLETA_V11.EnvioBOLETA
        ' The deserialized object supplies every printed field except the barcode, which is cut
        ' from the raw xmlDoc string further down.
        _Boleta = clsValviria.Serializar.DesSerializeObjeto(Of xsdenvioBOLETA_V11.EnvioBOLETA)(xmlDoc)

        Dim FontNormal As New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 7, iTextSharp.text.Font.NORMAL)
        Dim FontNormal_Bold As New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 10, iTextSharp.text.Font.BOLD)

        ' A fixed width of 250 points is split by the relative widths 21/19/20/19/21, which add up
        ' to 100. The first column is therefore 250*21/100 = 52.5 points wide. Locking the width
        ' also lets TotalHeight be known before the page is created.
        Dim _PdfTable As New iTextSharp.text.pdf.PdfPTable(5)
        _PdfTable.LockedWidth = True
        _PdfTable.TotalWidth = 250
        _PdfTable.SetWidths({21, 19, 20, 19, 21})


        ' 1RA Fila (Cuadro Borde RUT)
        _PdfTable.AddCell(Celda("", FontNormal, 2, 2))

        Dim _Celda As iTextSharp.text.pdf.PdfPCell

        With _Boleta.SetDTE.DTE(0).Documento.Encabezado.Emisor
            RutE.Rut_Sin_Formato = .RUTEmisor

            ' The folio is padded to ten digits, so folio 123 prints as 0000000123. vbCr breaks
            ' the RUT, the title and the number into three lines inside one bordered box that
            ' spans three columns.
            _Celda = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase("R.U.T. " & RutE.Rut_Con_Formato & vbCr & "BOLETA ELECTRÓNICA" & vbCr & "N° " & Format$(Val(_Boleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000"), FontNormal_Bold))
            _Celda.Colspan = 3
            _Celda.HorizontalAlignment = 1
            _Celda.BorderWidth = 1
            _Celda.BorderColorBottom = iTextSharp.text.BaseColor.BLACK
            _Celda.BorderWidthBottom = 1
            _PdfTable.AddCell(_Celda)

            '2DA Fila
            _PdfTable.AddCell(Celda("", FontNormal, 5, 2))

            '3ra Fila
            _PdfTable.AddCell(Celda(.RznSocEmisor, FontNormal, 5, 1))

            ' The issuer block is built as one multi-line string in a single cell. The branch line
            ' is added only when CdgSIISucur is not Nothing.
            Dim _STR_FACT As String = ""
            _STR_FACT = _STR_FACT & "GIRO: " & _Giro & vbCr

            'Revisa si Hay Sucursal
            If Not IsNothing(.CdgSIISucur) Then _STR_FACT = _STR_FACT & "SUCURSAL: " & .CdgSIISucur & vbCr

            _STR_FACT = _STR_FACT & "DIRECCION: " & .DirOrigen & vbCr
            _STR_FACT = _STR_FACT & "COMUNA: " & .CmnaOrigen & vbCr
            _STR_FACT = _STR_FACT & "CIUDAD: " & .CiudadOrigen & vbCr


            _PdfTable.AddCell(Celda(_STR_FACT, FontNormal, 5, 1))
        End With

        '4 Fila
        _PdfTable.AddCell(Celda("", FontNormal, 5, 2))

        '5 Fila
        _PdfTable.AddCell(Celda("Fecha: " & Format$(_Boleta.SetDTE.Caratula.TmstFirmaEnv, "dd/MM/yyyy \HORA: HH:mm:ss"), FontNormal, 5, 0))


        'Revisa si Hay Sucursal
        If Not IsNothing(_Boleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur) Then _PdfTable.AddCell(Celda("Sucursal: " & _Boleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur, FontNormal, 5, 0))

        'Revisa si Hay Caja
        If Buscar_Referencia(_Boleta.SetDTE.DTE(0).Documento, "CAJA") <> "" Then _PdfTable.AddCell(Celda("Caja: " & Buscar_Referencia(_Boleta.SetDTE.DTE(0).Documento, "CAJA"), FontNormal, 5, 0))

        'Revsia si Hay Cajera
        If Buscar_Referencia(_Boleta.SetDTE.DTE(0).Documento, "CAJERA") <> "" Then _PdfTable.AddCell(Celda("Cajera: " & Buscar_Referencia(_Boleta.SetDTE.DTE(0).Documento, "CAJERA"), FontNormal, 5, 0))

        'Revsia si Hay Vendedor
        If Buscar_Referencia(_Boleta.SetDTE.DTE(0).Documento, "VENDEDOR") <> "" Then _PdfTable.AddCell(Celda("Vendedor: " & Buscar_Referencia(_Boleta.SetDTE.DTE(0).Documento, "VENDEDOR"), FontNormal, 5, 0))

        '6 - 7 - 8 Fila
        With _Boleta.SetDTE.DTE(0).Documento.Encabezado.Receptor
            ' Any receiver RUT other than this literal adds a spacer and three client rows. This
            ' literal adds no client rows at all. RutE is reused here, so the issuer's formatted
            ' value is overwritten.
            If Not (.RUTRecep = "66666666-6") Then 'Significa que Hay Cliente
                RutE.Rut_Sin_Formato = .RUTRecep
                _PdfTable.AddCell(Celda("", FontNormal, 5, 2))
                _PdfTable.AddCell(Celda("Clte: " & RutE.Rut_Con_Formato & vbCr & "         " & .RznSocRecep, FontNormal, 5, 0))
                _PdfTable.AddCell(Celda("Dirección: " & .DirRecep, FontNormal, 5, 0))
                _PdfTable.AddCell(Celda("Comuna: " & .CmnaRecep & "     Ciudad: " & .CiudadRecep, FontNormal, 5, 0))
            End If
        End With

        'Fila Escpacio
        _PdfTable.AddCell(Celda("", FontNormal, 5, 2))

        'Titulo Item
        _Celda = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase("CODIGO", FontNormal))
        ' The three header cells (1 + 3 + 1 columns) have white left and right borders and black
        ' top and bottom borders. Together they draw only horizontal rules around the column
        ' titles.
        _Celda.Colspan = 1
        _Celda.HorizontalAlignment = 0
        _Celda.BorderWidth = 1
        _Celda.BorderColorBottom = iTextSharp.text.BaseColor.BLACK
        _Celda.BorderColorTop = iTextSharp.text.BaseColor.BLACK
        _Celda.BorderColorLeft = iTextSharp.text.BaseColor.WHITE
        _Celda.BorderColorRight = iTextSharp.text.BaseColor.WHITE
        _Celda.BorderWidthBottom = 1
        _PdfTable.AddCell(_Celda)

        _Celda = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase("DESCRIPCION" & vbCr & "CANT./ UN / PRECIO UNITARIO", FontNormal))
        _Celda.Colspan = 3
        _Celda.HorizontalAlignment = 0
        _Celda.BorderWidth = 1
        _Celda.BorderColorBottom = iTextSharp.text.BaseColor.BLACK
        _Celda.BorderColorTop = iTextSharp.text.BaseColor.BLACK
        _Celda.BorderColorLeft = iTextSharp.text.BaseColor.WHITE
        _Celda.BorderColorRight = iTextSharp.text.BaseColor.WHITE
        _Celda.BorderWidthBottom = 1
        _PdfTable.AddCell(_Celda)

        _Celda = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase("VALOR", FontNormal))
        _Celda.Colspan = 1
        _Celda.HorizontalAlignment = 0
        _Celda.BorderWidth = 1
        _Celda.BorderColorBottom = iTextSharp.text.BaseColor.BLACK
        _Celda.BorderColorTop = iTextSharp.text.BaseColor.BLACK
        _Celda.BorderColorLeft = iTextSharp.text.BaseColor.WHITE
        _Celda.BorderColorRight = iTextSharp.text.BaseColor.WHITE
        _Celda.BorderWidthBottom = 1
        _PdfTable.AddCell(_Celda)

        ' Detalle Documento
        Dim _TotNeto As Decimal = 0
        Dim _TotExe As Decimal = 0
        ' Items that are Nothing are skipped, and each remaining item fills one full five-column
        ' row.
        For Each _Item In _Boleta.SetDTE.DTE(0).Documento.Detalle
            If Not IsNothing(_Item) Then

                ' Only the first code is printed, and an item without one leaves the code blank.
                _PdfTable.AddCell(Celda(If(IsNothing(_Item.CdgItem) OrElse _Item.CdgItem.Length = 0, "", _Item.CdgItem(0).VlrCodigo), FontNormal, 1, 0))
                ' The second line pads quantity, unit and price to fixed widths so the columns
                ' line up in the monospace-like layout. For example, quantity 2, unit UN and price
                ' 1500 give "   2.00", "UN  " and "      1500".
                _PdfTable.AddCell(Celda(_Item.NmbItem & vbCr & _
                                         "   " & Formato(_Item.QtyItem, "###0.00", 7) & " " & XFormato(_Item.UnmdItem, 4) & " x " & _
                                         Formato(_Item.PrcItem, "###0", 10), FontNormal, 3, 0))

                ' The printed line value is recomputed as quantity times price, while the totals
                ' below add MontoItem. The two can differ when an item carries its own discount.
                _PdfTable.AddCell(Celda(Format$(_Item.QtyItem * _Item.PrcItem, "#,##0"), FontNormal, 1, 2))

                ' An item counts as exempt only when IndExe is specified and its enum member name
                ' is Item1. Every other item, including one with no indicator, goes to the taxable
                ' total. With And, both sides are evaluated.
                If _Item.IndExeSpecified And (_Item.IndExe.ToString = "Item1") Then       ' 1 = Exento
                    _TotExe = _TotExe + _Item.MontoItem
                Else
                    _TotNeto = _TotNeto + _Item.MontoItem
                End If
            End If
        Next
        '
        '###################
        '### Hay Exento?
        ' a)	Hay varios ítemes con afectos
        ' b)	Hay varios ítemes con exento
        ' c)	Hay varios ítemes con afecto y exento
        '###################
        _PdfTable.AddCell(Celda("", FontNormal, 1, 2))
        ' The taxable and exempt rows are always printed, even when their total is zero.
        _PdfTable.AddCell(Celda("TOTAL Afecto", FontNormal, 3, 2))
        _PdfTable.AddCell(Celda(Format$(_TotNeto, "#,##0"), FontNormal, 1, 2))

        _PdfTable.AddCell(Celda("", FontNormal, 1, 2))
        _PdfTable.AddCell(Celda("TOTAL Exento", FontNormal, 3, 2))
        _PdfTable.AddCell(Celda(Format$(_TotExe, "#,##0"), FontNormal, 1, 2))

        ' Descuentos-Recargos 
        If Not IsNothing(_Boleta.SetDTE.DTE(0).Documento.DscRcgGlobal) Then
            ' Each global discount or surcharge is shown with its own text and value. These
            ' amounts are not added to the two totals above, and the final TOTAL is read from
            ' MntTotal instead.
            For Each _Desc In _Boleta.SetDTE.DTE(0).Documento.DscRcgGlobal
                _PdfTable.AddCell(Celda("", FontNormal, 1, 2))
                _PdfTable.AddCell(Celda(_Desc.GlosaDR, FontNormal, 3, 2))
                _PdfTable.AddCell(Celda(Format$(_Desc.ValorDR, "#,##0"), FontNormal, 1, 2))
            Next
        End If

        _PdfTable.AddCell(Celda("", FontNormal, 1, 2))
        _PdfTable.AddCell(Celda("TOTAL", FontNormal, 3, 2))
        ' The grand total comes from the document's MntTotal, not from the item amounts summed in
        ' the loop.
        _PdfTable.AddCell(Celda(Format$(CDec(_Boleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal), "#,##0"), FontNormal, 1, 2))

        '###################
        '### Hay Referencias?
        '###################
        ' Blancos
        _PdfTable.AddCell(Celda("", FontNormal, 5, 2))
        _PdfTable.AddCell(Celda("", FontNormal, 5, 2))

        'Pie del Documento

        If Not IsNothing(_Boleta.SetDTE.DTE(0).Documento.Referencia) Then
            ' Only references coded FORMAPAGO or VUELTO are printed here, in document order and
            ' centered in the middle three columns. CAJA, CAJERA and VENDEDOR were already shown
            ' near the top.
            For Each _Referencia In _Boleta.SetDTE.DTE(0).Documento.Referencia
                If Not IsNothing(_Referencia) Then

                    'Forma de Pago
                    If _Referencia.CodRef = "FORMAPAGO" Then
                        _PdfTable.AddCell(Celda("", FontNormal, 1, 2))
                        _PdfTable.AddCell(Celda(_Referencia.RazonRef, FontNormal, 3, 2))
                        _PdfTable.AddCell(Celda("", FontNormal, 1, 2))
                    End If

                    'Monto Vuelto
                    If _Referencia.CodRef = "VUELTO" Then
                        _PdfTable.AddCell(Celda("", FontNormal, 1, 2))
                        _PdfTable.AddCell(Celda(_Referencia.RazonRef, FontNormal, 3, 2))
                        _PdfTable.AddCell(Celda("", FontNormal, 1, 2))
                    End If

                End If
            Next
        End If

        _PdfTable.AddCell(Celda("", FontNormal, 5, 2))

        'TED
        Dim _BarCode As New iTextSharp.text.pdf.BarcodePDF417
        'Increase code columns
        _BarCode.CodeColumns = 18

        'Increase code rows
        _BarCode.CodeRows = 5

        'Increase length of codewords
        _BarCode.LenCodewords = 999

        'Increase ErrorLevel...modify Optional Error Correction Level per PDF417 Spec
        '2 - Low Error Correction.
        '3 - High Error Correction.
        '4 - Higher Error Correction.
        '5 - Higher Error Correction (Maximum).
        _BarCode.ErrorLevel = 5

        ' Takes the text from the first "<TED" up to and including the first "</TED>"; the +6 is
        ' the length of that closing tag. If "<TED" sits at position 100 and "</TED>" at 500, the
        ' length is 500-100+6 = 406. The search is case-sensitive, and if "<TED" is missing, InStr
        ' returns 0 and Mid$ raises an exception for start 0. CRLF pairs are removed before the
        ' text is encoded as ISO-8859-1 bytes for the barcode.
        Dim xmlRef As String = Mid$(xmlDoc, InStr(1, xmlDoc, "<TED", CompareMethod.Binary), InStr(1, xmlDoc, "</TED>", CompareMethod.Binary) - InStr(1, xmlDoc, "<TED", CompareMethod.Binary) + 6).Replace(vbCrLf, "")

        ' Definimos la codificacion a utilizar
        Dim iso = Text.Encoding.GetEncoding("ISO-8859-1")
        'Definimos el texto a codificar
        _BarCode.Text = iso.GetBytes(xmlRef)
        'Generamos el código de barras
        Dim _ImagenBarra As iTextSharp.text.Image = _BarCode.GetImage

        'Escalamos el código de barras
        _ImagenBarra.ScalePercent(80, 250)

        ' The barcode image, scaled to 80% of its width and 250% of its height, goes into a
        ' borderless cell spanning all five columns.
        _Celda = New iTextSharp.text.pdf.PdfPCell()
        _Celda.Colspan = 5
        _Celda.HorizontalAlignment = 1
        _Celda.VerticalAlignment = 1
        _Celda.BorderWidth = 0
        _Celda.BorderColorBottom = iTextSharp.text.BaseColor.WHITE
        _Celda.BorderWidthBottom = 0

        ' The image is wrapped in a chunk offset 5 points to the right, and the true flag lets the
        ' line height follow the image height.
        _Celda.AddElement(New iTextSharp.text.Chunk(_ImagenBarra, 5, 0, True))
        _PdfTable.AddCell(_Celda)


        ' Agregamos Timbre Elecotronico
        _PdfTable.AddCell(Celda("Timbre Electronico SII" & vbCr & "RES. NRO " & _Boleta.SetDTE.Caratula.NroResol & " DEL " & FechaResolucion(_Boleta.SetDTE.Caratula.FchResol), FontNormal, 5, 1))

        ' Verificar en
        _PdfTable.AddCell(Celda("Verifique documento en " & _www, FontNormal, 5, 1))

        '############ Fin del PDF ############

        Dim Documento As iTextSharp.text.Document = New iTextSharp.text.Document(New iTextSharp.text.Rectangle(_PdfTable.TotalWidth + 20, _PdfTable.TotalHeight + 60), 28, 28, 28, 28)
        ' The page built just above is 250+20 = 270 points wide and the table's TotalHeight plus
        ' 60 high, so the whole receipt lands on one page sized to its content. The writer must be
        ' bound to the stream before Open is called.
        Dim _Mstream As New System.IO.MemoryStream
        Dim writer As iTextSharp.text.pdf.PdfWriter = iTextSharp.text.pdf.PdfWriter.GetInstance(Documento, _Mstream)

        Documento.Open()
        Documento.NewPage()

        Documento.Add(_PdfTable)
        writer.Flush()

        ' Closing the document writes the PDF trailer. The byte array is read only after this, and
        ' MemoryStream still allows ToArray once it is closed.
        Documento.Close()
        PDFArray = _Mstream.ToArray()
        _Mstream.Close()
        writer = Nothing
        Documento = Nothing
    End Sub

    'Funcion para extraer el nodo de refeencia requerido
    Private Function Buscar_Referencia(ByVal _Documento As xsdenvioBOLETA_V11.BOLETADefTypeDocumento, ByVal RefaBuscar As String) As String
        ' Returns the RazonRef of the first non-Nothing reference whose CodRef equals RefaBuscar,
        ' or an empty string when none matches or there are no references. GeneraPDF calls it
        ' twice per code: once to test for a value and once to print it.
        Dim _ValorNodo As String = ""
        If Not IsNothing(_Documento.Referencia) Then
            For Each _Referencia In _Documento.Referencia
                If Not IsNothing(_Referencia) Then
                    If _Referencia.CodRef = RefaBuscar Then
                        _ValorNodo = _Referencia.RazonRef
                        Exit For
                    End If
                End If
            Next
        End If
        Return _ValorNodo
    End Function

    'Funcion para dar formato decimal a un valor numerico
    Private Function Formato(ByVal fData As Object, ByVal Estilo As String, ByVal largo As Integer)
        ' IsNumeric is False for Nothing and for non-numeric text, so both print as zero in the
        ' given style. The result is padded on the left to largo but never cut. For example,
        ' 12345.5 with "###0.00" gives "12345.50", which stays 8 characters even when largo is 7.
        If Not IsNumeric(fData) Then fData = 0
        If fData Is Nothing Then fData = 0
        fData = Format$(CDec(fData), Estilo)
        If Len(fData) < largo Then fData = Space(largo - Len(fData)) & fData
        Return fData
    End Function

    'Funcion que devuelve largo fijo a un string
    Private Function XFormato(ByVal fData As String, ByVal largo As Integer)
        ' Returns text exactly largo characters long, cut or padded on the right. With largo 4,
        ' "KILOS" becomes "KILO" and "UN" becomes "UN  ". A Nothing input yields four spaces.
        If Len(fData) > largo Then fData = Mid$(fData, 1, largo)
        fData = fData & Space(largo - Len(fData))
        Return fData
    End Function

    Private Function FechaResolucion(ByVal FecResol As Date)
        ' Spells the resolution date as day, Spanish month name and year. The day is two digits,
        ' the month indexes Meses with Month minus 1 because months run from 1 to 12, and the year
        ' is four digits. Day 5 of month 8, for example, starts "05 DE AGOSTO DE ".
        Dim FechaString As String = ""
        Dim Meses() As String = {"ENERO", "FEBRERO", "MARZO", "ABRIL", "MAYO", "JUNIO", "JULIO", "AGOSTO", "SEPTIEMBRE", "OCTUBRE", "NOVIEMBRE", "DICIEMBRE"}
        FechaString = FechaString & Format$(DateAndTime.Day(FecResol), "00") & " DE "
        FechaString = FechaString & Meses(DateAndTime.Month(FecResol) - 1) & " DE "
        FechaString = FechaString & Format$(DateAndTime.Year(FecResol), "0000")
        Return FechaString
    End Function
End Class
