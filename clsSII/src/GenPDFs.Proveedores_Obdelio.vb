' Turns one electronic tax document into PDF bytes. It draws the issuer, receiver, references,
' detail lines and totals over page 1 of a template PDF, and adds a PDF417 barcode made from the
' document's TED element. Buscar_Documento deserializes an envelope and hands each document
' matching a type and folio to GeneraPDF, along with the envelope's resolution number and date.
' The write-only properties fill instance fields that GeneraPDF reads on every call and never
' resets. Option Compare Text makes = and <> string tests case-insensitive.
Option Compare Text
Option Explicit On
Imports System.Math
Imports System.Data.SqlClient
Imports System.Text
Imports clsSII.Serializar
Imports iTextSharp
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports System.IO

Public Class GenPDF_Proveedores_Obdelio
    ''' <summary>
    ''' Folder that holds PlantillaCompra.pdf. It may be empty, and then the bare file name is
    ''' resolved against the process's current directory.
    ''' </summary>
    Private _DirPlantilla As String = ""
    ''' <summary>
    ''' These two values only shape the rate labels beside the totals, and no amount is computed
    ''' from them. With the defaults, Format(19.0, "##\%") gives "19%": the backslash makes % a
    ''' literal instead of a scale-by-100 sign.
    ''' </summary>
    Private v_IVA As Double = 19.0, f_IVA As String = "##\%"
    ''' <summary>
    ''' These three fields keep their values between calls, so a value set for one document also
    ''' prints on the next one rendered by the same instance unless it is set again. The reception
    ''' date is parsed by CDate in the current culture when printed, so text that isn't a date there
    ''' makes GeneraPDF throw.
    ''' </summary>
    Private _f_recepcion As String = ""
    Private _codigoProveedor As String = ""
    Private _folioObdelio As String = ""

    ''' <summary>
    ''' The setters store straight into the fields, and nothing is checked until GeneraPDF uses the
    ''' value.
    ''' </summary>
    WriteOnly Property F_recepcion() As String
        Set(ByVal value As String)
            _f_recepcion = value
        End Set
    End Property
    ''' <summary>
    ''' When empty, the supplier code row is omitted; FolioObdelio follows the same rule.
    ''' </summary>
    WriteOnly Property CodigoProveedor() As String
        Set(ByVal value As String)
            _codigoProveedor = value
        End Set
    End Property
    WriteOnly Property FolioObdelio() As String
        Set(ByVal value As String)
            _folioObdelio = value
        End Set
    End Property

    ''' <summary>
    ''' Folder only, not the file name; GeneraPDF appends PlantillaCompra.pdf itself.
    ''' </summary>
    WriteOnly Property DirPlantilla() As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property
    ''' <summary>
    ''' Changes only the displayed rate. NETO, IVA and TOTAL amounts still come from the document's
    ''' Totales.
    ''' </summary>
    WriteOnly Property Porcentaje_IVA() As Double
        Set(ByVal value As Double)
            v_IVA = value
        End Set
    End Property
    ''' <summary>
    ''' Any .NET custom numeric pattern for a Double is accepted. For example, "0.0\%" shows the
    ''' default rate as "19.0%".
    ''' </summary>
    WriteOnly Property Formato_IVA() As String
        Set(ByVal value As String)
            f_IVA = value
        End Set
    End Property

    ''' <summary>
    ''' Every document in SetDTE.DTE whose type and folio match is rendered into the same ByRef
    ''' array. If several match, _PDF ends with the last one, and if none match it is left as passed
    ''' in.
    ''' </summary>
    Public Sub Buscar_Documento(ByVal strEnvio As String, ByVal _TipoDoc As Integer, ByVal _NroDoc As Integer, ByRef _PDF() As Byte)
        Dim xEnvio As New xsdEnvioDTE_v10.EnvioDTE

        ' The envelope's Caratula supplies NroResol and FchResol, which appear in the caption
        ' under the barcode.
        xEnvio = DesSerializeObjeto(Of xsdEnvioDTE_v10.EnvioDTE)(strEnvio)

        For Each DocEnvio As xsdDTE_V10.DTEDefType In xEnvio.SetDTE.DTE
            ' The type number becomes the enum member name "Item" followed by the number, so 33
            ' parses as Item33. A number with no such member makes Enum.Parse throw.
            If DocEnvio.Item.Encabezado.IdDoc.TipoDTE = CType([Enum].Parse(GetType(xsdDTE_V10.DTEType), "Item" & _TipoDoc, True), xsdDTE_V10.DTEType) Then
                If DocEnvio.Item.Encabezado.IdDoc.Folio = _NroDoc Then
                    ' The resolution date is passed on as display text already formatted
                    ' dd/MM/yyyy.
                    GeneraPDF(DocEnvio, _PDF, CInt(xEnvio.SetDTE.Caratula.NroResol), Format(xEnvio.SetDTE.Caratula.FchResol, "dd/MM/yyyy"))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Renders one document over page 1 of the template and returns the PDF bytes in PDFArray. Detail
    ''' lines that do not fit go on further pages over the same template; the totals go on the last.
    ''' </summary>
    Public Sub GeneraPDF(ByVal _clsDocumentoDTE As xsdDTE_V10.DTEDefType, ByRef PDFArray() As Byte, Optional NroResolucion As Integer = 0, Optional FechaResolucion As String = "")
        ' The document is serialized back to XML here only so the TED element can be cut out as
        ' text for the barcode.
        Dim strDTE As String = Serializar.SerializeObjeto(Of xsdDTE_V10.DTEDefType)(_clsDocumentoDTE)
        Dim TBF10 As BaseFont
        Dim TBF12 As BaseFont
        Dim TBF14 As BaseFont
        Dim TBF18 As BaseFont
        Dim TBFSilla As BaseFont
        Dim objColText As ColumnText
        Dim TR_RUT As String
        Dim copyDocument As New Document()                      'Se instancia objeto para documento
        Dim MSInput As New IO.MemoryStream
        Dim sFechaEmision As String = Nothing
        Dim salir As Boolean = True
        Dim NroPagina As Integer = 1
        Dim DesTXT As String = Nothing
        Dim Encoder As System.Text.Encoding
        Dim sOrig As String
        Dim cb11 As iTextSharp.text.pdf.PdfContentByte
        Dim fmtNormal As Font
        Dim fmtNormal8 As Font
        Dim k As Integer
        Dim iFila As Integer      ' puntero renglones
        Dim NRO_TPO2, TPO_AUX As String
        Dim FECHA_REFERENCIA As String
        Dim NUM_REFERENCIA As String
        Dim Reader As PdfReader
        Dim psize As Rectangle
        Dim oBCDP417 As BarcodePDF417
        Dim sTED As String
        Dim RptaBar As Image

        '-----------------------------------------------------------
        Dim sTipoDoc As Integer = Val(Replace(_clsDocumentoDTE.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", "")) 'Obtiene tipo de documento
        '----------------------------------------------------------
        Dim MSDocumento As New MemoryStream()        'Para el documento Final
        ' The writer streams into MSDocumento, and those bytes form a complete PDF only after
        ' copyDocument.Close runs.
        Dim Writer As PdfWriter = PdfWriter.GetInstance(copyDocument, MSDocumento)   'Se inicializa para escribir en el documento

        ' The path is built in a local copy, so the field keeps the folder for the next call on
        ' the same instance.
        Dim sRutaPlantilla As String = Trim(_DirPlantilla)
        ' A trailing backslash is added only when the folder is non-empty and lacks one.
        ' "C:\Plantillas" becomes "C:\Plantillas\PlantillaCompra.pdf", while an empty folder
        ' leaves just the file name.
        If sRutaPlantilla <> "" AndAlso Right(sRutaPlantilla, 1) <> "\" Then sRutaPlantilla = sRutaPlantilla & "\"
        sRutaPlantilla = sRutaPlantilla & "PlantillaCompra.pdf"

        '------------------------------------------------
        Reader = New PdfReader(sRutaPlantilla)
        ' Reader is opened before this Try, so the Finally runs only once the template has been
        ' read. PDFArray is assigned only when rendering reaches the end; after an exception it
        ' keeps its previous contents.
        Try
        '-----------------------------------------------    
        psize = Reader.GetPageSize(1)
        ' Output pages take the template's first-page size, so every fixed coordinate below lines
        ' up with the boxes printed on the template.
        copyDocument.SetPageSize(New Rectangle(psize.Width, psize.Height)) 'Se incializa con el tamano de la pagina de la plantilla
        '-----------------------------------------------------------------------------------------------------------------------
        copyDocument.Open()                                 'Se abre documento
        ' DirectContent draws at absolute coordinates with the origin at the bottom-left corner,
        ' and every fixed position below uses that space.
        cb11 = Writer.DirectContent                         'Se obtiene el control el PDF 
        copyDocument.NewPage()                              'Se incrementa el numero de pagina
        ' The template page is imported once here and stamped again on each overflow page of the
        ' detail table.
        Dim page1 As PdfImportedPage = Writer.GetImportedPage(Reader, 1) 'Se obtiene la pagina de la plantilla
        cb11.AddTemplate(page1, 0, 0)                       'Se agrega la pagina al documento
        '---------------------------------------------------------------------------------------------------------------------"   
        oBCDP417 = New BarcodePDF417
        oBCDP417.CodeColumns = 18
        oBCDP417.CodeRows = 5
        oBCDP417.LenCodewords = 999
        oBCDP417.ErrorLevel = 5
        ' The cut runs from "<TED" through "</TED>" inclusive: its length is the end-tag position
        ' minus the start position plus 6, the length of "</TED>". With "<TED" at 120 and "</TED>"
        ' at 900, Mid takes 786 characters, ending on the closing >. CRLF pairs are removed. A
        ' document without a TED element gives a start of 0, and Mid throws.
        sTED = Mid(strDTE, InStr(1, strDTE, "<TED", vbTextCompare), InStr(1, strDTE, "</TED>", vbTextCompare) - InStr(1, strDTE, "<TED", vbTextCompare) + 6).Replace(vbCrLf, "") 'Se elimina salto de linea
        Encoder = System.Text.Encoding.GetEncoding("ISO-8859-1")
        oBCDP417.SetText(sTED)
        RptaBar = oBCDP417.GetImage()
        ' The image is placed at absolute coordinates and scaled to 65% of its width and 120% of
        ' its height. The stamp captions drawn later at y 33 and 28 sit just beneath it.
        RptaBar.SetAbsolutePosition(23, 38)
        RptaBar.ScalePercent(65, 120)
        ' An image with an absolute position is added to the current page, which is still page 1.
        copyDocument.Add(RptaBar)

        '------------------------------------------------------------------------
        TBF10 = BaseFont.CreateFont(BaseFont.COURIER, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
        TBF12 = BaseFont.CreateFont(BaseFont.COURIER_BOLD, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
        TBF14 = BaseFont.CreateFont("C:\\windows\\Fonts\\Arial.ttf", BaseFont.IDENTITY_H, BaseFont.NOT_EMBEDDED)
        TBF18 = BaseFont.CreateFont(BaseFont.COURIER_OBLIQUE, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
        TBFSilla = BaseFont.CreateFont(BaseFont.TIMES_BOLD, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)

        ' The issuer block puts business name, activity and address on separate lines. Comuna and
        ' city are appended after commas only when present, and because <> Nothing compares
        ' strings against "", empty values are skipped too.
        sOrig = _clsDocumentoDTE.Item.Encabezado.Emisor.RznSoc & vbCrLf & _clsDocumentoDTE.Item.Encabezado.Emisor.GiroEmis & vbCrLf & _clsDocumentoDTE.Item.Encabezado.Emisor.DirOrigen
        If _clsDocumentoDTE.Item.Encabezado.Emisor.CmnaOrigen <> Nothing Then sOrig &= ", " & _clsDocumentoDTE.Item.Encabezado.Emisor.CmnaOrigen
        If _clsDocumentoDTE.Item.Encabezado.Emisor.CiudadOrigen <> Nothing Then sOrig &= ", " & _clsDocumentoDTE.Item.Encabezado.Emisor.CiudadOrigen

        ' fmtNormal8 is 6 points and styles the receiver and reference tables. fmtNormal is
        ' replaced by a 6.4-point font before the detail rows.
        fmtNormal = New Font(Font.HELVETICA, 7, Font.NORMAL)
        fmtNormal8 = New Font(Font.HELVETICA, 6, Font.NORMAL)

        'Cotabilizador con los datos generales
        '-------------------------------------------
        objColText = New ColumnText(cb11)
        ' Two blank lines push the issuer text down from the top of the centered column.
        objColText.AddText(New Paragraph(New String(vbCr, 2), New Font(Font.HELVETICA, 8)))
        objColText.AddText(New Paragraph(sOrig, New Font(Font.HELVETICA, 8)))
        k = 0
        Dim RET As Integer = 0
        ' Go is called until it reports NO_MORE_TEXT. The column spans x 25 to 400 and runs from y
        ' 70 up to the page top, with 10-point leading.
        While k <> ColumnText.NO_MORE_TEXT
            objColText.SetSimpleColumn(25, 70, 400, copyDocument.PageSize.Height, 10, Element.ALIGN_CENTER)
            k = objColText.Go()
        End While
        '-----------------------------------------------

        'Se agrega el timbre electronico
        cb11.BeginText()
        ' A font must be set inside BeginText before any text is shown. The 4-point captions are
        ' centered at x 120.896 under the barcode.
        cb11.SetFontAndSize(TBF10, 4)
        cb11.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "Timbre Electrónico SII", 120.896, 33.0, 0)
        ' When GeneraPDF is called directly, the optional arguments default to 0 and an empty
        ' string, which gives "Res. 0 de  - ...".
        cb11.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "Res. " & NroResolucion & " de " & FechaResolucion & " - Verifique documento: www.sii.cl", 120.896, 28.0, 0)


        cb11.SetFontAndSize(TBF12, 15)
        cb11.SetColorFill(BaseColor.BLACK)
        TR_RUT = ""
        Dim sIdDoc As Integer = 0

        cb11.SetFontAndSize(TBF12, 8)
        cb11.SetColorFill(BaseColor.BLACK)
        ' sFechaEmision is reused later for the due date and for each reference date, so it holds
        ' the issue date only until the receiver table is built.
        sFechaEmision = Format(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchEmis, "")

        'Cotabilizador con los datos generales con FECHAS DOCUMENTO y datos personalizados
        '-------------------------------------------
        objColText = New ColumnText(cb11)
        ' Ten blank lines leave room above the optional-data table. Each omitted row below adds
        ' blank lines instead, so the receiver table keeps roughly its place.
        objColText.AddElement(New Paragraph(New String(vbCr, 10), New Font(Font.HELVETICA, 8)))

        Dim fuente As Font = New Font(Font.HELVETICA, 11, 1)

        ' Label/value table 210 points wide, split 60:40 into 126 and 84 points.
        Dim tDespacho As New PdfPTable(2)
        tDespacho.LockedWidth = True
        tDespacho.TotalWidth = 210.0F
        tDespacho.SetWidths({60.0F, 40.0F})

        ' When the folio is absent, one blank line is added to the column ahead of tDespacho, in
        ' place of its row.
        If (_folioObdelio <> "") Then
            tDespacho.AddCell(Pone_Celda("Folio Obdelio :", fuente, Element.ALIGN_RIGHT))
            tDespacho.AddCell(Pone_Celda(_folioObdelio, fuente, Element.ALIGN_LEFT))
        Else
            objColText.AddElement(New Paragraph(New String(vbCr, 1), New Font(Font.HELVETICA, 8)))
        End If

        If (_codigoProveedor <> "") Then
            tDespacho.AddCell(Pone_Celda("Codigo Proveedor :", fuente, Element.ALIGN_RIGHT))
            tDespacho.AddCell(Pone_Celda(_codigoProveedor, fuente, Element.ALIGN_LEFT))
        Else
            objColText.AddElement(New Paragraph(New String(vbCr, 1), New Font(Font.HELVETICA, 8)))
        End If

        ' A missing reception date is replaced by two blank lines. A present one is parsed with
        ' CDate and shown as dd/MM/yyyy.
        If (_f_recepcion <> "") Then
            tDespacho.AddCell(Pone_Celda("Fecha Recepción SII: ", fuente, Element.ALIGN_RIGHT))
            tDespacho.AddCell(Pone_Celda(Format(CDate(_f_recepcion), "dd/MM/yyyy"), fuente, Element.ALIGN_LEFT))
        Else
            objColText.AddElement(New Paragraph(New String(vbCr, 2), New Font(Font.HELVETICA, 8)))
        End If

        objColText.AddElement(tDespacho)
        objColText.AddElement(New Paragraph(New String(vbCr, 2), New Font(Font.HELVETICA, 8)))

        'Datos del documento (Fecha, Rut, Señores, Giro, Comuna)
        Dim tDatosBoleta As New PdfPTable(2)
        ' Receiver table 210 points wide, split 24:76 into about 50.4 and 159.6 points.
        tDatosBoleta.LockedWidth = True
        tDatosBoleta.TotalWidth = 210.0F
        tDatosBoleta.SetWidths({24.0F, 76.0F})

        tDatosBoleta.AddCell(Pone_Celda("FECHA :", fmtNormal8, Element.ALIGN_RIGHT))
        tDatosBoleta.AddCell(Pone_Celda(sFechaEmision, fmtNormal8, Element.ALIGN_LEFT))
        tDatosBoleta.AddCell(Pone_Celda("R.U.T. :", fmtNormal8, Element.ALIGN_RIGHT))
        ' RUTRecep is shown through ToString, exactly as stored.
        tDatosBoleta.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.RUTRecep.ToString, fmtNormal8, Element.ALIGN_LEFT))
        tDatosBoleta.AddCell(Pone_Celda("SEÑOR(ES) : ", fmtNormal8, Element.ALIGN_RIGHT))
        tDatosBoleta.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.RznSocRecep, fmtNormal8, Element.ALIGN_LEFT))
        tDatosBoleta.AddCell(Pone_Celda("GIRO :", fmtNormal8, Element.ALIGN_RIGHT))
        tDatosBoleta.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.GiroRecep, fmtNormal8, Element.ALIGN_LEFT))

        tDatosBoleta.AddCell(Pone_Celda("DIRECCION :", fmtNormal8, Element.ALIGN_RIGHT))
        tDatosBoleta.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.DirRecep, fmtNormal8, Element.ALIGN_LEFT))

        tDatosBoleta.AddCell(Pone_Celda("COMUNA :", fmtNormal8, Element.ALIGN_RIGHT))
        tDatosBoleta.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.CmnaRecep, fmtNormal8, Element.ALIGN_LEFT))
        tDatosBoleta.AddCell(Pone_Celda("COD. CLIENTE :", fmtNormal8, Element.ALIGN_RIGHT))

        ' An empty internal code also takes the Else path, because string <> Nothing compares
        ' against "". Either way a cell is added, so labels and values stay paired in the two
        ' columns.
        If _clsDocumentoDTE.Item.Encabezado.Receptor.CdgIntRecep <> Nothing Then
            tDatosBoleta.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.CdgIntRecep, fmtNormal8, Element.ALIGN_LEFT))
        Else
            tDatosBoleta.AddCell(Pone_Celda("", fmtNormal8, Element.ALIGN_LEFT))
        End If

        tDatosBoleta.AddCell(Pone_Celda("VENCIMIENTO :", fmtNormal8, Element.ALIGN_RIGHT))
        ' The due date follows the same rule: a blank cell keeps the label and value columns
        ' paired.
        If _clsDocumentoDTE.Item.Encabezado.IdDoc.FchVenc <> Nothing Then
            sFechaEmision = Format(_clsDocumentoDTE.Item.Encabezado.IdDoc.FchVenc, "")
            tDatosBoleta.AddCell(Pone_Celda(sFechaEmision, fmtNormal8, Element.ALIGN_LEFT))
        Else
            tDatosBoleta.AddCell(Pone_Celda("", fmtNormal8, Element.ALIGN_LEFT))
        End If
        tDatosBoleta.AddCell(Pone_Celda("CIUDAD : ", fmtNormal8, Element.ALIGN_RIGHT))
        tDatosBoleta.AddCell(Pone_Celda(_clsDocumentoDTE.Item.Encabezado.Receptor.CiudadRecep, fmtNormal8, Element.ALIGN_LEFT))

        ' Nothing is drawn yet. The column is filled here and rendered by the Go loop after the
        ' header text.
        objColText.AddElement(tDatosBoleta)
        '-------------------------------------------

        'Se agrega el recuadro SII de color rojo
        cb11.SetColorFill(BaseColor.RED)
        ' The fill stays red until it is reset, so the S.I.I. label, the issuer RUT, the folio and
        ' the document name below all print in red.
        cb11.SetFontAndSize(TBF12, 9)
        cb11.ShowTextAligned(iTextSharp.text.pdf.PdfContentByte.ALIGN_LEFT, "S.I.I.", 475, 690, 0)

        cb11.SetFontAndSize(TBF12, 12)
        cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "R.U.T.: " + _clsDocumentoDTE.Item.Encabezado.Emisor.RUTEmisor, 425, 760, 0)

        'Se agrega el recuadro SII de color rojo asociado al folio
        cb11.SetFontAndSize(TBF12, 12)
        cb11.SetColorFill(BaseColor.RED)
        ' Val plus an empty format pattern prints the folio as a plain number, for example "No
        ' 1234".
        cb11.ShowTextAligned(iTextSharp.text.pdf.PdfContentByte.ALIGN_LEFT, "No " & Format(Val(_clsDocumentoDTE.Item.Encabezado.IdDoc.Folio), ""), 460, 710, 0)


        Dim tipoDocumetno As String = ""
        Dim segundaLinea As String = ""
        ' sTipoDoc is the TipoDTE enum name with "Item" removed, so Item61 gives 61. Each case
        ' fills one or two lines, and any other type leaves both empty, so blank strings are
        ' drawn.
        Select Case sTipoDoc
            Case 33
                tipoDocumetno = "FACTURA ELECTRONICA"
                segundaLinea = ""
            Case 34
                tipoDocumetno = "FACTURA NO AFECTA O"
                segundaLinea = "EXENTA ELECTRONICA"
            Case 46
                tipoDocumetno = "FACTURA DE COMPRA"
                segundaLinea = "ELECTRONICA"
            Case 52
                tipoDocumetno = "GUIA DE DESPACHO"
                segundaLinea = "ELECTRONICA"
            Case 56
                tipoDocumetno = "NOTA DE DEBITO"
                segundaLinea = "ELECTRONICA"
            Case 61
                tipoDocumetno = "NOTA DE CREDITO"
                segundaLinea = "ELECTRONICA"
            Case 110
                tipoDocumetno = "FACTURA DE EXPORTACION"
                segundaLinea = "ELECTRONICA"
            Case 111
                tipoDocumetno = "NOTA DE DEBITO DE"
                segundaLinea = "EXPORTACION ELECTRONICA"
            Case 112
                tipoDocumetno = "NOTA DE CREDITO DE"
                segundaLinea = "EXPORTACION ELECTRONICA"
        End Select
        cb11.ShowTextAligned(PdfContentByte.ALIGN_CENTER, tipoDocumetno, 495, 740, 0)
        cb11.ShowTextAligned(PdfContentByte.ALIGN_CENTER, segundaLinea, 495, 730, 0)

        cb11.SetColorFill(BaseColor.BLACK)
        ' Ends the header text object; the ColumnText blocks below draw outside it.
        cb11.EndText()


        'Cotabilizador con los datos del receptor
        '-------------------------------------------
        k = 0
        RET = 0
        ' Renders the optional-data and receiver tables gathered above, left-aligned with 20-point
        ' leading.
        While k <> ColumnText.NO_MORE_TEXT

            objColText.SetSimpleColumn(740, 80, 240, copyDocument.PageSize.Height, 20.0F, Element.ALIGN_LEFT)
            k = objColText.Go()
        End While
        '-------------------------------------------

        Dim tDocumentosRefs As New PdfPTable(3)
        ' References table 210 points wide, split 20:10:10 into description (105), folio (52.5)
        ' and date (52.5).
        tDocumentosRefs.LockedWidth = True
        tDocumentosRefs.TotalWidth = 210.0F
        tDocumentosRefs.SetWidths({20.0F, 10.0F, 10.0F})

        iFila = 0
        Dim nReferencias As Integer = 0
        ' Impresion de los datos de referencia
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For iFila = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1
                ' At most five references are listed, and later ones are skipped. Only entries
                ' whose TpoDocRef is numeric count toward the five, so text codes such as "CV" or
                ' "PT" neither show nor use up a slot.
                If nReferencias < 5 Then
                    If Not IsNothing(_clsDocumentoDTE.Item.Referencia(iFila)) Then
                        If IsNumeric(_clsDocumentoDTE.Item.Referencia(iFila).TpoDocRef) Then
                            ' Descripcion_Referencia turns the numeric code into a name. A code it
                            ' doesn't list gives an empty description cell.
                            tDocumentosRefs.AddCell(Celda(Descripcion_Referencia(_clsDocumentoDTE.Item.Referencia(iFila).TpoDocRef), fmtNormal8, 1, Element.ALIGN_LEFT))
                            tDocumentosRefs.AddCell(Celda(_clsDocumentoDTE.Item.Referencia(iFila).FolioRef, fmtNormal8, 1, Element.ALIGN_CENTER))
                            ' FchRef is shown as dd/MM/yyyy, and Celda's fixed 8-point height
                            ' keeps each row to one line.
                            tDocumentosRefs.AddCell(Celda(Format(_clsDocumentoDTE.Item.Referencia(iFila).FchRef, "dd/MM/yyyy"), fmtNormal8, 1, Element.ALIGN_CENTER))
                            nReferencias = nReferencias + 1
                        End If
                    End If
                End If
            Next
        End If
        ' A new ColumnText starts this block from the top of its column, independent of where the
        ' previous block ended.
        objColText = New ColumnText(cb11)

        ' Twenty-nine blank 8-point lines move the references table below the receiver block on
        ' page 1.
        objColText.AddElement(New Paragraph(New String(vbCr, 29), New Font(Font.HELVETICA, 8)))
        objColText.AddElement(tDocumentosRefs)

        k = 0
        RET = 0
        While k <> ColumnText.NO_MORE_TEXT
            objColText.SetSimpleColumn(740, 80, 240, copyDocument.PageSize.Height, 20.0F, Element.ALIGN_LEFT)
            k = objColText.Go()
        End While

        '----------------------------------------------------------------
        'Generador del Detalle del documento
        Dim tDetalle As New PdfPTable(5)
        ' Detail table 355 points wide, split 0.4:1.7:0.5:0.5:0.5 (sum 3.6). That is about 39.4
        ' points for quantity, 167.6 for the item text, and 49.3 each for price, discount and
        ' amount.
        tDetalle.LockedWidth = True
        tDetalle.TotalWidth = 355.0F
        tDetalle.SetWidths({0.4F, 1.7F, 0.5F, 0.5F, 0.5F})
        tDetalle.SpacingAfter = 1
        tDetalle.SpacingBefore = 1

        Dim SubTotal As Decimal = 0, MontoExenos As Decimal = 0
        Dim Valor_IVA As Decimal = 0

        ' Detail rows use 6.4-point type, replacing the 7-point font set earlier.
        fmtNormal = New Font(Font.HELVETICA, 6.4, Font.NORMAL)

        '--------------------------------------------------------------------------------
        Dim rCell As PdfPCell

        ' Each detail line adds exactly five cells, and a missing value gives an empty cell, so
        ' every row stays aligned across the five columns.
        For iFila = 0 To _clsDocumentoDTE.Item.Detalle.Length - 1
            If _clsDocumentoDTE.Item.Detalle(iFila).QtyItem IsNot Nothing Then
                ' Quantity keeps two decimals plus group separators, so 1234.5 shows as 1,234.50
                ' when the current culture uses comma grouping and a dot decimal.
                rCell = New PdfPCell(New Phrase(Format(_clsDocumentoDTE.Item.Detalle(iFila).QtyItem, "#,##0.00"), fmtNormal))
            Else
                rCell = New PdfPCell(New Phrase("", fmtNormal))
            End If

            rCell.PaddingBottom = 0
            rCell.PaddingTop = 0
            rCell.HorizontalAlignment = Element.ALIGN_RIGHT
            rCell.BorderWidth = 0
            rCell.BorderColor = BaseColor.RED
            rCell.BorderColorBottom = BaseColor.BLACK
            rCell.BorderWidthBottom = 0
            tDetalle.AddCell(rCell)

            If _clsDocumentoDTE.Item.Detalle(iFila).NmbItem IsNot Nothing Then
                If _clsDocumentoDTE.Item.Detalle(iFila).DscItem IsNot Nothing Then
                    ' Name and description share one cell, with the description on a second line.
                    rCell = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(iFila).NmbItem & vbCrLf & _clsDocumentoDTE.Item.Detalle(iFila).DscItem, fmtNormal))
                Else
                    rCell = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(iFila).NmbItem, fmtNormal))
                End If
            Else
                If _clsDocumentoDTE.Item.Detalle(iFila).DescItem IsNot Nothing Then
                    rCell = New PdfPCell(New Phrase(_clsDocumentoDTE.Item.Detalle(iFila).DscItem, fmtNormal))
                Else
                    rCell = New PdfPCell(New Phrase("", fmtNormal))
                End If
            End If

            rCell.PaddingBottom = 0
            rCell.PaddingTop = 0
            rCell.HorizontalAlignment = Element.ALIGN_LEFT
            rCell.BorderColor = BaseColor.RED
            rCell.BorderWidth = 0
            rCell.BorderColorBottom = BaseColor.BLACK
            rCell.BorderWidthBottom = 0
            tDetalle.AddCell(rCell)

            If _clsDocumentoDTE.Item.Detalle(iFila).PrcItem IsNot Nothing Then
                ' Unit price keeps four decimals, so 1500 shows as 1,500.0000 under comma
                ' grouping.
                rCell = New PdfPCell(New Phrase(Format(_clsDocumentoDTE.Item.Detalle(iFila).PrcItem, "#,##0.0000"), fmtNormal))
            Else
                rCell = New PdfPCell(New Phrase("", fmtNormal))
            End If

            rCell.PaddingBottom = 0
            rCell.PaddingTop = 0
            rCell.HorizontalAlignment = Element.ALIGN_RIGHT
            rCell.BorderWidth = 0
            rCell.BorderColor = BaseColor.RED
            rCell.BorderColorBottom = BaseColor.BLACK
            rCell.BorderWidthBottom = 0
            tDetalle.AddCell(rCell)

            If _clsDocumentoDTE.Item.Detalle(iFila).DescuentoMonto IsNot Nothing Then
                ' Discount and amount are converted to Decimal and shown without decimals.
                rCell = New PdfPCell(New Phrase(Format(CDec(_clsDocumentoDTE.Item.Detalle(iFila).DescuentoMonto), "#,##0"), fmtNormal))
            Else
                rCell = New PdfPCell(New Phrase("", fmtNormal))
            End If

            rCell.PaddingBottom = 0
            rCell.PaddingTop = 0
            rCell.HorizontalAlignment = Element.ALIGN_RIGHT
            rCell.BorderWidth = 0
            rCell.BorderColor = BaseColor.RED
            rCell.BorderColorBottom = BaseColor.BLACK
            rCell.BorderWidthBottom = 0
            tDetalle.AddCell(rCell)

            If _clsDocumentoDTE.Item.Detalle(iFila).MontoItem IsNot Nothing Then
                rCell = New PdfPCell(New Phrase(Format(CDec(_clsDocumentoDTE.Item.Detalle(iFila).MontoItem), "#,##0"), fmtNormal))
            Else
                rCell = New PdfPCell(New Phrase("", fmtNormal))
            End If

            rCell.PaddingBottom = 0
            rCell.PaddingTop = 0
            rCell.HorizontalAlignment = Element.ALIGN_RIGHT
            rCell.BorderWidth = 0
            rCell.BorderColor = BaseColor.RED
            rCell.BorderColorBottom = BaseColor.BLACK
            rCell.BorderWidthBottom = 0
            tDetalle.AddCell(rCell)

            ' Sums for the global discount step are built here. When IndExe is present, a value of
            ' 1 adds the line amount to MontoExenos and any other value adds it to Valor_IVA; both
            ' cases add it to SubTotal. Lines of 1000 (IndExe 1) and 2500 (another IndExe) give
            ' 1000, 2500 and 3500.
            If Not IsNothing(_clsDocumentoDTE.Item.Detalle(iFila).IndExe) Then
                If _clsDocumentoDTE.Item.Detalle(iFila).IndExe = 1 Then 'LIBRE
                    MontoExenos = MontoExenos + _clsDocumentoDTE.Item.Detalle(iFila).MontoItem
                Else
                    Valor_IVA = Valor_IVA + _clsDocumentoDTE.Item.Detalle(iFila).MontoItem
                End If
                SubTotal = SubTotal + _clsDocumentoDTE.Item.Detalle(iFila).MontoItem
            End If

        Next iFila

        'Cotabilizador con las lineas de PU detalle
        '-------------------------------------------
        objColText = New ColumnText(cb11)

        ' The ten blank lines are used up on the first page, so on overflow pages the table starts
        ' at the top of the column.
        objColText.AddElement(New Paragraph(New String(vbCr, 10), New Font(Font.HELVETICA, 8)))
        objColText.AddElement(tDetalle)
        k = 0
        RET = 0
        While k <> ColumnText.NO_MORE_TEXT
            ' The column runs from x 10 to 380 and from y 80 up to the page top, with 20-point
            ' leading.
            objColText.SetSimpleColumn(10, 80, 380, copyDocument.PageSize.Height, 20.0F, Element.ALIGN_LEFT)
            k = objColText.Go()
            ' Overflow pages receive only the template and the rest of the detail table. The
            ' barcode, header, receiver and reference blocks were drawn before this loop and exist
            ' on page 1 alone.
            If ColumnText.HasMoreText(k) Then
                copyDocument.NewPage()
                cb11.AddTemplate(page1, 0, 0)
            End If
        End While
        'Fin detalle

        '----------------------------------------------------------------------------------------------
        'NE*******************************************Impresion dscRecargo
        '----------------------------------------------------------------------------------------------
        Dim MontoDesc As Decimal = 0, MontoRecDesc As Decimal = 0, MontoRecDesc2 As Decimal = 0

        ' Document type 43 skips global discounts and surcharges entirely, leaving MontoDesc and
        ' MontoRecDesc at 0.
        If sTipoDoc <> 43 Then
            If Not IsNothing(_clsDocumentoDTE.Item.DscRcgGlobal) Then
                ' Entries are taken in order and each adds to one of two totals. Neither total is
                ' subtracted from SubTotal, so the printed SUB-TOTAL is the pre-discount sum.
                For i = 0 To _clsDocumentoDTE.Item.DscRcgGlobal.Length - 1
                    ' TpoMov D marks a discount. A percentage applies to MontoExenos when IndExeDR
                    ' is 1 and to Valor_IVA otherwise, rounded by Math.Round with halves going to
                    ' even: 10% of 2525 is 252.5, which becomes 252. An absolute value is added as
                    ' is.
                    If _clsDocumentoDTE.Item.DscRcgGlobal(i).TpoMov = xsdDTE_V10.DTEDefTypeDocumentoDscRcgGlobalTpoMov.D Then 'DESCUENTO
                        If _clsDocumentoDTE.Item.DscRcgGlobal(i).TpoValor = xsdDTE_V10.DineroPorcentajeType.Item Then 'PORCENTAJE
                            If _clsDocumentoDTE.Item.DscRcgGlobal(i).IndExeDR = 1 Then 'BENEFICIO
                                MontoDesc = MontoDesc + Math.Round((MontoExenos * _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR) / 100)
                            Else 'AFECTO
                                MontoDesc = MontoDesc + Math.Round((Valor_IVA * _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR) / 100)
                            End If
                        Else  'valor ABSOLUTO
                            MontoDesc = MontoDesc + _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR 'MONTO
                        End If
                    Else
                        ' Surcharges follow the same percentage and amount rules as discounts.
                        If _clsDocumentoDTE.Item.DscRcgGlobal(i).TpoMov.ToString = "R" Then
                            If _clsDocumentoDTE.Item.DscRcgGlobal(i).TpoValor = xsdDTE_V10.DineroPorcentajeType.Item Then 'PORCENTAJE
                                If _clsDocumentoDTE.Item.DscRcgGlobal(i).IndExeDR = 1 Then 'BENEFICIO
                                    MontoRecDesc = MontoRecDesc + Math.Round((MontoExenos * _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR) / 100)
                                Else 'AFECTO
                                    MontoRecDesc = MontoRecDesc + Math.Round((Valor_IVA * _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR) / 100)
                                End If
                            Else  'valor ABSOLUTO
                                ' MontoRecDesc feeds only the RECARGO row, which is printed for
                                ' type 33 alone.
                                MontoRecDesc = MontoRecDesc + _clsDocumentoDTE.Item.DscRcgGlobal(i).ValorDR
                            End If
                        End If
                    End If
                Next
            End If
        End If 'No entra en el descuento global

        Dim TR_ImpRef_802 As String = ""
        Dim TR_ImpRef_801 As String = ""
        Dim TR_ImpRef_805 As String = ""
        Dim TR_LastLine As String = ""
        Dim TR_ImpRef As String = ""
        ' ImpTotal holds SubTotal as text in the current culture. The totals blocks parse it back
        ' with Convert.ToDecimal in the same culture before formatting.
        Dim ImpTotal As String = SubTotal
        Dim _banFchRef As String = ""
        Dim TR_ImpRef_803 As String = ""
        Dim TR_ImpFolRef As String = ""
        Dim PesoKG As String = ""
        TPO_AUX = ""
        NRO_TPO2 = ""
        FECHA_REFERENCIA = ""
        NUM_REFERENCIA = ""
        Dim TR_NumFchRef As String = ""

        ' Impresion de los datos de referencia
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For ite_referencia = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1
                ' String.Equals is an ordinal, case-sensitive test that Option Compare Text does
                ' not affect, so "cv" does not match "CV". A later reference of the same kind
                ' overwrites the earlier value.
                If _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("802") Then
                    ' Of the values gathered here, TR_ImpRef_805 is printed for types 33 and 34,
                    ' while TR_ImpRef_801, TR_ImpRef_802 and PesoKG are printed for type 52.
                    TR_ImpRef_802 = _clsDocumentoDTE.Item.Referencia(ite_referencia).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("801") Then
                    TR_ImpRef_801 = _clsDocumentoDTE.Item.Referencia(ite_referencia).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("CV") Then
                    TR_ImpRef = _clsDocumentoDTE.Item.Referencia(ite_referencia).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("TCL") Then
                    TR_ImpRef_803 = _clsDocumentoDTE.Item.Referencia(ite_referencia).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("CA") Then
                    TR_ImpRef_805 = _clsDocumentoDTE.Item.Referencia(ite_referencia).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("52") Then
                    TR_ImpFolRef = _clsDocumentoDTE.Item.Referencia(ite_referencia).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("50") Then
                    ' = Nothing is also true for an empty RazonRef, because string comparison
                    ' treats Nothing as "".
                    If _clsDocumentoDTE.Item.Referencia(ite_referencia).RazonRef = Nothing Then
                        TR_ImpFolRef = ""
                    Else
                        TR_ImpFolRef = _clsDocumentoDTE.Item.Referencia(ite_referencia).RazonRef
                    End If
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("PT") Then
                    PesoKG = _clsDocumentoDTE.Item.Referencia(ite_referencia).RazonRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("33") Then
                    ' TPO_AUX and NRO_TPO2 end up holding the name and folio of the last
                    ' referenced tax document only.
                    TPO_AUX = "FACTURA ELECTRONICA"
                    NRO_TPO2 = _clsDocumentoDTE.Item.Referencia(ite_referencia).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("34") Then
                    TPO_AUX = "FACTURA EXENTA O NO AFECTA ELECTRONICA"
                    NRO_TPO2 = _clsDocumentoDTE.Item.Referencia(ite_referencia).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("56") Then
                    TPO_AUX = "NOTA DEBITO ELECTRONICA"
                    NRO_TPO2 = _clsDocumentoDTE.Item.Referencia(ite_referencia).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("61") Then
                    TPO_AUX = "NOTA CREDITO ELECTRONICA"
                    NRO_TPO2 = _clsDocumentoDTE.Item.Referencia(ite_referencia).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("46") Then
                    TPO_AUX = "FACTURA COMPRA ELECTRONICA"
                    NRO_TPO2 = _clsDocumentoDTE.Item.Referencia(ite_referencia).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("35") Then
                    TPO_AUX = "BOLETA"
                    NRO_TPO2 = _clsDocumentoDTE.Item.Referencia(ite_referencia).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("38") Then
                    TPO_AUX = "BOLETA EXENTA"
                    NRO_TPO2 = _clsDocumentoDTE.Item.Referencia(ite_referencia).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("39") Then
                    TPO_AUX = "BOLETA ELECTRONICA"
                    NRO_TPO2 = _clsDocumentoDTE.Item.Referencia(ite_referencia).FolioRef
                ElseIf _clsDocumentoDTE.Item.Referencia(ite_referencia).TpoDocRef.Equals("41") Then
                    TPO_AUX = "BOLETA EXENTA ELECTRONICA"
                    NRO_TPO2 = _clsDocumentoDTE.Item.Referencia(ite_referencia).FolioRef
                End If

                ' After the loop, these variables and sFechaEmision hold the last reference's
                ' FolioRef, RazonRef and FchRef.
                FECHA_REFERENCIA = _clsDocumentoDTE.Item.Referencia(ite_referencia).FolioRef
                NUM_REFERENCIA = _clsDocumentoDTE.Item.Referencia(ite_referencia).RazonRef
                sFechaEmision = _clsDocumentoDTE.Item.Referencia(ite_referencia).FchRef

                ' Every reference date other than a single space is appended with no separator, so
                ' two dates run together in TR_NumFchRef.
                If Not sFechaEmision.Equals(" ") Then
                    TR_NumFchRef = TR_NumFchRef & sFechaEmision
                End If
            Next ite_referencia 'refrencia
        End If
        ''-----------------------------------------------------------------------------------

        '----------------------------------------------------------------------------------
        ''Datos del despacho
        '----------------------------------------------------------------------------------
        Dim Desp As String = ""
        ' When DirDest is present and isn't a single space, comuna and city follow after commas
        ' with a closing period, for example "Calle 1, Comuna, Ciudad.".
        If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte) Then
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Transporte.DirDest) Then
                Desp = CType(_clsDocumentoDTE.Item.Encabezado.Transporte.DirDest, String)

                '----------
                If Desp.Equals(" ") Then
                    Desp = " "
                Else
                    Desp = Desp + ", " + _clsDocumentoDTE.Item.Encabezado.Transporte.CmnaDest + ", " + _clsDocumentoDTE.Item.Encabezado.Transporte.CiudadDest + "."
                End If
            End If
        End If

        ' cb11 always writes to the current page, so this text object lands on the page where the
        ' detail loop stopped.
        cb11.BeginText()
        cb11.SetFontAndSize(TBF14, 8)
        cb11.SetFontAndSize(TBF10, 8)
        cb11.SetColorFill(BaseColor.BLACK)

        '------------------------------------------------
        Dim RutSolicita As String = ""
        Dim NETO As String = ""
        Dim IVA As String = ""
        Dim MODALIDAD As String = ""

        ' Types 33 and 34 share the retained-tax sum and the CA reference text, but lay out their
        ' totals differently below.
        If sTipoDoc = 33 Or sTipoDoc = 34 Then
            Dim IvaRet As String = ""
            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten) Then
                ' Each pass adds to IvaRet, so it holds the sum of the retained-tax amounts. It is
                ' stored as text in the current culture and printed unformatted next to OTROS IMP.
                For y As Integer = 0 To _clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten.Length - 1
                    IvaRet = If(IvaRet = "", 0D, Convert.ToDecimal(IvaRet)) + Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten(y).MontoImp)
                Next y
            End If
            If Not IsNothing(_clsDocumentoDTE.Item.encabezado.RUTSolicita) Then
                RutSolicita = _clsDocumentoDTE.Item.encabezado.RUTSolicita
                If Not RutSolicita.Equals(" ") Then
                    cb11.SetFontAndSize(TBF12, 8)
                End If
            End If

            cb11.SetFontAndSize(TBF10, 8)
            ' The reason text of the CA reference is printed at a fixed spot, or nothing when no
            ' such reference exists.
            cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, TR_ImpRef_805, 465, 546, 0)

            ' The invoice layout has a left column of labels at x 270 with amounts right-aligned
            ' at 394, and a right column at x 450 and 556. Rows step down 15 points, from y 90 to
            ' 45.
            If sTipoDoc = 33 Then 'FACTURAS ELECTRONICAS
                cb11.SetFontAndSize(TBF12, 8)
                ' SUB-TOTAL is the sum built from the detail lines, not a value taken from
                ' Totales.
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "SUB-TOTAL", 270, 90, 0)
                cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(ImpTotal), "#,##0"), 394, 90, 0)

                ' Discount and surcharge rows appear only when nonzero. The other labels always
                ' print, but their amounts appear only when the matching Totales field is present.
                If MontoDesc <> 0 Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "DESCUENTO", 270, 75, 0)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(CDec(MontoDesc), "#,##0"), 394, 75, 0)
                End If
                If MontoRecDesc <> 0 Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "RECARGO", 270, 60, 0)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(CDec(MontoRecDesc), "#,##0"), 394, 60, 0)
                End If
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "OTROS IMP  : ", 270, 45, 0)
                ' IvaRet is drawn as stored: the unformatted decimal text of the sum, or empty
                ' when there are no retained taxes.
                cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, IvaRet, 394, 45, 0)

                '----------------------------------------------------------------------------------
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO ", 450, 90, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    NETO = (_clsDocumentoDTE.Item.Encabezado.Totales.MntNeto)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(NETO), "#,##0"), 556, 90, 0)
                End If
                ' The label uses the configured rate, for example "IVA 19%", while the amount
                ' beside it is the document's own IVA.
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA " & Format(v_IVA, f_IVA), 450, 75, 0)  'IVA
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVA) Then
                    IVA = (_clsDocumentoDTE.Item.Encabezado.Totales.IVA)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(IVA), "#,##0"), 556, 75, 0) 'valor IVA
                End If
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO ", 450, 60, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 556, 60, 0)
                End If
                ' TOTAL is printed in the 9-point bold font.
                cb11.SetFontAndSize(TBF12, 9)
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 556, 45, 0)
                End If
            End If

            ' Exempt invoices use only the right column, and DESCUENTO always prints, showing "0"
            ' when there is no discount.
            If sTipoDoc = 34 Then  'FACTURAS EXENTAS ELECTRONICAS
                cb11.SetFontAndSize(TBF12, 8)

                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "SUBTOTAL ", 450, 90, 0)
                cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(ImpTotal), "#,##0"), 556, 90, 0)

                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "DESCUENTO", 450, 75, 0)
                cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(CDec(MontoDesc), "#,##0"), 556, 75, 0)

                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO", 450, 60, 0)   'no gravable
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 556, 60, 0) 'valor exento
                End If
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntTotal), "#,##0"), 556, 45, 0)
                End If
            End If
        End If
        '----------------------------------------------------------------------------------
        Dim DescuentoNoGlobal As Integer = 0

        'Notas de debito y credito
        If sTipoDoc = 56 Or sTipoDoc = 61 Then
            ' For debit and credit notes, when retained taxes exist the block breaks out net,
            ' retained and non-retained tax. Otherwise it prints the usual net, IVA, exempt and
            ' total rows.
            cb11.SetFontAndSize(TBF10, 8)
            Dim total As String = ""
            Dim MontoNetoNC As String = ""

            If Not IsNothing(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten) Then
                ' Each pass adds to total, so it holds the sum of every MontoImp.
                For y As Integer = 0 To _clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten.Length - 1
                    total = If(total = "", 0D, Convert.ToDecimal(total)) + Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.ImptoReten(y).MontoImp)
                Next y
            End If
            cb11.SetFontAndSize(TBF14, 8)

            ' total is empty only when ImptoReten is absent or has no entries. An array with
            ' entries always yields text, even "0".
            If total <> "" Then
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO ", 450, 90, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    ' DescuentoNoGlobal is an Integer, so each Decimal added is rounded on
                    ' assignment, and a sum above Integer.MaxValue throws OverflowException. A
                    ' MntNeto of 10000 plus 1900 retained gives a Sub-Total of 11900, with
                    ' IVANoRet added when present.
                    DescuentoNoGlobal = DescuentoNoGlobal + Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto), "#,##0"), 570, 90, 0)
                Else
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0"), 556, 90, 0)
                End If

                ' Only the rate text is printed at this spot. The IVA RETENIDO label sits higher,
                ' at y 140.
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, Format(v_IVA, f_IVA), 450, 75, 0)
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA RETENIDO ", 452, 140, 0)
                If Not total.ToString = "" Then
                    DescuentoNoGlobal = DescuentoNoGlobal + Convert.ToDecimal(total.ToString)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(total.ToString), "#,##0"), 556, 75, 0)
                Else
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0"), 556, 75, 0)
                End If

                ' When IVANoRet is present, its label takes y 130 and the Sub-Total moves to y
                ' 120. Otherwise the Sub-Total takes y 130.
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVANoRet) Then
                    DescuentoNoGlobal = DescuentoNoGlobal + Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.IVANoRet)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA NO RETENIDO ", 452, 130, 0)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.IVANoRet), "#,##0"), 570, 75, 0)

                    cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Sub-Total", 452, 120, 0)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(DescuentoNoGlobal), "#,##0"), 582, 120, 0)
                Else
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Sub-Total", 452, 130, 0)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(DescuentoNoGlobal), "#,##0"), 582, 130, 0)
                End If


                ' The label is built from the rate, for example "Menos 19% IVA RETENIDO", and the
                ' retained-tax sum follows it.
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Menos " & Format(v_IVA, f_IVA) & " IVA RETENIDO", 435, 110, 0)
                If Not total.ToString = "" Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(total.ToString), "#,##0"), 582, 110, 0)
                Else
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0"), 582, 110, 0)
                End If

                cb11.SetFontAndSize(TBF14, 8)
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal), "#,##0"), 570, 45, 0)
                Else
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Convert.ToDecimal("0"), 570, 45, 0)
                End If
            Else
                ' Without retained taxes the plain layout is used, and MontoNF adds a non-billable
                ' amount row at y 35 when present.
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "NETO", 450, 90, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto) Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntNeto), "#,##0"), 570, 90, 0)
                End If
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "IVA " & Format(v_IVA, f_IVA), 450, 70, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.IVA) Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.IVA), "#,##0"), 570, 70, 0)  'valor IVA
                End If
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "EXENTO", 450, 60, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntExe) Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.Encabezado.Totales.MntExe), "#,##0"), 570, 60, 0) 'valor exento
                End If
                cb11.SetFontAndSize(TBF14, 8)
                cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "TOTAL", 450, 45, 0)
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal) Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MntTotal), "#,##0"), 570, 45, 0)
                End If
                If Not IsNothing(_clsDocumentoDTE.Item.encabezado.Totales.MontoNF) Then
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "Monto no Facturable", 435, 35, 0)
                    cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(_clsDocumentoDTE.Item.encabezado.Totales.MontoNF), "#,##0"), 570, 35, 0)
                End If
            End If

        End If
        '------------------------------------------------------------------------------------

        ''GUIA ELECTRONICA''''''''''''''''''''''''
        If sTipoDoc = 52 Then
            Dim MarcaTraslao As String = ""
            Dim TR_RUT_ag As String = ""
            cb11.SetFontAndSize(TBF14, 8)
            ' The reasons of the 801 and 802 references are joined by three spaces, and either may
            ' be empty.
            cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, TR_ImpRef_801 & "   " & TR_ImpRef_802, 465, 635, 0)
            cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "VALOR TOTAL   ", 450, 90, 0)
            cb11.SetFontAndSize(TBF14, 8)
            ' VALOR TOTAL is the detail-line sum from SubTotal; Totales is not read for type 52.
            cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, Format(Convert.ToDecimal(ImpTotal), "#,##0"), 556, 90, 0)
            cb11.SetFontAndSize(TBF14, 8)
            cb11.ShowTextAligned(PdfContentByte.ALIGN_LEFT, "PESO KG.     : ", 250, 90, 0)  'Peso en kg
            ' PesoKG is the reason text of the PT reference, printed unformatted.
            cb11.ShowTextAligned(PdfContentByte.ALIGN_RIGHT, PesoKG, 310, 90, 0)

            Dim TipoTrans As String = ""
            ' IndTraslado's enum name with "Item" removed gives its number, so Item5 becomes 5.
            Dim Valor As Integer = CInt(Val(Replace(_clsDocumentoDTE.Item.Encabezado.IdDoc.IndTraslado.ToString, "Item", "")))
        End If

        ' Balances the BeginText above. iText checks that begin/end text operators are balanced
        ' when the page is finished.
        cb11.EndText()

        ' Closing the document completes the PDF in MSDocumento, so ToArray has to come after it.
        copyDocument.Close()
        PDFArray = MSDocumento.ToArray()
        Writer.Close()
        Finally
            ' Runs on success and on failure alike, releasing the template file.
            Reader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a borderless cell with 1-point padding and a fixed 8-point height, so rows don't grow
    ''' with their text. Colspan is set only above 1, which leaves the default single column
    ''' otherwise.
    ''' </summary>
    Function Celda(ByVal Dato As String, ByVal _Font As Font, ByVal colspan As Integer, ByVal alineacion As Integer) As PdfPCell
        Dim _Celda As New PdfPCell()
        _Celda = New PdfPCell(New Phrase(Dato, _Font))
        If colspan > 1 Then
            _Celda.Colspan = colspan
        End If
        _Celda.HorizontalAlignment = alineacion
        _Celda.BorderWidth = 0
        _Celda.BorderColorBottom = BaseColor.WHITE
        _Celda.BorderWidthBottom = 0

        _Celda.PaddingBottom = 1
        _Celda.PaddingTop = 1
        _Celda.FixedHeight = 8
        Return _Celda
    End Function

    ''' <summary>
    ''' Val reads the leading digits of the code, so "801" gives 801. A non-numeric code gives 0,
    ''' which matches no case and returns an empty string, as does any number not listed.
    ''' </summary>
    Function Descripcion_Referencia(ByVal TipoDoc As String) As String
        'Coloca la referencia
        Dim docum1 As String = ""

        Select Case Val(TipoDoc)

            Case 103
                docum1 = "LIQUIDACION"
            Case 110
                docum1 = "FACTURA EXPORTACIÓN ELECTRONICA"
            Case 111
                docum1 = "NOTA DÉBITO EXPORTACIÓN ELECTRÓNICA"
            Case 112
                docum1 = "NOTA CRÉDITO EXPORTACIÓN ELECTRÓNICA"
            Case 30
                docum1 = "FACTURA"
            Case 32
                docum1 = "FACTURA NO AFECTA O EXENTA"
            Case 33
                docum1 = "FACTURA ELECTRÓNICA"
            Case 34
                docum1 = "FACTURA NO AFECTA O EXENTA ELECTRÓNICA"
            Case 35
                docum1 = "BOLETA"
            Case 38
                docum1 = "BOLETA EXENTA"
            Case 39
                docum1 = "BOLETA ELECTRÓNICA"
            Case 40
                docum1 = "LIQUIDACION FACTURA"
            Case 41
                docum1 = "BOLETA EXENTA ELECTRÓNICA"
            Case 43
                docum1 = "LIQUIDACION FACTURA ELECTRÓNICA"
            Case 45
                docum1 = "FACTURA DE COMPRA"
            Case 46
                docum1 = "FACTURA DE COMPRA ELECTRÓNICA"
            Case 50
                docum1 = "GUÍA DE DESPACHO"
            Case 52
                docum1 = "GUÍA DE DESPACHO ELECTRÓNICA"
            Case 55
                docum1 = "NOTA DE DÉBITO"
            Case 56
                docum1 = "NOTA DE DÉBITO ELECTRÓNICA"
            Case 60
                docum1 = "NOTA DE CRÉDITO"
            Case 61
                docum1 = "NOTA DE CRÉDITO ELECTRÓNICA"
            Case 801
                docum1 = "ORDEN DE COMPRA"
            Case 802
                docum1 = "NOTA DE PEDIDO"
            Case 803
                docum1 = "CONTRATO"
            Case 804
                docum1 = "RESOLUCIÓN"
            Case 805
                docum1 = "PROCESO CHILECOMPRA"
            Case 806
                docum1 = "FICHA CHILECOMPRA"
            Case 807
                docum1 = "DUS"
            Case 808
                docum1 = "B/L (Conocimiento de embarque)"
            Case 809
                docum1 = "AWB (Air Will Bill)"
            Case 810
                docum1 = "MIC/DTA"
            Case 811
                docum1 = "CARTA DE PORTE"
            Case 812
                docum1 = "RESOLICIÓN DEL SNA"
            Case 813
                docum1 = "PASAPORTE"
            Case 814
                docum1 = "CERTIFICADO DE DEPÓSITO"
            Case 815
                docum1 = "VALE DE PRENDA"
        End Select
        Descripcion_Referencia = docum1
    End Function

    ''' <summary>
    ''' Concatenates, with no separator, the RazonRef of every non-numeric reference whose TpoDocRef
    ''' equals Ref. Numeric codes are skipped even when equal. Here = honours Option Compare Text,
    ''' so Ref "cv" matches "CV". Returns "" when nothing matches.
    ''' </summary>
    Private Function Buscar_Referencia(ByVal _clsDocumentoDTE As xsdDTE_V10.DTEDefType, ByVal Ref As String) As String
        Dim i As Object
        Dim temp_Ref As String = ""
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then

            For i = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1
                If Not IsNothing(_clsDocumentoDTE.Item.Referencia(i)) Then
                    If Not (IsNumeric(_clsDocumentoDTE.Item.Referencia(i).TpoDocRef)) Then

                        If _clsDocumentoDTE.Item.Referencia(i).TpoDocRef = Ref Then
                            temp_Ref = temp_Ref & _clsDocumentoDTE.Item.Referencia(i).RazonRef
                        End If

                    End If
                End If
            Next
        End If
        Return temp_Ref
    End Function

    ''' <summary>
    ''' Builds a borderless cell with white border colours and the library's default padding. Unlike
    ''' Celda it sets no fixed height, so long values wrap and the row grows.
    ''' </summary>
    Private Function Pone_Celda(ByVal Dato As String, ByVal fonts As Font, ByVal alinea As Integer) As PdfPCell
        Dim celda As New PdfPCell(New Phrase(Dato, fonts))
        celda.HorizontalAlignment = alinea
        celda.BorderColor = BaseColor.WHITE
        celda.BorderWidth = 0
        celda.BorderColorBottom = BaseColor.WHITE
        celda.BorderWidthBottom = 0
        Return celda
    End Function
End Class
