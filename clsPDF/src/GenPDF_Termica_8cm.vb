Imports System.IO
Imports System.Text
Imports clsValviria
Imports iTextSharp.text
Imports iTextSharp.text.pdf

''' <summary>
''' The PDF of a DTE on an 8 cm thermal ticket, which GenPDF asks for in format 13 and for the
''' thermal issuers. It draws what Doc_Termica prints for the same document, in the table layout
''' of BolPDF_Termica: the RUT, title and folio box, the issuer, date, buyer, lines, totals, the
''' stamp (TED as PDF417) with its resolution, and the assignable copy's receipt when PDF_Cedible.
''' </summary>
Public Class GenPDF_Termica_8cm
    ''' <summary>
    ''' Year-month-day text printed after "Res. N de" under the stamp, as given, with no check on
    ''' its form.
    ''' </summary>
    Private _DirPlantilla As String = ""
    Private _Giro As String = ""
    Private _Logo As String = ""
    Private _SuscripcionSII As String = ""
    Private _NroResol As Integer = 0
    Private _FechaRes As String = "1900-01-01"
    Private v_Ciudad As String = "Santiago, "
    ''' <summary>
    ''' Only the IVA total's label uses this rate; the IVA amount itself always comes from the
    ''' document.
    ''' </summary>
    Private v_IVA As Double = 19
    ''' <summary>
    ''' The backslash makes the percent sign literal, so Format does not multiply by 100: 19 prints
    ''' as "19%".
    ''' </summary>
    Private f_IVA As String = "##\%"
    Private v_Cedible As Boolean = False
    ''' <summary>
    ''' Applied to QtyItem on each line, so a quantity of 3 prints with two decimals, for example
    ''' "3.00".
    ''' </summary>
    Private fmt_Cantidad As String = "##0.00"

    Public WriteOnly Property DirPlantilla() As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property
    Public WriteOnly Property Giro() As String
        Set(ByVal value As String)
            _Giro = value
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
    ''' <summary>
    ''' The text is converted to Integer on assignment, so it must hold a whole number.
    ''' </summary>
    Public WriteOnly Property Numero_Resolucion() As String
        Set(ByVal value As String)
            _NroResol = value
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
    Public WriteOnly Property PDF_Cedible() As Boolean
        Set(ByVal value As Boolean)
            v_Cedible = value
        End Set
    End Property
    Public WriteOnly Property Formato_Cantidad() As String
        Set(ByVal value As String)
            fmt_Cantidad = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a borderless cell. The alignment follows iTextSharp's Element constants: 0 is left, 1
    ''' is center, 2 is right.
    ''' </summary>
    Function Celda(ByVal Dato As String, ByVal _Font As iTextSharp.text.Font, ByVal colspan As Integer, ByVal alineacion As Integer) As PdfPCell
        Dim _Celda As New PdfPCell(New Phrase(Dato, _Font))
        _Celda.Colspan = colspan
        _Celda.HorizontalAlignment = alineacion
        _Celda.BorderWidth = 0
        Return _Celda
    End Function

    Public Sub GeneraPDF(ByVal xmlDoc As String, ByRef PDFArray() As Byte)
        ' The exact opening tag is given the SII namespaces so the text deserializes into the
        ' xsdDTE_V10 types; a tag written any other way is left unchanged.
        xmlDoc = xmlDoc.Replace("<DTE version=""1.0"">", "<DTE version=""1.0"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns=""http://www.sii.cl/SiiDte"">")
        Dim Doc As xsdDTE_V10.DTEDefType = Serializar.DesSerializeObjeto(Of xsdDTE_V10.DTEDefType)(xmlDoc)
        ' The enum name carries an "Item" prefix, so Item33 becomes "33" and then 33.
        Dim TipoDTE As Integer = Val(Replace(Doc.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))
        Dim Titulo As String = ""
        ' Any type not listed, such as a boleta, leaves the title blank in the RUT box.
        Select Case TipoDTE
            Case 33 : Titulo = "FACTURA ELECTRONICA"
            Case 34 : Titulo = "FACTURA NO AFECTA O EXENTA ELECTRONICA"
            Case 46 : Titulo = "FACTURA DE COMPRA ELECTRONICA"
            Case e_TipoDTE.GuiaDespachoElect : Titulo = "GUIA DE DESPACHO ELECTRONICA"
            Case e_TipoDTE.NotaDebElect : Titulo = "NOTA DE DEBITO ELECTRONICA"
            Case e_TipoDTE.NotaCredElect : Titulo = "NOTA DE CREDITO ELECTRONICA"
        End Select

        Dim FONT As New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 7, iTextSharp.text.Font.NORMAL)
        Dim FONT_N As New iTextSharp.text.Font(iTextSharp.text.Font.HELVETICA, 9, iTextSharp.text.Font.BOLD)
        Dim Tabla As New PdfPTable(5)
        Tabla.LockedWidth = True
        ' With LockedWidth, the relative widths share 200 points (the first column gets 42). The
        ' locked width also lets TotalHeight be known before the table is placed on a page.
        Tabla.TotalWidth = 200
        Tabla.SetWidths(New Single() {21, 19, 20, 19, 21})

        ' The logo, when its file is there, takes the two left columns beside the RUT box.
        If File.Exists(_Logo) Then
            Dim Logo As New PdfPCell(iTextSharp.text.Image.GetInstance(_Logo), True)
            Logo.Colspan = 2
            Logo.BorderWidth = 0
            Tabla.AddCell(Logo)
        Else
            ' The empty two-column cell keeps the RUT box in columns three to five when there is
            ' no logo.
            Tabla.AddCell(Celda("", FONT, 2, 2))
        End If
        Dim Rut As New RUT
        Rut.Rut_Sin_Formato = Doc.Item.Encabezado.Emisor.RUTEmisor
        ' The folio is padded to ten digits, so 123 prints as N° 0000000123.
        Dim Celda_Rut As New PdfPCell(New Phrase("R.U.T. " & Rut.Rut_Con_Formato & vbCr & Titulo & vbCr & "N° " & Format(Val(Doc.Item.Encabezado.IdDoc.Folio), "0000000000"), FONT_N))
        Celda_Rut.Colspan = 3
        Celda_Rut.HorizontalAlignment = Element.ALIGN_CENTER
        Celda_Rut.BorderWidth = 1
        Tabla.AddCell(Celda_Rut)
        Tabla.AddCell(Celda("S.I.I. - " & _SuscripcionSII, FONT, 5, 2))

        With Doc.Item.Encabezado.Emisor
            Tabla.AddCell(Celda(.RznSoc, FONT_N, 5, 1))
            ' The SUCURSAL line appears only when the issuer has an SII branch code.
            Tabla.AddCell(Celda("GIRO: " & _Giro & vbCr & IIf(IsNothing(.CdgSIISucur), "", "SUCURSAL: " & .CdgSIISucur & vbCr) & "DIRECCION: " & .DirOrigen & vbCr & "COMUNA: " & .CmnaOrigen & vbCr & "CIUDAD: " & .CiudadOrigen, FONT, 5, 1))
        End With
        Tabla.AddCell(Celda("Fecha: " & Format(Doc.Item.Encabezado.IdDoc.FchEmis, "dd/MM/yyyy"), FONT, 5, 0))
        With Doc.Item.Encabezado.Receptor
            ' The same RUT object is reused to format the receiver's RUT.
            Rut.Rut_Sin_Formato = .RUTRecep
            Tabla.AddCell(Celda("SEÑOR(ES): " & .RznSocRecep & vbCr & "R.U.T.: " & Rut.Rut_Con_Formato & vbCr & "GIRO: " & .GiroRecep & vbCr & "DIRECCION: " & .DirRecep & vbCr & "COMUNA: " & .CmnaRecep & "     CIUDAD: " & .CiudadRecep, FONT, 5, 0))
        End With

        ' The header row spans four columns plus one and has only its top and bottom borders,
        ' which frame the detail lines.
        Dim Encab As New PdfPCell(New Phrase("DESCRIPCION" & vbCr & "CANT. / UN / PRECIO UNITARIO", FONT))
        Encab.Colspan = 4
        Encab.BorderWidthLeft = 0 : Encab.BorderWidthRight = 0
        Tabla.AddCell(Encab)
        Encab = New PdfPCell(New Phrase(vbCr & "VALOR", FONT))
        Encab.HorizontalAlignment = Element.ALIGN_RIGHT
        Encab.BorderWidthLeft = 0 : Encab.BorderWidthRight = 0
        Tabla.AddCell(Encab)
        For Each d As xsdDTE_V10.DTEDefTypeDocumentoDetalle In Doc.Item.Detalle
            ' Empty entries in the detail array are skipped; every other line takes a four-column
            ' text cell and a one-column amount cell.
            If Not IsNothing(d) Then
                Tabla.AddCell(Celda(d.NmbItem & vbCr & "   " & Format(d.QtyItem, fmt_Cantidad) & " " & d.UnmdItem & " x " & Format(d.PrcItem, "#,##0.###"), FONT, 4, 0))
                Tabla.AddCell(Celda(vbCr & Format(CDec(d.MontoItem), "#,##0"), FONT, 1, Element.ALIGN_RIGHT))
            End If
        Next

        ' The totals are the document's own, as Doc_Termica prints them.
        With Doc.Item.Encabezado.Totales
            ' Neto, IVA and Exento rows appear only when the document has those amounts, but TOTAL
            ' is always printed.
            If Not IsNothing(.MntNeto) Then Total(Tabla, FONT, "NETO", .MntNeto)
            If Not IsNothing(.IVA) Then Total(Tabla, FONT, "IVA " & Format(v_IVA, f_IVA), .IVA)
            If Not IsNothing(.MntExe) Then Total(Tabla, FONT, "EXENTO", .MntExe)
            Total(Tabla, FONT_N, "TOTAL", .MntTotal)
        End With

        If v_Cedible Then
            Tabla.AddCell(Celda(vbCr & "Nombre: ______________________" & vbCr & "R.U.T.: ______________________" & vbCr & "Fecha: _______________________" & vbCr & "Recinto: _____________________" & vbCr & "Firma: _______________________" & vbCr &
                "El acuse de recibo que se declara en este acto, de acuerdo a lo dispuesto en la letra b) del Art. 4°, y la letra c) del Art. 5° de la Ley 19.983, acredita que la entrega de mercadería(s) o servicio(s) prestado(s) ha(n) sido recibido(s).", FONT, 5, 0))
            Tabla.AddCell(Celda("CEDIBLE", FONT_N, 5, Element.ALIGN_RIGHT))
        End If

        ' The stamp is the TED element cut from the XML text, as the other layouts take it.
        Dim Timbre As New BarcodePDF417
        Timbre.CodeColumns = 18
        Timbre.CodeRows = 5
        Timbre.LenCodewords = 999
        Timbre.ErrorLevel = 5
        ' InStr and Mid are 1-based, and the +6 covers the length of "</TED>". If "<TED" is at 100
        ' and "</TED>" at 500, Mid takes 406 characters, ending at 505. The XML must contain both
        ' tags. Line breaks are removed before the text is encoded as ISO-8859-1.
        Timbre.Text = Encoding.GetEncoding("ISO-8859-1").GetBytes(Mid(xmlDoc, InStr(1, xmlDoc, "<TED"), InStr(1, xmlDoc, "</TED>") - InStr(1, xmlDoc, "<TED") + 6).Replace(vbCrLf, ""))
        Dim Imagen As iTextSharp.text.Image = Timbre.GetImage()
        ' The barcode is scaled unevenly: 65% across and 150% down.
        Imagen.ScalePercent(65.0F, 150.0F)
        Dim Celda_Timbre As New PdfPCell()
        Celda_Timbre.Colspan = 5
        Celda_Timbre.BorderWidth = 0
        Celda_Timbre.AddElement(New Chunk(Imagen, 5.0F, 0.0F, True))
        Tabla.AddCell(Celda_Timbre)
        Tabla.AddCell(Celda("Timbre Electronico SII" & vbCr & "Res. " & _NroResol & " de " & _FechaRes & vbCr & "Verifique documento: www.sii.cl", FONT, 5, 1))

        ' The page is sized to the table so the ticket is one page of exactly its length; the 60
        ' extra points cover the 28-point top and bottom margins.
        Dim Documento As New Document(New Rectangle(Tabla.TotalWidth, Tabla.TotalHeight + 60), 28, 28, 28, 28)
        Dim Flujo As New MemoryStream
        Dim Writer As PdfWriter = PdfWriter.GetInstance(Documento, Flujo)
        Documento.Open()
        Documento.Add(Tabla)
        Documento.Close()
        ' MemoryStream.ToArray still returns the bytes after Close has closed the stream.
        PDFArray = Flujo.ToArray()
    End Sub

    ''' <summary>
    ''' Amounts arrive as text and Val reads their leading number. The row puts a blank cell first,
    ''' the label across three columns and the amount last, all right-aligned, so 1500 prints as
    ''' 1,500 with the culture's separator.
    ''' </summary>
    Private Sub Total(ByVal Tabla As PdfPTable, ByVal _Font As iTextSharp.text.Font, ByVal Glosa As String, ByVal Monto As String)
        Tabla.AddCell(Celda("", _Font, 1, 2))
        Tabla.AddCell(Celda(Glosa, _Font, 3, 2))
        Tabla.AddCell(Celda(Format(Val(Monto), "#,##0"), _Font, 1, 2))
    End Sub
End Class
