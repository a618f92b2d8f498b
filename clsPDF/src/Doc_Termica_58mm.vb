' Prints an electronic tax document, given as XML text, on a receipt printer through
' System.Drawing printing. The write-only properties store issuer settings in private fields, and
' print_PrintPage reads those fields only when a page is drawn, so set them before calling
' Comprobante. Comprobante keeps the XML in xmlDoc, configures the shared PrintDocument and
' prints. When PDF_Cedible is set, it prints a second time with ImpCedible raised. print_PrintPage
' turns xmlDoc into a DTEDefType and draws the sections top to bottom with a running vertical
' cursor: header, issuer, receiver, item lines, totals, a signature box, a PDF417 barcode cut from
' the raw XML, and a footer. Small helpers estimate wrapped text height and pad or trim column
' text.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Text
Imports System.IO
Imports clsValviria
Imports iTextSharp.text.pdf
Imports xsdDTE_V10
Imports System.Text.Encoding

Public Class Doc_Termica_58mm
    ''' <summary>
    ''' A single PrintDocument is reused for every call. Comprobante writes its PrinterSettings and
    ''' print_PrintPage copies them back onto each page's settings.
    ''' </summary>
    Dim printer As New PrintDocument
    ''' <summary>
    ''' Reset to False at the start of every Comprobante and set to True only for the second,
    ''' cedible print. print_PrintPage uses it to choose between the cedible acknowledgment box and
    ''' the plain reception box.
    ''' </summary>
    Dim ImpCedible As Boolean = False

    Private _Logo As String = ""
    Private _DirPlantilla As String = ""
    Private _Giro As String = ""
    ''' <summary>
    ''' Printed after "Res. " in the footer. It stays 0 unless Numero_Resolucion is set.
    ''' </summary>
    Private _NroResol As Integer = 0
    ''' <summary>
    ''' Printed verbatim after the resolution number in the footer, so its text format is whatever
    ''' the caller supplies.
    ''' </summary>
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

    Public WriteOnly Property Logo() As String
        Set(ByVal value As String)
            _Logo = value
        End Set
    End Property

    ''' <summary>
    ''' Printed after "S.I.I. - " on the line just below the header box.
    ''' </summary>
    Private _SuscripcionSII As String = ""
    Public WriteOnly Property Suscripcion_SII() As String
        Set(ByVal value As String)
            _SuscripcionSII = value
        End Set
    End Property

    ''' <summary>
    ''' When True, Comprobante adds a second single-copy print pass with ImpCedible set.
    ''' </summary>
    Private v_Cedible As Boolean = False
    Public WriteOnly Property PDF_Cedible() As Boolean
        Set(ByVal value As Boolean)
            v_Cedible = value
        End Set
    End Property

    Public WriteOnly Property Giro() As String
        Set(ByVal value As String)
            _Giro = value
        End Set
    End Property

    ''' <summary>
    ''' The string value is implicitly converted to Integer when stored, so text that is not numeric
    ''' raises a conversion error here rather than at print time.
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
    ''' Shared between Comprobante, which fills it, and print_PrintPage, which reads it twice: once
    ''' to build the document object and once to cut the raw TED element out for the barcode.
    ''' </summary>
    Dim xmlDoc As String = ""

    ''' <summary>
    ''' Prints the document in xmlDoc on the named printer with _Copias copies, then prints one
    ''' extra cedible copy if PDF_Cedible was set. Each print pass renders a single page through
    ''' print_PrintPage.
    ''' </summary>
    Public Sub Comprobante(ByVal str As String, ByVal _strImpresora As String, Optional ByVal _Copias As Integer = 1)
        xmlDoc = str 'Mandamos el texto al String xmlDoc
        printer.PrinterSettings.PrinterName = _strImpresora
        printer.PrinterSettings.Copies = _Copias

        ' Cleared first so a cedible flag left over from an earlier call cannot turn the first
        ' pass into a cedible copy.
        ImpCedible = False

        ' A custom PaperSize named "imp" is built from anchoPapel for the width and a fixed
        ' height. It is placed on DefaultPageSettings, which each printed page starts from.
        Dim tamanoPapel As PaperSize
        Dim anchoPapel As Short = 3000
        Dim largoPapel As Short = 20000
        tamanoPapel = New PaperSize("imp", anchoPapel, 2000)
        printer.DefaultPageSettings.PaperSize = tamanoPapel

        ' Removing before adding keeps exactly one subscription across repeated calls on the same
        ' instance. Otherwise each call would attach the handler again and every page would be
        ' drawn once per attachment.
        RemoveHandler printer.PrintPage, AddressOf print_PrintPage
        AddHandler printer.PrintPage, AddressOf print_PrintPage
        ' Print raises PrintPage before it returns, so this pass always runs with ImpCedible False
        ' and the next pass with ImpCedible True.
        printer.Print()
        If v_Cedible = True Then
            ImpCedible = True
            ' The cedible pass always prints one copy whatever _Copias was. The next Comprobante
            ' call sets Copies again from its own argument.
            printer.PrinterSettings.Copies = 1
            printer.Print()
        End If

    End Sub

    ''' <summary>
    ''' Draws the whole receipt on one page. The variable alto is the running top coordinate: each
    ''' block is measured, drawn at alto, and alto then advances by the block's height plus a small
    ''' gap. The single StringFormat sf is mutated between blocks, so each block must set its
    ''' alignment before drawing, because the previous block's alignment carries over.
    ''' </summary>
    Private Sub print_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' Copies the printer name and copy count chosen in Comprobante onto this page's settings.
        e.PageSettings.PrinterSettings = printer.PrinterSettings
        Dim rut As New RUT
        Dim Doc As New DTEDefType
        Dim altoNecesario As Integer

        Dim sf As New StringFormat
        Dim Fuente As New Font("Verdana", 6, FontStyle.Regular)
        Dim FuenteGrande As Font = New Font("Verdana", 7, FontStyle.Bold)
        Dim FuenteTituloImpuesto As Font = New Font("Verdana", 8, FontStyle.Bold)
        Dim Negrita As Font = New Font("Verdana", 6, FontStyle.Bold)
        ' Starts at the top edge. Every later position is relative to this cursor, so inserting a
        ' block means advancing alto after it, or the following blocks overlap it.
        Dim alto As Integer = 0
        ' The same XML string is later searched as raw text for the TED element, so both views
        ' must come from xmlDoc unchanged.
        Doc = Serializar.DesSerializeObjeto(Of DTEDefType)(xmlDoc)

        ' Centered both ways for the header box and the issuer block.
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center


        '|**************************************************************************************|
        '|*********************************Emisor***********************************************|
        '|**************************************************************************************|
        Dim TipoDTE As Integer = Val(Replace(Doc.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))
        Dim TipoDTEstr As String = ""
        ' TipoDTE comes from the enum member name with "Item" removed; a member named Item33
        ' becomes "33" and Val gives 33. A type code not listed below leaves TipoDTEstr empty, so
        ' the header box shows a blank middle line. Later sections test TipoDTE again: totals for
        ' 33, and the reception box for 33 and 52.
        Select Case TipoDTE
            Case 33
                TipoDTEstr = "FACTURA ELECTRONICA"
            Case 34
                TipoDTEstr = "FACTURA NO AFECTA O EXENTA ELECTRONICA"
            Case 46
                TipoDTEstr = "FACTURA DE COMPRA ELECTRONICA"
            Case 52
                TipoDTEstr = "GUIA DE DESPACHO ELECTRONICA"
            Case 56
                TipoDTEstr = "NOTA DE DEBITO ELECTRONICA"
            Case 61
                TipoDTEstr = "NOTA DE CREDITO ELECTRONICA"
            Case 110
                TipoDTEstr = "FACTURA DE EXPORTACION ELECTRONICA"
            Case 111
                TipoDTEstr = "NOTA DE DEBITO DE EXPORTACIÓN ELECTRONICA"
            Case 112
                TipoDTEstr = "NOTA DE CREDITO DE EXPORTACION ELECTRONICA"
        End Select

        ' The issuer RUT is given to the RUT helper unformatted. Its formatted form, with any
        ' commas replaced by periods, is used on the next line.
        rut.Rut_Sin_Formato = Doc.Item.Encabezado.Emisor.RUTEmisor

        ' Three lines: RUT, document type name and folio. Val of the folio is zero-padded to ten
        ' digits, so folio 1234 prints as "0000001234".
        Dim EDito As String = "R.U.T. " & Replace(rut.Rut_Con_Formato, ",", ".") & vbCrLf & TipoDTEstr & vbCrLf & "N° " & Format(Val(Doc.Item.Encabezado.IdDoc.Folio), "0000000000")
        ' Measured against the 170-unit box width, so a long type name adds wrapped lines to the
        ' box height. The explicit line breaks are already counted in the measured height.
        altoNecesario = calcularAltoNecesario(EDito, Negrita, e, 170)
        e.Graphics.DrawString(EDito, Negrita, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(230, alto, 170, altoNecesario), sf)
        ' The border uses the same rectangle as the text, so the box always grows with the wrapped
        ' header.
        e.Graphics.DrawRectangle(System.Drawing.Pens.Black, New System.Drawing.Rectangle(230, alto, 170, altoNecesario))


        '|**************************************************************************************|
        '|******************************* EMISOR ***********************************************|
        '|**************************************************************************************|
        If File.Exists(_Logo) Then
            ' The logo is drawn at the same top as the header box, at the left edge, in a fixed
            ' 120 by 60 area. The Using block disposes the image, which releases the file. With no
            ' file at _Logo, this step is skipped silently.
            Using msgr As Image = Image.FromFile(_Logo)
                e.Graphics.DrawImage(msgr, 0, alto, 120, 60)
            End Using
        End If

        ' The cursor advances by the header box height only.
        alto = alto + (altoNecesario + 2)

        EDito = "S.I.I. - " & _SuscripcionSII
        altoNecesario = calcularAltoNecesario(EDito, Negrita, e, 170)
        e.Graphics.DrawString(EDito, Negrita, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(230, alto, 170, altoNecesario), sf)
        alto = alto + (altoNecesario + 2)


        ' Set again here so this block stays centered even if the steps above are reordered.
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        With Doc.Item.Encabezado.Emisor

            '|**************************************************************************************|
            '|*********************************EMISOR (P.2) ****************************************|
            '|**************************************************************************************|

            EDito = .RznSoc
            ' The business name uses the larger bold font in a 372-wide area starting at x 15. Its
            ' height is measured against that same width.
            altoNecesario = calcularAltoNecesario(EDito, FuenteTituloImpuesto, e, 372)
            e.Graphics.DrawString(EDito, FuenteTituloImpuesto, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(15, alto, 372, altoNecesario), sf)
            alto = alto + (altoNecesario + 2)

            EDito = "GIRO: " & _Giro
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 400)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 400, altoNecesario), sf)
            alto = alto + (altoNecesario + 2)


            ' The branch line is drawn, and the cursor moved, only when a branch code is present;
            ' otherwise the address follows directly.
            If Not IsNothing(.CdgSIISucur) Then
                EDito = "SUCURSAL: " & .CdgSIISucur
                altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 400)
                e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 400, altoNecesario), sf)
                alto = alto + (altoNecesario + 2)
            End If

            EDito = "DIRECCION: " & .DirOrigen
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 400)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 400, altoNecesario), sf)
            alto = alto + (altoNecesario + 2)

            EDito = "COMUNA: " & .CmnaOrigen
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 400)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 400, altoNecesario), sf)
            alto = alto + (altoNecesario + 2)

            EDito = "CIUDAD: " & .CiudadOrigen
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 400)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 400, altoNecesario), sf)
            alto = alto + (altoNecesario + 2)

        End With

        '**************************************************************************************
        '*********************************EMISOR ENCABEZADO************************************
        '**************************************************************************************

        alto = alto + 12
        ' From here on, label and value pairs follow one layout. The label is right-aligned in a
        ' 60-wide box at x 0 so it ends near the value, and the value is left-aligned from x 65.
        ' For this reason sf switches between Far and Near before each label and each value.
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        EDito = "Fecha: "
        altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
        e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 60, altoNecesario), sf)

        ' The due-date label goes in a second column at x 160, on the same row as "Fecha: ".
        If Not IsNothing(Doc.Item.Encabezado.IdDoc.FchVenc) Then
            EDito = "Vencimiento: "
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(160, alto, 100, altoNecesario), sf)
        End If
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Near

        ' The emission and due dates are printed as day/month/year.
        EDito = Format(Doc.Item.Encabezado.IdDoc.FchEmis, "dd/MM/yyyy")
        altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
        e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(65, alto, 100, altoNecesario), sf)

        If Not IsNothing(Doc.Item.Encabezado.IdDoc.FchVenc) Then
            EDito = Format(Doc.Item.Encabezado.IdDoc.FchVenc, "dd/MM/yyyy")
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(265, alto, 100, altoNecesario), sf)
        End If
        ' One cursor step covers the whole date row. It uses the height of the last measured value
        ' on that row.
        alto = alto + (altoNecesario + 2)

        '**************************************************************************************
        '*********************************Cliente **************************************************
        '**************************************************************************************
        With Doc.Item.Encabezado.Receptor

            ' The receiver section uses the same label/value layout, with values in a 335-wide
            ' column so long names and addresses wrap.
            sf.Alignment = StringAlignment.Far
            sf.LineAlignment = StringAlignment.Far

            ' The same RUT helper is reused, now loaded with the receiver RUT, and the same
            ' comma-to-period replacement is applied.
            rut.Rut_Sin_Formato = .RUTRecep
            EDito = "R.U.T.: "
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 60, altoNecesario), sf)

            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near
            EDito = Replace(rut.Rut_Con_Formato, ",", ".")


            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 335)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(65, alto, 335, altoNecesario), sf)
            alto = alto + (altoNecesario + 2)

            sf.Alignment = StringAlignment.Far
            sf.LineAlignment = StringAlignment.Far
            EDito = "Señor(es): "
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 60, altoNecesario), sf)

            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near
            EDito = .RznSocRecep
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 335)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(65, alto, 335, altoNecesario), sf)
            alto = alto + (altoNecesario + 2)

            sf.Alignment = StringAlignment.Far
            sf.LineAlignment = StringAlignment.Far
            EDito = "Dirección: "
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 60, altoNecesario), sf)

            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near
            EDito = .DirRecep
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 335)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(65, alto, 335, altoNecesario), sf)
            alto = alto + (altoNecesario + 2)

            ' Commune and city share one row. The city label is at x 200 and its value at x 265,
            ' mirroring the commune label at x 0 and its value at x 65.
            sf.Alignment = StringAlignment.Far
            sf.LineAlignment = StringAlignment.Far
            EDito = "Comuna: "
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 60, altoNecesario), sf)

            EDito = "Ciudad: "
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(200, alto, 60, altoNecesario), sf)

            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near
            EDito = .CmnaRecep
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(65, alto, 100, altoNecesario), sf)

            EDito = .CiudadRecep
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(265, alto, 100, altoNecesario), sf)
            ' The row height comes from the city value, the last one measured on the row.
            alto = alto + (altoNecesario + 2)

            sf.Alignment = StringAlignment.Far
            sf.LineAlignment = StringAlignment.Far
            EDito = "Giro: "
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 100)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 60, altoNecesario), sf)

            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near
            EDito = .GiroRecep
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 335)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(65, alto, 335, altoNecesario), sf)
            alto = alto + (altoNecesario + 2)
        End With

        '**************************************************************************************
        '*********************************Cabecera detalle**************************************************
        '**************************************************************************************

        alto = alto + 12
        ' The dashed rules are longer than the 412-wide box. DrawString clips text to its layout
        ' rectangle, so the rule always ends at the box edge.
        EDito = "------------------------------------------------------------------------------------------------------------------------"
        e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 412, 12), sf)
        alto = alto + 12

        EDito = "CODIGO"
        e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 60, 12), sf)

        EDito = "DESCRIPCION"
        ' The column headings use fixed 12-unit rows and are not measured, so they must each fit
        ' on one line.
        e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(50, alto, 1700, 12), sf)

        EDito = "CANT./ UN" & "   PR.UNIT."
        e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(230, alto, 170, 12), sf)

        EDito = "VALOR"
        e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(365, alto, 70, 12), sf)
        alto = alto + 12

        EDito = "--------------------------------------------------------------------------------------------------------------------"
        e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 412, 12), sf)
        alto = alto + 12


        '**************************************************************************************
        '*********************************Detalle **************************************************
        '**************************************************************************************
        Dim IEF As Decimal = 0
        ' Running totals gathered while the item lines are drawn. IEF and IEV_FEEP come from
        ' sub-quantities, and Afecto and Exento from item amounts. They feed the totals block and
        ' the global discount calculation.
        Dim IEV_FEEP As Decimal = 0
        Dim Afecto As Decimal = 0
        Dim Exento As Decimal = 0

        ' Every item gets one fixed 12-unit row, so a name longer than its 180-unit cell is
        ' clipped, not wrapped.
        For Each Detalle As DTEDefTypeDocumentoDetalle In Doc.Item.Detalle

            ' Entries that are Nothing are skipped entirely: nothing is drawn and nothing is added
            ' to any total.
            If Not IsNothing(Detalle) Then
                ' Reset on every item because the previous item left sf right-aligned for its
                ' price and value.
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Near
                'codigo
                If Not IsNothing(Detalle.CdgItem) Then
                    ' Only the first code entry of the item is shown.
                    EDito = Detalle.CdgItem(0).VlrCodigo
                    e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 50, 12), sf)
                End If


                'Descripcion

                EDito = Detalle.NmbItem
                e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(50, alto, 180, 12), sf)

                'cantidad/unidad
                EDito = LTrim(Formato(Detalle.QtyItem, "###0.00", IIf(Len(Detalle.QtyItem.ToString) > 7, Len(Detalle.QtyItem.ToString), 7)) & " " & XFormato(Detalle.UnmdItem, 4))
                ' The cell text built above: Formato pads the quantity to at least 7 characters,
                ' then LTrim removes that padding, and XFormato fixes the unit to 4 characters.
                ' For QtyItem 2.5 and unit "UN" the cell reads "2.50 UN  ".
                e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(230, alto, 150, 12), sf)

                'precio unitario
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Far
                ' Right-aligned with two decimals and thousands grouping, padded to 10 characters.
                ' The separators follow the current culture.
                EDito = Formato(Detalle.PrcItem, "#,##0.00", 10)
                e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(285, alto, 60, 12), sf)


                ' The line value is recomputed as quantity times price, formatted with no
                ' decimals, rather than read from MontoItem. For example, 3 times 1,250.50 prints
                ' as 3,752, because formatting rounds the 3,751.50.
                EDito = Format(Detalle.QtyItem * Detalle.PrcItem, "#,##0")
                e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(342, alto, 60, 12), sf)
                alto = alto + 12

                ' Only sub-quantity codes exactly equal to "IEV/FEEP" or "IEF" add to their
                ' totals, and the match is case-sensitive. Other codes are ignored.
                If Not IsNothing(Detalle.Subcantidad) Then

                    For iSub As Integer = 0 To Detalle.Subcantidad.Length - 1
                        If Detalle.Subcantidad(iSub).SubCod = "IEV/FEEP" Then
                            ' Each addition is the sub-quantity times the item quantity, rounded
                            ' to a whole number: SubQty 12.4 with QtyItem 3 gives 37.2, which adds
                            ' 37. Math.Round rounds halves to the even neighbour, so 2.5 adds 2.
                            IEV_FEEP += Math.Round(Detalle.Subcantidad(iSub).SubQty * Detalle.QtyItem)
                        End If
                        If Detalle.Subcantidad(iSub).SubCod = "IEF" Then
                            IEF += Math.Round(Detalle.Subcantidad(iSub).SubQty * Detalle.QtyItem)
                        End If
                    Next

                End If

                ' MontoItem goes to Exento only when IndExe is Item2, the exempt marker noted on
                ' this line. Every other value, including an unset one, counts as Afecto.
                If Detalle.IndExe = DTEDefTypeDocumentoDetalleIndExe.Item2 Then 'Item2 = exento
                    Exento += Detalle.MontoItem
                Else
                    Afecto += Detalle.MontoItem
                End If

            End If
        Next

        ' A short rule is drawn under the price and value columns to separate the item lines from
        ' the totals.
        EDito = "------------------------------------------------------------------------------------------------------------------------"
        e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(232, alto, 170, 12), sf)
        alto = alto + 12

        ' All labels and amounts in the totals block are right-aligned: labels end at x 325 and
        ' amounts at x 402.
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far

        ' Stays 0 unless the document is type 33 and has global discounts. It is printed only when
        ' non-zero.
        Dim DescGlobalMonto As Decimal = 0


        ' The totals block, global discounts included, is drawn only for type 33. For every other
        ' type, the cursor moves straight to the signature box.
        If TipoDTE = 33 Then 'Facturas info

            If Not IsNothing(Doc.Item.DscRcgGlobal) Then
                ' Descuentos Globales
                Dim DR As New DTEDefTypeDocumentoDscRcgGlobal
                If DR.IndExeDRSpecified = True Then
                End If

                ' Only movements of type D are summed, so recargos add nothing. A percentage
                ' applies to Afecto, or to Exento when flagged as exempt: Afecto 10,000 with
                ' ValorDR 15 adds Math.Round(1,500) = 1,500. An amount-type entry adds ValorDR as it
                ' stands.
                For d As Integer = 0 To Doc.Item.DscRcgGlobal.Length - 1
                    If Doc.Item.DscRcgGlobal(d).TpoMov = DTEDefTypeDocumentoDscRcgGlobalTpoMov.D Then ' Descuentos
                        If Doc.Item.DscRcgGlobal(d).TpoValor = DineroPorcentajeType.Item Then 'Porcentaje
                            If Doc.Item.DscRcgGlobal(d).IndExeDRSpecified Then
                                ' Descuentos globales con indicador de Exento
                                If Doc.Item.DscRcgGlobal(d).IndExeDR = DTEDefTypeDocumentoDscRcgGlobalIndExeDR.Item1 Then
                                    DescGlobalMonto += Math.Round((Exento * Doc.Item.DscRcgGlobal(d).ValorDR) / 100)
                                Else
                                    DescGlobalMonto += Math.Round((Afecto * Doc.Item.DscRcgGlobal(d).ValorDR) / 100)
                                End If
                            Else
                                ' Descuentos solo porcentuales
                                DescGlobalMonto += Math.Round((Afecto * Doc.Item.DscRcgGlobal(d).ValorDR) / 100)
                            End If
                        Else
                            DescGlobalMonto += Doc.Item.DscRcgGlobal(d).ValorDR
                        End If
                    Else
                    End If
                Next

            End If

            ' SUB-TOTAL is the Afecto sum collected from the item lines, not a value read from the
            ' document totals.
            e.Graphics.DrawString("SUB-TOTAL", Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(175, alto, 150, 12), sf)
            EDito = Format(Afecto, "#,##0")
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(332, alto, 70, 12), sf)
            alto = alto + 12


            ' The discount row appears only when at least one discount entry produced a non-zero
            ' amount.
            If DescGlobalMonto <> 0 Then
                e.Graphics.DrawString("DESCUENTO", Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(175, alto, 150, 12), sf)
                EDito = Format(DescGlobalMonto, "#,##0")
                e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(332, alto, 70, 12), sf)
                alto = alto + 12
            End If

            ' NETO, IVA, EXENTO and TOTAL are read from the document's own totals, not recomputed
            ' from the lines. When a total is Nothing, its label is still printed and the row
            ' still advances, leaving the amount blank.
            e.Graphics.DrawString("NETO", Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(175, alto, 150, 12), sf)
            If Not IsNothing(Doc.Item.Encabezado.Totales.MntNeto) Then
                EDito = Format(System.Convert.ToDecimal(Doc.Item.Encabezado.Totales.MntNeto), "#,##0")
                e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(332, alto, 70, 12), sf)
            End If

            alto = alto + 12


            e.Graphics.DrawString("IVA", Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(175, alto, 150, 12), sf)
            If Not IsNothing(Doc.Item.Encabezado.Totales.IVA) Then
                EDito = Format(System.Convert.ToDecimal(Doc.Item.Encabezado.Totales.IVA), "#,##0")
                e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(332, alto, 70, 12), sf)
            End If
            alto = alto + 12

            e.Graphics.DrawString("EXENTO", Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(175, alto, 150, 12), sf)
            If Not IsNothing(Doc.Item.Encabezado.Totales.MntExe) Then
                EDito = Format(System.Convert.ToDecimal(Doc.Item.Encabezado.Totales.MntExe), "#,##0")
                e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(332, alto, 70, 12), sf)
            End If
            alto = alto + 12

            ' The IEF and IEV/FEEP rows are printed only when their accumulated totals are
            ' positive.
            If IEF > 0 Then
                e.Graphics.DrawString("IEF", Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(175, alto, 150, 12), sf)
                e.Graphics.DrawString(Format(IEF, "#,##0"), Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(332, alto, 70, 12), sf)
                alto = alto + 12
            End If
            If IEV_FEEP > 0 Then
                e.Graphics.DrawString("IEV/FEEP ", Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(175, alto, 150, 12), sf)
                e.Graphics.DrawString(Format(IEV_FEEP, "#,##0"), Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(332, alto, 70, 12), sf)
                alto = alto + 12
            End If

            e.Graphics.DrawString("TOTAL", Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(175, alto, 150, 12), sf)
            If Not IsNothing(Doc.Item.Encabezado.Totales.MntTotal) Then
                EDito = Format(System.Convert.ToDecimal(Doc.Item.Encabezado.Totales.MntTotal), "#,##0")
                e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(332, alto, 70, 12), sf)
            End If

            ' A double step leaves blank space between TOTAL and the next block.
            alto = alto + 24

        End If

        ' The cedible pass prints, for every document type, a boxed acknowledgment form with the
        ' legal text, then the word CEDIBLE right-aligned below it. Because of the ElseIf, the
        ' plain reception box is not printed on this pass.
        If ImpCedible Then
            '**************************************************************************************
            '*********************************Informacion del receptor**************************************************
            '**************************************************************************************

            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near
            EDito =
                vbCrLf & "Nombre: _____________________________________________________________" & vbCrLf &
                "R.U.T.: _____________________________________" & vbCrLf &
                "Fecha: _____________________________________" & vbCrLf &
                "Recinto: _______________________________________________________________" & vbCrLf & vbCrLf &
                "Firma: _____________________________________" & vbCrLf &
                """EL ACUSE DE RECIBO QUE SE DECLARA EN ESTE ACTO, DE ACUERDO A LO DISPUESTO" & vbCrLf &
                "EN LA LETRA b) DEL ART. 4º, Y LA LETRA c) DEL ART. 5º DE LA LEY  19.983,  ACREDITA" & vbCrLf &
                "QUE LA ENTREGA DE MERCADERIA(S)  O  SERVICIO(S)  PRESTADO(S)  HA(N)  SIDO" & vbCrLf &
                "RECIBIDO(S)."""

            ' The box height comes from the 390-unit width. The explicit line breaks are already
            ' included in the measured height, and any over-long line adds wrapped lines.
            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 390)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(5, alto, 390, altoNecesario), sf)
            e.Graphics.DrawRectangle(System.Drawing.Pens.Black, New System.Drawing.Rectangle(5, alto, 390, altoNecesario))
            alto = alto + (altoNecesario + 10)

            sf.Alignment = StringAlignment.Far
            sf.LineAlignment = StringAlignment.Far
            e.Graphics.DrawString("CEDIBLE", FuenteTituloImpuesto, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 400, 12), sf)
            alto = alto + 20

        ElseIf TipoDTE = 33 Or TipoDTE = 52 Then
            '**************************************************************************************
            '*********************************Informacion del receptor**************************************************
            '**************************************************************************************

            sf.Alignment = StringAlignment.Near
            ' Used on a normal pass: types 33 and 52 get a boxed goods-reception form with blank
            ' fields. Other types get no signature box at all.
            sf.LineAlignment = StringAlignment.Near
            EDito =
                vbCrLf & "Recepción Mercaderia " & vbCrLf & vbCrLf &
                "Nombre: _____________________________________________________________" & vbCrLf &
                "R.U.T.: _____________________________________" & vbCrLf &
                "Fecha: _____________________________________" & vbCrLf &
                "Recinto: _______________________________________________________________" & vbCrLf & vbCrLf &
                "Firma: _____________________________________"

            altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 390)
            e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(5, alto, 390, altoNecesario), sf)
            e.Graphics.DrawRectangle(System.Drawing.Pens.Black, New System.Drawing.Rectangle(5, alto, 390, altoNecesario))
            alto = alto + (altoNecesario + 10)

        End If

        '''**************************************************************************************
        '''******************************TED*****************************************************
        '''*************************************************************************************

        Dim TED_Texto As String = Mid$(xmlDoc, InStr(1, xmlDoc, "<TED", CompareMethod.Binary), InStr(1, xmlDoc, "</TED>", CompareMethod.Binary) - InStr(1, xmlDoc, "<TED", CompareMethod.Binary) + 6).Replace(vbCrLf, "")
        ' TED_Texto, cut above, runs from the first "<TED" up to and including the closing
        ' "</TED>". If "<TED" starts at position 100 and "</TED>" at 500, the length is 500 - 100
        ' + 6 = 406, which ends on the final ">". Both searches are binary, so they are
        ' case-sensitive, and CRLF pairs are removed before encoding.
        Dim barCode As New BarcodePDF417()
        barCode.CodeColumns = 8
        barCode.CodeRows = 3
        barCode.LenCodewords = CInt(Len(TED_Texto))
        barCode.ErrorLevel = 3

        ' The barcode is built from ISO-8859-1 bytes of the TED text, so accented characters
        ' become single bytes rather than multi-byte UTF-8.
        Dim oEncoding As Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")

        barCode.Text = oEncoding.GetBytes(TED_Texto)

        ' The barcode image is drawn scaled into a fixed 253 by 91 area at x 5, whatever its
        ' natural size.
        e.Graphics.DrawImage(DrawingImage(barCode.CreateDrawingImage(Color.Black, Color.White)), 5, alto, 253, 91)
        ' The cursor moves 150 units, more than the 91-unit barcode height, which leaves space
        ' before the footer.
        alto = alto + 150

        ' --- Footer ---

        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center

        ' The footer shows the stored resolution number and date as plain text, centered across
        ' 400 units.
        EDito = "Timbre Electronico SII" & vbCrLf &
            "Res. " & _NroResol & " de " & _FechaRes & vbCrLf &
            "Verifique documento: www.sii.cl"
        altoNecesario = calcularAltoNecesario(EDito, Fuente, e, 400)

        e.Graphics.DrawString(EDito, Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 400, altoNecesario), sf)
        alto = alto + (altoNecesario + 10)

        e.Graphics.DrawString(".", Fuente, System.Drawing.Brushes.Black, New System.Drawing.Rectangle(0, alto, 400, 40), sf)

        ' This ends the job after one page. The whole receipt must therefore fit on the single
        ' page, because no block moves to a following page.
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Estimates the height text needs when wrapped into espacioDisponible units. It divides the
    ''' single-line measured width by the available width, rounds up to whole lines, and multiplies
    ''' by the measured height. For width 350 against 170: 350 \ 170 = 2, 350 Mod 170 = 10 &gt; 0,
    ''' so 3 lines. Text no wider than the space returns one measured height. For text with explicit
    ''' line breaks, the widest line drives the count and the height already covers every line.
    ''' Callers store the Single result in an Integer, which rounds it.
    ''' </summary>
    Private Function calcularAltoNecesario(strTexto As String, fuente As Font, e As System.Drawing.Printing.PrintPageEventArgs, espacioDisponible As Single) As Single
        If e.Graphics.MeasureString(strTexto, fuente).Width > espacioDisponible Then
            Dim cantLineas As Single = e.Graphics.MeasureString(strTexto, fuente).Width \ espacioDisponible
            If e.Graphics.MeasureString(strTexto, fuente).Width Mod espacioDisponible > 0 Then
                cantLineas += 1
            End If
            Return e.Graphics.MeasureString(strTexto, fuente).Height * CInt(cantLineas)
        Else
            Return e.Graphics.MeasureString(strTexto, fuente).Height
        End If
    End Function


    ''' <summary>
    ''' Formats the value as Decimal and left-pads it with spaces to largo characters. A non-numeric
    ''' value or Nothing becomes 0. When the formatted text is already longer than largo, it is
    ''' returned without padding.
    ''' </summary>
    Private Function Formato(ByVal fData As Object, ByVal Estilo As String, ByVal largo As Integer)
        If Not IsNumeric(fData) Then fData = 0
        If fData Is Nothing Then fData = 0
        fData = Format(CDec(fData), Estilo)
        ' For example, PrcItem 1234.5 with "#,##0.00" and largo 10 gives "1,234.50" under comma
        ' grouping: 8 characters, so 2 leading spaces are added.
        fData = Space(Math.Max(0, largo - Len(fData))) & fData

        Return fData
    End Function
    ''' <summary>
    ''' Returns exactly largo characters: longer text is cut, and shorter text is padded with
    ''' trailing spaces. A unit of "UNIDAD" with largo 4 gives "UNID", "UN" gives "UN  ", and
    ''' Nothing gives four spaces.
    ''' </summary>
    Private Function XFormato(ByVal fData As String, ByVal largo As Integer)
        If Len(fData) > largo Then fData = Mid(fData, 1, largo)
        fData = fData & Space((largo - Len(fData)))
        Return fData
    End Function
    ''' <summary>
    ''' Builds an upper-case Spanish date string: day 5 of month 3 gives "05 DE MARZO DE " followed
    ''' by the four-digit year.
    ''' </summary>
    Private Function FechaResolucion(ByVal FecResol As DateTime)
        Dim _FechaR As String = ""
        Dim sMes() As String = {"ENERO", "FEBRERO", "MARZO", "ABRIL", "MAYO", _
         "JUNIO", "JULIO", "AGOSTO", "SEPTIEMBRE", _
         "OCTUBRE", "NOVIEMBRE", "DICIEMBRE"}

        _FechaR = _FechaR & Format(DateAndTime.Day(FecResol), "00") & " DE "
        ' Month runs 1 to 12, so subtracting 1 indexes the zero-based month name array.
        _FechaR = _FechaR & sMes(DateAndTime.Month(FecResol) - 1) & " DE "
        _FechaR = _FechaR & Format(DateAndTime.Year(FecResol), "0000")
        Return _FechaR
    End Function

End Class
