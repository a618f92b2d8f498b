' Prints a one-page sales detail for a route to a named printer. Comprobante stores the
' ControlRuta it is given in a field, sets the printer name, copies and paper size, and calls
' Print. Print raises PrintPage, and print_PrintPage reads that stored field to draw a title and
' today's date, then a Facturas block and a Boletas block, each listing folio, payment type and
' amounts per payment row and ending in a total line. Layout rests on one vertical offset that
' only grows, so lines come out top to bottom in data order.
Option Explicit On
Imports System.Drawing.Printing


Public Class ImpDetalleVentaRuta

    ''' <summary>
    ''' One PrintDocument per instance is reused by every Comprobante call, each call overwriting
    ''' its settings; the handler guard below depends on it staying the same object.
    ''' </summary>
    Private printer As New PrintDocument
    Private _SepDecimal As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    ''' <summary>
    ''' Carries the data from Comprobante to print_PrintPage, which has no other way to receive it,
    ''' so it must be assigned before Print is called.
    ''' </summary>
    Private xmlDoc As New ControlRuta


    Public Sub Comprobante(ByVal str As ControlRuta, ByVal _strImpresora As String)

        xmlDoc = str
        printer.PrinterSettings.PrinterName = _strImpresora
        printer.PrinterSettings.Copies = 1
        Dim width As Short = 20000
        Dim Height As Short = 2000

        ' PaperSize takes hundredths of an inch; both sides take Height, so the page is 2000 by
        ' 2000, about 20 by 20 inches.
        Dim paperSize As New System.Drawing.Printing.PaperSize("imp", Height, Height)
        printer.DefaultPageSettings.PaperSize = paperSize

        ' The handler is detached before it is attached, so only one stays attached across calls
        ' and the page is drawn once.
        RemoveHandler printer.PrintPage, AddressOf print_PrintPage
        AddHandler printer.PrintPage, AddressOf print_PrintPage

        ' Print raises PrintPage on this thread before it returns, so the handler reads xmlDoc
        ' while it still holds the value just assigned.
        printer.Print()


    End Sub

    Private Sub print_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        'SECCION SE DECLARAN VARABLES Y SE INICIALIZAN
        e.PageSettings.PrinterSettings = Me.printer.PrinterSettings


        Dim formato As New Drawing.StringFormat
        Dim fuente As New Drawing.Font("Verdana", 7, FontStyle.Regular)
        Dim fuenteCodBarra As New Drawing.Font("MW6 PDF417R6", 9.5)
        Dim fuenteBold As New Drawing.Font("Verdana", 8, FontStyle.Bold)

        Dim rec As Drawing.Rectangle

        ' Running top offset that every block adds to and nothing moves back: from 0 the title
        ' sits at 0, the date at 15, the Facturas heading at 45 and the first invoice row at 75.
        Dim YAxis As Integer = 0


        formato.Alignment = StringAlignment.Center
        formato.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString("Detalle Venta", fuenteBold, Brushes.Black, _
                New Rectangle(0, YAxis, 300, 12), formato)


        YAxis += 15
        e.Graphics.DrawString(Format(Date.Now, "dd/MM/yyyy"), fuenteBold, Brushes.Black, _
                   New Rectangle(0, YAxis, 300, 12), formato)

        YAxis += 30

        Dim totalVentasFacturas As Decimal = 0
        Dim totalMontoPagoFacturas As Decimal = 0

        formato.Alignment = StringAlignment.Near
        formato.LineAlignment = StringAlignment.Near

        e.Graphics.DrawString("Facturas", fuenteBold, Brushes.Black, _
        New Rectangle(0, YAxis, 300, 12), formato)

        YAxis += 30
        If Not IsNothing(xmlDoc.VentasDetalle) Then
            For Each ventas As ControlRutaVentasDetalle In xmlDoc.VentasDetalle
                ' Only TipoDocto 33 is listed under Facturas and only 39 under Boletas, so a
                ' document of any other type appears in neither block nor in any total.
                If ventas.TipoDocto = 33 Then
                    formato.Alignment = StringAlignment.Near
                    formato.LineAlignment = StringAlignment.Near
                    e.Graphics.DrawString(ventas.Folio, fuente, Brushes.Black, New Rectangle(0, YAxis, 300, 12), formato)
                    ' Monto_Docto is added once per document, whatever the number of payment rows.
                    totalMontoPagoFacturas += CDec(ventas.Monto_Docto)
                    ' The first payment row shares the folio's line: folio at left, payment type
                    ' centred across 300, amounts right-aligned to x 280. YAxis moves 15 per
                    ' payment row only, so a document with no payment rows prints its folio
                    ' without advancing and the next folio is drawn on the same line.
                    For Each medioPago As ControlRutaVentasDetalleMedioPago In ventas.MedioPago
                        formato.Alignment = StringAlignment.Center
                        formato.LineAlignment = StringAlignment.Center
                        e.Graphics.DrawString(medioPago.TipoPago, fuente, Brushes.Black, _
                                       New Rectangle(0, YAxis, 300, 12), formato)
                        formato.Alignment = StringAlignment.Far
                        formato.LineAlignment = StringAlignment.Far
                        ' '#,##0' rounds to whole units with the culture's group separator;
                        ' payments 6000 and 4000 on a 10000 document print '6,000 / 10,000' and
                        ' '4,000 / 10,000'.
                        e.Graphics.DrawString(Format(Convert.ToDecimal(medioPago.Monto), "#,##0") + " / " + Format(Convert.ToDecimal(ventas.Monto_Docto), "#,##0"), fuente, Brushes.Black, _
                                       New Rectangle(0, YAxis, 280, 12), formato)
                        totalVentasFacturas += CDec(medioPago.Monto)
                        YAxis += 15
                    Next
                End If
            Next
        End If

        formato.Alignment = StringAlignment.Near
        formato.LineAlignment = StringAlignment.Near

        e.Graphics.DrawString("Total: ", fuenteBold, Brushes.Black, _
                              New Rectangle(0, YAxis, 300, 12), formato)

        formato.Alignment = StringAlignment.Far
        formato.LineAlignment = StringAlignment.Far

        ' Continuing that example, the total prints '10,000 / 10,000': the left figure sums
        ' payment rows, the right sums each document amount once, so they differ when payments do
        ' not add up to the document amount.
        e.Graphics.DrawString(Format(totalVentasFacturas, "#,##0") + " / " + Format(totalMontoPagoFacturas, "#,##0"), fuenteBold, Brushes.Black, _
                              New Rectangle(0, YAxis, 250, 12), formato)

        YAxis += 30

        Dim totalVentasBoletas As Decimal = 0
        Dim totalMontoPagoBoletas As Decimal = 0


        formato.Alignment = StringAlignment.Near
        formato.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Boletas", fuenteBold, Brushes.Black, _
                      New Rectangle(0, YAxis, 300, 12), formato)
        ' The Boletas heading advances 15 rather than the 30 used for Facturas, so its first row
        ' sits directly below it.
        YAxis += 15

        If Not IsNothing(xmlDoc.VentasDetalle) Then
            For Each ventas As ControlRutaVentasDetalle In xmlDoc.VentasDetalle
                If ventas.TipoDocto = 39 Then
                    formato.Alignment = StringAlignment.Near
                    formato.LineAlignment = StringAlignment.Near
                    e.Graphics.DrawString(ventas.Folio, fuente, Brushes.Black, New Rectangle(0, YAxis, 300, 12), formato)
                    totalMontoPagoBoletas += CDec(ventas.Monto_Docto)
                    For Each medioPago As ControlRutaVentasDetalleMedioPago In ventas.MedioPago
                        formato.Alignment = StringAlignment.Center
                        formato.LineAlignment = StringAlignment.Center
                        e.Graphics.DrawString(medioPago.TipoPago, fuente, Brushes.Black, _
                                       New Rectangle(0, YAxis, 300, 12), formato)

                        formato.Alignment = StringAlignment.Far
                        formato.LineAlignment = StringAlignment.Far

                        e.Graphics.DrawString(Format(medioPago.Monto, "#,##0") + " / " + Format(ventas.Monto_Docto, "#,##0"), fuente, Brushes.Black, _
                                       New Rectangle(0, YAxis, 280, 12), formato)
                        totalVentasBoletas += CDec(medioPago.Monto)
                        YAxis += 15
                    Next
                End If
            Next
        End If

        formato.Alignment = StringAlignment.Near
        formato.LineAlignment = StringAlignment.Near

        e.Graphics.DrawString("Total: ", fuenteBold, Brushes.Black, _
                              New Rectangle(0, YAxis, 300, 12), formato)

        formato.Alignment = StringAlignment.Far
        formato.LineAlignment = StringAlignment.Far

        e.Graphics.DrawString(Format(totalVentasBoletas, "#,##0") + " / " + Format(totalMontoPagoBoletas, "#,##0"), fuenteBold, Brushes.Black, _
                              New Rectangle(0, YAxis, 250, 12), formato)

        YAxis += 100

        formato.Alignment = StringAlignment.Near
        formato.LineAlignment = StringAlignment.Near

        e.Graphics.DrawString(".", fuente, Brushes.Black, _
        New Rectangle(0, YAxis, 250, 12), formato)

        ' Everything is drawn on this single page; content below the paper height is not carried
        ' over to another.
        e.HasMorePages = False

        formato.Dispose()
        fuente.Dispose()
        fuenteCodBarra.Dispose()
        fuenteBold.Dispose()
    End Sub


    ''' <summary>
    ''' Returns the height a text needs when wrapped to espacioDisponible: measured width divided by
    ''' that space, rounded up, times one line's height. Width 250 and space 100 give Floor 2, the
    ''' remainder 50 adds a line, so 3 lines of height 12 give 36. Text no wider than the space
    ''' returns one line's height.
    ''' </summary>
    Private Function calcularAltoNecesario(ByVal strTexto As String, ByVal fuente As Font, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal espacioDisponible As Single) As Single
        Dim ctd As Single
        Dim sizef As SizeF

        sizef = e.Graphics.MeasureString(strTexto, fuente)
        If sizef.Width > espacioDisponible Then
            sizef = e.Graphics.MeasureString(strTexto, fuente)
            ctd = Math.Floor(sizef.Width / espacioDisponible)

            sizef = e.Graphics.MeasureString(strTexto, fuente)
            If sizef.Width Mod espacioDisponible > 0 Then
                ctd += 1
            End If
            sizef = e.Graphics.MeasureString(strTexto, fuente)
            Return sizef.Height * CInt(ctd)
        Else
            sizef = e.Graphics.MeasureString(strTexto, fuente)
            Return sizef.Height
        End If
    End Function
End Class
