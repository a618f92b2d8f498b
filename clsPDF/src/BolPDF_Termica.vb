' Builds a narrow, receipt-style PDF of an electronic boleta from an envelope XML string and hands
' the bytes back through a ByRef array. The write-only properties are set before GeneraPDF runs
' and supply text the XML lacks, such as the giro, the verification site and the quantity format.
' GeneraPDF deserializes the envelope and reads only the first DTE. It fills one five-column table
' from top to bottom: issuer box, lines taken from references, customer block, items, totals,
' payment lines, then a PDF417 image of the raw TED fragment. The page is sized from the finished
' table's height, so every row must be added before the Document is created.
Imports System.Text
Imports clsValviria
Imports System.Xml.Serialization
Imports System.IO
Imports xsdenvioBOLETA_V11

Imports iTextSharp.text
Imports iTextSharp.text.pdf

Public Class BolPDF_Termica

    Private _DirPlantilla As String = ""
    Private _Giro As String = ""
    Private _NroResol As Integer = 0
    Private _FechaRes As String = "1900-01-01"
    Private v_Ciudad As String = "Santiago, "
    Private v_IVA As Double = 19
    Private f_IVA As String = "##\%"
    Private _www As String = ""
    ''' <summary>
    ''' Default quantity pattern. Its length is also the pad width passed to Formato, so "#####0.00"
    ''' (9 characters) turns a quantity of 3 into "3.00" padded to 9 characters.
    ''' </summary>
    Private fmt_Cantidad As String = "#####0.00"

    Public WriteOnly Property Formato_Cantidad() As String
        Set(ByVal value As String)
            fmt_Cantidad = value
        End Set
    End Property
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


    Public WriteOnly Property Numero_Resolucion() As String
        Set(ByVal value As String)
            ' CInt throws on text that is not numeric, so a bad value fails when the property is
            ' set.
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
    ''' Builds a borderless single-phrase cell. The alignment argument takes iTextSharp Element
    ''' values (0 left, 1 center, 2 right). Calls with empty text and colspan 5 act as blank spacer
    ''' rows.
    ''' </summary>
    Function Celda(ByVal Dato As String, ByVal _Font As iTextSharp.text.Font, ByVal colspan As Integer, ByVal alineacion As Integer) As PdfPCell
        Dim _Celda As New PdfPCell
        _Celda = New PdfPCell(New Phrase(Dato, _Font))
        _Celda.Colspan = colspan
        _Celda.HorizontalAlignment = alineacion
        _Celda.BorderWidth = 0
        _Celda.BorderColorBottom = BaseColor.WHITE
        _Celda.BorderWidthBottom = 0

        Return _Celda
    End Function

    ''' <summary>
    ''' Returns RazonRef of the first reference whose CodRef equals RefaBuscar, skipping null
    ''' entries. Later duplicates are ignored. It returns "" when there are no references or no
    ''' match, so callers cannot tell an absent code from one with an empty RazonRef.
    ''' </summary>
    Private Function Buscar_Referencia(ByVal _Documento As BOLETADefTypeDocumento, ByVal RefaBuscar As String) As String
        Dim RetRef As String = ""


        If Not IsNothing(_Documento.Referencia) Then
            For Each REF As BOLETADefTypeDocumentoReferencia In _Documento.Referencia
                If Not IsNothing(REF) Then
                    If REF.CodRef = RefaBuscar Then
                        RetRef = REF.RazonRef
                        Exit For
                    End If
                End If
            Next
        End If

        Return RetRef
    End Function


    ''' <summary>
    ''' Expects the XML to hold at least one DTE and one "&lt;TED"…"&lt;/TED&gt;" block. Any failure
    ''' is rethrown as a plain Exception with only the original message followed by Proveedor, which
    ''' stays empty, so the original exception type and stack are not carried.
    ''' </summary>
    Public Sub GeneraPDF(ByVal xmlDoc As String, ByRef PDFArray() As Byte)

        Dim RutEmpresa As String = ""
        Dim RutCliente As String = ""
        Dim _TipoDocument As String = ""
        Dim Proveedor As String = ""

        Dim CfdiDir As String = ""
        Dim CFud As String = ""


        Dim CPProv As String = ""
        Dim ClteTel As String = ""

        Try

            Dim RUT As RUT = New RUT
            Dim _Envio As EnvioBOLETA = New EnvioBOLETA
            Dim FchDoc As String = ""
            Dim _Ciudad As String = ""


            _Envio = Serializar.DesSerializeObjeto(Of EnvioBOLETA)(xmlDoc)


            Dim FONT As iTextSharp.text.Font = New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 7, iTextSharp.text.Font.NORMAL)
            Dim FONT_N As iTextSharp.text.Font = New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 10, iTextSharp.text.Font.BOLD)

            Dim TablaGrande As New PdfPTable(5)
            TablaGrande.LockedWidth = True
            TablaGrande.TotalWidth = 200
            ' The relative widths sum to 100, so the 200-point table splits into columns of 42,
            ' 38, 40, 38 and 42 points.
            TablaGrande.SetWidths(New Single() {21, 19, 20, 19, 21})


            '    ' Inicio tabla general
            TablaGrande.AddCell(Celda("", FONT, 2, 2))

            ' A two-column empty cell was just added, so this three-column bordered box completes
            ' the first five-column row.
            With _Envio.SetDTE.DTE(0).Documento.Encabezado.Emisor
                RUT.Rut_Sin_Formato = .RUTEmisor

                ' The label depends on TipoDTE. The folio goes through Val and is zero-padded to
                ' ten digits, so folio 1234 prints "N° 0000001234" and non-numeric text prints all
                ' zeros.
                Dim Celda_Rut As New PdfPCell(New Phrase("R.U.T. " & RUT.Rut_Con_Formato & vbCr & IIf(_Envio.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE = DTEType.Item41, "BOLETA ELECTRÓNICA EXENTA", "BOLETA ELECTRÓNICA") & vbCr & "N° " & Format(Val(_Envio.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000"), FONT_N))
                Celda_Rut.Colspan = 3
                Celda_Rut.HorizontalAlignment = Element.ALIGN_CENTER
                Celda_Rut.BorderWidth = 1
                Celda_Rut.BorderColorBottom = BaseColor.BLACK
                Celda_Rut.BorderWidthBottom = 1

                TablaGrande.AddCell(Celda_Rut)
            End With

            TablaGrande.AddCell(Celda("", FONT, 5, 2))
            TablaGrande.AddCell(Celda(_Envio.SetDTE.DTE(0).Documento.Encabezado.Emisor.RznSocEmisor, FONT, 5, 1))

            Dim EncDatos As String = ""

            EncDatos = EncDatos & "GIRO: " & _Giro & vbCr

            If Not IsNothing(_Envio.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur) Then
                EncDatos = EncDatos & "SUCURSAL: " & _Envio.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur & vbCr
            End If

            EncDatos = EncDatos & "DIRECCION: " & _Envio.SetDTE.DTE(0).Documento.Encabezado.Emisor.DirOrigen & vbCr
            EncDatos = EncDatos & "COMUNA: " & _Envio.SetDTE.DTE(0).Documento.Encabezado.Emisor.CmnaOrigen & vbCr
            EncDatos = EncDatos & "CIUDAD: " & _Envio.SetDTE.DTE(0).Documento.Encabezado.Emisor.CiudadOrigen & vbCr

            TablaGrande.AddCell(Celda(EncDatos, FONT, 5, 1))

            TablaGrande.AddCell(Celda("", FONT, 5, 2))
            ' Prints the envelope's signing timestamp, not a document date. The backslash stops
            ' the H of HORA from being read as an hour specifier.
            TablaGrande.AddCell(Celda("Fecha: " & Format(_Envio.SetDTE.Caratula.TmstFirmaEnv, "dd/MM/yyyy \HORA: HH:mm:ss"), FONT, 5, 0))

            Dim Bodega As String = ""

            ' Emptiness is tested on the prefixed string, because the prefix is added before the
            ' check.
            Bodega = "Bodega: " & Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "BOR")
            If Bodega <> "Bodega: " Then
                TablaGrande.AddCell(Celda(Bodega, FONT, 5, 0))

            End If

            ' Each optional line looks up its code twice, once to test and once to print. The
            ' lines come out in this code order, whatever order the XML holds.
            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "CAJA") <> "" Then
                TablaGrande.AddCell(Celda("Caja: " & Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "CAJA"), FONT, 5, 0))
            End If

            ' Codes CRA and CAJERA both print a "Cajera:" line, so two lines appear when both are
            ' present.
            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "CRA") <> "" Then
                TablaGrande.AddCell(Celda("Cajera: " & Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "CRA"), FONT, 5, 0))
            End If
            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "CAJERA") <> "" Then
                TablaGrande.AddCell(Celda("Cajera: " & Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "CAJERA"), FONT, 5, 0))
            End If
            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "DIV") <> "" Then
                TablaGrande.AddCell(Celda("Divisa: " & Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "DIV"), FONT, 5, 0))
            End If
            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "MDI") <> "" Then
                ' Convert.ToDecimal parses with the current culture and throws on non-numeric
                ' text, which aborts the whole PDF. "#,##0" rounds to whole units, so "950.75"
                ' prints as "951" where "." is the decimal separator.
                TablaGrande.AddCell(Celda("Monto Divisa: " & Format(Convert.ToDecimal(Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "MDI")), "#,##0"), FONT, 5, 0))
            End If
            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "TCA") <> "" Then
                TablaGrande.AddCell(Celda("Tasa Cambio: " & Format(Convert.ToDecimal(Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "TCA")), "#,##0"), FONT, 5, 0))
            End If
            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "TOT") <> "" Then
                TablaGrande.AddCell(Celda("TOTAL $ " & Format(Convert.ToDecimal(Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "TOT")), "#,##0"), FONT, 5, 0))
            End If
            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "NRESE") <> "" Then
                TablaGrande.AddCell(Celda("Nro Reserva: " & Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "NRESE"), FONT, 5, 0))
            End If
            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "FINI") <> "" Then
                TablaGrande.AddCell(Celda("Inicio Reserva: " & Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "FINI"), FONT, 5, 0))
            End If
            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "FFIN") <> "" Then
                TablaGrande.AddCell(Celda("Termino Reserva: " & Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "FFIN"), FONT, 5, 0))
            End If

            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "VENDEDOR") <> "" Then
                TablaGrande.AddCell(Celda("Vendedor: " & Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "VENDEDOR"), FONT, 5, 0))
            End If

            With _Envio.SetDTE.DTE(0).Documento.Encabezado.Receptor
                ' The customer block is skipped entirely when RUTRecep equals this literal.
                If .RUTRecep <> "66666666-6" Then
                    ' The same RUT object is reused. Overwriting it is harmless because the issuer
                    ' RUT has already been rendered into its cell.
                    RUT.Rut_Sin_Formato = .RUTRecep


                    TablaGrande.AddCell(Celda("", FONT, 5, 2))
                    TablaGrande.AddCell(Celda("Clte: " & RUT.Rut_Con_Formato & vbCr & "         " & .RznSocRecep, FONT, 5, 0))

                    TablaGrande.AddCell(Celda("Dirección: " & .DirRecep, FONT, 5, 0))
                    TablaGrande.AddCell(Celda("Comuna: " & .CmnaRecep & "     Ciudad: " & .CiudadRecep, FONT, 5, 0))
                End If

            End With
            TablaGrande.AddCell(Celda("", FONT, 5, 2))

            ' The item header spans 4+1 columns to match the item rows below. White left and right
            ' borders leave only black top and bottom rules.
            Dim EncabDetalle As New PdfPCell(New Phrase("DESCRIPCION" & vbCr & "CODIGO  CANT./ UN / PRECIO UNITARIO", FONT))
            EncabDetalle.Colspan = 4
            EncabDetalle.HorizontalAlignment = Element.ALIGN_LEFT
            EncabDetalle.BorderWidth = 1
            EncabDetalle.BorderColorBottom = BaseColor.BLACK
            EncabDetalle.BorderColorTop = BaseColor.BLACK
            EncabDetalle.BorderColorLeft = BaseColor.WHITE
            EncabDetalle.BorderColorRight = BaseColor.WHITE
            EncabDetalle.BorderWidthBottom = 1

            TablaGrande.AddCell(EncabDetalle)



            EncabDetalle = New PdfPCell(New Phrase(vbCr & "VALOR", FONT))
            EncabDetalle.Colspan = 1
            EncabDetalle.HorizontalAlignment = Element.ALIGN_LEFT
            EncabDetalle.BorderWidth = 1
            EncabDetalle.BorderColorBottom = BaseColor.BLACK
            EncabDetalle.BorderColorTop = BaseColor.BLACK
            EncabDetalle.BorderColorLeft = BaseColor.WHITE
            EncabDetalle.BorderColorRight = BaseColor.WHITE
            EncabDetalle.BorderWidthBottom = 1

            TablaGrande.AddCell(EncabDetalle)


            Dim MntExe As Decimal = 0
            Dim MntNeto As Decimal = 0


            ' A null Detalle array makes For Each throw. Each non-null item adds a four-column
            ' description cell and a one-column amount cell, which keeps the table's rows aligned.
            For Each d As BOLETADefTypeDocumentoDetalle In _Envio.SetDTE.DTE(0).Documento.Detalle
                If Not IsNothing(d) Then

                    If Not IsNothing(d.CdgItem) Then
                        ' When item codes exist, only the first code is shown and spaces are
                        ' stripped from the padded quantity. The unit is cut or padded to 4
                        ' characters, and the price is right-padded into 10 characters. A discount
                        ' adds a second line holding only the label.
                        TablaGrande.AddCell(Celda(d.NmbItem & vbCr & "   " & d.CdgItem(0).VlrCodigo & " " & Formato(d.QtyItem, fmt_Cantidad, Len(fmt_Cantidad)).replace(" ", "") & " " & XFormato(d.UnmdItem, 4) & " x " & Formato(d.PrcItem, "###0", 10) & IIf(d.DescuentoMonto Is Nothing, "", vbCr & "                                                             Descuento "), FONT, 4, 0))

                    Else
                        ' Without a code the quantity keeps its left padding, e.g. "     3.00"
                        ' with the default pattern.
                        TablaGrande.AddCell(Celda(d.NmbItem & vbCr & "       " & Formato(d.QtyItem, fmt_Cantidad, Len(fmt_Cantidad)) & " " & XFormato(d.UnmdItem, 4) & " x " & Formato(d.PrcItem, "###0", 10) & IIf(d.DescuentoMonto Is Nothing, "", vbCr & "                                                            Descuento "), FONT, 4, 0))
                    End If
                    ' The amount is recomputed as QtyItem × PrcItem rather than read from
                    ' MontoItem, e.g. 2 × 1500 prints "3,000". A discount of 500 prints beneath it
                    ' as "-500".
                    TablaGrande.AddCell(Celda(vbCr & Format(d.QtyItem * d.PrcItem, "#,##0") & IIf(d.DescuentoMonto Is Nothing, "", vbCr & Format(CDec(d.DescuentoMonto * -1), "#,##0")), FONT, 1, Element.ALIGN_RIGHT))

                    If d.IndExeSpecified = True And d.IndExe.ToString() = "Item1" Then
                        MntExe = MntExe + CDec(d.MontoItem)
                    Else
                        MntNeto = MntNeto + CDec(d.MontoItem)
                    End If

                End If
            Next

            ' Only TipoDTE Item39 shows the Neto and IVA rows. CDec of a missing total gives 0, so
            ' those rows then print "0".
            If _Envio.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE = DTEType.Item39 Then
                TablaGrande.AddCell(Celda("", FONT, 1, 2))
                TablaGrande.AddCell(Celda("TOTAL Neto", FONT, 3, 2))
                TablaGrande.AddCell(Celda(Format(CDec(_Envio.SetDTE.DTE(0).Documento.Encabezado.Totales.MntNeto), "#,##0"), FONT, 1, 2))

                TablaGrande.AddCell(Celda("", FONT, 1, 2))
                TablaGrande.AddCell(Celda("TOTAL IVA", FONT, 3, 2))
                TablaGrande.AddCell(Celda(Format(CDec(_Envio.SetDTE.DTE(0).Documento.Encabezado.Totales.IVA), "#,##0"), FONT, 1, 2))

                ' The exempt row appears only for a positive amount.
                If CDec(_Envio.SetDTE.DTE(0).Documento.Encabezado.Totales.MntExe) > 0 Then
                    TablaGrande.AddCell(Celda("", FONT, 1, 2))
                    TablaGrande.AddCell(Celda("TOTAL Exento", FONT, 3, 2))
                    TablaGrande.AddCell(Celda(Format(CDec(_Envio.SetDTE.DTE(0).Documento.Encabezado.Totales.MntExe), "#,##0"), FONT, 1, 2))
                End If
            End If


            ' Global discounts and surcharges print their gloss and ValorDR as given. No sign is
            ' applied based on their type.
            If Not IsNothing(_Envio.SetDTE.DTE(0).Documento.DscRcgGlobal) Then
                For Each dg As BOLETADefTypeDocumentoDscRcgGlobal In _Envio.SetDTE.DTE(0).Documento.DscRcgGlobal
                    TablaGrande.AddCell(Celda("", FONT, 1, 2))
                    TablaGrande.AddCell(Celda(dg.GlosaDR, FONT, 3, 2))
                    TablaGrande.AddCell(Celda(Format(dg.ValorDR, "#,##0"), FONT, 1, 2))

                Next
            End If

            TablaGrande.AddCell(Celda("", FONT, 1, 2))
            TablaGrande.AddCell(Celda("TOTAL", FONT, 3, 2))
            ' Each totals row is an empty cell, a three-column label and a one-column value,
            ' adding up to the five columns.
            TablaGrande.AddCell(Celda(Format(CDec(_Envio.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal), "#,##0"), FONT, 1, 2))

            TablaGrande.AddCell(Celda("", FONT, 5, 2))
            TablaGrande.AddCell(Celda("", FONT, 5, 2))
            Dim R_Caja As String = ""
            Dim R_Bodega As String = ""


            ' Unlike Buscar_Referencia, this loop prints every RDO and SUBTOT reference, in their
            ' XML order.
            If Not IsNothing(_Envio.SetDTE.DTE(0).Documento.Referencia) Then

                For Each r As BOLETADefTypeDocumentoReferencia In _Envio.SetDTE.DTE(0).Documento.Referencia

                    If Not IsNothing(r) Then


                        If r.CodRef = "RDO" Then
                            TablaGrande.AddCell(Celda("", FONT, 1, 2))
                            TablaGrande.AddCell(Celda(r.RazonRef, FONT, 4, 2))
                        End If


                        If r.CodRef = "SUBTOT" Then
                            TablaGrande.AddCell(Celda("", FONT, 1, 2))
                            TablaGrande.AddCell(Celda(r.RazonRef, FONT, 4, 2))
                        End If


                    End If

                Next
            End If


            ' DECIMALES
            If Not IsNothing(_Envio.SetDTE.DTE(0).Documento.Encabezado.Totales.VlrPagar) Then

                ' The payable-amount rows appear only when VlrPagar is present. The two spacer
                ' rows after them belong to that case only.
                TablaGrande.AddCell(Celda("", FONT, 1, 2))
                TablaGrande.AddCell(Celda("VALOR A PAGAR", FONT, 3, 2))
                TablaGrande.AddCell(Celda(Format(CDec(_Envio.SetDTE.DTE(0).Documento.Encabezado.Totales.VlrPagar), "#,##0"), FONT, 1, 2))

                TablaGrande.AddCell(Celda("", FONT, 5, 2))
                TablaGrande.AddCell(Celda("", FONT, 5, 2))


            End If

            ' A second pass over the references places every FORMAPAGO and VUELTO line after the
            ' totals and the payable amount, whatever their XML position.
            If Not IsNothing(_Envio.SetDTE.DTE(0).Documento.Referencia) Then
                For Each r As BOLETADefTypeDocumentoReferencia In _Envio.SetDTE.DTE(0).Documento.Referencia

                    If Not IsNothing(r) Then

                        If r.CodRef = "FORMAPAGO" Then
                            TablaGrande.AddCell(Celda("", FONT, 1, 2))
                            TablaGrande.AddCell(Celda(r.RazonRef, FONT, 4, 2))
                        End If

                        If r.CodRef = "VUELTO" Then
                            TablaGrande.AddCell(Celda("", FONT, 1, 2))
                            TablaGrande.AddCell(Celda(r.RazonRef, FONT, 4, 2))
                        End If


                    End If
                Next
            End If

            If Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "SOS") <> "" Then
                TablaGrande.AddCell(Celda("", FONT, 1, 2))
                TablaGrande.AddCell(Celda("Donación Aldeas Infantiles SOS: ", FONT, 3, 2))

                ' A donation value that is not numeric prints as 0 instead of throwing, unlike the
                ' MDI, TCA and TOT lines.
                If IsNumeric(Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "SOS")) Then
                    TablaGrande.AddCell(Celda(Format(CDec(Buscar_Referencia(_Envio.SetDTE.DTE(0).Documento, "SOS")), "#,##0"), FONT, 1, 2))
                Else
                    TablaGrande.AddCell(Celda(CStr(0), FONT, 1, 2))
                End If
            End If


            TablaGrande.AddCell(Celda("", FONT, 5, 2))


            Dim _Timbre As New iTextSharp.text.pdf.BarcodePDF417()
            ' The barcode shape is fixed at 18 data columns and 5 rows, with error-correction
            ' level 5.
            _Timbre.CodeColumns = 18
            _Timbre.CodeRows = 5
            _Timbre.LenCodewords = 999
            _Timbre.ErrorLevel = 5

            ' Copies the raw text from the first "<TED" through the end of the first "</TED>" (+6
            ' is the length of that tag) and drops CRLF pairs. If "<TED" is missing, InStr returns
            ' 0 and Mid throws.
            Dim Timbre_Data As String = Mid(xmlDoc, InStr(1, xmlDoc, "<TED"), InStr(1, xmlDoc, "</TED>") - InStr(1, xmlDoc, "<TED") + 6).Replace(vbCrLf, "")
            ' ISO-8859-1 maps accented Spanish letters to single bytes before they are given to
            ' the barcode.
            Dim _EncodingPDF417 = Encoding.GetEncoding("ISO-8859-1")

            _Timbre.Text = _EncodingPDF417.GetBytes(Timbre_Data)

            Dim imag1 As iTextSharp.text.Image
            imag1 = _Timbre.GetImage()
            ' The image is stretched unevenly: 65% of its width and 150% of its height.
            imag1.ScalePercent(65.0F, 150.0F)


            Dim Celda_Timbre As New PdfPCell()
            Celda_Timbre.Colspan = 5
            Celda_Timbre.HorizontalAlignment = Element.ALIGN_CENTER
            Celda_Timbre.VerticalAlignment = Element.ALIGN_CENTER
            Celda_Timbre.BorderWidth = 0
            Celda_Timbre.BorderColorBottom = BaseColor.WHITE
            Celda_Timbre.BorderWidthBottom = 0
            Celda_Timbre.AddElement(New Chunk(imag1, 5.0F, 0.0F, True))

            TablaGrande.AddCell(Celda_Timbre)

            ' The resolution number and date come from the envelope's Caratula, not from the
            ' Numero_Resolucion or Fecha_Resolucion properties.
            TablaGrande.AddCell(Celda("Timbre Electronico SII" & vbCr & "RES. NRO " & _Envio.SetDTE.Caratula.NroResol & " DEL " & FechaResolucion(_Envio.SetDTE.Caratula.FchResol), FONT, 5, 1))
            TablaGrande.AddCell(Celda("Verifique documento en " & _www, FONT, 5, 1))
            ' The page is as wide as the table and 60 points taller than the table's computed
            ' height. TotalHeight is known here only because the width was locked earlier.
            Dim Doc As New Document(New iTextSharp.text.Rectangle(TablaGrande.TotalWidth, TablaGrande.TotalHeight + 60), 28, 28, 28, 28)
            Dim Docstream As New MemoryStream
            Dim _Writer As PdfWriter = PdfWriter.GetInstance(Doc, Docstream)
            Doc.Open()
            Doc.NewPage()
            Doc.Add(TablaGrande)
            _Writer.Flush()
            Doc.Close()
            ' Doc.Close also closes the underlying stream, but MemoryStream.ToArray still returns
            ' the bytes after closing.
            PDFArray = Docstream.ToArray()
            Docstream.Close()
            _Writer = Nothing
            Doc = Nothing


        Catch ex As Exception
            Throw New Exception(ex.Message & Proveedor)
        End Try
    End Sub

    ''' <summary>
    ''' Anything that is not numeric, including Nothing, becomes 0. The formatted text is
    ''' left-padded with spaces to largo, so 12345 with "###0" and 10 becomes five spaces plus
    ''' "12345". Text longer than largo makes Space receive a negative count and throw.
    ''' </summary>
    Private Function Formato(ByVal fData As Object, ByVal Estilo As String, ByVal largo As Integer) As Object

        If Not IsNumeric(fData) Then fData = 0
        If fData Is Nothing Then fData = 0
        fData = Format(CDec(fData), Estilo)
        fData = Space(largo - Len(fData)) & fData
        Return fData

    End Function

    ''' <summary>
    ''' Cuts or right-pads text to exactly largo characters. "UNIDAD" with 4 gives "UNID", "KG"
    ''' gives "KG  ", and Nothing gives four spaces.
    ''' </summary>
    Private Function XFormato(ByVal fData As String, ByVal largo As Integer) As Object
        If Len(fData) > largo Then
            fData = Mid(fData, 1, largo)
        End If
        fData = fData & Space(largo - Len(fData))
        Return fData
    End Function


    ''' <summary>
    ''' Spells the date in Spanish capitals. Day 5 of month 3 yields "05 DE MARZO DE " followed by
    ''' the four-digit year, and the month number indexes Meses minus one.
    ''' </summary>
    Private Function FechaResolucion(ByVal FecResol As Date) As Object
        Dim fres As String = ""
        Dim Meses() As String = {"ENERO", "FEBRERO", "MARZO", "ABRIL", "MAYO", "JUNIO", "JULIO", "AGOSTO", "SEPTIEMBRE", "OCTUBRE", "NOVIEMBRE", "DICIEMBRE"}

        fres = fres & Format(Day(FecResol), "00") & " DE "
        fres = fres & Meses(Month(FecResol) - 1) & " DE "
        fres = fres & Format(Year(FecResol), "0000")

        Return fres

    End Function

End Class
