' Prints a route-control summary receipt from a ControlRuta object to a named printer. Comprobante
' stores the object in a field, sets the printer, copy count and paper size, attaches the page
' handler and starts printing. print_PrintPage then reads that field, totals sales by document
' type and payment type, collections by payment type, expenses and product quantities, and draws
' each section top to bottom while advancing a running vertical offset. calcularAltoNecesario
' supplies row heights for the expense and product lines, whose text may need more than one line.
' The whole report goes on one page.
Imports System.Globalization
Imports System.Drawing.Printing
Public Class ImpControlRuta

    ''' <summary>
    ''' Shared by Comprobante, which configures it and starts printing, and by the page handler,
    ''' which copies its printer settings onto the page being drawn.
    ''' </summary>
    Dim printer As New PrintDocument
    ''' <summary>
    ''' The current culture's currency decimal separator, used to normalise product quantity strings
    ''' before CDec parses them.
    ''' </summary>
    Dim _SepDecimal As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    ''' <summary>
    ''' Holds the data to print; Comprobante must assign it before calling Print, because the page
    ''' handler reads only this field.
    ''' </summary>
    Dim xmlDoc As New ControlRuta


    ''' <summary>
    ''' Prints one copy of the given route control on the printer named by _strImpresora; the field
    ''' assignment must stay ahead of printer.Print().
    ''' </summary>
    Public Sub Comprobante(ByVal str As ControlRuta, ByVal _strImpresora As String)
        Dim ci As Drawing.Printing.PaperSize

        xmlDoc = str

        printer.PrinterSettings.PrinterName = _strImpresora
        printer.PrinterSettings.Copies = 1

        Dim PaperSizeHeight As Short = 20000
        Dim PaperSizeWidth As Short = 2000
        ' PaperSize dimensions are in hundredths of an inch, so this custom size is 20 by 20
        ' inches, giving a long single page for the whole receipt.
        ci = New PaperSize("imp", PaperSizeWidth, 2000)
        printer.DefaultPageSettings.PaperSize = ci


        ' Removing before adding keeps exactly one subscription when Comprobante is called more
        ' than once on the same instance; otherwise each call would add another handler and the
        ' page would be drawn once per subscription.
        RemoveHandler printer.PrintPage, AddressOf Me.print_PrintPage
        AddHandler printer.PrintPage, AddressOf Me.print_PrintPage

        printer.Print()


    End Sub

    ''' <summary>
    ''' Draws the entire report in one pass. Every row puts its label in a 300-wide box with Near
    ''' alignment and its amount in a 270-wide box with Far alignment, so amounts end 30 units left
    ''' of the label box's right edge.
    ''' </summary>
    Private Sub print_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs)
        e.PageSettings.PrinterSettings = printer.PrinterSettings

        Dim cf As New StringFormat
        Dim fnt As Drawing.Font
        Dim fntStd As New Font("Verdana", 7, FontStyle.Regular)
        Dim fntBarCode As New Font("MW6 PDF417R6", 9.5)
        Dim fntBold As New Font("Verdana", 8, FontStyle.Bold)
        Dim strValor As String
        Dim altoTexto As Integer
        Dim iTop As Integer = 0
        Dim TotalGastos As Decimal


        ' Only the title is centred; the shared StringFormat is switched back to Near right after
        ' it.
        cf.Alignment = StringAlignment.Center
        cf.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString("Control Ruta", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        iTop += 15

        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near

        ' Accumulators for the sales section; Contado, Credito, Cheque, CreditoVis and DebitoVis
        ' are reused later for collections.
        Dim CantidadFactura As Decimal = 0
        Dim CantidadBoleta As Decimal = 0
        Dim Contado As Decimal = 0
        Dim Credito As Decimal = 0
        Dim Cheque As Decimal = 0
        Dim DebitoVis As Decimal = 0
        Dim CreditoVis As Decimal = 0
        Dim TotalVentas As Decimal = 0
        Dim TotalCobranzas As Decimal = 0
        Dim TotalProductos As Decimal
        Dim TotalEfectivoGeneral As Decimal = 0

        ' Document type 33 adds its Monto_Docto to CantidadFactura and type 39 to CantidadBoleta;
        ' other types count only through their payments. Each payment goes to the bucket whose
        ' TipoPago text matches, and unmatched payment types are ignored. Example: a type-33
        ' document of 10,000 paid 6,000 "Efectivo" and 4,000 "Debito" adds 10,000 to
        ' CantidadFactura, 6,000 to Contado and 4,000 to DebitoVis.
        If Not IsNothing(xmlDoc.VentasDetalle) Then
            For Each dt As ControlRutaVentasDetalle In xmlDoc.VentasDetalle
                If dt.TipoDocto = 33 Then
                    CantidadFactura += dt.Monto_Docto
                End If
                If dt.TipoDocto = 39 Then
                    CantidadBoleta += dt.Monto_Docto
                End If
                For Each mp As ControlRutaVentasDetalleMedioPago In dt.MedioPago
                    If mp.TipoPago = "Efectivo" Then
                        Contado += mp.Monto
                    End If
                    If mp.TipoPago = "Credito Directo" Then
                        Credito += mp.Monto
                    End If
                    If mp.TipoPago = "Cheque" Then
                        Cheque += mp.Monto
                    End If
                    If mp.TipoPago = "Credito" Then
                        CreditoVis += mp.Monto
                    End If
                    If mp.TipoPago = "Debito" Then
                        DebitoVis += mp.Monto
                    End If
                Next
            Next
        End If

        ' Built from payment buckets, whereas the first "Total Ventas" row uses document amounts;
        ' the two match only when every document's payments add up to its amount and use the five
        ' recognised types.
        TotalVentas = Contado + Credito + Cheque + CreditoVis + DebitoVis
        ' Cash from sales; cash from collections is added later, and expenses are subtracted only
        ' when the line is drawn.
        TotalEfectivoGeneral += Contado

        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Total Facturas: ", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        ' Far in both directions right-aligns the amount and bottom-aligns it in its 12-high box;
        ' each row afterwards resets to Near because cf is shared by every DrawString.
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        ' "#,##0" rounds to a whole number with the culture's group separator, e.g. 1234567.6
        ' prints as 1,234,568 with comma grouping.
        e.Graphics.DrawString(Format(CantidadFactura, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near

        e.Graphics.DrawString("Total Boletas: ", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(CantidadBoleta, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near

        e.Graphics.DrawString("Total Ventas: ", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(CantidadBoleta + CantidadFactura, "#,##0"), fntBold, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        ' Spacing rule: ordinary rows advance 15, section headers 20, and a section's last total
        ' 30 to leave a gap.
        iTop += 30

        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("VENTAS", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        iTop += 20
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Contado", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(Contado, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Credito", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(Credito, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Cheque", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(Cheque, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Tarjeta Débito", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(DebitoVis, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Tarjeta Crédito", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(CreditoVis, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Total Ventas: ", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(TotalVentas, "#,##0"), fntBold, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 30

        ' Buckets are zeroed so collections are summed separately; TotalVentas already holds the
        ' sales figure. Collections never fill Credito, so it stays 0 and is neither drawn nor
        ' totalled here.
        Contado = 0
        Credito = 0
        Cheque = 0
        CreditoVis = 0
        DebitoVis = 0

        ' Same matching as the sales payments, except "Credito Directo" is not recognised; entries
        ' with any other TipoPago add nothing.
        If Not IsNothing(xmlDoc.CobranzasDetalle) Then
            For Each dt As ControlRutaCobranzasDetalle In xmlDoc.CobranzasDetalle
                If dt.TipoPago = "Efectivo" Then
                    Contado += dt.Monto
                End If
                If dt.TipoPago = "Cheque" Then
                    Cheque += dt.Monto
                End If
                If dt.TipoPago = "Credito" Then
                    CreditoVis += dt.Monto
                End If
                If dt.TipoPago = "Debito" Then
                    DebitoVis += dt.Monto
                End If
            Next
        End If
        TotalCobranzas = Contado + Cheque + CreditoVis + DebitoVis
        ' Adds collections cash to sales cash for the "Total Efectivo" line.
        TotalEfectivoGeneral += Contado

        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("COBRANZA", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        iTop += 20
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Contado", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(Contado, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Cheque", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(Cheque, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Tarjeta Débito", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(DebitoVis, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Tarjeta Crédito", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(CreditoVis, "#,##0"), fntStd, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Total Cobranza: ", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(TotalCobranzas, "#,##0"), fntBold, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 30

        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("GASTOS", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        iTop += 20


        ' Each expense row's height comes from calcularAltoNecesario so wrapped descriptions do
        ' not overlap the next row.
        TotalGastos = 0
        If Not IsNothing(xmlDoc.GastosDetalle) Then
            For Each dt As ControlRutaGastosDetalle In xmlDoc.GastosDetalle
                cf.Alignment = StringAlignment.Near
                cf.LineAlignment = StringAlignment.Near
                strValor = dt.Descripcion + "   " + dt.TipoDocto + "/" + dt.NroDocto
                altoTexto = calcularAltoNecesario(strValor, fntStd, e, 300)
                e.Graphics.DrawString(strValor, fntStd, Brushes.Black, New Rectangle(0, iTop, 300, altoTexto), cf)
                strValor = Format(dt.Monto, "#,##0")
                ' The amount's height is compared so the label and amount share one row height,
                ' and iTop moves by that height plus 2.
                altoTexto = Math.Max(altoTexto, calcularAltoNecesario(strValor, fntStd, e, 300))
                cf.Alignment = StringAlignment.Far
                cf.LineAlignment = StringAlignment.Far
                e.Graphics.DrawString(strValor, fntStd, Brushes.Black, New Rectangle(0, iTop, 270, altoTexto), cf)
                iTop += altoTexto + 2
                TotalGastos += dt.Monto
            Next
        End If

        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Total Gastos: ", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(TotalGastos, "#,##0"), fntBold, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 30
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        ' Sales plus collections minus expenses; e.g. sales 50,000, collections 20,000 and
        ' expenses 5,000 print 65,000.
        e.Graphics.DrawString("Total a Rendir: ", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(TotalVentas + TotalCobranzas - TotalGastos, "#,##0"), fntBold, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)
        iTop += 15
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        ' Cash from sales and collections minus every expense, whatever way the expense was paid;
        ' e.g. 30,000 + 10,000 - 5,000 prints 35,000.
        e.Graphics.DrawString("Total Efectivo: ", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(TotalEfectivoGeneral - TotalGastos, "#,##0"), fntBold, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)

        iTop += 30

        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("RUSUMEN PRODUCTOS", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        iTop += 20

        TotalProductos = 0

        ' Product quantities arrive as text and are summed into TotalProductos.
        If Not IsNothing(xmlDoc.ProductosDetalle) Then
            For Each dt As ControlRutaProductosDetalle In xmlDoc.ProductosDetalle
                strValor = dt.Descripcion
                altoTexto = calcularAltoNecesario(strValor, fntStd, e, 300)
                cf.Alignment = StringAlignment.Near
                cf.LineAlignment = StringAlignment.Near
                e.Graphics.DrawString(strValor, fntStd, Brushes.Black, New Rectangle(0, iTop, 300, altoTexto), cf)
                ' Both '.' and ',' become the culture's decimal separator, so "2.5" and "2,5" both
                ' parse as 2.5 and print as 2.50. A quantity CDec cannot parse throws and stops
                ' the page from drawing.
                strValor = Format(CDec(dt.Cantidad.Replace(".", _SepDecimal).Replace(",", _SepDecimal)), "#,##0.00")
                altoTexto = Math.Max(altoTexto, calcularAltoNecesario(strValor, fntStd, e, 300))
                cf.Alignment = StringAlignment.Far
                cf.LineAlignment = StringAlignment.Far
                e.Graphics.DrawString(strValor, fntStd, Brushes.Black, New Rectangle(0, iTop, 270, altoTexto), cf)
                iTop += altoTexto + 2
                ' Parses the same string again, so the total always agrees with the quantities
                ' drawn above.
                TotalProductos = TotalProductos + CDec(dt.Cantidad.Replace(".", _SepDecimal).Replace(",", _SepDecimal))
            Next
        End If
        cf.Alignment = StringAlignment.Near
        cf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Total: ", fntBold, Brushes.Black, New Rectangle(0, iTop, 300, 12), cf)
        cf.Alignment = StringAlignment.Far
        cf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(TotalProductos, "#,##0.00"), fntBold, Brushes.Black, New Rectangle(0, iTop, 270, 12), cf)


        ' cf is still Far-aligned from the product total, so this dot lands at the bottom right of
        ' a 300x40 box 100 units below the total, extending the printed area past the last line.
        iTop += 100
        e.Graphics.DrawString(".", fntStd, Brushes.Black, New Rectangle(0, iTop, 300, 40), cf)

        ' The report is a single page; anything drawn beyond the page height is cut off rather
        ' than continued.
        e.HasMorePages = False

        ' Fonts and StringFormat are created for every page event and released here.
        cf.Dispose()
        fntStd.Dispose()
        fntBarCode.Dispose()
        fntBold.Dispose()
    End Sub
    ''' <summary>
    ''' Estimates a row height: measures the text unwrapped on one line, counts lines as its width
    ''' divided by espacioDisponible rounded up, and multiplies by the one-line height. Example:
    ''' width 450 against 300 gives floor 1 plus 1 for the remainder of 150, so two line heights.
    ''' Text that fits returns one line height.
    ''' </summary>
    Private Function calcularAltoNecesario(ByVal strTexto As String, ByVal fuente As Drawing.Font, ByVal e As Drawing.Printing.PrintPageEventArgs, ByVal espacioDisponible As Single) As Single
        Dim rst As Single
        Dim anchoTexto As SizeF = e.Graphics.MeasureString(strTexto, fuente)

        If anchoTexto.Width > espacioDisponible Then
            anchoTexto = e.Graphics.MeasureString(strTexto, fuente)
            ' Floor plus one when there is a remainder is a ceiling; an exact multiple such as 600
            ' against 300 gives exactly 2 lines.
            rst = Math.Floor(anchoTexto.Width / espacioDisponible)
            anchoTexto = e.Graphics.MeasureString(strTexto, fuente)
            If anchoTexto.Width Mod espacioDisponible > 0 Then
                rst += 1
            End If
            anchoTexto = e.Graphics.MeasureString(strTexto, fuente)
            Return anchoTexto.Height * CInt(rst)

        End If

        anchoTexto = e.Graphics.MeasureString(strTexto, fuente)
        Return anchoTexto.Height
    End Function
End Class
