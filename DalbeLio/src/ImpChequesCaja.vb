''' <summary>
''' Prints a one-page cheque summary for a cash register closing, with cheques from sales and
''' cheques from collections listed in separate tables with subtotals and a grand total. Comprobante
''' stores the closing data in the shared xmlDoc field, configures the shared PrintDocument and
''' calls Print, which raises PrintPage so that print_PrintPage draws the page from xmlDoc. Because
''' of this, xmlDoc must be assigned before Print is called. calcularAltoNecesario estimates how
''' tall each table cell's text rectangle should be when the text is wider than its column.
''' </summary>
Public Class ImpChequesCaja

    ''' <summary>
    ''' Kept for the life of the instance, so its printer name and page size carry over between
    ''' calls to Comprobante.
    ''' </summary>
    Private printer As New System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Replaced on every Comprobante call; the PrintPage handler reads only this field, never the
    ''' argument directly.
    ''' </summary>
    Dim xmlDoc As New syroBex.dtoCaja

    Public Sub New()

    End Sub

    Public Sub Comprobante(ByVal str As syroBex.dtoCaja, ByVal _strImpresora As String)

        xmlDoc = str

        Dim tam As Int16
        Dim ancho As Int16

        With printer.PrinterSettings
            .PrinterName = _strImpresora
            .Copies = 1
        End With

        tam = 2000
        ancho = 20000

        ' PaperSize dimensions are in hundredths of an inch, so 2000 by 2000 gives a 20 by 20 inch
        ' page, large enough that the report never reaches the page edge.
        Dim mPagesize As New System.Drawing.Printing.PaperSize("imp", tam, 2000)
        printer.DefaultPageSettings.PaperSize = mPagesize


        ' Removing before adding keeps exactly one subscription, so calling Comprobante again on
        ' the same instance does not draw the page once per earlier call.
        RemoveHandler printer.PrintPage, AddressOf print_PrintPage
        AddHandler printer.PrintPage, AddressOf print_PrintPage

        printer.Print()

    End Sub


    Private Sub print_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Copies the chosen printer and copy count into the settings of the page being printed.
        e.PageSettings.PrinterSettings = printer.PrinterSettings

        Dim sf As New StringFormat

        Dim strLinea As String
        Dim infoFont As New Font("Verdana", 7, FontStyle.Regular)
        Dim infoFontBold As New Font("Verdana", 7, FontStyle.Bold)
        Dim codigoBarraFont As New Font("MW6 PDF417R6", 9.5)
        Dim tituloFont As New Font("Verdana", 8, FontStyle.Bold)
        Dim strPrint As String
        Dim Alto As Integer
        ' Vertical cursor in page units; each table row advances it by a fixed 15.
        Dim y As Integer = 0

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center


        e.Graphics.DrawString("CAJA : " & xmlDoc.Nombre, tituloFont, Brushes.Black, New Rectangle(0, y, 300, 12), sf)
        y += 15

        e.Graphics.DrawString("CHEQUES", tituloFont, Brushes.Black, New Rectangle(0, y, 300, 12), sf)
        y += 15
        e.Graphics.DrawString(Format(Date.Now, "dd/MM/yyyy"), tituloFont, Brushes.Black, New Rectangle(0, y, 300, 12), sf)
        y += 30
        '-----------------------------------------------------
        '   Ventas
        '-----------------------------------------------------
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Near

        e.Graphics.DrawString("Cheques de Venta", tituloFont, Brushes.Black, New Rectangle(0, y, 300, 12), sf)
        y += 20
        Dim totalCheques As Decimal = 0

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        ' Columns are 0–60 cheque number, 60–200 bank, 200–280 amount. Each border starts 3 above
        ' the text and is 15 tall, matching the 15 step of y, so the boxes of consecutive rows
        ' touch.
        e.Graphics.DrawString("Nro Cheque", infoFontBold, Brushes.Black, New Rectangle(0, y, 60, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, y - 3, 60, 15))
        e.Graphics.DrawString("Banco", infoFontBold, Brushes.Black, New Rectangle(60, y, 140, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, y - 3, 140, 15))
        e.Graphics.DrawString("Monto", infoFontBold, Brushes.Black, New Rectangle(200, y, 80, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, y - 3, 80, 15))
        y += 15

        ' If there are no sale details, the table is left empty and the sales total prints as 0.
        If Not IsNothing(xmlDoc.CIERRE.VentasDetalle) Then
            For Each vd As syroBex.CAJACIERREVentasDetalle In xmlDoc.CIERRE.VentasDetalle
                For Each Cheque As syroBex.CAJACIERREVentasDetalleMedioPago In vd.MedioPago
                    ' Only payment entries whose type is exactly "Cheque" (case-sensitive) are
                    ' listed and added to the sales total.
                    If Cheque.TipoPago = "Cheque" Then
                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Near

                        strPrint = Cheque.NroCheque
                        ' Alto can grow the text rectangle downward for long text, but the border
                        ' and the y step stay at 15 regardless of Alto.
                        Alto = calcularAltoNecesario(strPrint, infoFont, e, 60)
                        e.Graphics.DrawString(strPrint, infoFont, Brushes.Black, New Rectangle(0, y, 60, Alto), sf)
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, y - 3, 60, 15))

                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Near

                        ' The variant with a trailing space is removed first so its space goes
                        ' too, e.g. "Banco Nación" becomes "Nación". The remaining calls then
                        ' remove other occurrences anywhere in the name. Replace is
                        ' case-sensitive, so only these two spellings are stripped.
                        strPrint = Cheque.Banco.Replace("Banco ", "")
                        strPrint = strPrint.Replace("Banco", "")
                        strPrint = strPrint.Replace("BANCO ", "")
                        strPrint = strPrint.Replace("BANCO", "")
                        Alto = calcularAltoNecesario(strPrint, infoFont, e, 140)
                        e.Graphics.DrawString(strPrint, infoFont, Brushes.Black, New Rectangle(60, y, 140, Alto), sf)
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, y - 3, 140, 15))

                        ' Amounts are right-aligned and bottom-aligned within their cell.
                        sf.Alignment = StringAlignment.Far
                        sf.LineAlignment = StringAlignment.Far

                        ' "#,##0" rounds to whole units and adds a group separator that follows
                        ' the current culture, e.g. 1234.6 prints as "1,235" under an English
                        ' culture.
                        strPrint = Format(Cheque.Monto, "#,##0")
                        Alto = calcularAltoNecesario(strPrint, infoFont, e, 80)
                        e.Graphics.DrawString(strPrint, infoFont, Brushes.Black, New Rectangle(200, y, 80, Alto), sf)
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, y - 3, 80, 15))

                        ' The unrounded amount is added, so the printed total can differ from the
                        ' sum of the rounded row values.
                        totalCheques = totalCheques + Cheque.Monto
                        y += 15

                    End If
                Next
            Next

        End If
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        ' The label spans the number and bank columns (0–200) so that the total lines up under the
        ' amount column.
        e.Graphics.DrawString("Total Ventas ", infoFontBold, Brushes.Black, New Rectangle(0, y, 200, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, y - 3, 200, 15))

        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(totalCheques, "#,##0"), infoFontBold, Brushes.Black, New Rectangle(200, y, 80, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, y - 3, 80, 15))
        y += 30

        '-----------------------------------------------------
        '   Cobros
        '------------------------------------------------------
        Dim totalChequesCobro As Decimal = 0
        ' The collection section repeats the sales layout, with its own header and total.
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Near

        e.Graphics.DrawString("Cheques de Cobranza", tituloFont, Brushes.Black, New Rectangle(0, y, 300, 12), sf)
        y += 20

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString("Nro Cheque", infoFontBold, Brushes.Black, New Rectangle(0, y, 60, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, y - 3, 60, 15))
        e.Graphics.DrawString("Banco", infoFontBold, Brushes.Black, New Rectangle(60, y, 140, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, y - 3, 140, 15))
        e.Graphics.DrawString("Monto", infoFontBold, Brushes.Black, New Rectangle(200, y, 80, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, y - 3, 80, 15))
        y += 15

        ' Every collection cheque entry is listed and counted; unlike sales, there is no
        ' payment-type filter.
        If Not IsNothing(xmlDoc.CIERRE.ChequesDetalle) Then

            For Each Cheque As syroBex.CAJACIERREChequesDetalle In xmlDoc.CIERRE.ChequesDetalle
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Near

                strPrint = Cheque.NroCheque
                Alto = calcularAltoNecesario(strPrint, infoFont, e, 60)
                e.Graphics.DrawString(strPrint, infoFont, Brushes.Black, New Rectangle(0, y, 60, Alto), sf)
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, y - 3, 60, 15))

                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Near

                strPrint = Cheque.Banco.Replace("Banco ", "")
                strPrint = strPrint.Replace("Banco", "")
                strPrint = strPrint.Replace("BANCO ", "")
                strPrint = strPrint.Replace("BANCO", "")
                Alto = calcularAltoNecesario(strPrint, infoFont, e, 140)
                e.Graphics.DrawString(strPrint, infoFont, Brushes.Black, New Rectangle(60, y, 140, Alto), sf)
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, y - 3, 140, 15))

                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Far

                strPrint = Format(Cheque.Monto, "#,##0")
                Alto = calcularAltoNecesario(strPrint, infoFont, e, 80)
                e.Graphics.DrawString(strPrint, infoFont, Brushes.Black, New Rectangle(200, y, 80, Alto), sf)
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, y - 3, 80, 15))
                totalChequesCobro = totalChequesCobro + Cheque.Monto
                y += 15

            Next
        End If

        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        ' This total uses the title font, while the sales total uses the bold info font.
        e.Graphics.DrawString("Total Cobranza", tituloFont, Brushes.Black, New Rectangle(0, y, 200, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, y - 3, 200, 15))

        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(totalChequesCobro, "#,##0"), tituloFont, Brushes.Black, New Rectangle(200, y, 80, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, y - 3, 80, 15))
        y += 15

        '---------------------------------------------------------------------------------------
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        ' The grand total row has no borders and splits its width at 180 instead of 200.
        e.Graphics.DrawString("TOTAL CHEQUES", tituloFont, Brushes.Black, New Rectangle(0, y, 180, 12), sf)

        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        ' Adds the sales and collection cheque totals, using the same rounding as the subtotals.
        e.Graphics.DrawString(Format(totalCheques + totalChequesCobro, "#,##0"), tituloFont, Brushes.Black, New Rectangle(180, y, 100, 12), sf)

        y += 50

        ' A row of 110 box-drawing characters is drawn as a separator, placed 75 below the grand
        ' total by the two y increments.
        strLinea = New String("─", 110)
        y += 25
        e.Graphics.DrawString(strLinea, tituloFont, Brushes.Black, New Rectangle(0, y, 300, 12), sf)

        ' Everything is drawn on a single page; rows that would fall below the page are not
        ' continued onto another page.
        e.HasMorePages = False

        ' The fonts and format are created on each PrintPage call, so they are released here at
        ' the end of that call.
        infoFont.Dispose()
        infoFontBold.Dispose()
        codigoBarraFont.Dispose()
        tituloFont.Dispose()
        sf.Dispose()
    End Sub


    ''' <summary>
    ''' Returns a text height for a column of width espacioDisponible. It measures the text as a
    ''' single line; if that line is wider than the column, it multiplies the line height by the
    ''' number of lines needed, i.e. the width divided by the column width, rounded up. Example:
    ''' width 150 in a 60 column gives Floor 2, remainder 30 &gt; 0, so 3 lines, and the result is
    ''' three times the measured height.
    ''' </summary>
    Private Function calcularAltoNecesario(ByVal strTexto As String, ByVal fuente As Font, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal espacioDisponible As Single) As Single
        Dim sizeText As SizeF
        sizeText = e.Graphics.MeasureString(strTexto, fuente)
        If sizeText.Width > espacioDisponible Then
            Dim renglonesUsar As Single
            sizeText = e.Graphics.MeasureString(strTexto, fuente)
            renglonesUsar = Math.Floor(sizeText.Width / espacioDisponible)
            sizeText = e.Graphics.MeasureString(strTexto, fuente)
            ' Mod works on the Single values here, so any fractional overflow adds one more line.
            If sizeText.Width Mod espacioDisponible > 0 Then
                renglonesUsar += 1
            End If
            sizeText = e.Graphics.MeasureString(strTexto, fuente)
            calcularAltoNecesario = sizeText.Height * renglonesUsar
        Else
            sizeText = e.Graphics.MeasureString(strTexto, fuente)
            ' Text that fits in the column gets the height of one measured line.
            calcularAltoNecesario = sizeText.Height
        End If
    End Function

End Class
