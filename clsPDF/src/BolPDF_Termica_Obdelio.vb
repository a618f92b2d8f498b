' Turns an EnvioBOLETA XML string into a narrow receipt PDF for a thermal printer and hands the
' bytes back to the caller. GeneraPDF deserializes the XML, reads only the first DTE, and lays
' everything out as cells of one five-column iTextSharp table: issuer, local references, receiver,
' item lines, totals, payment references, a PDF417 barcode and the resolution text. The PDF417
' content is cut from the raw XML string, not from the deserialized objects. The write-only
' properties must be set before GeneraPDF runs, because it reads _Giro and _www while building the
' text. Celda, Buscar_Referencia, Formato, XFormato and FechaResolucion are the helpers it uses
' for cells, reference lookup, padded numbers and spelled-out dates.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports clsValviria.Serializar
Imports xsdenvioBOLETA_V11

Public Class BolPDF_Termica_Obdelio

    Private _DirPlantilla As String = ""
    Private _Giro As String = ""
    Private _NroResol As Integer = 0
    Private _FechaRes As String = "1900-01-01"
    Private v_Ciudad As String = "Santiago, "
    Private v_IVA As Double = 19
    Private f_IVA As String = "##\%"

    Private _www As String = ""

    Public WriteOnly Property DirPlantilla() As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property
    ''' <summary>
    ''' The value is printed after "GIRO:" in the issuer block; if it is never set, that line shows
    ''' an empty value.
    ''' </summary>
    Public WriteOnly Property Giro As String
        Set(value As String)
            _Giro = value
        End Set
    End Property
    ''' <summary>
    ''' The String value is implicitly converted to Integer, so a non-numeric text raises an
    ''' InvalidCastException when assigned.
    ''' </summary>
    Public WriteOnly Property Numero_Resolucion As String
        Set(value As String)
            _NroResol = value
        End Set
    End Property
    ''' <summary>
    ''' Appended after "Verifique documento en" in the last line of the receipt.
    ''' </summary>
    Public WriteOnly Property www As String
        Set(value As String)
            _www = value
        End Set
    End Property
    Public WriteOnly Property Fecha_Resolucion As String
        Set(value As String)
            _FechaRes = value
        End Set
    End Property
    Public WriteOnly Property Ciudad_Fecha As String
        Set(value As String)
            v_Ciudad = value
        End Set
    End Property
    Public WriteOnly Property Porcentaje_IVA As Double
        Set(value As Double)
            v_IVA = value
        End Set
    End Property
    Public WriteOnly Property Formato_IVA As String
        Set(value As String)
            f_IVA = value
        End Set
    End Property
    ''' <summary>
    ''' Builds a borderless cell spanning colspan columns. alineacion takes iText's alignment
    ''' values: 0 left, 1 center, 2 right.
    ''' </summary>
    Function Celda(ByVal Dato As String, ByVal _Font As Font, ByVal colspan As Integer, ByVal alineacion As Integer) As PdfPCell
        Dim Celda_ As New PdfPCell
        Celda_ = New PdfPCell(New Phrase(Dato, _Font))
        Celda_.Colspan = colspan
        Celda_.HorizontalAlignment = alineacion
        Celda_.BorderWidth = 0.0
        Celda_.BorderColorBottom = BaseColor.WHITE
        Celda_.BorderWidthBottom = 0.0
        Return Celda_

    End Function
    ''' <summary>
    ''' Renders only SetDTE.DTE(0), so an envelope with no DTE fails at the first index. The
    ''' finished PDF is returned through PDFArray rather than as a result.
    ''' </summary>
    Sub GeneraPDF(ByVal xmlDoc As String, ByRef PDFArray As Byte())

        Dim r As New clsValviria.RUT
        'Levanta DOCUMENTO SII
        Dim EnvioBoleta As New EnvioBOLETA
        EnvioBoleta = clsValviria.Serializar.DesSerializeObjeto(Of EnvioBOLETA)(xmlDoc)

        'fuentes
        Dim subE As New Font(Font.HELVETICA, 7, 0)
        Dim FontN As New Font(Font.HELVETICA, 10, 1)
        Dim FontR As New Font(Font.HELVETICA, 10, 1)

        'crear tabla
        Dim pdfDoc As New PdfPTable(5)
        Dim cell As PdfPCell
        Dim Texto As String

        pdfDoc.LockedWidth = True
        ' With LockedWidth the table is exactly 180 points wide. The relative widths below add up
        ' to 100, giving columns of about 37.8, 34.2, 36, 34.2 and 37.8 points.
        pdfDoc.TotalWidth = 180

        pdfDoc.SetWidths(New Single() {21, 19, 20, 19, 21})

        pdfDoc.AddCell(Celda("", subE, 2, 2))

        '**** Emisor ********

        With EnvioBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor
            ' r is loaded with the raw RUT and read back formatted right away. The same instance
            ' is reloaded for the receiver, so each set must come just before its read.
            r.Rut_Sin_Formato = .RUTEmisor  ' SET rut
            pdfDoc.AddCell(Celda("R.U.T. " & r.Rut_Con_Formato, FontN, 5, 2))
            pdfDoc.AddCell(Celda("", subE, 5, 2))
            pdfDoc.AddCell(Celda(.RznSocEmisor, subE, 5, 1))
            Texto = ""

            ' Chr(13) breaks the lines inside a single cell. The SUCURSAL line appears only when
            ' CdgSIISucur is present.
            Texto = Texto & "GIRO: " & _Giro & Chr(13)
            If Not IsNothing(.CdgSIISucur) Then Texto = Texto & "SUCURSAL: " & .CdgSIISucur & Chr(13)
            Texto = Texto & "DIRECCION: " & .DirOrigen & Chr(13)
            Texto = Texto & "COMUNA: " & .CmnaOrigen & Chr(13)
            Texto = Texto & "CIUDAD: " & .CiudadOrigen & Chr(13)
            pdfDoc.AddCell(Celda(Texto, subE, 5, 1))
        End With

        pdfDoc.AddCell(Celda("", subE, 5, 2))
        ' The backslash makes H literal, so the text reads day/month/year, then "HORA:" and the
        ' time of the envelope signature.
        pdfDoc.AddCell(Celda("Fecha: " & Format(EnvioBoleta.SetDTE.Caratula.TmstFirmaEnv, "dd/MM/yyyy \HORA: HH:mm:ss"), _
                             subE, 5, 0))

        Texto = "Bodega: " & Buscar_Referencia(EnvioBoleta.SetDTE.DTE(0).Documento, "BOR")
        ' Comparing with the bare prefix means the Bodega line appears only when a "BOR" reference
        ' has a non-empty text.
        If Texto <> "Bodega: " Then pdfDoc.AddCell(Celda(Texto, subE, 5, 0))

        ' Each optional line calls Buscar_Referencia twice, once to test and once to print, and
        ' each call scans the references again.
        If Buscar_Referencia(EnvioBoleta.SetDTE.DTE(0).Documento, "CAJA") <> "" Then _
                pdfDoc.AddCell(Celda("Caja: " & Buscar_Referencia(EnvioBoleta.SetDTE.DTE(0).Documento, "CAJA"), subE, 5, 0))

        If Buscar_Referencia(EnvioBoleta.SetDTE.DTE(0).Documento, "CAJERA") <> "" Then _
                pdfDoc.AddCell(Celda("Cajera: " & Buscar_Referencia(EnvioBoleta.SetDTE.DTE(0).Documento, "CAJERA"), subE, 5, 0))

        If Buscar_Referencia(EnvioBoleta.SetDTE.DTE(0).Documento, "VENDEDOR") <> "" Then _
                pdfDoc.AddCell(Celda("Vendedor: " & Buscar_Referencia(EnvioBoleta.SetDTE.DTE(0).Documento, "VENDEDOR"), subE, 5, 0))


        ''''**** Receptor ********
        With EnvioBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor
            ' When the receiver is skipped, its blank spacer row is skipped too.
            If .RUTRecep <> "66666666-6" Then  'Descarta cliente GENERICO

                r.Rut_Sin_Formato = .RUTRecep  ' SET rut

                pdfDoc.AddCell(Celda("", subE, 5, 2))

                pdfDoc.AddCell(Celda("Clte: " & r.Rut_Con_Formato & Chr(13) & _
                                     "         " & .RznSocRecep, subE, 5, 0))

                pdfDoc.AddCell(Celda("Dirección: " & .DirRecep, subE, 5, 0))
                pdfDoc.AddCell(Celda("Comuna: " & .CmnaRecep & "     Ciudad: " & .CiudadRecep, subE, 5, 0))
            End If
        End With
        '*************************

        pdfDoc.AddCell(Celda("", subE, 5, 2))

        ' Header row: four columns for the item text and one for the value, with black top and
        ' bottom rules and white side borders.
        cell = New PdfPCell(New Phrase("DESCRIPCION" & Chr(13) & "CODIGO  CANT./ UN / PRECIO UNITARIO", subE))
        cell.Colspan = 4
        cell.HorizontalAlignment = 0
        cell.BorderWidth = 1.0
        cell.BorderColorBottom = BaseColor.BLACK
        cell.BorderColorTop = BaseColor.BLACK
        cell.BorderColorLeft = BaseColor.WHITE
        cell.BorderColorRight = BaseColor.WHITE
        cell.BorderWidthBottom = 1.0
        pdfDoc.AddCell(cell)

        cell = New PdfPCell(New Phrase("VALOR", subE))
        cell.Colspan = 1
        cell.HorizontalAlignment = 0
        cell.BorderWidth = 1.0
        cell.BorderColorBottom = BaseColor.BLACK
        cell.BorderColorTop = BaseColor.BLACK
        cell.BorderColorLeft = BaseColor.WHITE
        cell.BorderColorRight = BaseColor.WHITE
        cell.BorderWidthBottom = 1.0
        pdfDoc.AddCell(cell)

        '***** Detalle *****

        Dim TAfecto As Decimal = 0, TExento As Decimal = 0

        ' Nothing entries are skipped, but a missing Detalle array makes the For Each fail.
        For Each Detalle As BOLETADefTypeDocumentoDetalle In EnvioBoleta.SetDTE.DTE(0).Documento.Detalle
            If Not IsNothing(Detalle) Then
                ' Each item fills one full row: name in 1 column, code/quantity/unit/price in 3,
                ' value in 1.
                pdfDoc.AddCell(Celda(Detalle.NmbItem, subE, 1, 0))

                ' An item without a code leaves it blank. Quantity is right-aligned to 7
                ' characters, e.g. 2.5 gives "   2.50". The unit is cut or padded to 4, e.g. "UN"
                ' gives "UN  ".
                pdfDoc.AddCell(Celda(If(IsNothing(Detalle.CdgItem) OrElse Detalle.CdgItem.Length = 0, "", Detalle.CdgItem(0).VlrCodigo) & "   " & _
                                     Formato(Detalle.QtyItem, "###0.00", 7) & " " & _
                                     XFormato(Detalle.UnmdItem, 4) & " x " & Formato(Detalle.PrcItem, "###0", 10), _
                                     subE, 3, 0))

                ' The printed value is recomputed as quantity times price, e.g. 2.5 × 1000 shows
                ' "2,500". The totals below add MontoItem instead.
                pdfDoc.AddCell(Celda(Format(Detalle.QtyItem * Detalle.PrcItem, "#,##0"), subE, 1, 2))
                ' Only an item with IndExe set to Item1 counts as exempt; an item whose flag is
                ' absent or has any other value goes to the Afecto total.
                If Detalle.IndExeSpecified And Detalle.IndExe.ToString = "Item1" Then
                    TExento = TExento + Detalle.MontoItem
                Else : TAfecto = TAfecto + Detalle.MontoItem
                End If
            End If

        Next

        '****** Totales *****

        pdfDoc.AddCell(Celda("", subE, 1, 2))
        ' Each total row is a blank column, a right-aligned label across 3 columns, and the amount
        ' in the last column.
        pdfDoc.AddCell(Celda("TOTAL Afecto", subE, 3, 2))
        pdfDoc.AddCell(Celda(Format(TAfecto, "#,##0"), subE, 1, 2))

        pdfDoc.AddCell(Celda("", subE, 1, 2))
        pdfDoc.AddCell(Celda("TOTAL Exento", subE, 3, 2))
        pdfDoc.AddCell(Celda(Format(TExento, "#,##0"), subE, 1, 2))

        ' Global discounts and surcharges are listed with their text and ValorDR as given. They do
        ' not change TAfecto or TExento.
        If Not IsNothing(EnvioBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal) Then
            For Each Descuento As BOLETADefTypeDocumentoDscRcgGlobal In EnvioBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal
                pdfDoc.AddCell(Celda("", subE, 1, 2))
                pdfDoc.AddCell(Celda(Descuento.GlosaDR, subE, 3, 2))
                pdfDoc.AddCell(Celda(Format(Descuento.ValorDR, "#,##0"), subE, 1, 2))
            Next
        End If

        pdfDoc.AddCell(Celda("", subE, 1, 2))
        pdfDoc.AddCell(Celda("TOTAL", subE, 3, 2))
        ' The grand total comes from MntTotal in the header, not from the sums built in the loop.
        pdfDoc.AddCell(Celda(Format(CDec(EnvioBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal), "#,##0"), subE, 1, 2))

        pdfDoc.AddCell(Celda("", subE, 5, 2)) : pdfDoc.AddCell(Celda("", subE, 5, 2))

        '***** Referencias *****
        If Not IsNothing(EnvioBoleta.SetDTE.DTE(0).Documento.Referencia) Then
            For Each RefB As BOLETADefTypeDocumentoReferencia In EnvioBoleta.SetDTE.DTE(0).Documento.Referencia
                If Not IsNothing(RefB) Then
                    ' Only FORMAPAGO and VUELTO references are printed here, in document order,
                    ' with their text in the middle three columns.
                    If RefB.CodRef = "FORMAPAGO" Then
                        pdfDoc.AddCell(Celda("", subE, 1, 2))
                        pdfDoc.AddCell(Celda(RefB.RazonRef, subE, 3, 2))
                        pdfDoc.AddCell(Celda("", subE, 1, 2))
                    End If
                    If RefB.CodRef = "VUELTO" Then
                        pdfDoc.AddCell(Celda("", subE, 1, 2))
                        pdfDoc.AddCell(Celda(RefB.RazonRef, subE, 3, 2))
                        pdfDoc.AddCell(Celda("", subE, 1, 2))
                    End If
                End If
            Next
        End If
        pdfDoc.AddCell(Celda("", subE, 5, 2))

        'CODIGO DE BARRAS PDF417
        Dim pdf417 As New BarcodePDF417()
        Dim img As Image
        ' Fixed grid of 18 data columns by 5 rows at error correction level 5.
        pdf417.CodeColumns = 18
        pdf417.CodeRows = 5
        pdf417.LenCodewords = 999
        pdf417.ErrorLevel = 5

        'Barras
        Dim TEDTexto As String = Mid(xmlDoc, InStr(1, xmlDoc, "<TED"), InStr(1, xmlDoc, "</TED>") - InStr(1, xmlDoc, "<TED") + 6).Replace(Chr(13) & Chr(10), "")

        ' TEDTexto spans from "<TED" through the 6 characters of "</TED>", with CR LF pairs
        ' removed. If "<TED" is absent, InStr gives 0 and Mid raises an error. The text is encoded
        ' as ISO-8859-1 bytes for the barcode.
        Dim textoIso As System.Text.Encoding
        textoIso = System.Text.Encoding.GetEncoding("ISO-8859-1")
        pdf417.Text = textoIso.GetBytes(TEDTexto)

        img = pdf417.GetImage()
        ' Width is scaled to 65% and height to 180%, so the bars come out taller than they are
        ' wide.
        img.ScalePercent(65, 180)
        cell = New PdfPCell
        cell.Colspan = 5
        cell.HorizontalAlignment = 1 'alineacion horizontal
        cell.VerticalAlignment = 1 'alineacion vertical
        cell.BorderWidth = 0.0
        cell.BorderColorBottom = BaseColor.WHITE
        cell.BorderWidthBottom = 0.0
        ' The image goes in as a Chunk shifted 5 points to the right, and the last argument lets
        ' the line height grow to fit it.
        cell.AddElement(New Chunk(img, 5, 0, True)) '(imagen, deltaX, deltaY,Porc)
        pdfDoc.AddCell(cell)


        'RESOLUCION SII
        pdfDoc.AddCell(Celda("Timbre Electronico SII" & Chr(13) & _
                             "RES. NRO " & EnvioBoleta.SetDTE.Caratula.NroResol & " DEL " & _
                         FechaResolucion(EnvioBoleta.SetDTE.Caratula.FchResol), subE, 5, 1))

        pdfDoc.AddCell(Celda("Verifique documento en " & _www, subE, 5, 1))

        ' TotalHeight is available before the table is added because its width is locked. The page
        ' is 200 points wide and 60 points taller than the table, with 28-point margins on every
        ' side.
        Dim nDoc As New Document(New Rectangle(pdfDoc.TotalWidth + 20, pdfDoc.TotalHeight + 60), 28, 28, 28, 28)
        Dim memoryStream As New MemoryStream

        Dim pdfWrite As PdfWriter = PdfWriter.GetInstance(nDoc, memoryStream)

        nDoc.Open()
        nDoc.NewPage()
        nDoc.Add(pdfDoc)
        pdfWrite.Flush()
        nDoc.Close()
        ' The bytes are taken after nDoc.Close has finished the PDF. MemoryStream.ToArray returns
        ' the content even once the stream is closed.
        PDFArray = memoryStream.ToArray
        memoryStream.Close()
        pdfWrite = Nothing : nDoc = Nothing
    End Sub
   
    ''' <summary>
    ''' Returns RazonRef of the first reference whose CodRef matches exactly, or "" when none
    ''' matches. Nothing entries are skipped.
    ''' </summary>
    Private Function Buscar_Referencia(_Documento As BOLETADefTypeDocumento, RefaBuscar As String) As String
        Buscar_Referencia = ""

        If Not IsNothing(_Documento.Referencia) Then
            For Each ref As BOLETADefTypeDocumentoReferencia In _Documento.Referencia
                If Not IsNothing(ref) Then
                    If ref.CodRef = RefaBuscar Then
                        Buscar_Referencia = ref.RazonRef : Exit For
                    End If
                End If
            Next
        End If

    End Function
    ''' <summary>
    ''' Non-numeric or Nothing input becomes 0. The result is left-padded with spaces to largo but
    ''' never cut, e.g. 1500 with "###0" and 10 gives six spaces then "1500".
    ''' </summary>
    Private Function Formato(ByVal fData As Object, Estilo As String, ByVal largo As Integer)
        If Not IsNumeric(fData) Then fData = 0  ' es distinto de numerico deja cero
        If fData Is Nothing Then fData = 0      ' es nothing deja cero
        fData = Format(CType(fData, Decimal), Estilo) ' lo formatea
        If Len(fData) < largo Then fData = Space(largo - Len(fData)) & fData ' ajusta el largo
        Return fData 'devuelve resultado
    End Function
    ''' <summary>
    ''' Cuts or pads with trailing spaces to exactly largo, e.g. "UNIDAD" to 4 gives "UNID". Nothing
    ''' gives four spaces, since Len of Nothing is 0.
    ''' </summary>
    Private Function XFormato(ByVal fData As String, ByVal largo As Integer)
        If Len(fData) > largo Then fData = Mid(fData, 1, largo)
        fData = fData & Space(largo - Len(fData))
        Return fData
    End Function

    ''' <summary>
    ''' Spells out the date in Spanish: day 5 of month 3 gives "05 DE MARZO DE" followed by the
    ''' four-digit year.
    ''' </summary>
    Private Function FechaResolucion(ByVal FecResol As Date)
        Dim NombreMes() As String = {"ENERO", "FEBRERO", "MARZO", "ABRIL", "MAYO", "JUNIO", "JULIO", "AGOSTO", "SEPTIEMBRE", "OCTUBRE", "NOVIEMBRE", "DICIEMBRE"}
        Dim RFecha As String = ""
        RFecha = RFecha & Format(DateAndTime.Day(FecResol), "00") & " DE "
        RFecha = RFecha & NombreMes(DateAndTime.Month(FecResol) - 1) & " DE "
        RFecha = RFecha & Format(DateAndTime.Year(FecResol), "0000")
        Return RFecha
    End Function

End Class
