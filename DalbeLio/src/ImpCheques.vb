' Prints a one-page cheque report on a named printer. It shows a dated heading, a table of sales
' cheques taken from each sale's payment methods, a table of collection cheques, a subtotal for
' each table and a combined total. Comprobante stores the ControlRuta data and printer name in the
' class fields, sets a custom paper size and calls Print. The print engine then raises PrintPage,
' and print_PrintPage draws the whole report from that stored data. calcularAltoNecesario measures
' how tall each table cell's text must be, while each row still advances a fixed 15 units.
Imports System.Drawing.Printing


Public Class ImpCheques
    ''' <summary>
    ''' One PrintDocument is kept for the life of the object, so printer and page settings made by
    ''' one Comprobante call carry over to the next.
    ''' </summary>
    Dim printer As New PrintDocument
    ''' <summary>
    ''' Comprobante replaces this before every print, and print_PrintPage reads it, so it must be
    ''' assigned before Print is called.
    ''' </summary>
    Dim xmlDoc As New ControlRuta


    Sub Comprobante(ByVal str As ControlRuta, ByVal _strImpresora As String)
        xmlDoc = str
        printer.PrinterSettings.PrinterName = _strImpresora
        printer.PrinterSettings.Copies = 1
        Dim anchoEnPixels As Short = 2000
        Dim largo As Short = 20000

        ' PaperSize width and height are in hundredths of an inch, so the page is 20 by 20 inches
        ' whatever the number of rows.
        Dim tamanoTexto As New PaperSize("imp", anchoEnPixels, 2000)
        printer.DefaultPageSettings.PaperSize = tamanoTexto
        ' Removing first keeps exactly one subscription across repeated calls, since RemoveHandler
        ' on a handler not yet attached does nothing. Without it the page would be drawn once more
        ' per earlier call.
        RemoveHandler printer.PrintPage, AddressOf print_PrintPage
        AddHandler printer.PrintPage, AddressOf print_PrintPage

        printer.Print()
    End Sub

    ''' <summary>
    ''' Draws the entire report in one pass with a running vertical cursor. It sets HasMorePages to
    ''' False, so anything drawn past the page bottom is not continued on a new page.
    ''' </summary>
    Private Sub print_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        e.PageSettings.PrinterSettings = printer.PrinterSettings
        Dim sf As New StringFormat
        Dim strTexto As String
        Dim fuente As New Font("Verdana", 7, FontStyle.Regular)
        Dim fuenteTitulo As New Font("Verdana", 7, FontStyle.Bold)
        Dim fuenteCodigo As New Font("MW6 PDF417R6", 9.5)
        Dim fuenteBold As New Font("Verdana", 8, FontStyle.Bold)
        ' RY is the top of the next row. Headings add 15 to 30, and table rows add 15.
        Dim RY As Integer = 0
        Dim altoDisponible As Integer

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        ' The report is laid out in a 300-unit band. Tables use columns at 0–60 (number), 60–200
        ' (bank) and 200–280 (amount).
        e.Graphics.DrawString("CHEQUES", fuenteBold, Brushes.Black, New Rectangle(0, RY, 300, 12), sf)
        RY += 15
        e.Graphics.DrawString(Format(Date.Now, "dd/MM/yyyy"), fuenteBold, Brushes.Black, New Rectangle(0, RY, 300, 12), sf)
        RY += 30

        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Near

        e.Graphics.DrawString("Cheques de Venta", fuenteBold, Brushes.Black, New Rectangle(0, RY, 300, 12), sf)
        RY += 20

        Dim total As Decimal = 0

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        ' Each cell border starts 3 above the text and is 15 high. Rows 15 apart therefore share
        ' their horizontal edges.
        e.Graphics.DrawString("Nro Cheque", fuenteTitulo, Brushes.Black, New Rectangle(0, RY, 60, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, RY - 3, 60, 15))
        e.Graphics.DrawString("Banco", fuenteTitulo, Brushes.Black, New Rectangle(60, RY, 140, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, RY - 3, 140, 15))
        e.Graphics.DrawString("Monto", fuenteTitulo, Brushes.Black, New Rectangle(200, RY, 80, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, RY - 3, 80, 15))
        RY += 15

        ' If VentasDetalle is Nothing, no rows are printed, but the header and a total of 0 still
        ' are.
        If Not IsNothing(xmlDoc.VentasDetalle) Then
            For Each objDetalle As ControlRutaVentasDetalle In xmlDoc.VentasDetalle
                For Each objMP As ControlRutaVentasDetalleMedioPago In objDetalle.MedioPago
                    ' Only payment methods whose TipoPago equals "Cheque" produce a row and add to
                    ' the sales total.
                    If objMP.TipoPago = "Cheque" Then

                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Near
                        Dim str As String = objMP.NroCheque
                        ' The text rectangle is given the measured height so a long value can
                        ' wrap, while the border and the row step stay at 15.
                        Dim altoNecesarioNumero As Integer = calcularAltoNecesario(str, fuente, e, 60)
                        e.Graphics.DrawString(str, fuente, Brushes.Black, New Rectangle(0, RY, 60, altoNecesarioNumero), sf)
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, RY - 3, 60, 15))

                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Near
                        ' "Banco " with its space is removed before bare "Banco", so "Banco
                        ' Nación" becomes "Nación" with no leading space. Replace is
                        ' case-sensitive and removes every occurrence, which is why both casings
                        ' are listed.
                        str = objMP.Banco.Replace("Banco ", "")
                        str = str.Replace("Banco", "")
                        str = str.Replace("BANCO ", "")
                        str = str.Replace("BANCO", "")
                        altoNecesarioNumero = calcularAltoNecesario(str, fuente, e, 140)
                        e.Graphics.DrawString(str, fuente, Brushes.Black, New Rectangle(60, RY, 140, altoNecesarioNumero), sf)
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, RY - 3, 140, 15))

                        ' Amounts sit right- and bottom-aligned within their cell.
                        sf.Alignment = StringAlignment.Far
                        sf.LineAlignment = StringAlignment.Far
                        ' "#,##0" rounds to whole units and adds group separators from the current
                        ' culture, e.g. 1234567.6 prints as 1,234,568 where the separator is a
                        ' comma.
                        str = Format(objMP.Monto, "#,##0")
                        altoNecesarioNumero = calcularAltoNecesario(str, fuente, e, 80)
                        e.Graphics.DrawString(str, fuente, Brushes.Black, New Rectangle(200, RY, 80, altoNecesarioNumero), sf)
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, RY - 3, 80, 15))

                        ' The unrounded Monto is summed, so two rows of 0.4 each print as 0 while
                        ' the total prints as 1.
                        total = total + objMP.Monto
                        RY = RY + 15
                    End If
                Next
            Next
        End If

        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        ' The total label spans the number and bank columns, 0 to 200.
        e.Graphics.DrawString("Total Ventas ", fuenteTitulo, Brushes.Black, New Rectangle(0, RY, 200, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, RY - 3, 200, 15))
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(total, "#,##0"), fuenteTitulo, Brushes.Black, New Rectangle(200, RY, 80, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, RY - 3, 80, 15))
        RY += 30

        Dim totalCobranza As Decimal = 0
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString("Cheques de Cobranza", fuenteBold, Brushes.Black, New Rectangle(0, RY, 300, 12), sf)
        RY += 20
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString("Nro Cheque", fuenteTitulo, Brushes.Black, New Rectangle(0, RY, 60, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, RY - 3, 60, 15))
        e.Graphics.DrawString("Banco", fuenteTitulo, Brushes.Black, New Rectangle(60, RY, 140, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, RY - 3, 140, 15))
        e.Graphics.DrawString("Monto", fuenteTitulo, Brushes.Black, New Rectangle(200, RY, 80, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, RY - 3, 80, 15))
        RY = RY + 15

        ' Unlike the sales table, every ChequesDetalle entry is listed and summed without checking
        ' a payment type.
        If Not IsNothing(xmlDoc.ChequesDetalle) Then
            For Each objDetalle As ControlRutaChequesDetalle In xmlDoc.ChequesDetalle
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Near
                Dim str As String = objDetalle.NroCheque
                Dim altoNecesarioNumero As Integer = calcularAltoNecesario(str, fuente, e, 60)
                e.Graphics.DrawString(str, fuente, Brushes.Black, New Rectangle(0, RY, 60, altoNecesarioNumero), sf)
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, RY - 3, 60, 15))

                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Near
                str = objDetalle.Banco.Replace("Banco ", "")
                str = str.Replace("Banco", "")
                str = str.Replace("BANCO ", "")
                str = str.Replace("BANCO", "")
                altoNecesarioNumero = calcularAltoNecesario(str, fuente, e, 140)
                e.Graphics.DrawString(str, fuente, Brushes.Black, New Rectangle(60, RY, 140, altoNecesarioNumero), sf)
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(60, RY - 3, 140, 15))

                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Far
                str = Format(objDetalle.Monto, "#,##0")
                altoNecesarioNumero = calcularAltoNecesario(str, fuente, e, 80)
                e.Graphics.DrawString(str, fuente, Brushes.Black, New Rectangle(200, RY, 80, altoNecesarioNumero), sf)
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, RY - 3, 80, 15))

                totalCobranza = totalCobranza + objDetalle.Monto
                RY = RY + 15
            Next
        End If

        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString("Total Cobranza", fuenteBold, Brushes.Black, New Rectangle(0, RY, 200, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, RY - 3, 200, 15))
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(totalCobranza, "#,##0"), fuenteBold, Brushes.Black, New Rectangle(200, RY, 80, 12), sf)
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(200, RY - 3, 80, 15))
        RY += 15

        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        ' The grand total uses a 180/100 split with no borders, so its figure's right edge still
        ' lines up at 280.
        e.Graphics.DrawString("TOTAL CHEQUES", fuenteBold, Brushes.Black, New Rectangle(0, RY, 180, 12), sf)
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(Format(total + totalCobranza, "#,##0"), fuenteBold, Brushes.Black, New Rectangle(180, RY, 100, 12), sf)
        RY += 50

        ' sf is still Far here, so the separator is right-aligned within the 300-wide, 12-high
        ' rectangle.
        Dim separador As String = StrDup(110, "─")
        RY += 25
        e.Graphics.DrawString(separador, fuenteBold, Brushes.Black, New Rectangle(0, RY, 300, 12), sf)
        e.HasMorePages = False
        ' Fonts and the format are created per page, so they are disposed at the end of each call.
        sf.Dispose()
        fuente.Dispose()
        fuenteTitulo.Dispose()
        fuenteCodigo.Dispose()
        fuenteBold.Dispose()

    End Sub

    ''' <summary>
    ''' Estimates the height a string needs when wrapped to espacioDisponible. If one line fits, it
    ''' returns the single-line height; otherwise it multiplies that height by the rounded-up ratio
    ''' of text width to space. Example: text 150 wide and 11 high in a space of 60 gives floor 2,
    ''' remainder 30, so 3 lines and 33. Callers store the Single result in an Integer, so it is
    ''' rounded.
    ''' </summary>
    Private Function calcularAltoNecesario(ByVal strTexto As String, ByVal fuente As Font, ByVal e As PrintPageEventArgs, ByVal espacioDisponible As Single) As Single
        Dim size As SizeF
        Dim nroLineas As Single
        size = e.Graphics.MeasureString(strTexto, fuente)

        If size.Width > espacioDisponible Then
            'calculo cuantas lineas
            size = e.Graphics.MeasureString(strTexto, fuente)
            ' The quotient is rounded down, so a 200-wide text in a 90 space gives 2 lines here,
            ' and the leftover 20 below adds a third.
            nroLineas = Math.Floor(size.Width / espacioDisponible)
            size = e.Graphics.MeasureString(strTexto, fuente)
            If size.Width Mod espacioDisponible > 0 Then
                nroLineas += 1
            End If

            size = e.Graphics.MeasureString(strTexto, fuente)
            ' size.Height here is the height of the string measured unwrapped on one line, used as
            ' the height of each line.
            Return size.Height * nroLineas
        Else
            size = e.Graphics.MeasureString(strTexto, fuente)
            Return size.Height
        End If

    End Function


End Class
