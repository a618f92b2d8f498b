Imports System.Drawing.Printing
Imports System.Text
Imports clsValviria
Imports iTextSharp.text.pdf
Imports xsdenvioBOLETA_V11

''' <summary>
''' Prints a boleta on the thermal printer, which BolPDF asks for when a printer name is given: the
''' boleta's counterpart of Doc_Termica. The ticket carries the RUT, title and folio box, the
''' issuer, date, buyer, lines, totals, the stamp (TED as PDF417) and its resolution.
''' </summary>
Public Class Bol_Terminca
    ''' <summary>
    ''' One PrintDocument serves every Comprobante call, so its PrintPage handler must not be
    ''' attached more than once.
    ''' </summary>
    Private printer As New PrintDocument()
    ''' <summary>
    ''' Comprobante stores the envelope here and print_PrintPage reads it when the page event fires,
    ''' so it must be set before Print runs.
    ''' </summary>
    Private xmlDoc As String = ""
    Private _Logo As String = ""
    Private _DirPlantilla As String = ""
    Private _Giro As String = ""
    ''' <summary>
    ''' Printed as given in the footer. The envelope's own Caratula values are not used.
    ''' </summary>
    Private _NroResol As Integer = 0
    Private _FechaRes As String = "1900-01-01"
    Private v_Ciudad As String = "Santiago, "
    Private v_IVA As Double = 19
    Private f_IVA As String = "##\%"
    Private _www As String = ""
    Private _SuscripcionSII As String = ""
    Private fmt_Cantidad As String = "##0.00"
    ''' <summary>
    ''' Gives the precision of the unit price as an "N" format, e.g. 3 prints 1234.5 as "1,234.500"
    ''' with the culture's separators.
    ''' </summary>
    Private _cantDecPrecio As Integer = 3
    Private _cantDecCantidad As Integer = 2

    Public WriteOnly Property CantDecPrecio() As String
        Set(ByVal value As String)
            ' The string is converted to Integer on assignment, so non-numeric text throws here.
            _cantDecPrecio = value
        End Set
    End Property
    Public WriteOnly Property CantDecCantidad() As String
        Set(ByVal value As String)
            _cantDecCantidad = value
        End Set
    End Property
    Public WriteOnly Property Formato_Cantidad() As String
        Set(ByVal value As String)
            fmt_Cantidad = value
        End Set
    End Property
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
    Public WriteOnly Property Suscripcion_SII() As String
        Set(ByVal value As String)
            _SuscripcionSII = value
        End Set
    End Property
    Public WriteOnly Property Giro() As String
        Set(ByVal value As String)
            _Giro = value
        End Set
    End Property
    Public WriteOnly Property Numero_Resolucion() As String
        Set(ByVal value As String)
            ' Same implicit conversion as CantDecPrecio: non-numeric text throws.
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
    ''' Prints _Copias copies of the ticket on the printer named, on paper 2.85 in wide as
    ''' Doc_Termica does.
    ''' </summary>
    Public Sub Comprobante(ByVal str As String, ByVal _strImpresora As String, Optional ByVal _Copias As Integer = 1)
        xmlDoc = str
        printer.PrinterSettings.PrinterName = _strImpresora
        printer.PrinterSettings.Copies = _Copias
        ' PaperSize is in hundredths of an inch: 285 wide and 12600 long, a 126 in strip, so the
        ' whole ticket fits on a single page.
        printer.DefaultPageSettings.PaperSize = New PaperSize("imp", 285, 12600)
        ' Removing first keeps a repeated call from attaching the handler twice, which would draw
        ' the ticket twice per page.
        RemoveHandler printer.PrintPage, AddressOf print_PrintPage
        AddHandler printer.PrintPage, AddressOf print_PrintPage
        printer.Print()
    End Sub

    Private Sub print_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' The envelope is deserialized again on each page event, and only its first DTE is
        ' printed.
        Dim Envio As EnvioBOLETA = Serializar.DesSerializeObjeto(Of EnvioBOLETA)(xmlDoc)
        Dim Docto As BOLETADefTypeDocumento = Envio.SetDTE.DTE(0).Documento
        Dim Fuente As New Font("Verdana", 7, FontStyle.Regular)
        Dim Negrita As New Font("Verdana", 8, FontStyle.Bold)
        Dim Centro As New StringFormat() With {.Alignment = StringAlignment.Center}
        Dim Derecha As New StringFormat() With {.Alignment = StringAlignment.Far}
        Dim YPag As Single = 0
        Dim Rut As New RUT

        Rut.Rut_Sin_Formato = Docto.Encabezado.Emisor.RUTEmisor
        Dim Titulo As String = "R.U.T. " & Rut.Rut_Con_Formato & vbCrLf & IIf(Docto.Encabezado.IdDoc.TipoDTE = DTEType.Item41, "BOLETA ELECTRÓNICA EXENTA", "BOLETA ELECTRÓNICA") & vbCrLf & "N° " & Format(Val(Docto.Encabezado.IdDoc.Folio), "0000000000")
        ' Measuring at width 150 wraps the title inside the box, and the same height is used for
        ' the text and its frame.
        Dim Alto As Single = e.Graphics.MeasureString(Titulo, Negrita, 150).Height
        ' The logo fills 120 by 60 at the top left, beside the title box that starts at x 130.
        ' With no file at that path, nothing is drawn there.
        If System.IO.File.Exists(_Logo) Then
            Using imgLogo As Image = Image.FromFile(_Logo)
                e.Graphics.DrawImage(imgLogo, 0, 0, 120, 60)
            End Using
        End If
        e.Graphics.DrawString(Titulo, Negrita, Brushes.Black, New RectangleF(130, YPag, 150, Alto), Centro)
        e.Graphics.DrawRectangle(Pens.Black, 130, YPag, 150, Alto)
        YPag += Alto + 2
        Linea(e, "S.I.I. - " & _SuscripcionSII, Fuente, Centro, YPag)

        With Docto.Encabezado.Emisor
            Linea(e, .RznSocEmisor, Negrita, Centro, YPag)
            Linea(e, "GIRO: " & _Giro, Fuente, Centro, YPag)
            If Not IsNothing(.CdgSIISucur) Then Linea(e, "SUCURSAL: " & .CdgSIISucur, Fuente, Centro, YPag)
            Linea(e, "DIRECCION: " & .DirOrigen, Fuente, Centro, YPag)
            Linea(e, "COMUNA: " & .CmnaOrigen & "  CIUDAD: " & .CiudadOrigen, Fuente, Centro, YPag)
        End With
        ' A 10-unit gap separates the issuer block from the date.
        YPag += 10
        Linea(e, "Fecha: " & Format(Envio.SetDTE.Caratula.TmstFirmaEnv, "dd/MM/yyyy \HORA: HH:mm:ss"), Fuente, StringFormat.GenericDefault, YPag)
        With Docto.Encabezado.Receptor
            ' As in BolPDF_Termica, the buyer prints only when it is not the generic RUT.
            If .RUTRecep <> "66666666-6" Then
                Rut.Rut_Sin_Formato = .RUTRecep
                Linea(e, "Clte: " & Rut.Rut_Con_Formato & " " & .RznSocRecep, Fuente, StringFormat.GenericDefault, YPag)
            End If
        End With
        YPag += 10

        Linea(e, "DESCRIPCION / CANT. / PRECIO", Fuente, StringFormat.GenericDefault, YPag)
        For Each d As BOLETADefTypeDocumentoDetalle In Docto.Detalle
            If Not IsNothing(d) Then
                Linea(e, d.NmbItem, Fuente, StringFormat.GenericDefault, YPag)
                ' Linea has already moved YPag past the item name, so MontoItem is drawn
                ' right-aligned on the same row as the quantity and price line below.
                e.Graphics.DrawString(Format(CDec(d.MontoItem), "#,##0"), Fuente, Brushes.Black, New RectangleF(0, YPag, 280, 12), Derecha)
                ' fmt_Cantidad formats the quantity, e.g. 2.5 with "##0.00" gives "2.50".
                Linea(e, "   " & Format(d.QtyItem, fmt_Cantidad) & " " & d.UnmdItem & " x " & d.PrcItem.ToString("N" & _cantDecPrecio), Fuente, StringFormat.GenericDefault, YPag)
            End If
        Next
        YPag += 6
        With Docto.Encabezado.Totales
            ' Net and VAT rows print only for DTEType.Item39. The label rate uses f_IVA, where the
            ' backslash keeps % literal, so 19 prints "19%" instead of being multiplied by 100.
            If Docto.Encabezado.IdDoc.TipoDTE = DTEType.Item39 Then
                Total(e, "TOTAL Neto", .MntNeto, Fuente, YPag)
                Total(e, "TOTAL IVA " & Format(v_IVA, f_IVA), .IVA, Fuente, YPag)
            End If
            ' The exempt row prints only when Val reads a positive amount.
            If Val(.MntExe) > 0 Then Total(e, "TOTAL Exento", .MntExe, Fuente, YPag)
            Total(e, "TOTAL", .MntTotal, Negrita, YPag)
        End With
        YPag += 10

        ' The stamp is the TED element cut from the XML text, as the PDF layouts take it.
        Dim Timbre As New BarcodePDF417
        ' The code is smaller than the PDF layout's and is stretched to a fixed 274 by 140 box
        ' whatever its native size.
        Timbre.CodeColumns = 8
        Timbre.CodeRows = 3
        Timbre.ErrorLevel = 3
        ' The TED element is cut as in BolPDF_Termica, and without "<TED" Mid throws.
        Timbre.Text = Encoding.GetEncoding("ISO-8859-1").GetBytes(Mid(xmlDoc, InStr(1, xmlDoc, "<TED"), InStr(1, xmlDoc, "</TED>") - InStr(1, xmlDoc, "<TED") + 6).Replace(vbCrLf, ""))
        e.Graphics.DrawImage(DrawingImage(Timbre.CreateDrawingImage(Color.Black, Color.White)), 5, YPag, 274, 140)
        ' 150 is the 140-unit barcode height plus a 10-unit gap.
        YPag += 150
        Linea(e, "Timbre Electronico SII" & vbCrLf & "Res. " & _NroResol & " de " & _FechaRes & vbCrLf & "Verifique documento en " & _www, Fuente, Centro, YPag)
        ' The ticket always ends on this page, so anything drawn past the paper length is lost.
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Draws one block of text across the 280-unit width, wrapping as needed, and advances the
    ''' caller's YPag by its measured height plus 2. Every section relies on this running position.
    ''' </summary>
    Private Sub Linea(ByVal e As PrintPageEventArgs, ByVal Texto As String, ByVal Fuente As Font, ByVal Formato As StringFormat, ByRef YPag As Single)
        Dim Alto As Single = e.Graphics.MeasureString(Texto, Fuente, 280).Height
        e.Graphics.DrawString(Texto, Fuente, Brushes.Black, New RectangleF(0, YPag, 280, Alto), Formato)
        YPag += Alto + 2
    End Sub

    ''' <summary>
    ''' Puts the label in the 100 to 200 column and the amount right-aligned in 200 to 280 on a
    ''' fixed 12-unit row. Val parses the string, so "15000" prints "15,000" and text that does not
    ''' start with a number prints "0".
    ''' </summary>
    Private Sub Total(ByVal e As PrintPageEventArgs, ByVal Glosa As String, ByVal Monto As String, ByVal Fuente As Font, ByRef YPag As Single)
        e.Graphics.DrawString(Glosa, Fuente, Brushes.Black, New RectangleF(100, YPag, 100, 12))
        e.Graphics.DrawString(Format(Val(Monto), "#,##0"), Fuente, Brushes.Black, New RectangleF(200, YPag, 80, 12), New StringFormat() With {.Alignment = StringAlignment.Far})
        YPag += 12
    End Sub
End Class

''' <summary>The 10 cm and 58 mm boleta tickets BolPDF names print as Bol_Terminca.</summary>
Public Class Bol_Terminca_10 : Inherits Bol_Terminca : End Class
''' <summary>
''' Declares no members, so it prints on the same 2.85 in paper with the same layout as
''' Bol_Terminca.
''' </summary>
Public Class Bol_Terminca_58mm : Inherits Bol_Terminca : End Class
