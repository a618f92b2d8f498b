' Prints a payment receipt to a named printer. Comprobante stores the cancellation document, sets
' the printer and paper size, and starts printing. The PrintPage handler then draws every ENVIOSQL
' entry whose XML_ID_CAJA equals IDPAGO: a header, a customer block found by RUT, the payment
' details with a bank lookup, and one block per settled document. IDPAGO and str_conexion must be
' set before Comprobante is called, because the handler reads them while Print runs. All output
' goes on one page, 300 units wide, with a y cursor that moves down 15 units per row.
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Drawing
Public Class ImpCompPago
    ''' <summary>
    ''' One PrintDocument serves every call on this instance, so its handler subscription has to be
    ''' managed in Comprobante.
    ''' </summary>
    Private printer As New PrintDocument()

    ''' <summary>
    ''' Reads the current culture's currency decimal separator once, when the instance is created.
    ''' </summary>
    Private _SepDecimal As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    ''' <summary>
    ''' Comprobante replaces this, and the PrintPage handler walks it during Print.
    ''' </summary>
    Dim xmlDoc As New syroBex.CancelacionDoc
    ''' <summary>
    ''' The handler prints only the entries whose XML_ID_CAJA equals this value. It is also printed
    ''' in the "N° -" header row.
    ''' </summary>
    Public IDPAGO As String = ""
    ''' <summary>
    ''' Used for the customer lookup only. The bank lookup takes its connection from
    ''' _dtoEmpresa.ConexionSQL instead.
    ''' </summary>
    Public str_conexion As String = ""

    Sub New()

    End Sub

    Public Sub Comprobante(ByVal str As syroBex.CancelacionDoc, ByVal _strImpresora As String)

        xmlDoc = str

        ' The printer is chosen by name, so the string must match an installed printer name.
        printer.PrinterSettings.PrinterName = _strImpresora
        printer.PrinterSettings.Copies = 1

        Dim largo As Short
        Dim ancho As Short

        ancho = 2000

        largo = 20000
        ' PaperSize takes hundredths of an inch, so 2000 by 2000 gives a 20 by 20 inch page.
        Dim psCustomPaper As PaperSize = New PaperSize("imp", ancho, 2000)
        printer.DefaultPageSettings.PaperSize = psCustomPaper

        ' Removing the handler before adding it keeps exactly one subscription when Comprobante is
        ' called again. Without this, each call would add another handler and each print would
        ' draw the receipt once per call made so far.
        RemoveHandler printer.PrintPage, AddressOf print_PrintPage
        AddHandler printer.PrintPage, AddressOf print_PrintPage
        ' Print runs the print loop and raises PrintPage, which draws from the xmlDoc set above.
        printer.Print()

    End Sub

    Private Sub print_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        e.PageSettings.PrinterSettings = printer.PrinterSettings
        Dim strDoc As String = ""
        Dim strGro1cuen, strGro2desc As String

        Dim linea, linea2, linea3 As String

        ' The rule strings are much longer than the 300-unit row and serve as full-width
        ' separators.
        linea = (New String("─", 110))
        linea2 = (New String("-", 110))
        linea3 = (New String("─", 20))

        'Fonts
        Dim strFormat = New StringFormat()
        Dim fuenteMiniNormal = New Font("Verdana", 7, FontStyle.Regular)

        Dim fuenteChica = New Font("Verdana", 6, FontStyle.Bold)
        Dim fuenteChicaN = New Font("Verdana", 6, FontStyle.Regular)

        Dim fuenteTimbre = New Font("MW6 PDF417R6", 9.5)
        Dim fuenteMini = New Font("Verdana", 8, FontStyle.Bold)


        ' This y cursor gives each row 15 units. Every text rectangle is 12 high, which leaves a
        ' 3-unit gap between rows.
        Dim intLinea As Integer = 0
        strGro1cuen = 0
        strGro2desc = 0

        For Each dr As syroBex.CancelacionDocENVIOSQL In xmlDoc.ENVIOSQL
            If dr.CancelacionPago.XML_ID_CAJA = IDPAGO Then

                strFormat.Alignment = StringAlignment.Center
                strFormat.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString("Comprobante de pago ", fuenteMini, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                intLinea = intLinea + 15

                e.Graphics.DrawString("Caja - " & _dtoEmpresa.IDEquipo, fuenteMini, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                intLinea = intLinea + 15

                e.Graphics.DrawString("N° - " & IDPAGO, fuenteMini, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                intLinea = intLinea + 15

                strFormat.Alignment = StringAlignment.Near
                strFormat.LineAlignment = StringAlignment.Near
                e.Graphics.DrawString(linea, fuenteMini, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                intLinea = intLinea + 15

                Dim DatosCli As New syroBex.Clientes
                DatosCli.strConexion = str_conexion
                ' The RUT comes from the first CancelacionDocto entry, so a matching entry needs
                ' at least one of them. The value must also convert to Int64.
                DatosCli.RUT = Convert.ToInt64(dr.CancelacionDocto(0).XML_CLTE_RUT)
                DatosCli.Buscar()
                ' When no customer is found, both customer rows are skipped and the cursor does
                ' not advance.
                If DatosCli.Existe Then

                    e.Graphics.DrawString("Nombre Cliente: ", fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                    ' Values start at x=80 for the name and at x=40 for the RUT, to clear their
                    ' shorter labels.
                    e.Graphics.DrawString(DatosCli.dsClientes.Tables(0).Rows(0).Item("CLTE_Razon_Social").ToString, fuenteChicaN, Brushes.Black, New Rectangle(80, intLinea, 300, 12), strFormat)

                    intLinea = intLinea + 15

                    e.Graphics.DrawString("R.U.T.: ", fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                    ' Prints the RUT followed by a hyphen and the CLTE_DV column, e.g. 12345678
                    ' and K become "12345678-K".
                    e.Graphics.DrawString(DatosCli.dsClientes.Tables(0).Rows(0).Item("CLTE_RUT") & "-" & DatosCli.dsClientes.Tables(0).Rows(0).Item("CLTE_DV"), fuenteChicaN, Brushes.Black, New Rectangle(40, intLinea, 300, 12), strFormat)
                    intLinea = intLinea + 15

                End If


                e.Graphics.DrawString(linea, fuenteMini, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                intLinea = intLinea + 15


                e.Graphics.DrawString("Medio de Pago ".PadRight(20, " "), fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                ' Codes 1, 2 and 4 each get a label. Any other code leaves the "Medio de Pago"
                ' label without a value, but the row still advances.
                If dr.CancelacionPago.XML_ID_DOCTO_PAGO = 2 Then
                    e.Graphics.DrawString(": CHEQUE", fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)
                End If
                If dr.CancelacionPago.XML_ID_DOCTO_PAGO = 4 Then
                    e.Graphics.DrawString(": TARJETA CREDITO", fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)
                End If

                If dr.CancelacionPago.XML_ID_DOCTO_PAGO = 1 Then
                    e.Graphics.DrawString(": EFECTIVO", fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)
                End If

                intLinea = intLinea + 15

                e.Graphics.DrawString("Fecha Cobro ", fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                e.Graphics.DrawString(": " & dr.CancelacionPago.XML_FCHA_COBRO, fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)
                intLinea = intLinea + 15

                Dim dtBanco As New syroBex.Banco
                dtBanco.strConexion = _dtoEmpresa.ConexionSQL
                dtBanco.IDBanco = dr.CancelacionPago.XML_ID_BANCO
                dtBanco.Buscar()

                ' Both branches draw the "Banco" row, so the rows below stay in place whether or
                ' not the bank is found.
                If dtBanco.Existe Then

                    e.Graphics.DrawString("Banco".PadRight(20, " "), fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                    e.Graphics.DrawString(": " & dtBanco.DescBanco, fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)
                Else
                    e.Graphics.DrawString("Banco".PadRight(20, " "), fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                    e.Graphics.DrawString(": ", fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)

                End If
                intLinea = intLinea + 15

                e.Graphics.DrawString("Nro Documento Pago".PadRight(20, " "), fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                e.Graphics.DrawString(": " & dr.CancelacionPago.XML_NRO_DOCTO_PAGO, fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)
                intLinea = intLinea + 15

                e.Graphics.DrawString("Monto Pago".PadRight(20, " "), fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                ' "#,##0" rounds to a whole number and groups thousands using the current
                ' culture's separators. For example, 1234567.8 prints as "1,234,568" in a culture
                ' that groups with commas.
                e.Graphics.DrawString(": " & Format(dr.CancelacionPago.XML_MONTO_PAGO, "#,##0"), fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)

                intLinea = intLinea + 15

                e.Graphics.DrawString(linea, fuenteMini, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                intLinea = intLinea + 15

                e.Graphics.DrawString("DOCUMENTOS".PadRight(20, " "), fuenteMini, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                intLinea = intLinea + 15

                ' Each settled document adds six rows, a dashed rule plus five fields, which is 90
                ' units of height.
                For Each drd As syroBex.CancelacionDocENVIOSQLCancelacionDocto In dr.CancelacionDocto


                    e.Graphics.DrawString(linea2, fuenteMini, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                    intLinea = intLinea + 15

                    e.Graphics.DrawString("Tipo Docto ".PadRight(20, " "), fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                    ' A type code equal to 39 prints BOLETA ELECTRONICA. Every other code prints
                    ' FACTURA ELECTRONICA.
                    e.Graphics.DrawString(IIf(CDbl(drd.XML_TIPO_DOCTO) = "39", ": BOLETA ELECTRONICA", ": FACTURA ELECTRONICA"), fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)

                    intLinea = intLinea + 15
                    e.Graphics.DrawString("Nro Docto ".PadRight(20, " "), fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                    e.Graphics.DrawString(": " & drd.XML_NRO_DOCTO, fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)

                    intLinea = intLinea + 15
                    e.Graphics.DrawString("Fecha Vencimiento ".PadRight(20, " "), fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                    e.Graphics.DrawString(": " & drd.XML_FACT_FECHA_VCTO, fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)

                    intLinea = intLinea + 15
                    e.Graphics.DrawString("Monto Docto ".PadRight(20, " "), fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)

                    e.Graphics.DrawString(": " & Format(drd.XML_MONTO_DOCTO, "#,##0"), fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)

                    intLinea = intLinea + 15
                    e.Graphics.DrawString("Monto Abono ".PadRight(20, " "), fuenteChica, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
                    e.Graphics.DrawString(": " & Format(drd.XML_MONTO_ABONO, "#,##0"), fuenteChicaN, Brushes.Black, New Rectangle(100, intLinea, 300, 12), strFormat)

                    intLinea = intLinea + 15


                Next



            End If

        Next


        ' The two closing rules are drawn after the loop, so they appear even when no entry
        ' matched IDPAGO.
        strFormat.Alignment = StringAlignment.Near
        strFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString(linea, fuenteMini, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)
        intLinea = intLinea + 15

        strFormat.Alignment = StringAlignment.Near
        strFormat.LineAlignment = StringAlignment.Near
        e.Graphics.DrawString(linea, fuenteMini, Brushes.Black, New Rectangle(0, intLinea, 300, 12), strFormat)


        ' The whole receipt is drawn on one page. Anything below the page height is cut off rather
        ' than carried onto another page.
        e.HasMorePages = False

        ' The format and fonts are created fresh on each PrintPage call, so they are disposed here
        ' before the handler returns.
        strFormat.Dispose()
        fuenteMiniNormal.Dispose()
        fuenteChica.Dispose()
        fuenteChicaN.Dispose()
        fuenteTimbre.Dispose()
        fuenteMini.Dispose()

    End Sub

    ''' <summary>
    ''' Estimates how tall text becomes when wrapped to espacioDisponible: the single-line height
    ''' times the number of lines, rounded up. For a width of 450 and space of 200, Floor gives 2,
    ''' the remainder of 50 adds 1, and the result is 3 line heights. Text that fits returns one
    ''' line height.
    ''' </summary>
    Private Function calcularAltoNecesario(ByVal strTexto As String, ByVal fuente As Font, ByVal e As PrintPageEventArgs, _
                                            ByVal espacioDisponible As Single) As Single
        Dim veces As Single

        Dim tamaño As SizeF = e.Graphics.MeasureString(strTexto, fuente)
        If tamaño.Width > espacioDisponible Then
            tamaño = e.Graphics.MeasureString(strTexto, fuente)
            veces = Math.Floor(tamaño.Width / espacioDisponible)
            tamaño = e.Graphics.MeasureString(strTexto, fuente)
            If tamaño.Width Mod espacioDisponible > 0 Then
                veces += 1
            End If
            tamaño = e.Graphics.MeasureString(strTexto, fuente)
            Return tamaño.Height * CInt(veces)
        End If

        tamaño = e.Graphics.MeasureString(strTexto, fuente)
        Return tamaño.Height
    End Function

End Class
