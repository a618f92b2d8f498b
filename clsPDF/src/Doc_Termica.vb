' Prints an electronic tax document, given as DTE XML text, as a single tall receipt on a narrow
' printer through System.Drawing.Printing. Comprobante stores the XML and printer settings,
' installs print_PrintPage as the page handler and calls Print. If PDF_Cedible was set, it then
' prints one more copy with the ImpCedible flag on. On every page event print_PrintPage
' deserializes the XML again and draws, top to bottom, the header, issuer, receiver, references,
' item lines, totals, notes, a signature block, a PDF417 barcode of the TED element and the stamp
' text, moving a running offset YPag down after each block. Keyed annotations such as cashier,
' seller or change come from references whose TpoDocRef is not numeric, and the write-only
' properties must be set before Comprobante because the handler reads their fields while drawing.
Imports System.Drawing.Printing
Imports clsValviria.Serializar
Imports iTextSharp.text.pdf

Public Class Doc_Termica
    ''' <summary>
    ''' One PrintDocument is reused for every call to Comprobante. The code refers to it as Printer,
    ''' which VB resolves to this field because names are case-insensitive.
    ''' </summary>
    Private printer As New Printing.PrintDocument()
    ''' <summary>
    ''' Tells print_PrintPage which copy it is drawing: False for the normal copy, True for the
    ''' extra copy that carries the acknowledgement form and the CEDIBLE mark. Comprobante sets it
    ''' right before each Print call.
    ''' </summary>
    Private ImpCedible As Boolean = False
    Private _Logo As String = ""
    Private _DirPlantilla As String = ""
    Private _Giro As String = ""
    ''' <summary>
    ''' Resolution number shown in the stamp text at the end of the receipt. The Numero_Resolucion
    ''' setter receives a String and converts it implicitly, so text that doesn't convert to a
    ''' number raises an InvalidCastException on assignment.
    ''' </summary>
    Private _NroResol As Integer = 0
    ''' <summary>
    ''' Resolution date printed exactly as given next to the number in the stamp text; it is never
    ''' parsed or reformatted.
    ''' </summary>
    Private _FechaRes As String = "1900-01-01"
    Private v_Ciudad As String = "Santiago, "
    Private v_IVA As Double = 19
    Private f_IVA As String = "##\%"
    Private _www As String = ""
    Private _SuscripcionSII As String = ""
    ''' <summary>
    ''' Raw DTE XML from the last Comprobante call. print_PrintPage deserializes it on each page
    ''' event and also cuts the TED element out of this text for the barcode.
    ''' </summary>
    Private xmlDoc As String = ""
    Private v_Cedible As Boolean = False
    Private fmt_Cantidad As String = "###0.00"
    ''' <summary>
    ''' Decimal places used in the N format of each line's unit price. With 3, a price of 1990
    ''' prints as 1,990.000 in a culture that uses comma grouping.
    ''' </summary>
    Dim _cantDecPrecio As Integer = 3
    ''' <summary>
    ''' Decimal places for the quantity column, which builds the format string N2 by default, so a
    ''' quantity of 2.5 prints as 2.50.
    ''' </summary>
    Dim _cantDecCantidad As Integer = 2

    ''' <summary>
    ''' Accepts the price decimals as text and converts the text implicitly to Integer when storing
    ''' it, so the value must be numeric text.
    ''' </summary>
    Public WriteOnly Property CantDecPrecio() As String
        Set(value As String)
            _cantDecPrecio = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same implicit text-to-Integer conversion as CantDecPrecio, here for the quantity
    ''' decimals.
    ''' </summary>
    Public WriteOnly Property CantDecCantidad() As String
        Set(value As String)
            _cantDecCantidad = value
        End Set
    End Property
    Public WriteOnly Property formato_Cantidad() As String
        Set(ByVal value As String)
            fmt_Cantidad = value
        End Set
    End Property
    Public WriteOnly Property DirPlantilla() As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property
    ''' <summary>
    ''' Path of the logo image. The header draws the logo only when a file exists at this path, so
    ''' an empty or wrong path simply leaves the logo out.
    ''' </summary>
    Public WriteOnly Property Logo() As String
        Set(ByVal value As String)
            _Logo = value
        End Set
    End Property
    ''' <summary>
    ''' Text appended after the S.I.I. prefix on the line drawn under the title box.
    ''' </summary>
    Public WriteOnly Property Suscripcion_SII() As String
        Set(ByVal value As String)
            _SuscripcionSII = value
        End Set
    End Property
    ''' <summary>
    ''' Set this to True before calling Comprobante to get the second, cedible copy after the normal
    ''' copies.
    ''' </summary>
    Public WriteOnly Property PDF_Cedible() As Boolean
        Set(ByVal value As Boolean)
            v_Cedible = value
        End Set
    End Property

    ''' <summary>
    ''' Issuer business activity printed on the GIRO line; this value comes from the property, not
    ''' from the XML.
    ''' </summary>
    Public WriteOnly Property Giro() As String
        Set(ByVal value As String)
            _Giro = value
        End Set
    End Property
    ''' <summary>
    ''' The String value is converted to Integer when it is stored in _NroResol.
    ''' </summary>
    Public WriteOnly Property Numero_Resolucion() As String
        Set(ByVal value As String)
            _NroResol = value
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
    ''' Prints str on the named printer: _Copias copies of the normal layout, then one cedible copy
    ''' when PDF_Cedible is True. The XML and the copy flag reach print_PrintPage only through
    ''' fields, so both must be set before each Print call. Print raises PrintPage synchronously,
    ''' which is why ImpCedible can be flipped between the two calls and each copy sees its own
    ''' value.
    ''' </summary>
    Public Sub Comprobante(ByVal str As String, ByVal _strImpresora As String, Optional ByVal _Copias As Integer = 1)
        xmlDoc = str
        ' An unknown printer name makes Print raise InvalidPrinterException.
        Printer.PrinterSettings.PrinterName = _strImpresora
        Printer.PrinterSettings.Copies = _Copias
        ' Resets the flag so the first run draws the normal copy, even if an earlier call left it
        ' True.
        ImpCedible = False

        'MEDIDAS DEL PAPEL EN CENTESIMAS DE PULGADA (ANCHO, LARGO)
        Dim anchoPapel As Short = Short.Parse("285")
        ' 285 by 12600 hundredths of an inch is a page 2.85 inches wide and 126 inches long. That
        ' is long enough for the whole receipt to fit on one page, so print_PrintPage never has to
        ' paginate.
        Dim largoPapel As Short = Short.Parse("12600")
        Dim pk As New PaperSize("imp", anchoPapel, largoPapel)

        'ESTABLECER TAMAÑO DE PAPEL
        Printer.DefaultPageSettings.PaperSize = pk
        ' Removing the handler before adding it keeps exactly one subscription on the shared
        ' PrintDocument. Without this, each new call would add another handler, and every page
        ' would be drawn once per earlier call.
        RemoveHandler Printer.PrintPage, AddressOf print_PrintPage
        AddHandler Printer.PrintPage, New PrintPageEventHandler(AddressOf print_PrintPage)

        ' First run: the normal layout, repeated for the requested number of copies.
        Printer.Print()
        If Not v_Cedible Then Exit Sub
        ' Second run: flips the flag so the handler adds the acknowledgement form and the CEDIBLE
        ' label, and forces a single copy whatever _Copias was.
        ImpCedible = True
        Printer.PrinterSettings.Copies = 1
        Printer.Print()
    End Sub

    ''' <summary>
    ''' Draws the entire receipt in one pass. Each block measures its text with
    ''' calcularAltoNecesario, draws it at the current YPag, then moves YPag down by that height
    ''' plus a small gap, so skipped blocks take no space. Most text sits in a column 280 to 300
    ''' page units wide. The StringFormat F is shared and its alignment is reset before each block,
    ''' so the order of those assignments decides how the following block is placed.
    ''' </summary>
    Private Sub print_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim xRut As clsValviria.RUT = New clsValviria.RUT
        Dim _clsDocumentoDTE As xsdDTE_V10.DTEDefType = New xsdDTE_V10.DTEDefType
        Dim str As String
        Dim iAlto As Integer
        Dim F As StringFormat = New StringFormat()
        ' Fonts used: regular 7 pt for body text, bold 8 pt for the title box, company name and
        ' ticket, and Grande, bold 6 pt, for secondary labels.
        Dim rfFuente As Font = New Font("Verdana", 7, FontStyle.Regular)
        Dim rfFuenteNegrita As Font = New Font("Verdana", 8, FontStyle.Bold)
        Dim Grande As Font = New Font("Verdana", 6, FontStyle.Bold)
        ' Running vertical position; every block draws at YPag and then adds its own height.
        Dim YPag As Integer = 0

        ' The deserialized document drives every field below. The object created on the Dim line
        ' is replaced here.
        _clsDocumentoDTE = DesSerializeObjeto(Of xsdDTE_V10.DTEDefType)(xmlDoc)

        ' Centred in both directions for the title box and the issuer block.
        F.Alignment = StringAlignment.Center
        F.LineAlignment = StringAlignment.Center

        ' The document type enum prints as Item followed by its code, so stripping Item and
        ' applying Val gives the number. For example, Item33 becomes 33, which selects FACTURA
        ' ELECTRONICA below and the totals block later on.
        Dim v_tipo_dte As Integer = Val(Replace(_clsDocumentoDTE.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))
        Dim _TituloTributario As String = ""


        ' Types not listed leave the title empty, so the box then shows only the RUT and the
        ' folio.
        Select Case v_tipo_dte
            Case 33
                _TituloTributario = "FACTURA ELECTRONICA"
            Case 34
                _TituloTributario = "FACTURA NO AFECTA O EXENTA ELECTRONICA"
            Case 46
                _TituloTributario = "FACTURA DE COMPRA ELECTRONICA"
            Case 52
                _TituloTributario = "GUIA DE DESPACHO ELECTRONICA"
            Case 56
                _TituloTributario = "NOTA DE DEBITO ELECTRONICA"
            Case 61
                _TituloTributario = "NOTA DE CREDITO ELECTRONICA"
            Case 110
                _TituloTributario = "FACTURA DE EXPORTACION ELECTRONICA"
            Case 111
                _TituloTributario = "NOTA DE DEBITO DE EXPORTACIÓN ELECTRONICA"
            Case 112
                _TituloTributario = "NOTA DE CREDITO DE EXPORTACION ELECTRONICA"
        End Select

        Dim xRut_Emisor As String

        xRut.Rut_Sin_Formato = CStr(_clsDocumentoDTE.Item.Encabezado.Emisor.RUTEmisor)
        ' The title box has three lines: the issuer RUT text from the RUT helper with commas
        ' turned into periods, the document title, and the folio zero-padded to ten digits, so
        ' folio 125 prints as N° 0000000125.
        xRut_Emisor = "R.U.T. " & Replace(xRut.Rut_Con_Formato, ",", ".") & vbCrLf & _TituloTributario &
            vbCrLf & "N° " & Format(Val(_clsDocumentoDTE.Item.Encabezado.IdDoc.Folio), "0000000000")

        ' Height is measured against the 150-wide box, so a long title wraps onto more lines and
        ' the box grows to match.
        iAlto = calcularAltoNecesario(xRut_Emisor, rfFuenteNegrita, e, 150.0)
        e.Graphics.DrawString(xRut_Emisor, rfFuenteNegrita, Brushes.Black, New Rectangle(130, YPag, 150, iAlto), F)
        ' The frame uses the same rectangle as the text, so it always encloses the measured
        ' height.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(130, YPag, 150, iAlto))

        ' The logo sits to the left of the title box, scaled to 120 by 60 at the same YPag. The
        ' image is disposed right after drawing so the file is not kept locked.
        If System.IO.File.Exists(_Logo) Then
            Dim bm As System.Drawing.Image
            bm = System.Drawing.Image.FromFile(_Logo)

            e.Graphics.DrawImage(bm, 0, YPag, 120, 60)
            bm.Dispose()

        End If
        YPag = YPag + (iAlto + 2)


        ' SII subscription line in the small bold font, centred in the same 150-wide column under
        ' the title box.
        str = "S.I.I. - " & _SuscripcionSII
        iAlto = calcularAltoNecesario(str, Grande, e, 150.0)
        e.Graphics.DrawString(str, Grande, Brushes.Black, New Rectangle(130, YPag, 150, iAlto), F)

        YPag = YPag + (iAlto + 2)


        F.Alignment = StringAlignment.Center
        F.LineAlignment = StringAlignment.Center

        ' Issuer block, centred across the full 300 width. Company name, branch, address, commune
        ' and city come from the XML, while the business activity comes from the Giro property.
        With _clsDocumentoDTE.Item.Encabezado.Emisor
            str = CStr(.RznSoc)
            iAlto = calcularAltoNecesario(str, rfFuenteNegrita, e, 300.0)
            e.Graphics.DrawString(str, rfFuenteNegrita, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)

            str = "GIRO: " & _Giro
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)

            ' The branch line is printed only when the XML carries a branch code; otherwise it
            ' takes no space.
            If Not IsNothing(.CdgSIISucur) Then
                str = "SUCURSAL: " & .CdgSIISucur
                iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
                YPag = YPag + (iAlto + 2)
            End If

            str = "DIRECCION: " & .DirOrigen
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)


            str = "COMUNA: " & .CmnaOrigen
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)

            str = "CIUDAD: " & .CiudadOrigen
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)

        End With
        ' Adds a 12-unit gap before the detail section. From here on, text is left aligned and
        ' drawn from the top-left corner of each rectangle.
        YPag = YPag + 12
        F.Alignment = StringAlignment.Near
        F.LineAlignment = StringAlignment.Near

        Grande = New Font("Verdana", 6, FontStyle.Bold)


        ' Issue date printed as day/month/year.
        str = "Fecha: " & Format(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchEmis, "dd/MM/yyyy")
        iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
        e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
        YPag = YPag + (iAlto + 2)

        ' Each keyed lookup scans all references twice, once for the test and once for the text. A
        ' missing key returns an empty string, so the line is skipped.
        If Buscar_Referencia(_clsDocumentoDTE, "CJA") <> "" Then
            str = "Caja: " & Buscar_Referencia(_clsDocumentoDTE, "CJA")
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)
        End If

        If Buscar_Referencia(_clsDocumentoDTE, "VDE") <> "" Then
            str = "Vendedor : " & Buscar_Referencia(_clsDocumentoDTE, "VDE")
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)
        End If

        ' The provider number comes from the FolioRef of references keyed NPR rather than from
        ' RazonRef, which is why it uses the separate folio lookup.
        Dim strNumeroProveedor As String = Buscar_Referencia_Folio(_clsDocumentoDTE, "NPR")
        If strNumeroProveedor <> "" Then

            iAlto = calcularAltoNecesario("N° Proveedor: " & strNumeroProveedor, rfFuente, e, 280.0)
            e.Graphics.DrawString("N° Proveedor: " & strNumeroProveedor, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)
        End If

        ' A free-text payment term in TermPagoGlosa takes precedence. Only when it is missing is
        ' the coded FmaPago translated.
        If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.IdDoc.TermPagoGlosa) Then
            iAlto = calcularAltoNecesario("FORMA PAGO: " & _clsDocumentoDTE.Item.Encabezado.IdDoc.TermPagoGlosa.ToString, rfFuente, e, 280.0)
            e.Graphics.DrawString("FORMA PAGO: " & _clsDocumentoDTE.Item.Encabezado.IdDoc.TermPagoGlosa.ToString, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)

            YPag = YPag + (iAlto + 2)
        Else
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.IdDoc.FmaPago) Then
                Dim FmaPago As String = _clsDocumentoDTE.Item.Encabezado.IdDoc.FmaPago.ToString
                ' The coded payment form prints as Item1, Item2 or Item3, which map to cash,
                ' credit and no charge. Any other value prints nothing and takes no space.
                Select Case FmaPago
                    Case "Item1"
                        iAlto = calcularAltoNecesario("FORMA PAGO: CONTADO", rfFuente, e, 280.0)
                        e.Graphics.DrawString("FORMA PAGO: CONTADO", rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
                        YPag = YPag + (iAlto + 2)
                    Case "Item2"
                        iAlto = calcularAltoNecesario("FORMA PAGO: CREDITO", rfFuente, e, 280.0)
                        e.Graphics.DrawString("FORMA PAGO: CREDITO", rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
                        YPag = YPag + (iAlto + 2)
                    Case "Item3"
                        iAlto = calcularAltoNecesario("FORMA PAGO: SIN COSTO", rfFuente, e, 280.0)
                        e.Graphics.DrawString("FORMA PAGO: SIN COSTO", rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
                        YPag = YPag + (iAlto + 2)
                End Select
            End If
        End If

        ' Medio de Pago comes from references keyed FPG and can appear together with the FORMA
        ' PAGO line.
        If Buscar_Referencia(_clsDocumentoDTE, "FPG") <> "" Then
            str = "Medio de Pago:  " & Buscar_Referencia(_clsDocumentoDTE, "FPG")
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)
        End If

        ' Receiver block, left aligned. The receiver RUT reuses the same helper object as the
        ' issuer, so its formatted value replaces the issuer's.
        With _clsDocumentoDTE.Item.Encabezado.Receptor
            xRut.Rut_Sin_Formato = CStr(.RUTRecep)
            str = "R.U.T.: " & Replace(xRut.Rut_Con_Formato, ",", ".")
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)

            str = "Señor(es): " & .RznSocRecep
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)

            str = "Dirección: " & .DirRecep
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)

            ' Commune and city share one line, separated by five spaces. Long values wrap, and the
            ' measured height grows with them.
            str = "Comuna: " & .CmnaRecep & "     Ciudad: " & .CiudadRecep
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)

            str = "Giro: " & .GiroRecep
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)
            YPag = YPag + (iAlto + 2)

        End With

        Dim iCont As Integer = 0
        Dim iLineas As Integer = 0
        Dim unNroRef As Integer

        'Referencia
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            ' Only references with a numeric TpoDocRef are printed here as referenced documents.
            ' Non-numeric ones are the keyed annotations read by Buscar_Referencia, so the two
            ' sets never overlap.
            For unNroRef = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1

                If iLineas < 5 Then

                    If Not IsNothing(_clsDocumentoDTE.Item.Referencia(unNroRef)) Then
                        If IsNumeric(_clsDocumentoDTE.Item.Referencia(unNroRef).TpoDocRef) Then

                            ' Each printed reference takes six 12-unit steps: a gap, the
                            ' Referencia label, the document type name, the folio, the reason and
                            ' the date. The rectangles are 12 units high and don't grow, so longer
                            ' text is clipped to one line.
                            YPag = YPag + 12
                            e.Graphics.DrawString("Referencia", Grande, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
                            YPag = YPag + 12
                            ' Descripcion_Referencia turns the numeric type into a name; an
                            ' unknown code gives an empty line.
                            e.Graphics.DrawString(Descripcion_Referencia(_clsDocumentoDTE.Item.Referencia(unNroRef).TpoDocRef), rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
                            YPag = YPag + 12
                            e.Graphics.DrawString(_clsDocumentoDTE.Item.Referencia(unNroRef).FolioRef, rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
                            YPag = YPag + 12

                            e.Graphics.DrawString(_clsDocumentoDTE.Item.Referencia(unNroRef).RazonRef, rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
                            YPag = YPag + 12
                            e.Graphics.DrawString(Format(_clsDocumentoDTE.Item.Referencia(unNroRef).FchRef, "dd/MM/yyyy"), rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
                            YPag = YPag + 12
                        End If
                    End If

                End If

            Next
        End If
        YPag = YPag + 20

        ' The dash string is longer than its 300-wide rectangle, so it is clipped and forms a rule
        ' across the column.
        str = "------------------------------------------------------------------------------------------------------------------------"
        e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, 12), F)
        YPag = YPag + 12

        ' The column header uses two rows: DESCRIPCION on the first, then CODIGO,
        ' quantity/unit/price and VALOR on the second. This mirrors how each item line is drawn
        ' below.
        str = "CODIGO"
        e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag + 12, 50, 12), F)
        str = "DESCRIPCION"
        e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 1700, 12), F)

        str = "CANT./ UN / PRECIO UNITARIO"
        e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(50, YPag + 12, 170, 12), F)

        str = "VALOR"
        e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(230, YPag + 12, 70, 12), F)

        ' Skips both header rows before drawing the closing rule.
        YPag = YPag + 24
        str = "--------------------------------------------------------------------------------------------------------------------"
        e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, 12), F)
        YPag = YPag + 12

        ' Accumulators filled while the item lines are drawn: the IEF and IEV/FEEP extra
        ' quantities, and the MontoItem sums split into taxed and exempt. The totals block reads
        ' them afterwards, so the item loop must run first.
        Dim vIEFTotal As Decimal = 0
        Dim vIEVTotal As Decimal = 0
        Dim vDetAfecto As Decimal = 0
        Dim vDetNoAfecto As Decimal = 0

        'detalle Impuestos
        For Each reg As xsdDTE_V10.DTEDefTypeDocumentoDetalle In _clsDocumentoDTE.Item.Detalle
            ' Empty entries in the detail array are skipped and take no space.
            If IsNothing(reg) Then Continue For

            F.Alignment = StringAlignment.Near
            F.LineAlignment = StringAlignment.Near

            ' Only the first code of the item is printed, on the second row in the 50-wide code
            ' column.
            If Not IsNothing(reg.CdgItem) Then
                str = reg.CdgItem(0).VlrCodigo
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag + 12, 50, 12), F)
            End If

            str = reg.NmbItem
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, 12), F)

            ' Quantity, unit and unit price. The unit goes through XFormato, which cuts or pads it
            ' to four characters, so UNIDAD becomes UNID and KG becomes KG plus two spaces.
            ' Quantity 3 with two decimals and price 1500 with three decimals print as 3.00 UNID x
            ' 1,500.000 in a culture using comma grouping.
            str = (reg.QtyItem.ToString("N" & _cantDecCantidad.ToString) & " ") & XFormato(reg.UnmdItem, 4) & " x " & reg.PrcItem.ToString("N" & _cantDecPrecio.ToString)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(50, YPag + 12, 150, 12), F)

            ' Far alignment right-aligns the value in its 70-wide column at x 210. It stays in
            ' effect for the discount rows and is reset to Near when the next item starts.
            F.Alignment = StringAlignment.Far
            F.LineAlignment = StringAlignment.Far

            ' The line value is recomputed as quantity times price and rounded to whole units by
            ' the format; it is not taken from MontoItem. For example, 2.5 times 1990 prints
            ' 4,975.
            str = Format(reg.QtyItem * reg.PrcItem, "#,##0")
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag + 12, 70, 12), F)

            ' 28 units cover the name row, the code/price row and a small gap.
            YPag = YPag + 28

            str = ""
            ' Discount label: a positive percentage gives a label such as Descuento 10%. A
            ' DescuentoMonto, when present, overrides it with a plain Descuento label.
            If Not IsNothing(reg.DescuentoPct) Then
                If reg.DescuentoPct > 0 Then str = "Descuento " & reg.DescuentoPct & "%"
            End If
            If Not IsNothing(reg.DescuentoMonto) Then
                str = "Descuento "
            End If

            If str <> "" Then

                F.Alignment = StringAlignment.Far
                F.LineAlignment = StringAlignment.Far
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)

                F.Alignment = StringAlignment.Far
                F.LineAlignment = StringAlignment.Far
                ' The discount amount prints as a negative number. A percentage is applied to
                ' quantity times price, so 10% of 5000 prints -500; an explicit DescuentoMonto
                ' replaces that result, so 300 prints -300.
                If Not IsNothing(reg.DescuentoPct) Then
                    str = Format(reg.DescuentoPct * (reg.QtyItem * reg.PrcItem / 100) * -1, "#,##0")
                End If

                If Not IsNothing(reg.DescuentoMonto) Then
                    str = Format(CDbl(reg.DescuentoMonto) * -1, "#,##0")
                End If

                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
                YPag = YPag + 12
            End If


            '19-04-2020
            'revisar impuestos adicionales
            If Not IsNothing(reg.Subcantidad) Then
                ' Extra quantities for each sub-code are multiplied by the item quantity, so
                ' SubQty 1.5 on a line of 4 adds 6 to the IEV/FEEP total. Other sub-codes are
                ' ignored.
                For iCont = 0 To reg.Subcantidad.Length - 1
                    If reg.Subcantidad(iCont).SubCod = "IEV/FEEP" Then
                        vIEVTotal = vIEVTotal + CDec(CDec(reg.Subcantidad(iCont).SubQty) * CDec(reg.QtyItem))
                    End If

                    If reg.Subcantidad(iCont).SubCod = "IEF" Then
                        vIEFTotal = vIEFTotal + CDec(CDec(reg.Subcantidad(iCont).SubQty) * CDec(reg.QtyItem))
                    End If
                Next
            End If

            ' IndExe equal to 1 marks the item as exempt; every other value adds its MontoItem to
            ' the taxed running total.
            If reg.IndExe = 1 Then
                vDetNoAfecto = vDetNoAfecto + CDec(reg.MontoItem)
            Else
                vDetAfecto = vDetAfecto + CDec(reg.MontoItem)
            End If

        Next

        ' Right alignment for all totals labels and amounts.
        F.Alignment = StringAlignment.Far
        F.LineAlignment = StringAlignment.Far

        Dim vTotalDescRec As Decimal = 0
        ' Totals are drawn here for types 33 and 61 and in the next block for type 52; any other
        ' type prints no totals at all.
        If v_tipo_dte = 33 Or v_tipo_dte = 61 Then


            'Visualizar_Totales
            'Subtotal
            e.Graphics.DrawString("SUB-TOTAL", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)
            ' SUB-TOTAL shows only the taxed line amounts accumulated above; exempt amounts are
            ' left out.
            str = Format(vDetAfecto, "#,##0")
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)

            YPag = YPag + 12

            ' Each global discount or surcharge prints a label and an amount, and also updates the
            ' taxed and exempt running totals. Later entries therefore work on totals already
            ' adjusted by earlier ones.
            If Not IsNothing(_clsDocumentoDTE.Item.DscRcgGlobal) Then
                For Each DscRcgGlobal As xsdDTE_V10.DTEDefTypeDocumentoDscRcgGlobal In _clsDocumentoDTE.Item.DscRcgGlobal
                    F.Alignment = StringAlignment.Far
                    F.LineAlignment = StringAlignment.Near
                    ' TpoValor printing as Item marks a percentage entry. Its label shows the
                    ' percentage with two decimals when fractional (2.5 gives 2.50%) and with none
                    ' when whole (10 gives 10%), followed by GlosaDR, or by Descuento or Recargo
                    ' according to TpoMov.
                    If DscRcgGlobal.TpoValor.ToString = "Item" Then
                        If DscRcgGlobal.ValorDR Mod 1 > 0 Then
                            If DscRcgGlobal.GlosaDR = "" Then

                                If DscRcgGlobal.TpoMov.ToString = "D" Then
                                    str = Format(DscRcgGlobal.ValorDR, "#0.00") & "% Descuento"
                                Else
                                    str = Format(DscRcgGlobal.ValorDR, "#0.00") & "% Recargo"
                                End If
                            Else
                                str = Format(DscRcgGlobal.ValorDR, "#0.00") & "% " & DscRcgGlobal.GlosaDR

                            End If
                        Else
                            If DscRcgGlobal.GlosaDR = "" Then
                                If DscRcgGlobal.TpoMov.ToString = "D" Then
                                    str = Format(DscRcgGlobal.ValorDR, "###0") & "% Descuento"
                                Else
                                    str = Format(DscRcgGlobal.ValorDR, "##0") & "% Recargo"
                                End If
                            Else
                                str = Format(DscRcgGlobal.ValorDR, "##0") & "% " & DscRcgGlobal.GlosaDR
                            End If
                        End If
                    Else
                        ' Amount entries print only GlosaDR, or Descuento or Recargo when the
                        ' gloss is empty.
                        If DscRcgGlobal.GlosaDR = "" Then
                            If DscRcgGlobal.TpoMov.ToString = "D" Then
                                str = "Descuento"
                            Else
                                str = "Recargo"
                            End If
                        Else
                            str = DscRcgGlobal.GlosaDR
                        End If
                    End If

                    ' The label height is measured for a 186 width and used to advance YPag after
                    ' the amount, while the label itself is drawn in a 12-high rectangle.
                    iAlto = calcularAltoNecesario(str, rfFuente, e, 186.0)

                    e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)

                    F.Alignment = StringAlignment.Far
                    F.LineAlignment = StringAlignment.Far

                    Dim Valor As Decimal
                    Dim Exento As Decimal = 0

                    If DscRcgGlobal.TpoValor.ToString = "Item" Then
                        ' A percentage applies to both running totals. Math.Round defaults to
                        ' banker's rounding, and adding 0.0001 pushes exact halves up, so 12.5
                        ' becomes 13 instead of 12. With taxed 10000, exempt 2000 and a 10%
                        ' discount, Valor is -1000 and Exento -200, the row prints -1,200, and the
                        ' totals become 9000 and 1800.
                        Valor = Math.Round((CDec(vDetAfecto) * DscRcgGlobal.ValorDR) / 100 + CDbl(0.0001), 0)
                        Exento = Math.Round((CDec(vDetNoAfecto) * DscRcgGlobal.ValorDR) / 100 + CDbl(0.0001), 0)

                    Else
                        ' A fixed amount changes only the taxed total; Exento stays 0.
                        Valor = DscRcgGlobal.ValorDR
                    End If

                    ' TpoMov D negates both parts; any other movement type is added as a
                    ' surcharge.
                    If DscRcgGlobal.TpoMov.ToString = "D" Then
                        Valor = CDec(Valor) * -1
                        Exento = CDec(Exento) * -1
                    End If

                    vDetAfecto = Decimal.Add(vDetAfecto, Valor)
                    vDetNoAfecto = Decimal.Add(vDetNoAfecto, Exento)
                    str = Format(Decimal.Add(Valor, Exento), "#,##0")

                    F.LineAlignment = StringAlignment.Far
                    e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
                    YPag = YPag + iAlto

                Next

            End If

            'NETO
            e.Graphics.DrawString("NETO", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)
            ' The NETO, IVA and EXENTO labels always print, but their amounts come from the XML
            ' totals, not from the accumulators. An amount is left blank when the XML omits it,
            ' and each row advances YPag either way.
            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                str = Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntNeto), "#,##0")
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
            End If
            YPag = YPag + 12

            'I.V.A.
            e.Graphics.DrawString("IVA", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)

            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVA) Then
                str = Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.IVA), "#,##0")
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
            End If
            YPag = YPag + 12


            e.Graphics.DrawString("EXENTO", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)


            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe) Then
                str = Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0")
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
            End If
            YPag = YPag + 12

            ' For any issuer other than the RUT written here, all entries in ImptoReten are summed
            ' into one OTROS IMPTOS row. For that RUT, the IEF and IEV/FEEP totals gathered from
            ' the item sub-quantities print as separate rows instead, each only when it is above
            ' zero.
            If Not _clsDocumentoDTE.Item.Encabezado.Emisor.RUTEmisor = "12345678-5" Then
                If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten) Then
                    Dim vImpAdicionales As Decimal = CDec("0")
                    For iCont = 0 To _clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten.Length - 1
                        ' MontoImp values are converted with Convert.ToDecimal and summed, so 1200
                        ' and 300 print as 1,500.
                        vImpAdicionales = vImpAdicionales + Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten(iCont).MontoImp)
                    Next
                    e.Graphics.DrawString("OTROS IMPTOS", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)
                    str = Format(Convert.ToDecimal(vImpAdicionales), "#,##0")
                    e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
                    YPag = YPag + 12
                End If
            Else
                'IEF
                If vIEFTotal > CDec("0") Then
                    e.Graphics.DrawString("IEF", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)
                    e.Graphics.DrawString(Format(vIEFTotal, "#,##0"), rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
                    YPag = YPag + 12
                End If

                'IEV
                If vIEVTotal > CDec("0") Then
                    e.Graphics.DrawString("IEV/FEEP ", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)
                    e.Graphics.DrawString(Format(vIEVTotal, "#,##0"), rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
                    YPag = YPag + 12
                End If
            End If

            'Total
            e.Graphics.DrawString("TOTAL", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)
            ' TOTAL is followed by a 24-unit step, which leaves a blank row before the optional
            ' payment rows.
            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                str = Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0")
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
            End If
            YPag = YPag + 24

            '27-01-2020
            If Buscar_Referencia(_clsDocumentoDTE, "RDO") <> "" Then
                ' The rounding adjustment comes from a reference keyed RDO. Its text must convert
                ' with CDec, or the page event raises an exception.
                str = "LEY de Redondeo"
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)
                str = Format(CDec(Buscar_Referencia(_clsDocumentoDTE, "RDO")), "#,##0")
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
                YPag = YPag + 12
            End If

            ' TOTAL A PAGAR appears only when the XML carries VlrPagar.
            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.VlrPagar) Then
                str = "TOTAL A PAGAR"
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)
                str = Format(CDec(_clsDocumentoDTE.Item.Encabezado.Totales.VlrPagar), "#,##0")
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
                YPag = YPag + 12
            End If

            ' The change given comes from a reference keyed VTO and is drawn with a narrower label
            ' rectangle starting at x 80. As with RDO, the text must be numeric.
            If Buscar_Referencia(_clsDocumentoDTE, "VTO") <> "" Then
                str = "VUELTO"
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(80, YPag, 100, 12), F)
                str = Format(CDec(Buscar_Referencia(_clsDocumentoDTE, "VTO")), "#,##0")
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
                YPag = YPag + 12
            End If
        End If


        ' Dispatch guides show net, VAT and total from the XML and then the transfer type; they
        ' have no subtotal, discount or exempt row.
        If v_tipo_dte = 52 Then
            'NETO
            e.Graphics.DrawString("NETO", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)
            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                str = Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntNeto), "#,##0")
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
            End If
            YPag = YPag + 12

            'I.V.A.
            e.Graphics.DrawString("IVA", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)

            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVA) Then
                str = Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.IVA), "#,##0")
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
            End If
            YPag = YPag + 12

            'Total
            e.Graphics.DrawString("TOTAL", rfFuente, Brushes.Black, New Rectangle(50, YPag, 150, 12), F)
            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                str = Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0")
                e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(210, YPag, 70, 12), F)
            End If
            YPag = YPag + 24

            'tipo traslado
            Dim tipoTraslado As String = ""
            ' IndTraslado prints as Item plus a digit and is decoded the same way as the document
            ' type. Codes 1 to 9 get a description; any other code leaves the text after the label
            ' blank.
            Dim vTipoTraslado As Integer = Val(Replace(_clsDocumentoDTE.Item.Encabezado.IdDoc.IndTraslado.ToString, "Item", ""))
            If vTipoTraslado.Equals(1) Then
                tipoTraslado = "OPERACION CONSTITUYE VENTA"
            End If

            If vTipoTraslado.Equals(2) Then
                tipoTraslado = "VENTA POR EFECTUAR"
            End If

            If vTipoTraslado.Equals(3) Then
                tipoTraslado = "CONSIGNACIONES"
            End If

            If vTipoTraslado.Equals(4) Then
                tipoTraslado = "ENTREGA GRATUITA"
            End If

            If vTipoTraslado.Equals(5) Then
                tipoTraslado = "TRASLADOS INTERNOS"
            End If

            If vTipoTraslado.Equals(6) Then
                tipoTraslado = "OTROS TRASLADOS NO VENTA"
            End If

            If vTipoTraslado.Equals(7) Then
                tipoTraslado = "GUIA DE DEVOLUCION"
            End If

            If vTipoTraslado.Equals(8) Then
                tipoTraslado = "TRASLADO PARA EXPORTACION (NO VENTA)"
            End If

            If vTipoTraslado.Equals(9) Then
                tipoTraslado = "VENTA PARA EXPORTACION"
            End If

            F.Alignment = StringAlignment.Near
            F.LineAlignment = StringAlignment.Near

            e.Graphics.DrawString("TIPO TRASLADO: " & tipoTraslado, rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
            YPag = YPag + 16

        End If

        ' Transport data prints for any document type that carries it, not only for dispatch
        ' guides.
        If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte) Then

            Dim Rut_Transporte As String = ""
            Dim Patente As String = ""
            Dim Direccion As String = ""

            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte.DirDest) Then

                Direccion = _clsDocumentoDTE.Item.Encabezado.Transporte.DirDest

                ' A single space stands for an empty address and is kept as it is. Otherwise the
                ' commune and city are appended and a period closes the text.
                If Direccion.Equals(" ") Then
                    Direccion = " "
                Else
                    Direccion = CStr(Direccion + ", " + _clsDocumentoDTE.Item.Encabezado.Transporte.CmnaDest + ", " + _clsDocumentoDTE.Item.Encabezado.Transporte.CiudadDest + ".")
                End If
            End If


            ' The address row always takes a fixed 20 units of height.
            iAlto = calcularAltoNecesario("DESPACHAR A : " & Direccion, rfFuente, e, 280.0)
            e.Graphics.DrawString("DESPACHAR A : " & Direccion, rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
            YPag = YPag + 20

            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte.RUTTrans) Then
                Rut_Transporte = _clsDocumentoDTE.Item.Encabezado.Transporte.RUTTrans
                ' The carrier RUT and plate rows are skipped when their value is a single space,
                ' the same empty marker used for the address.
                If Not Rut_Transporte.Equals(" ") Then
                    e.Graphics.DrawString("RUT TRANSPORTE : " & Rut_Transporte, rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
                    YPag = YPag + 12
                End If
            End If

            Patente = _clsDocumentoDTE.Item.Encabezado.Transporte.Patente
            If Not IsNothing(Patente) AndAlso Not Patente.Equals(" ") Then
                e.Graphics.DrawString("PATENTE : " & Patente, rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
                YPag = YPag + 12
            End If
        End If

        ' Back to left alignment for the notes section, since the totals blocks left it
        ' right-aligned.
        F.Alignment = StringAlignment.Near
        F.LineAlignment = StringAlignment.Near

        ' The beneficiary name and RUT come from references keyed NBE and RBE.
        If Buscar_Referencia(_clsDocumentoDTE, "NBE") <> "" Then
            str = "NOMBRE BENEFICIARIO: " & Buscar_Referencia(_clsDocumentoDTE, "NBE")
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
            YPag = YPag + 12
        End If

        If Buscar_Referencia(_clsDocumentoDTE, "RBE") <> "" Then
            str = "RUT BENEFICIARIO: " & Buscar_Referencia(_clsDocumentoDTE, "RBE")
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, 12), F)
            YPag = YPag + 20

        End If

        'Glosa
        Dim glosa__ As String = ""

        'buscar_glosa
        glosa__ = Buscar_Referencia(_clsDocumentoDTE, "OBS")
        ' OBS holds the whole observation. Only when it is empty are the parts OB1 to OB9 and then
        ' OB0 joined in that order, with caret characters turned into line breaks. So OB1
        ' Entregar^ and OB2 en bodega print on two lines.
        If glosa__ = "" Then
            glosa__ = Buscar_Referencia(_clsDocumentoDTE, "OB1") &
                      Buscar_Referencia(_clsDocumentoDTE, "OB2") &
                      Buscar_Referencia(_clsDocumentoDTE, "OB3") &
                      Buscar_Referencia(_clsDocumentoDTE, "OB4") &
                      Buscar_Referencia(_clsDocumentoDTE, "OB5") &
                      Buscar_Referencia(_clsDocumentoDTE, "OB6") &
                      Buscar_Referencia(_clsDocumentoDTE, "OB7") &
                      Buscar_Referencia(_clsDocumentoDTE, "OB8") &
                      Buscar_Referencia(_clsDocumentoDTE, "OB9") &
                      Buscar_Referencia(_clsDocumentoDTE, "OB0")

            glosa__ = glosa__.Replace("^", vbCrLf)
        End If

        If glosa__ <> "" Then
            ' The observation box height follows the measured text, so multi-line notes get enough
            ' room, plus a 16-unit gap.
            iAlto = calcularAltoNecesario("OBSERVACIONES: " & glosa__, rfFuente, e, 280.0)
            e.Graphics.DrawString("OBSERVACIONES: " & glosa__, rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, iAlto), F)
            YPag = YPag + (iAlto + 16)
        End If

        F.Alignment = StringAlignment.Near
        F.LineAlignment = StringAlignment.Near


        ' Comparing with the bare prefix detects an empty TCK reference; in that case the ticket
        ' line is skipped. VEH and PAT below use the same test.
        str = "Ticket: " & Buscar_Referencia(_clsDocumentoDTE, "TCK")
        If str <> "Ticket: " Then

            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            ' Measured in the regular font but drawn in bold.
            e.Graphics.DrawString(str, rfFuenteNegrita, Brushes.Black, New Rectangle(0, YPag, 280, iAlto), F)
            YPag = YPag + (iAlto + 12)
        End If

        str = "Vehiculo: " & Buscar_Referencia(_clsDocumentoDTE, "VEH")
        If str <> "Vehiculo: " Then

            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, Grande, Brushes.Black, New Rectangle(0, YPag, 280, iAlto), F)
            YPag = YPag + (iAlto + 12)
        End If

        str = "Patente: " & Buscar_Referencia(_clsDocumentoDTE, "PAT")
        If str <> "Patente: " Then

            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, Grande, Brushes.Black, New Rectangle(0, YPag, 280, iAlto), F)
            YPag = YPag + (iAlto + 12)
        End If

        ' The cedible copy gets the framed acknowledgement form with its legal text and a
        ' right-aligned CEDIBLE mark, for any document type. The normal copy gets a shorter
        ' goods-reception form only for types 33 and 52.
        If ImpCedible Then

            F.Alignment = StringAlignment.Near
            F.LineAlignment = StringAlignment.Near
            str = vbCrLf & "Nombre: ___________________________________" & vbCrLf &
                "R.U.T.: _____________________________________" & vbCrLf &
                "Fecha: _____________________________________" & vbCrLf &
                "Recinto: ____________________________________" & vbCrLf &
                "___________________________________________" & vbCrLf &
                "Firma: _____________________________________" & vbCrLf &
                """EL  ACUSE  DE  RECIBO  QUE  SE  DECLARA  EN  " & vbCrLf &
                "ESTE  ACTO,  DE  ACUERDO   A   LO" & vbCrLf &
                "DISPUESTO EN LA LETRA b) DEL ART. 4º, Y LA LETRA" & vbCrLf &
                "c) DEL ART. 5º DE LA LEY 19.983," & vbCrLf &
                "ACREDITA QUE LA ENTREGA DE MERCADERIA(S) O " & vbCrLf &
                "SERVICIO(S) PRESTADO(S) HA(N)" & vbCrLf &
                "SIDO RECIBIDO(S)."""

            ' The frame uses the measured height so the box encloses the whole legal text.
            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, iAlto), F)
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, YPag, 280, iAlto))

            YPag = YPag + (iAlto + 10)
            F.Alignment = StringAlignment.Far
            F.LineAlignment = StringAlignment.Far

            ' CEDIBLE is right-aligned at the bottom of a 280 by 12 rectangle below the form.
            e.Graphics.DrawString("CEDIBLE", Grande, Brushes.Black, New Rectangle(0, YPag, 280, 12), F)
            YPag = YPag + 20

        ElseIf v_tipo_dte = 33 Or v_tipo_dte = 52 Then
            F.Alignment = StringAlignment.Near
            F.LineAlignment = StringAlignment.Near
            str = vbCrLf & "Recepción Mercaderia " & vbCrLf & vbCrLf &
                "Nombre: ___________________________________" & vbCrLf &
                "R.U.T.: _____________________________________" & vbCrLf &
                "Fecha: _____________________________________" & vbCrLf &
                "Recinto: ____________________________________" & vbCrLf &
                "___________________________________________" & vbCrLf &
                "Firma: _____________________________________"

            iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
            e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 280, iAlto + 12), F)
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(0, YPag, 280, iAlto))

            YPag = YPag + (iAlto + 10)
        End If
        'CODIGO TED
        '11-02-2019
        Dim strCodBarra As String = Mid(xmlDoc, InStr(1, xmlDoc, "<TED"), (InStr(1, xmlDoc, "</TED>")) - InStr(1, xmlDoc, "<TED") + 6).Replace(vbCrLf, "")
        Dim barcode As BarcodePDF417

        barcode = New BarcodePDF417
        ' PDF417 settings for iTextSharp: 8 data columns, 3 rows, error-correction level 3, and a
        ' codeword length equal to the character count of the TED text.
        barcode.CodeColumns = 8
        barcode.CodeRows = 3
        barcode.LenCodewords = Len(strCodBarra)
        barcode.ErrorLevel = 3
        ' The TED text is encoded as ISO-8859-1, one byte per character, so accented characters
        ' are kept as single bytes.
        Dim iso As System.Text.Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")

        barcode.Text = iso.GetBytes(strCodBarra)
        ' The barcode image is stretched to 274 by 140 at x 5, and YPag then moves 150, leaving a
        ' small gap below it.
        e.Graphics.DrawImage(DrawingImage(barcode.CreateDrawingImage(Color.Black, Color.White)), 5, YPag, 274, 140)

        YPag = YPag + 150

        'Timbre
        F.Alignment = StringAlignment.Center
        F.LineAlignment = StringAlignment.Center
        ' The stamp text shows the resolution number and date exactly as the properties stored
        ' them.
        str = "Timbre Electronico SII" & vbCrLf &
            "Res. " & _NroResol & " de " & _FechaRes & vbCrLf &
            "Verifique documento: www.sii.cl"

        iAlto = calcularAltoNecesario(str, rfFuente, e, 280.0)
        e.Graphics.DrawString(str, rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, iAlto), F)

        YPag = YPag + (iAlto + 10)

        e.Graphics.DrawString(".", rfFuente, Brushes.Black, New Rectangle(0, YPag, 300, 40), F)

        'dejar esta linea activa sino colgará
        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Estimates the height of wrapped text. It counts how many widths of espacioDisponible the
    ''' unwrapped string spans and multiplies the measured height by that count. Callers store the
    ''' Single result in Integer variables, so it is rounded on assignment.
    ''' </summary>
    Private Function calcularAltoNecesario(ByVal strTexto As String, ByVal fuente As System.Drawing.Font, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal espacioDisponible As Single) As Single
        'Preguntamos si el ancho de la cadena original es mayor que el ancho disponible.
        If e.Graphics.MeasureString(strTexto, fuente).Width > espacioDisponible Then
            'Si el ancho de la cadena original es mayor que el ancho disponible multiplicamos
            '   el alto de la cadena por el resultado del numero de líneas que ocuparía
            Dim nroLineas As Single
            ' Integer division plus one more line for any remainder. A width of 450 in a space of
            ' 280 gives 450 \ 280 = 1, and the remainder of 170 adds a line, so two lines. Text
            ' that fits returns a single measured height.
            nroLineas = e.Graphics.MeasureString(strTexto, fuente).Width \ espacioDisponible
            If e.Graphics.MeasureString(strTexto, fuente).Width Mod espacioDisponible > 0 Then
                nroLineas = nroLineas + 1
            End If
            ' The multiplier applies to the full measured height, which for text containing line
            ' breaks already covers all its lines.
            Return e.Graphics.MeasureString(strTexto, fuente).Height * CInt(nroLineas)
        Else
            'Si el ancho es menor, devolvemos el alto normal.
            Return e.Graphics.MeasureString(strTexto, fuente).Height
        End If
    End Function

    ''' <summary>
    ''' Right-aligns a number as text of length largo. Non-numeric input is treated as 0, formatted
    ''' with Estilo and padded on the left with spaces. For example, 1234.5 with #,##0.00 and 10
    ''' becomes two spaces followed by 1,234.50. Output longer than largo gives Space a negative
    ''' count, which raises an exception.
    ''' </summary>
    Private Function Formato(ByVal fData As Object, ByVal Estilo As String, ByVal largo As Integer) As Object
        If Not IsNumeric(fData) Then fData = 0
        If fData Is Nothing Then fData = 0


        fData = Format(CDec(fData), Estilo)
        fData = Space(largo - Len(fData)) & fData
        Return fData
    End Function


    ''' <summary>
    ''' Makes a fixed-width text field: cuts the string to largo characters or pads it on the right
    ''' with spaces, so every unit in the item lines takes the same width.
    ''' </summary>
    Private Function XFormato(ByVal fData As String, ByVal largo As Integer) As Object
        If Len(fData) > largo Then
            fData = Mid(fData, 1, largo)
        End If

        fData = fData & Space(largo - Len(fData))

        Return fData
    End Function

    ''' <summary>
    ''' Writes a date in words: a two-digit day, the Spanish month name picked from the array at
    ''' Month minus 1, and a four-digit year, joined by DE.
    ''' </summary>
    Private Function FechaResolucion(ByVal FecResol As Date) As Object
        Dim sFecha As String = ""
        Dim FechaEnLetra As String() = {"ENERO",
                                        "FEBRERO",
                                        "MARZO",
                                        "ABRIL",
                                        "MAYO",
                                        "JUNIO",
                                        "JULIO",
                                        "AGOSTO",
                                        "SEPTIEMBRE",
                                        "OCTUBRE",
                                        "NOVIEMBRE",
                                        "DICIEMBRE"}
        sFecha = sFecha & Format(Day(FecResol), "00") & " DE "
        sFecha = sFecha & FechaEnLetra(Month(FecResol) - 1) & " DE "
        sFecha = sFecha & Format(Year(FecResol), "0000")
        Return sFecha
    End Function


    ''' <summary>
    ''' Maps a numeric document type code to its printed name. Val reads the leading digits of the
    ''' text, and any code not listed, including 0 from non-numeric text, returns an empty string.
    ''' </summary>
    Public Function Descripcion_Referencia(ByVal TipoDoc As String) As String
        Dim str As String = ""

        Select Case Val(TipoDoc)
            Case 103
                str = "LIQUIDACION"
            Case 110
                str = "FACTURA EXPORTACIÓN ELECTRONICA"
            Case 111
                str = "NOTA DÉBITO EXPORTACIÓN ELECTRÓNICA"
            Case 112
                str = "NOTA CRÉDITO EXPORTACIÓN ELECTRÓNICA"
            Case 30
                str = "FACTURA"
            Case 32
                str = "FACTURA NO AFECTA O EXENTA"
            Case 33
                str = "FACTURA ELECTRÓNICA"
            Case 34
                str = "FACTURA NO AFECTA O EXENTA ELECTRÓNICA"
            Case 35
                str = "BOLETA"
            Case 38
                str = "BOLETA EXENTA"
            Case 39
                str = "BOLETA ELECTRÓNICA"
            Case 40
                str = "LIQUIDACION FACTURA"
            Case 41
                str = "BOLETA EXENTA ELECTRÓNICA"
            Case 43
                str = "LIQUIDACION FACTURA ELECTRÓNICA"
            Case 45
                str = "FACTURA DE COMPRA"

            Case 46
                str = "FACTURA DE COMPRA ELECTRÓNICA"
            Case 48
                str = "COMPROBANTE PAGO ELECTRÓNICO (TRANSBANK)"
            Case 50
                str = "GUÍA DE DESPACHO"
            Case 52
                str = "GUÍA DE DESPACHO ELECTRÓNICA"
            Case 55
                str = "NOTA DE DÉBITO"
            Case 56
                str = "NOTA DE DÉBITO ELECTRÓNICA"
            Case 60
                str = "NOTA DE CRÉDITO"
            Case 61
                str = "NOTA DE CRÉDITO ELECTRÓNICA"
            Case 801
                str = "ORDEN DE COMPRA"
            Case 802
                str = "NOTA DE PEDIDO"
            Case 803
                str = "CONTRATO"
            Case 804
                str = "RESOLUCIÓN"
            Case 805
                str = "PROCESO CHILECOMPRA"
            Case 806
                str = "FICHA CHILECOMPRA"
            Case 807
                str = "DUS"
            Case 808
                str = "B/L (Conocimiento de embarque)"
            Case 809
                str = "AWB (Air Will Bill)"
            Case 810
                str = "MIC/DTA"
            Case 811
                str = "CARTA DE PORTE"
            Case 812
                str = "RESOLUCIÓN DEL SNA"
            Case 813
                str = "PASAPORTE"
            Case 814
                str = "CERTIFICADO DE DEPÓSITO"
            Case 815
                str = "VALE DE PRENDA"
        End Select

        Return str
    End Function
    ''' <summary>
    ''' Returns the RazonRef text of every reference whose non-numeric TpoDocRef equals Ref, joined
    ''' in array order with no separator. With no match or no references it returns an empty string,
    ''' which callers use as the not-present test.
    ''' </summary>
    Private Function Buscar_Referencia(ByVal _clsDocumentoDTE As xsdDTE_V10.DTEDefType, ByVal Ref As String) As String
        Dim strGlosa As String = ""

        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For unNroRef As Integer = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1
                If Not IsNothing(_clsDocumentoDTE.Item.Referencia(unNroRef)) Then
                    ' Numeric types are actual document references printed by the reference block,
                    ' so they are left out of key matching.
                    If Not IsNumeric(_clsDocumentoDTE.Item.Referencia(unNroRef).TpoDocRef) Then

                        If _clsDocumentoDTE.Item.Referencia(unNroRef).TpoDocRef = Ref Then
                            strGlosa = strGlosa &
                                _clsDocumentoDTE.Item.Referencia(unNroRef).RazonRef

                        End If
                    End If
                End If
            Next
        End If
        Return strGlosa
    End Function

    ''' <summary>
    ''' Works like Buscar_Referencia but joins FolioRef instead of RazonRef; print_PrintPage uses it
    ''' for the provider number keyed NPR.
    ''' </summary>
    Private Function Buscar_Referencia_Folio(ByVal _clsDocumentoDTE As xsdDTE_V10.DTEDefType, ByVal Ref As String) As String
        Dim strGlosa As String = ""

        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For unNroRef As Integer = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1
                If Not IsNothing(_clsDocumentoDTE.Item.Referencia(unNroRef)) Then
                    If Not IsNumeric(_clsDocumentoDTE.Item.Referencia(unNroRef).TpoDocRef) Then

                        If _clsDocumentoDTE.Item.Referencia(unNroRef).TpoDocRef = Ref Then
                            strGlosa = strGlosa &
                                _clsDocumentoDTE.Item.Referencia(unNroRef).FolioRef

                        End If
                    End If
                End If
            Next
        End If
        Return strGlosa
    End Function

End Class
