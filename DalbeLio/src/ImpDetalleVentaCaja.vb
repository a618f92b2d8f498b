' Prints a cash register's daily sales detail as one tall page to a named printer. Comprobante
' stores the register data in a field, configures the shared PrintDocument and calls Print, which
' raises PrintPage and runs print_PrintPage against that stored data. The handler draws a header,
' then two tables from the same sale list: document type 33 under "Facturas" and type 39 under
' "Boletas", each ending in a totals row. It closes with summary lines for both groups and their
' combined total. A running vertical offset places each row and advances as rows are drawn.
Imports syroBex


Public Class ImpDetalleVentaCaja

    ''' <summary>
    ''' One PrintDocument per instance, reused by every Comprobante call, so printer settings and
    ''' the attached handler carry over between calls.
    ''' </summary>
    Private printer As New System.Drawing.Printing.PrintDocument()
    Dim _SepDecimal As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    ''' <summary>
    ''' Holds the register data read by print_PrintPage, which gets no data of its own, so
    ''' Comprobante must replace it before printing.
    ''' </summary>
    Dim xmlDoc As New syroBex.dtoCaja

    ''' <summary>
    ''' str supplies the register name and sale list, and _strImpresora names the target printer.
    ''' Print raises PrintPage while it runs, so xmlDoc is assigned first.
    ''' </summary>
    Public Sub Comprobante(ByVal str As syroBex.dtoCaja, ByVal _strImpresora As String)
        xmlDoc = str
        printer.PrinterSettings.PrinterName = _strImpresora
        printer.PrinterSettings.Copies = 1
        Dim width As Short = 2000
        Dim height As Short = 20000
        ' PaperSize is in hundredths of an inch, so 2000 by 20000 gives a 20 by 200 inch page.
        Dim ps As New Printing.PaperSize("imp", width, height)
        printer.DefaultPageSettings.PaperSize = ps
        ' The handler is detached first, so one stays attached however often Comprobante runs.
        RemoveHandler printer.PrintPage, AddressOf print_PrintPage
        AddHandler printer.PrintPage, AddressOf print_PrintPage
        printer.Print()
    End Sub

    ''' <summary>
    ''' Draws the whole report on a single page. espacio is the top of the current row: header lines
    ''' step 15, section headings 30, table rows 15. Example: after the three header lines the
    ''' "Facturas" heading sits at 60, the column headers at 90 and the first data row at 105.
    ''' </summary>
    Private Sub print_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        e.PageSettings.PrinterSettings = printer.PrinterSettings
        Dim formato As New StringFormat()
        Dim fuente As New Font("Verdana", 7, FontStyle.Regular)
        Dim fuente_B As New Font("Verdana", 7, FontStyle.Bold)
        Dim fuenteBarCodeLarge As New Font("MW6 PDF417R6", 9.5)
        ' Number of folio rows started in each group, printed inside the summary labels.
        Dim contBoletas, contFacturas As Decimal
        Dim fuente_D As New Font("Verdana", 8, FontStyle.Bold)
        Dim espacio As Integer = 0
        formato.Alignment = StringAlignment.Center
        formato.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString("CAJA : " & xmlDoc.Nombre, fuente_D, Brushes.Black, (New Rectangle(0, espacio, 300, 12)), formato)
        espacio += 15

        e.Graphics.DrawString("DETALLE VENTA", fuente_D, Brushes.Black, (New Rectangle(0, espacio, 300, 12)), formato)
        espacio += 15

        e.Graphics.DrawString(Format(DateTime.Now, "dd/MM/yyyy"), fuente_D, Brushes.Black, (New Rectangle(0, espacio, 300, 12)), formato)
        espacio += 30

        Dim stringAux As String
        ' In the Facturas table, _ventaTotalBol sums payment amounts (Monto Pago column) and
        ' _ventaTotalFact sums document amounts (Monto Docto column).
        Dim _ventaTotalBol, _ventaTotalFact As Decimal
        _ventaTotalBol = 0
        _ventaTotalFact = 0
        formato.Alignment = StringAlignment.Near
        formato.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Facturas", fuente_D, Brushes.Black, (New Rectangle(0, espacio, 300, 12)), formato)
        espacio += 30
        formato.Alignment = StringAlignment.Center
        formato.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString("Nro", fuente_B, Brushes.Black, (New Rectangle(0, espacio, 60, 12)), formato)
        ' Boxes start 3 units above the text and are 15 tall, so with 15-unit row steps each box
        ' ends where the next begins. For example, text at 90..102 gets a box at 87..102, and the
        ' next box starts at 102.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, espacio - 3, 60, 15))

        e.Graphics.DrawString("Fma Pago", fuente_B, Brushes.Black, (New Rectangle(60, espacio, 60, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, espacio - 3, 60, 15))

        e.Graphics.DrawString("Monto Pago", fuente_B, Brushes.Black, (New Rectangle(120, espacio, 80, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(120, espacio - 3, 80, 15))

        e.Graphics.DrawString("Monto Docto", fuente_B, Brushes.Black, (New Rectangle(200, espacio, 80, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, espacio - 3, 80, 15))

        espacio += 15

        stringAux = ""
        ' Without a sale list no rows are drawn, but the headers and zero totals still print.
        If Not IsNothing(xmlDoc.CIERRE.VentasDetalle) Then
            For Each _venta As CAJACIERREVentasDetalle In xmlDoc.CIERRE.VentasDetalle
                ' CDbl throws InvalidCastException if TipoDocto is not numeric text; only type 33
                ' entries are listed in this table.
                If CDbl(_venta.TipoDocto) = 33 Then
                    ' stringAux holds the last folio drawn in this table, so only a run of
                    ' adjacent entries with the same folio is merged. The first entry prints folio
                    ' and document amount, is counted and is added to the document total; later
                    ' ones draw empty boxes. A folio reappearing after a different one is printed
                    ' and summed again, so folios 10, 10, 11, 10 give three document rows.
                    If stringAux <> _venta.Folio Then
                        formato.Alignment = StringAlignment.Far
                        formato.LineAlignment = StringAlignment.Far
                        e.Graphics.DrawString(_venta.Folio, fuente, Brushes.Black, (New Rectangle(0, espacio, 60, 12)), formato)
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(0, espacio - 3, 60, 15)))
                        formato.Alignment = StringAlignment.Far
                        formato.LineAlignment = StringAlignment.Far
                        ' "#,##0" rounds to a whole number with the culture's group separator,
                        ' e.g. 1234.6 prints as 1,235 under en-US.
                        e.Graphics.DrawString(Format(Convert.ToDecimal(_venta.Monto_Docto), "#,##0"), fuente, Brushes.Black, (New Rectangle(200, espacio, 80, 12)), formato)
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(200, espacio - 3, 80, 15)))

                        _ventaTotalFact += CDec(_venta.Monto_Docto)
                        stringAux = _venta.Folio
                        contFacturas += 1
                    Else
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(0, espacio - 3, 60, 15)))
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(200, espacio - 3, 80, 15)))
                    End If
                    ' Each payment method gets its own row, so a document paid two ways spans two
                    ' rows, with folio and document amount only on the first. espacio advances
                    ' only inside this loop.
                    For Each _medioPAgo As CAJACIERREVentasDetalleMedioPago In _venta.MedioPago
                        formato.Alignment = StringAlignment.Near
                        formato.LineAlignment = StringAlignment.Near

                        e.Graphics.DrawString(_medioPAgo.TipoPago, fuente, Brushes.Black, (New Rectangle(60, espacio, 60, 12)), formato)
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(60, espacio - 3, 60, 15)))

                        formato.Alignment = StringAlignment.Far
                        formato.LineAlignment = StringAlignment.Far
                        e.Graphics.DrawString(Format(Convert.ToDecimal(_medioPAgo.Monto), "#,##0"), fuente, Brushes.Black, (New Rectangle(120, espacio, 80, 12)), formato)
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(120, espacio - 3, 80, 15)))

                        ' Payments of a repeated folio are still summed here, while its document
                        ' amount is not.
                        _ventaTotalBol += CDec(_medioPAgo.Monto)
                        espacio += 15
                    Next
                End If
            Next
        End If
        ' TOTAL spans the first two columns (0 to 120) and each sum sits under its own column.
        formato.Alignment = StringAlignment.Far
        formato.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString("TOTAL", fuente_B, Brushes.Black, (New Rectangle(0, espacio, 120, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(0, espacio - 3, 120, 15)))

        e.Graphics.DrawString(Format(_ventaTotalBol, "#,##0"), fuente_B, Brushes.Black, (New Rectangle(120, espacio, 80, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(120, espacio - 3, 80, 15)))
        e.Graphics.DrawString(Format(_ventaTotalFact, "#,##0"), fuente_B, Brushes.Black, (New Rectangle(200, espacio, 80, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(200, espacio - 3, 80, 15)))

        espacio += 30

        formato.Alignment = StringAlignment.Near
        formato.LineAlignment = StringAlignment.Near
        ' Same roles as the Facturas pair: the Bol2 variable sums payments and the Fact2 variable
        ' sums document amounts.
        Dim _ventaTotalBol2 As Decimal = 0
        Dim _ventaTotalFact2 As Decimal = 0
        e.Graphics.DrawString("Boletas", fuente_D, Brushes.Black, (New Rectangle(0, espacio, 300, 12)), formato)
        espacio += 30

        formato.Alignment = StringAlignment.Center
        formato.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString("Nro", fuente_B, Brushes.Black, (New Rectangle(0, espacio, 60, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(0, espacio - 3, 60, 15)))

        e.Graphics.DrawString("Fma Pago", fuente_B, Brushes.Black, (New Rectangle(60, espacio, 60, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(60, espacio - 3, 60, 15)))

        e.Graphics.DrawString("Monto Pago", fuente_B, Brushes.Black, (New Rectangle(120, espacio, 80, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(120, espacio - 3, 80, 15)))

        e.Graphics.DrawString("Monto Docto", fuente_B, Brushes.Black, (New Rectangle(200, espacio, 80, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(200, espacio - 3, 80, 15)))

        espacio += 15

        ' Reset so the Boletas merge does not compare against the last factura folio.
        stringAux = ""
        If Not IsNothing(xmlDoc.CIERRE.VentasDetalle) Then
            For Each _venta As CAJACIERREVentasDetalle In xmlDoc.CIERRE.VentasDetalle
                ' Same pass over the same list as the Facturas table, keeping only type 39
                ' entries; here the folio is left-aligned instead of right-aligned.
                If CDbl(_venta.TipoDocto) = 39 Then
                    If stringAux <> _venta.Folio Then
                        formato.Alignment = StringAlignment.Near
                        formato.LineAlignment = StringAlignment.Near
                        e.Graphics.DrawString(_venta.Folio, fuente, Brushes.Black, (New Rectangle(0, espacio, 60, 12)), formato)
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(0, espacio - 3, 60, 15)))
                        formato.Alignment = StringAlignment.Far
                        formato.LineAlignment = StringAlignment.Far
                        e.Graphics.DrawString(Format(Convert.ToDecimal(_venta.Monto_Docto), "#,##0"), fuente, Brushes.Black, (New Rectangle(200, espacio, 80, 12)), formato)
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(200, espacio - 3, 80, 15)))

                        _ventaTotalFact2 += CDec(_venta.Monto_Docto)
                        stringAux = _venta.Folio
                        contBoletas += 1
                    Else
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(0, espacio - 3, 60, 15)))
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(200, espacio - 3, 80, 15)))
                    End If
                    For Each _medioPAgo As CAJACIERREVentasDetalleMedioPago In _venta.MedioPago
                        formato.Alignment = StringAlignment.Near
                        formato.LineAlignment = StringAlignment.Near

                        e.Graphics.DrawString(_medioPAgo.TipoPago, fuente, Brushes.Black, (New Rectangle(60, espacio, 60, 12)), formato)
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(60, espacio - 3, 60, 15)))

                        formato.Alignment = StringAlignment.Far
                        formato.LineAlignment = StringAlignment.Far
                        e.Graphics.DrawString(Format(Convert.ToDecimal(_medioPAgo.Monto), "#,##0"), fuente, Brushes.Black, (New Rectangle(120, espacio, 80, 12)), formato)
                        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(120, espacio - 3, 80, 15)))

                        _ventaTotalBol2 += CDec(_medioPAgo.Monto)
                        espacio += 15
                    Next
                End If
            Next
        End If
        formato.Alignment = StringAlignment.Far
        formato.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString("TOTAL", fuente_B, Brushes.Black, (New Rectangle(0, espacio, 120, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(0, espacio - 3, 120, 15)))

        e.Graphics.DrawString(Format(_ventaTotalBol2, "#,##0"), fuente_B, Brushes.Black, (New Rectangle(120, espacio, 80, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(120, espacio - 3, 80, 15)))
        e.Graphics.DrawString(Format(_ventaTotalFact2, "#,##0"), fuente_B, Brushes.Black, (New Rectangle(200, espacio, 80, 12)), formato)
        e.Graphics.DrawRectangle(Pens.Black, (New Rectangle(200, espacio - 3, 80, 15)))

        espacio += 30

        formato.Alignment = StringAlignment.Far
        formato.LineAlignment = StringAlignment.Far
        ' The summary uses the document-amount totals, not the payment totals. Labels are
        ' right-aligned in 0 to 180 and values in 180 to 280.
        e.Graphics.DrawString("TOTAL FACTURAS (" & contFacturas & ")", fuente_D, Brushes.Black, (New Rectangle(0, espacio, 180, 12)), formato)
        formato.Alignment = StringAlignment.Far
        formato.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_ventaTotalFact, "#,##0"), fuente_D, Brushes.Black, (New Rectangle(180, espacio, 100, 12)), formato)
        espacio += 15
        formato.Alignment = StringAlignment.Far
        formato.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString("TOTAL BOLETAS (" & contBoletas & ")", fuente_D, Brushes.Black, (New Rectangle(0, espacio, 180, 12)), formato)
        formato.Alignment = StringAlignment.Far
        formato.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_ventaTotalFact2, "#,##0"), fuente_D, Brushes.Black, (New Rectangle(180, espacio, 100, 12)), formato)
        ' Only 8 units before and after the rule, so it sits tight between the boletas line and
        ' TOTAL VENTAS.
        espacio += 8

        Dim totalLinea As String
        totalLinea = New String("─"c, 20)
        ' Alignment is still Far, so the 20-character rule lands at the right edge of the 300-wide
        ' box.
        e.Graphics.DrawString(totalLinea, fuente_D, Brushes.Black, (New Rectangle(0, espacio, 300, 12)), formato)
        espacio += 8
        formato.Alignment = StringAlignment.Far
        formato.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString("TOTAL VENTAS", fuente_D, Brushes.Black, (New Rectangle(0, espacio, 180, 12)), formato)
        formato.Alignment = StringAlignment.Far
        formato.LineAlignment = StringAlignment.Far
        ' The grand total adds both document-amount totals, e.g. 50,000 in facturas plus 20,000 in
        ' boletas prints 70,000.
        e.Graphics.DrawString(Format(_ventaTotalFact2 + _ventaTotalFact, "#,##0"), fuente_D, Brushes.Black, (New Rectangle(180, espacio, 100, 12)), formato)
        Dim totalLinea1 As String
        totalLinea1 = New String("─"c, 110)

        espacio += 25
        ' The closing rule of 110 characters is drawn into the same 300-wide box with Far
        ' alignment.
        e.Graphics.DrawString(totalLinea1, fuente_D, Brushes.Black, (New Rectangle(0, espacio, 300, 12)), formato)
        ' No further page is requested; the 200-inch paper is what leaves room for long lists.
        e.HasMorePages = False
        ' The format and fonts created in this handler are released at the end of each page.
        formato.Dispose()
        fuente.Dispose()
        fuente_B.Dispose()
        fuenteBarCodeLarge.Dispose()
        fuente_D.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the height needed to draw strTexto wrapped into espacioDisponible width: the
    ''' measured width divided by the available width and rounded up, times one line height.
    ''' Example: width 250 and available 100 give Floor 2, and the remainder of 50 adds one, so 3
    ''' lines. A width at or below the available space gives one line. espacioDisponible must be
    ''' positive.
    ''' </summary>
    Private Function calcularAltoNecesario(ByVal strTexto As String, ByVal fuente As Font, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal espacioDisponible As Single) As Single
        Dim aux As Single
        Dim sizef As SizeF
        sizef = e.Graphics.MeasureString(strTexto, fuente)
        If sizef.Width > espacioDisponible Then
            sizef = e.Graphics.MeasureString(strTexto, fuente)
            aux = Math.Floor(sizef.Width / espacioDisponible)
            sizef = e.Graphics.MeasureString(strTexto, fuente)
            If sizef.Width Mod espacioDisponible > 0 Then
                aux = aux + 1
            End If
            sizef = e.Graphics.MeasureString(strTexto, fuente)
            Return sizef.Height * CInt(aux)
        Else
            sizef = e.Graphics.MeasureString(strTexto, fuente)
            Return sizef.Height
        End If
    End Function
End Class
