' Prints a cash-register closing slip from a syroBex.dtoCaja to a named printer through
' System.Drawing printing. Comprobante stores the DTO in a field, configures the shared
' PrintDocument and starts the print. The PrintPage handler then reads that field, totals sales,
' collections and expenses, and draws each section top to bottom by advancing one vertical offset.
' calcularAltoNecesario is called from the handler to size expense lines that may wrap. The
' handler only reads the DTO that Comprobante last stored, so Comprobante must set it before the
' print starts.
Imports syroBex
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports clsPdf
Imports System.Globalization
Imports clsValviRia

''' <summary>
''' Keeps one PrintDocument and the last DTO passed in, so each call to Comprobante replaces the
''' data the next printed page will show.
''' </summary>
Public Class ImpCaja
    Private printer As New System.Drawing.Printing.PrintDocument
    Private _SepDecimal As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Private xmlDoc As New syroBex.dtoCaja

    Public Sub Comprobante(ByVal str As syroBex.dtoCaja, ByVal _strImpresora As String)

        ' The handler reads this field rather than a parameter, so it must be set before Print is
        ' called.
        xmlDoc = str

        ' The printer is chosen on every call, and the copy count is always reset to one.
        printer.PrinterSettings.PrinterName = _strImpresora
        printer.PrinterSettings.Copies = 1


        Dim nAlto As Int16

        Dim d As Int16 = 2000
        nAlto = 20000

        ' PaperSize units are hundredths of an inch, so 2000 by 2000 is a 20 by 20 inch page. The
        ' whole variable-length slip is drawn on this single page, because the handler never asks
        ' for more pages.
        Dim customPaperSize As New System.Drawing.Printing.PaperSize("imp", d, 2000)

        printer.DefaultPageSettings.PaperSize = customPaperSize

        ' Removing the handler before adding it keeps exactly one subscription. Without this,
        ' calling Comprobante again on the same instance would run the handler more than once for
        ' the page.
        RemoveHandler printer.PrintPage, AddressOf print_PrintPage
        AddHandler printer.PrintPage, AddressOf print_PrintPage
        ' Print raises PrintPage, where all drawing and totalling happen.
        printer.Print()
    End Sub

    ''' <summary>
    ''' Computes every total from xmlDoc while it draws. The sections are header, sales summary,
    ''' opening cash, sales by payment method, collections, expenses, closing cash and final
    ''' balances. Values drawn later depend on accumulators filled in earlier sections.
    ''' </summary>
    Private Sub print_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Copies the configured printer settings into the page settings used for this page.
        e.PageSettings.PrinterSettings = printer.PrinterSettings

        Dim _Total_Factura As Decimal
        Dim _Total_Boleta As Decimal
        Dim _Total_Efectivo As Decimal
        Dim _Total_Cheque As Decimal
        Dim _Total_Cred_Directo As Decimal
        Dim _Total_Debito As Decimal
        Dim _Total_Credito As Decimal
        Dim _Total_Venta As Decimal
        Dim _Total_Gastos As Decimal
        Dim _Total_Apertura As Decimal
        Dim _Total_Efectivo_Apertura As Decimal
        Dim _Total_Cierre As Decimal
        Dim _Total_Cobro As Decimal
        Dim FolioBoleta As String
        Dim FolioFactura As String
        Dim _Total_Num_Factura As Decimal
        Dim _Total_Num_Boleta As Decimal

        Dim miStringFormat As StringFormat
        Dim gastos As String = ""
        ' The long rule is wider than its 300-unit rectangle and is clipped to it. The short rule
        ' is right-aligned over the amount column.
        Dim linea As String = New String("─", 110)
        Dim lineaCorta As String = New String("─", 20)
        miStringFormat = New StringFormat()
        Dim FontLineaReducido As New Font("Verdana", 7, FontStyle.Regular)
        Dim FontLineaPDF417 As New Font("MW6 PDF417R6", 9.5)
        Dim FontLineaNegrita As New Font("Verdana", 8, FontStyle.Bold)
        Dim _AltoGasto As Integer


        ' _Alto is the single vertical cursor for the page. Rows advance 15 units, and sections
        ' are separated by 20 to 30 units.
        Dim _Alto As Int32
        _Alto = 0
        miStringFormat.Alignment = StringAlignment.Center
        miStringFormat.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString("CAJA : " & xmlDoc.Nombre, FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        _Alto += 15
        e.Graphics.DrawString("CIERRE CAJA", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        _Alto += 15
        ' The date printed here is the moment of printing, not the opening or closing date held in
        ' the DTO.
        e.Graphics.DrawString(Format(Date.Now, "dd/MM/yyyy"), FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        _Alto += 30
        _Total_Factura = 0
        _Total_Boleta = 0
        _Total_Efectivo = 0
        _Total_Num_Factura = 0
        _Total_Cheque = 0
        _Total_Cred_Directo = 0
        _Total_Num_Boleta = 0
        _Total_Debito = 0
        _Total_Credito = 0

        _Total_Venta = 0
        _Total_Cobro = 0
        _Total_Efectivo_Apertura = 0

        ' These strings remember the previous sales row: FolioFactura holds its TipoDocto and
        ' FolioBoleta its Folio. The zeros become "0" through implicit conversion.
        FolioBoleta = 0
        FolioFactura = 0

        ' When VentasDetalle is Nothing, every sales total and count stays zero.
        If Not IsNothing(xmlDoc.CIERRE.VentasDetalle) Then
            For Each x In xmlDoc.CIERRE.VentasDetalle
                ' Type 33 rows add to the factura total on every row. The count rises only when
                ' type or folio differs from the row before. For example, rows (33,100), (33,100),
                ' (33,101) give a count of 2, while all three amounts are summed.
                If x.TipoDocto = 33 Then
                    _Total_Factura += x.Monto_Docto
                    If x.TipoDocto <> FolioFactura Or x.Folio <> FolioBoleta Then
                        _Total_Num_Factura = _Total_Num_Factura + 1
                    End If
                    FolioFactura = x.TipoDocto
                    FolioBoleta = x.Folio
                End If

                ' Type 39 uses the same previous-row pair as type 33. Only consecutive repeats of
                ' the same type and folio are merged, so a repeat that appears after another row
                ' is counted again.
                If x.TipoDocto = 39 Then
                    _Total_Boleta += x.Monto_Docto
                    If x.TipoDocto <> FolioFactura Or x.Folio <> FolioBoleta Then
                        _Total_Num_Boleta = _Total_Num_Boleta + 1
                    End If
                    FolioFactura = x.TipoDocto
                    FolioBoleta = x.Folio
                End If

                ' Payments are summed for every sales row, whatever its TipoDocto. TipoPago must
                ' match one of the five strings exactly; any other value is ignored.
                For Each y In x.MedioPago
                    If y.TipoPago = "Efectivo" Then _Total_Efectivo += y.Monto
                    If y.TipoPago = "Credito Directo" Then _Total_Cred_Directo += y.Monto
                    If y.TipoPago = "Cheque" Then _Total_Cheque += y.Monto
                    If y.TipoPago = "Credito" Then _Total_Credito += y.Monto
                    If y.TipoPago = "Debito" Then _Total_Debito += y.Monto
                Next
            Next
        End If
        ' This sum comes from payments, not document amounts. It can differ from the facturas plus
        ' boletas total, for example when a row of another document type carries a payment.
        _Total_Venta = _Total_Efectivo + _Total_Cred_Directo + _Total_Cheque + _Total_Credito + _Total_Debito
        ' The cash figure starts with sales cash; collection cash is added after the collections
        ' loop.
        _Total_Efectivo_Apertura += _Total_Efectivo
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("RESUMEN VENTAS", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far

        _Alto += 20
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        ' Each row follows the same layout: the label is left-aligned at x=30, and the amount is
        ' right-aligned so it ends at x=270. "#,##0" prints whole numbers with group separators.
        e.Graphics.DrawString("Total Facturas (" & CStr(_Total_Num_Factura) & ")" & " :", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Factura, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Total Boletas (" & CStr(_Total_Num_Boleta) & ")" & " :", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Boleta, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)

        ' The +7 and +8 steps place the short rule between the last row and the total, a full
        ' 15-unit row in all.
        _Alto += 7
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(lineaCorta, FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)

        _Alto += 8
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Total Ventas: ", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        ' This total is facturas plus boletas, unlike the payment-based Total Ventas printed in
        ' the next section.
        e.Graphics.DrawString(Format(_Total_Boleta + _Total_Factura, "#,##0"), FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)

        _Alto += 30
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        ' CDate parses FECHA_AP, and text it cannot parse throws InvalidCastException, which
        ' aborts the page.
        e.Graphics.DrawString("Apertura   (" & Format(CDate(xmlDoc.APERTURA.FECHA_AP), "dd/MM/yyyy  HH:mm") & ")", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)

        _Alto += 22
        _Total_Apertura = 0
        If Not IsNothing(xmlDoc.APERTURA.Tipo_Efectivo) Then
            For Each a In xmlDoc.APERTURA.Tipo_Efectivo
                ' Only denominations with a positive Cantidad are listed. Each listed row gets a
                ' box from x=60 to 140 for the description and one from 140 to 274 for the amount.
                ' The boxes start 3 units above the text.
                If CDec(a.Cantidad) > 0 Then
                    miStringFormat.Alignment = StringAlignment.Far
                    miStringFormat.LineAlignment = StringAlignment.Far
                    e.Graphics.DrawString(a.DESCRIPCION, FontLineaReducido, Brushes.Black, New Rectangle(60, _Alto, 76, 12), miStringFormat)
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, _Alto - 3, 80, 15))
                    miStringFormat.Alignment = StringAlignment.Far
                    miStringFormat.LineAlignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(CDec(a.Cantidad), "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(140, _Alto - 3, 134, 15))
                    _Alto += 15
                    ' The opening total is the sum of Cantidad over the listed rows only.
                    _Total_Apertura += CDec(a.Cantidad)
                End If
            Next
        End If
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        ' The label is right-aligned inside 0..136 so that it ends under the description boxes.
        e.Graphics.DrawString("Total Apertura", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 136, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Apertura, "#,##0"), FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)

        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString(linea, FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("VENTAS", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        _Alto += 20
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Contado", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Efectivo, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        ' "Credito" shows Credito Directo payments. Card credit is shown separately as Tarjeta
        ' Crédito.
        e.Graphics.DrawString("Credito", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Cred_Directo, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Cheque", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Cheque, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Tarjeta Débito", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Debito, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Tarjeta Crédito", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Credito, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 7
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(lineaCorta, FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)

        _Alto += 8
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Total Ventas: ", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Venta, "#,##0"), FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 30

        'por pagar
        Dim _PorPagar As Decimal = 0
        ' Sales cheques are captured here before the accumulators are reset. Collection cheques
        ' are added after the collections loop.
        _PorPagar += _Total_Cheque

        ' The collections section reuses the same accumulators, so after this reset they no longer
        ' hold sales values.
        _Total_Efectivo = 0
        _Total_Cheque = 0
        _Total_Cred_Directo = 0
        _Total_Debito = 0
        _Total_Credito = 0

        ' Collections have no Credito Directo branch, so such entries are left out of every
        ' collection total.
        If Not IsNothing(xmlDoc.CIERRE.CobranzasDetalle) Then
            For Each y In xmlDoc.CIERRE.CobranzasDetalle
                If y.TipoPago = "Efectivo" Then _Total_Efectivo += y.Monto
                If y.TipoPago = "Cheque" Then _Total_Cheque += y.Monto
                If y.TipoPago = "Credito" Then _Total_Credito += y.Monto
                If y.TipoPago = "Debito" Then _Total_Debito += y.Monto
            Next
        End If
        _PorPagar += _Total_Cheque

        _Total_Cobro = _Total_Efectivo + _Total_Cheque + _Total_Credito + _Total_Debito
        _Total_Efectivo_Apertura += _Total_Efectivo
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("COBRANZA", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        _Alto += 20
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Contado", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Efectivo, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Cheque", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Cheque, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Tarjeta Débito", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Debito, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Tarjeta Crédito", FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Credito, "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 7
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(lineaCorta, FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)

        _Alto += 8
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Total Cobranza: ", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Cobro, "#,##0"), FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)

        _Alto += 30
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("GASTOS", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        _Alto += 20
        _Total_Gastos = 0
        If Not IsNothing(xmlDoc.CIERRE.GastosDetalle) Then
            For Each g In xmlDoc.CIERRE.GastosDetalle
                miStringFormat.Alignment = StringAlignment.Near
                miStringFormat.LineAlignment = StringAlignment.Near
                gastos = g.Descripcion & "   " & g.TipoDocto & "/" & g.NroDocto
                ' The function returns a Single. Assigning it to the Integer rounds it through the
                ' implicit conversion.
                _AltoGasto = calcularAltoNecesario(gastos, FontLineaReducido, e, 300)
                Dim _AltoDescripcion As Integer = _AltoGasto
                ' The rectangle uses the estimated height so DrawString can wrap the description
                ' inside the 300-unit width.
                e.Graphics.DrawString(gastos, FontLineaReducido, Brushes.Black, New Rectangle(30, _Alto, 300, _AltoGasto), miStringFormat)
                gastos = Format(Convert.ToDecimal(g.Monto), "#,##0")
                _AltoGasto = calcularAltoNecesario(gastos, FontLineaReducido, e, 300)
                miStringFormat.Alignment = StringAlignment.Far
                miStringFormat.LineAlignment = StringAlignment.Far
                e.Graphics.DrawString(gastos, FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, _AltoGasto), miStringFormat)
                ' By this point _AltoGasto holds the amount's height, not the description's. The
                ' taller of the two sets the advance to the next expense.
                _Alto += Math.Max(_AltoGasto, _AltoDescripcion) + 2
                ' The total adds g.Monto directly, while the amount shown above is converted with
                ' Convert.ToDecimal first.
                _Total_Gastos += g.Monto
            Next
        End If
        ' Moving up 7 and then down 8 leaves the total one unit below the running position. With
        ' no expenses, the rule sits 13 units below the GASTOS heading.
        _Alto -= 7
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(lineaCorta, FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        _Alto += 8
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Total Gastos: ", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Gastos, "#,##0"), FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)

        _Alto += 30
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        ' When FECHA converts to an empty string, an empty placeholder is printed instead of
        ' calling CDate.
        If xmlDoc.CIERRE.FECHA.ToString <> "" Then
            e.Graphics.DrawString("Cierre     (" & Format(CDate(xmlDoc.CIERRE.FECHA), "dd/MM/yyyy  HH:mm") & ")", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
            _Alto += 18
        Else
            e.Graphics.DrawString("Cierre     ( )", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
            _Alto += 18
        End If
        _Total_Cierre = 0
        ' Closing cash uses the same row layout and positive-Cantidad filter as the opening cash
        ' section.
        If Not IsNothing(xmlDoc.CIERRE.Tipo_Efectivo) Then
            For Each a In xmlDoc.CIERRE.Tipo_Efectivo
                If CDec(a.Cantidad) > 0 Then
                    miStringFormat.Alignment = StringAlignment.Far
                    miStringFormat.LineAlignment = StringAlignment.Far
                    e.Graphics.DrawString(a.DESCRIPCION, FontLineaReducido, Brushes.Black, New Rectangle(60, _Alto, 76, 12), miStringFormat)
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, _Alto - 3, 80, 15))
                    miStringFormat.Alignment = StringAlignment.Far
                    miStringFormat.LineAlignment = StringAlignment.Far
                    e.Graphics.DrawString(Format(CDec(a.Cantidad), "#,##0"), FontLineaReducido, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(140, _Alto - 3, 134, 15))
                    _Alto += 15
                    _Total_Cierre += CDec(a.Cantidad)
                End If
            Next
        End If
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString("Total Cierre ", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 136, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(_Total_Cierre, "#,##0"), FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)

        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString(linea, FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)

        _Alto += 30
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("TOTAL A RENDIR ", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        ' Opening plus payment-based sales plus collections, minus expenses and closing cash. For
        ' example, 10,000 + 50,000 + 5,000 − 2,000 − 60,000 gives 3,000.
        e.Graphics.DrawString(Format(_Total_Apertura + _Total_Venta + _Total_Cobro - _Total_Gastos - _Total_Cierre, "#,##0"), FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("TOTAL Cheques ", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        ' This is the sum of sales cheques and collection cheques gathered in _PorPagar.
        e.Graphics.DrawString(Format(_PorPagar, "#,##0"), FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)
        _Alto += 15
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("TOTAL EFECTIVO", FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)
        miStringFormat.Alignment = StringAlignment.Far
        miStringFormat.LineAlignment = StringAlignment.Far
        ' This counts only cash: opening plus sales cash plus collection cash, minus expenses and
        ' closing. For example, 10,000 + 30,000 + 2,000 − 2,000 − 35,000 gives 5,000.
        e.Graphics.DrawString(Format(_Total_Apertura + _Total_Efectivo_Apertura - _Total_Gastos - _Total_Cierre, "#,##0"), FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 270, 12), miStringFormat)

        ' The box runs from 3 units above the first of the three result rows (at _Alto−30) to 15
        ' units below the last, so it is 48 units tall.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, _Alto - 33, 275, 48))

        _Alto += 30
        miStringFormat.Alignment = StringAlignment.Near
        miStringFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString(linea, FontLineaNegrita, Brushes.Black, New Rectangle(0, _Alto, 300, 12), miStringFormat)


        ' Only one page is produced, so anything drawn below the paper height is lost.
        e.HasMorePages = False
        ' The fonts and the StringFormat are created on each call to the handler and released here
        ' once drawing is done.
        FontLineaReducido.Dispose()
        FontLineaPDF417.Dispose()
        FontLineaNegrita.Dispose()
        miStringFormat.Dispose()
    End Sub

    ''' <summary>
    ''' Estimates the height strStexto needs when wrapped to espacioDisponible. It multiplies the
    ''' single-line height by the number of rows the measured width fills. The estimate uses width
    ''' alone and ignores where word breaks actually fall.
    ''' </summary>
    Private Function calcularAltoNecesario(ByVal strTexto As String, ByVal fuente As Font, ByVal e As PrintPageEventArgs, ByVal espacioDisponible As Single) As Single
        Dim filas As Single
        Dim sf = e.Graphics.MeasureString(strTexto, fuente)

        If (sf.Width > espacioDisponible) Then
            sf = e.Graphics.MeasureString(strTexto, fuente)
            ' The quotient is rounded down. For example, a width
            ' of 450 with 300 available gives 1 here, and the remainder of 150 adds a second row.
            filas = Math.Floor(sf.Width / espacioDisponible)

            sf = e.Graphics.MeasureString(strTexto, fuente)
            ' Mod works on Single here, so any fractional overflow past a full row also adds a
            ' row.
            If sf.Width Mod espacioDisponible > 0 Then
                filas += 1
            End If

            sf = e.Graphics.MeasureString(strTexto, fuente)
            ' For example, a line height of 12 over 2 rows returns 24.
            Return sf.Height * CInt(filas)
        Else
            sf = e.Graphics.MeasureString(strTexto, fuente)
            Return sf.Height
        End If
    End Function
End Class
