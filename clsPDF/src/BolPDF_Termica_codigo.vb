' Turns a boleta envelope, passed in as XML text, into a single-page PDF sized for a narrow
' thermal receipt and returns its bytes. GeneraPDF deserializes the XML into EnvioBOLETA and reads
' only the first DTE. It then fills one five-column table from top to bottom: header, emitter,
' reference lines, receptor, items, totals, payment notes and a PDF417 stamp. Finally it sizes a
' page to the finished table and writes it to memory. The write-only properties must be set before
' GeneraPDF for the activity text, the verification site and the quantity format to appear in the
' output.
Imports System.IO
Imports System.Text
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports clsValviria
Imports xsdenvioBOLETA_V11

Public Class BolPDF_Termica_codigo
    Private _DirPlantilla As String = ""
    Private _Giro As String = ""
    Private _NroResol As Int32 = 0
    Private _FechaRes As String = "1900-01-01"
    Private v_Ciudad As String = "Santiago, "
    Private v_IVA As Double = 19.0
    Private f_IVA As String = "##\%"
    Private _www As String = ""
    ''' <summary>
    ''' Serves both as the number format for item quantities and, through its length, as the width
    ''' those quantities are padded to.
    ''' </summary>
    Dim fmt_Cantidad As String = "#####0.00"


    ''' <summary>
    ''' Changes the quantity format; its length also changes the pad width used for quantities.
    ''' </summary>
    WriteOnly Property Formato_Cantidad() As String
        Set(ByVal value As String)
            fmt_Cantidad = value
        End Set
    End Property

    WriteOnly Property DirPlantilla() As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property

    WriteOnly Property Giro() As String
        Set(ByVal value As String)
            _Giro = value
        End Set
    End Property

    ''' <summary>
    ''' CInt throws on text that is not numeric, so a bad value fails here and not later during
    ''' rendering.
    ''' </summary>
    WriteOnly Property Numero_Resolucion() As String
        Set(ByVal value As String)
            _NroResol = CInt(value)
        End Set
    End Property

    WriteOnly Property www() As String
        Set(ByVal value As String)
            _www = value
        End Set
    End Property

    WriteOnly Property Fecha_Resolucion() As String
        Set(ByVal value As String)
            _FechaRes = value
        End Set
    End Property

    WriteOnly Property Ciudad_Fecha() As String
        Set(ByVal value As String)
            v_Ciudad = value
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
    ''' Builds a borderless cell holding Dato in the given font. alineacion follows iTextSharp's
    ''' Element constants: 0 left, 1 center, 2 right. Calls with an empty Dato and colspan 5 act as
    ''' blank spacer rows across the table.
    ''' </summary>
    Function Celda(ByVal Dato As String, ByVal _Font As iTextSharp.text.Font, ByVal colspan As Int32, ByVal alineacion As Int32) As PdfPCell
        Dim micelda As New PdfPCell
        micelda = New PdfPCell(New Phrase(Dato, _Font))
        micelda.Colspan = colspan
        micelda.HorizontalAlignment = alineacion
        micelda.BorderWidth = 0
        micelda.BorderColorBottom = BaseColor.WHITE
        micelda.BorderWidthBottom = 0
        Celda = micelda
    End Function

    ''' <summary>
    ''' PDFArray receives the finished PDF bytes. Any failure raised inside the method comes back to
    ''' the caller as a plain Exception carrying the original message.
    ''' </summary>
    Sub GeneraPDF(ByVal xmlDoc As String, ByRef PDFArray() As Byte)
        Dim sFBD As String = ""
        Try
            'Se obtienen los datos del archivo
            Dim C_Clase As New clsValviria.RUT
            Dim oEnvio As New EnvioBOLETA

            oEnvio = clsValviria.Serializar.DesSerializeObjeto(Of EnvioBOLETA)(xmlDoc)

            'Formato de letra para el contenido
            Dim _Font As New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 7, iTextSharp.text.Font.NORMAL)
            Dim _Font1 As New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 10, iTextSharp.text.Font.BOLD)

            'Definicion de tabla
            Dim miTabla As New PdfPTable(5)
            ' Locking the width lets the table work out TotalHeight before it is added to a
            ' document, and the page size below depends on that height.
            miTabla.LockedWidth = True
            miTabla.TotalWidth = 200

            ' The relative widths add up to 100, so on 200 points the columns come to 42, 38, 40,
            ' 38 and 42.
            miTabla.SetWidths(New Single() {21, 19, 20, 19, 21})

            'Encabezado de la boleta
            miTabla.AddCell(Celda("", _Font, 2, 2))

            Dim milinea As PdfPCell

            With oEnvio.SetDTE.DTE(0).Documento.Encabezado.Emisor

                ' The raw emitter RUT is assigned here so that the formatted form can be read back
                ' for the title.
                C_Clase.Rut_Sin_Formato = .RUTEmisor

                ' A TipoDTE equal to 1 selects the exempt title. Val followed by the ten-zero
                ' format pads the folio, so folio "123" prints as "N° 0000000123".
                milinea = New PdfPCell(New Phrase("R.U.T. " & C_Clase.Rut_Con_Formato & vbCr & IIf(oEnvio.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE = 1, "BOLETA ELECTRÓNICA EXENTA", "BOLETA ELECTRÓNICA") & vbCr & "N° " & Format(Val(oEnvio.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000"), _Font1))
                milinea.Colspan = 3
                milinea.HorizontalAlignment = 1
                milinea.BorderWidth = 1
                milinea.BorderColorBottom = BaseColor.BLACK
                milinea.BorderWidthBottom = 1
                miTabla.AddCell(milinea)

                miTabla.AddCell(Celda("", _Font, 5, 2))
                miTabla.AddCell(Celda(.RznSocEmisor, _Font, 5, 1))

                Dim Cad As String = ""
                Cad = Cad & "GIRO: " & _Giro & vbCr
                ' The branch line appears only when a branch code is present. The other address
                ' lines are always written, even when empty.
                If Not IsNothing(.CdgSIISucur) Then Cad = Cad & "SUCURSAL: " & .CdgSIISucur & vbCr
                Cad = Cad & "DIRECCION: " & .DirOrigen & vbCr
                Cad = Cad & "COMUNA: " & .CmnaOrigen & vbCr
                Cad = Cad & "CIUDAD: " & .CiudadOrigen & vbCr
                miTabla.AddCell(Celda(Cad, _Font, 5, 1))

            End With

            miTabla.AddCell(Celda("", _Font, 5, 2))
            miTabla.AddCell(Celda("Fecha: " & Format(oEnvio.SetDTE.Caratula.TmstFirmaEnv, "dd/MM/yyyy \HORA: HH:mm:ss"), _Font, 5, 0))

            ' Buscar_Referencia returns "" when no BOR reference exists, so an unchanged prefix
            ' means there is no warehouse line.
            Dim Bodega As String = "Bodega: " & Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "BOR")
            If Bodega <> "Bodega: " Then miTabla.AddCell(Celda(Bodega, _Font, 5, 0))

            ' Each optional line below looks up its reference code, prints only when the lookup
            ' returns text, and calls the lookup a second time for the value.
            If Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "CAJA") <> "" Then miTabla.AddCell(Celda("Caja: " & Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "CAJA"), _Font, 5, 0))
            If Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "CRA") <> "" Then miTabla.AddCell(Celda("Cajera: " & Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "CRA"), _Font, 5, 0))
            If Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "CAJERA") <> "" Then miTabla.AddCell(Celda("Cajera: " & Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "CAJERA"), _Font, 5, 0))

            If Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "DIV") <> "" Then miTabla.AddCell(Celda("Divisa: " & Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "DIV"), _Font, 5, 0))
            ' Convert.ToDecimal parses the reference text. Text that is not numeric raises
            ' FormatException, which the Catch below rewraps.
            If Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "MDI") <> "" Then miTabla.AddCell(Celda("Monto Divisa: " & Format(Convert.ToDecimal(Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "MDI")), "#,##0"), _Font, 5, 0))
            If Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "TCA") <> "" Then miTabla.AddCell(Celda("Tasa Cambio: " & Format(Convert.ToDecimal(Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "TCA")), "#,##0"), _Font, 5, 0))

            If Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "TOT") <> "" Then miTabla.AddCell(Celda("TOTAL $ " & Format(Convert.ToDecimal(Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "TOT")), "#,##0"), _Font, 5, 0))
            If Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "VENDEDOR") <> "" Then miTabla.AddCell(Celda("Vendedor: " & Buscar_Referencia(oEnvio.SetDTE.DTE(0).Documento, "VENDEDOR"), _Font, 5, 0))

            With oEnvio.SetDTE.DTE(0).Documento.Encabezado.Receptor
                ' The client block, with RUT, name and address, is left out when the receptor RUT
                ' equals this literal value.
                If .RUTRecep <> "66666666-6" Then
                    C_Clase.Rut_Sin_Formato = .RUTRecep
                    miTabla.AddCell(Celda("", _Font, 5, 2))
                    miTabla.AddCell(Celda("Clte: " & C_Clase.Rut_Con_Formato & vbCr & "         " & .RznSocRecep, _Font, 5, 0))
                    miTabla.AddCell(Celda("Dirección: " & .DirRecep, _Font, 5, 0))
                    miTabla.AddCell(Celda("Comuna: " & .CmnaRecep & "     Ciudad: " & .CiudadRecep, _Font, 5, 0))
                End If
            End With

            miTabla.AddCell(Celda("", _Font, 5, 2))

            ' The header is split as four columns of description and one column of value, which
            ' matches the layout of every item row that follows.
            milinea = New PdfPCell(New Phrase("DESCRIPCION" & vbCr & "CODIGO  CANT./ UN / PRECIO UNITARIO", _Font))
            milinea.Colspan = 4
            milinea.HorizontalAlignment = 0
            milinea.BorderWidth = 1
            milinea.BorderColorBottom = BaseColor.BLACK
            milinea.BorderColorTop = BaseColor.BLACK
            milinea.BorderColorLeft = BaseColor.WHITE
            milinea.BorderColorRight = BaseColor.WHITE
            milinea.BorderWidthBottom = 1
            miTabla.AddCell(milinea)

            milinea = New PdfPCell(New Phrase(vbCr & "VALOR", _Font))
            milinea.Colspan = 1
            milinea.HorizontalAlignment = 0
            milinea.BorderWidth = 1
            milinea.BorderColorBottom = BaseColor.BLACK
            milinea.BorderColorTop = BaseColor.BLACK
            milinea.BorderColorLeft = BaseColor.WHITE
            milinea.BorderColorRight = BaseColor.WHITE
            milinea.BorderWidthBottom = 1
            miTabla.AddCell(milinea)

            'Detalle de la boleta
            Dim _TotNeto As Decimal = 0
            Dim _TotExe As Decimal = 0

            ' Each item adds exactly two cells, a four-column description and a one-column amount,
            ' so rows stay aligned. Entries that are Nothing are skipped.
            For Each _Detalle In oEnvio.SetDTE.DTE(0).Documento.Detalle

                If Not IsNothing(_Detalle) Then
                    If Not IsNothing(_Detalle.CdgItem) Then
                        ' A coded item shows its first code before the name, and its padded
                        ' quantity has the spaces stripped. For example, quantity 2, unit "UNIDAD"
                        ' and price 1500 give "2.00 UNID x       1500". A "Descuento" label is
                        ' added on a third line only when DescuentoMonto is present.
                        miTabla.AddCell(Celda(_Detalle.CdgItem(0).VlrCodigo & "   " & _Detalle.NmbItem & vbCr & " " & Formato(_Detalle.QtyItem, fmt_Cantidad, Len(fmt_Cantidad)).replace(" ", "") & " " & XFormato(_Detalle.UnmdItem, 4) & " x " & Formato(_Detalle.PrcItem, "###0", 10) & IIf(_Detalle.DescuentoMonto Is Nothing, "", vbCr & "                                                             Descuento "), _Font, 4, 0))
                    Else
                        ' An item without a code keeps the left-padded quantity and adds a fixed
                        ' indent, so the second line still lines up.
                        miTabla.AddCell(Celda(_Detalle.NmbItem & vbCr & "       " & Formato(_Detalle.QtyItem, fmt_Cantidad, Len(fmt_Cantidad)) & " " & XFormato(_Detalle.UnmdItem, 4) & " x " & Formato(_Detalle.PrcItem, "###0", 10) & IIf(_Detalle.DescuentoMonto Is Nothing, "", vbCr & "                                                            Descuento "), _Font, 4, 0))
                    End If
                    ' The amount is recalculated as quantity times unit price rather than read
                    ' from MontoItem. For example, 2 × 1500 prints as 3,000 with group separators.
                    ' Any discount is printed negated beneath it, level with the "Descuento"
                    ' label.
                    miTabla.AddCell(Celda(vbCr & Format(_Detalle.QtyItem * _Detalle.PrcItem, "#,##0") & IIf(_Detalle.DescuentoMonto Is Nothing, "", vbCr & Format(CDec(_Detalle.DescuentoMonto * -1), "#,##0")), _Font, 1, 2))
                    ' Items whose IndExe is set to Item1 add to the exempt sum. All other items,
                    ' including those with no IndExe, add to the net sum.
                    If _Detalle.IndExeSpecified And _Detalle.IndExe.ToString = "Item1" Then
                        _TotExe = _TotExe + CDec(_Detalle.MontoItem)
                    Else
                        _TotNeto = _TotNeto + CDec(_Detalle.MontoItem)
                    End If
                End If
            Next

            'Totales 
            If oEnvio.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE = 0 Then
                ' The net, IVA and exempt rows are printed only when TipoDTE equals 0. Each totals
                ' row is a one-column blank, a three-column label and a one-column value.
                miTabla.AddCell(Celda("", _Font, 1, 2))
                miTabla.AddCell(Celda("TOTAL Neto", _Font, 3, 2))
                miTabla.AddCell(Celda(Format(CDec(oEnvio.SetDTE.DTE(0).Documento.Encabezado.Totales.MntNeto), "#,##0"), _Font, 1, 2))
                miTabla.AddCell(Celda("", _Font, 1, 2))
                miTabla.AddCell(Celda("TOTAL IVA", _Font, 3, 2))
                miTabla.AddCell(Celda(Format(CDec(oEnvio.SetDTE.DTE(0).Documento.Encabezado.Totales.IVA), "#,##0"), _Font, 1, 2))
                miTabla.AddCell(Celda("", _Font, 1, 2))
                miTabla.AddCell(Celda("TOTAL Exento", _Font, 3, 2))
                miTabla.AddCell(Celda(Format(CDec(oEnvio.SetDTE.DTE(0).Documento.Encabezado.Totales.MntExe), "#,##0"), _Font, 1, 2))
            End If
            ' Each global discount or surcharge adds a row of its own, using the same 1+3+1 layout
            ' as the totals.
            If Not IsNothing(oEnvio.SetDTE.DTE(0).Documento.DscRcgGlobal) Then
                For Each _DscRcgGlobal In oEnvio.SetDTE.DTE(0).Documento.DscRcgGlobal
                    miTabla.AddCell(Celda("", _Font, 1, 2))
                    miTabla.AddCell(Celda(_DscRcgGlobal.GlosaDR, _Font, 3, 2))
                    miTabla.AddCell(Celda(Format(_DscRcgGlobal.ValorDR, "#,##0"), _Font, 1, 2))
                Next

            End If
            ' The grand total row is printed for every document type.
            miTabla.AddCell(Celda("", _Font, 1, 2))
            miTabla.AddCell(Celda("TOTAL", _Font, 3, 2))
            miTabla.AddCell(Celda(Format(CDec(oEnvio.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal), "#,##0"), _Font, 1, 2))

            miTabla.AddCell(Celda("", _Font, 5, 2))
            miTabla.AddCell(Celda("", _Font, 5, 2))
            If Not IsNothing(oEnvio.SetDTE.DTE(0).Documento.Referencia) Then
                For Each _Referencia In oEnvio.SetDTE.DTE(0).Documento.Referencia
                    If Not IsNothing(_Referencia) Then
                        ' FORMAPAGO and VUELTO references are both printed as right-aligned text
                        ' in the label columns, with blank cells on either side to fill the row.
                        If _Referencia.CodRef = "FORMAPAGO" Then
                            miTabla.AddCell(Celda("", _Font, 1, 2))
                            miTabla.AddCell(Celda(_Referencia.RazonRef, _Font, 3, 2))
                            miTabla.AddCell(Celda("", _Font, 1, 2))
                        End If
                        If _Referencia.CodRef = "VUELTO" Then
                            miTabla.AddCell(Celda("", _Font, 1, 2))
                            miTabla.AddCell(Celda(_Referencia.RazonRef, _Font, 3, 2))
                            miTabla.AddCell(Celda("", _Font, 1, 2))
                        End If
                    End If
                Next
            End If
            miTabla.AddCell(Celda("", _Font, 5, 2))

            'PDF417 para el codigo de barras
            Dim barcode417 As New BarcodePDF417
            ' These are fixed symbol settings for the PDF417 stamp: 18 data columns, 5 rows and
            ' error correction level 5.
            barcode417.CodeColumns = 18
            barcode417.CodeRows = 5
            barcode417.LenCodewords = 999
            barcode417.ErrorLevel = 5
            ' Cuts the raw text from the first "<TED" through the end of the first "</TED>", where
            ' 6 is the length of that closing tag, and removes CRLF pairs. For example, "<TED" at
            ' 100 and "</TED>" at 400 give a length of 306, so the cut ends at 405. xmlDoc must
            ' contain both tags, because when "<TED" is missing InStr returns 0 and Mid rejects a
            ' start of 0.
            Dim sentences As String = Mid(xmlDoc, InStr(1, xmlDoc, "<TED", CompareMethod.Binary), InStr(1, xmlDoc, "</TED>", CompareMethod.Binary) - InStr(1, xmlDoc, "<TED", CompareMethod.Binary) + 6).Replace(vbCrLf, "")
            ' The stamp text is turned into ISO-8859-1 bytes before being encoded as a PDF417
            ' symbol.
            Dim Encoder = Encoding.GetEncoding("ISO-8859-1")
            barcode417.Text = Encoder.GetBytes(sentences)
            Dim image As iTextSharp.text.Image = barcode417.GetImage
            ' The image is scaled unevenly, to 65% of its width and 150% of its height.
            image.ScalePercent(65, 150)
            milinea = New PdfPCell()
            milinea.Colspan = 5
            milinea.HorizontalAlignment = 1
            milinea.VerticalAlignment = 1
            milinea.BorderWidth = 0
            milinea.BorderColorBottom = BaseColor.WHITE
            milinea.BorderWidthBottom = 0
            ' The image is wrapped in a Chunk offset 5 points to the right, and the chunk lets the
            ' image change the line leading so it is not clipped.
            milinea.AddElement(New Chunk(image, 5, 0, True))
            miTabla.AddCell(milinea)
            ' The resolution number and date printed here come from the envelope's Caratula.
            miTabla.AddCell(Celda("Timbre Electronico SII" & vbCr & "RES. NRO " & oEnvio.SetDTE.Caratula.NroResol & " DEL " & FechaResolucion(oEnvio.SetDTE.Caratula.FchResol), _Font, 5, 1))
            miTabla.AddCell(Celda("Verifique documento en " & _www, _Font, 5, 1))

            ' The page is exactly as wide as the table and 60 points taller than the finished
            ' table, so the receipt is one page whose length grows with the number of items.
            Dim documento As New Document(New iTextSharp.text.Rectangle(miTabla.TotalWidth, miTabla.TotalHeight + 60), 28, 28, 28, 28)
            Dim archivoMem As New MemoryStream
            Dim escritor As PdfWriter
            ' The writer must be bound to the document before Open, or nothing is written to
            ' archivoMem.
            escritor = PdfWriter.GetInstance(documento, archivoMem)
            documento.Open()
            documento.NewPage()

            documento.Add(miTabla)
            escritor.Flush()
            documento.Close()

            'creando el array
            PDFArray = archivoMem.ToArray()
            archivoMem.Close()
            escritor = Nothing
            documento = Nothing


        Catch ex As Exception
            ' Wrapping the error this way keeps only the message. The original exception type and
            ' stack trace are not attached.
            Throw New Exception(ex.Message & sFBD)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the RazonRef of the first non-null reference whose CodRef matches exactly. It
    ''' returns "" when there is no match or no reference list at all.
    ''' </summary>
    Private Function Buscar_Referencia(ByVal _Documento As BOLETADefTypeDocumento, ByVal RefaBuscar As String) As String
        Buscar_Referencia = ""
        If Not IsNothing(_Documento.Referencia) Then
            For Each _Referencia In _Documento.Referencia
                If Not IsNothing(_Referencia) Then
                    If _Referencia.CodRef = RefaBuscar Then
                        Buscar_Referencia = _Referencia.RazonRef
                        Exit For
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Formats a number and left-pads it to largo characters. Values that are not numeric or are
    ''' Nothing print as zero. largo must be at least the length of the formatted text, since Space
    ''' rejects a negative count. For example, 2.5 with "#####0.00" and width 9 gives "     2.50".
    ''' </summary>
    Private Function Formato(ByVal fData As Object, ByVal Estilo As String, ByVal largo As Int32) As Object
        If Not IsNumeric(fData) Then fData = 0
        If fData Is Nothing Then fData = 0
        fData = Format(CDec(fData), Estilo)
        fData = Space(largo - Len(fData)) & fData
        Return fData
    End Function

    ''' <summary>
    ''' Cuts or right-pads text to exactly largo characters, so "UNIDAD" becomes "UNID", "KG"
    ''' becomes "KG  " and Nothing becomes four spaces.
    ''' </summary>
    Private Function XFormato(ByVal fData As String, ByVal largo As Int32) As Object
        If Len(fData) > largo Then fData = Mid(fData, 1, largo)
        fData = fData & Space(largo - Len(fData))
        Return fData
    End Function

    ''' <summary>
    ''' Writes a date as words with a two-digit day, for example "05 DE MARZO DE " followed by the
    ''' four-digit year. The month index is reduced by 1 to fit the zero-based month array.
    ''' </summary>
    Private Function FechaResolucion(ByVal FecResol As Date) As Object
        Dim mesTxt() As String = {"ENERO", "FEBRERO", "MARZO", "ABRIL", "MAYO", "JUNIO", "JULIO", "AGOSTO", "SEPTIEMBRE", "OCTUBRE", "NOVIEMBRE", "DICIEMBRE"}
        FechaResolucion = ""
        FechaResolucion = FechaResolucion & Format(DateAndTime.Day(FecResol), "00") & " DE "
        FechaResolucion = FechaResolucion & mesTxt(DateAndTime.Month(FecResol) - 1) & " DE "
        FechaResolucion = FechaResolucion & Format(DateAndTime.Year(FecResol), "0000")
    End Function
End Class
