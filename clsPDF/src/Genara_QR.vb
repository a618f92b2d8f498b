' Builds a small receipt-style PDF in memory that shows a QR code for the text in Text_CodigoQR,
' with title lines above and instruction lines below. GenerarPDFConQR lays the content out in a
' three-column table, mostly through Celda, then sizes the page to the table. It writes the PDF to
' a MemoryStream and stores the bytes in PDFArray. Text_CodigoQR must be set before the call, and
' PDFArray holds the result once the call returns.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Public Class Genara_QR
    Private _PDFArray As Byte()
    Private _Text_CodigoQR As String
    Public Property PDFArray() As Byte()
        Get
            Return _PDFArray
        End Get
        Set(ByVal value As Byte())
            _PDFArray = value
        End Set
    End Property
    Public Property Text_CodigoQR As String
        Get
            Return _Text_CodigoQR
        End Get
        Set(value As String)
            _Text_CodigoQR = value
        End Set
    End Property

    Public Sub GenerarPDFConQR()
        ' The QR code is requested at 160 by 160, the same width as the table's middle column.
        Dim qrcode As New BarcodeQRCode(_Text_CodigoQR, 160, 160, Nothing)
        Dim qrcodeImage As iTextSharp.text.Image = qrcode.GetImage()

        Dim document As Document
        Dim writer As PdfWriter

        Dim ms As New MemoryStream

        'Table codigo QR 
        '==================================================

        Dim fTitulo As Font = New Font(Font.HELVETICA, 7)
        Dim fTitulo2 As Font = New Font(Font.HELVETICA, 12)
        Dim fReferencia As Font = New Font(Font.HELVETICA, 7, Font.UNDERLINE)

        Dim CodeQR As PdfPCell
        Dim TableResult As PdfPTable

        'Creación table 
        TableResult = New PdfPTable(3)
        TableResult.LockedWidth = True : TableResult.TotalWidth = 200
        ' These are relative widths that add up to the locked total of 200, so the columns come
        ' out as exactly 20, 160 and 20 points.
        TableResult.SetWidths(New Single() {20, 160, 20})

        'Agregamos las celdas a nuestra tabla
        'Fila 1 
        TableResult.AddCell(Celda("HOTEL EJEMPLO", fTitulo2, 3, 1))
        TableResult.AddCell(Celda("COMPROBANTE DE RESERVA", fReferencia, 3, 1))
        ' This blank single cell fills the first column, so the QR cell added next lands in the
        ' 160-point middle column.
        TableResult.AddCell(Celda(" ", fTitulo, 1, 1))

        'Fila 2 
        CodeQR = New PdfPCell()
        CodeQR.Colspan = 1 : CodeQR.HorizontalAlignment = 1 : CodeQR.VerticalAlignment = 1 : CodeQR.BorderWidth = 0
        CodeQR.BorderColorBottom = iTextSharp.text.BaseColor.WHITE : CodeQR.BorderWidthBottom = 2.0F
        ' The final True lets the line leading change, so the row grows to fit the image height.
        CodeQR.AddElement(New Chunk(qrcodeImage, 0, 0, True))

        TableResult.AddCell(CodeQR)

        'Fila 3 
        TableResult.AddCell(Celda(" ", fTitulo, 3, 1))
        TableResult.AddCell(Celda("Presente este código al llegar ", fTitulo, 3, 1))
        TableResult.AddCell(Celda("o cuando se lo soliciten", fTitulo, 3, 1))
        TableResult.AddCell(Celda("--------------------------------------------", fTitulo, 3, 1))
        TableResult.AddCell(Celda("Gracias por su visita", fTitulo, 3, 1))

        ' Because the width is locked, TotalHeight is already known here, so the page is the
        ' table's height plus 60.
        document = New Document(New Rectangle(TableResult.TotalWidth, TableResult.TotalHeight + 60), 28, 28, 28, 28)
        writer = PdfWriter.GetInstance(document, ms)

        document.Open()
        document.NewPage()
        document.Add(TableResult)

        writer.Flush()
        document.Close()

        ' The bytes are read only after Close, when the PDF has been fully written.
        PDFArray = ms.ToArray()
        ms.Close()
        writer = Nothing : document = Nothing

    End Sub
    ''' <summary>
    ''' Returns a borderless text cell; an alineacion of 1 centers the text, as in every call here.
    ''' </summary>
    Public Function Celda(ByVal Dato As String, _Font As Font, colspan As Integer, alineacion As Integer) As PdfPCell
        Dim C_Celda As New PdfPCell()
        C_Celda = New PdfPCell(New Phrase(Dato, _Font))
        C_Celda.Colspan = colspan : C_Celda.HorizontalAlignment = alineacion : C_Celda.BorderWidth = 0
        C_Celda.BorderColorBottom = iTextSharp.text.BaseColor.WHITE : C_Celda.BorderWidthBottom = 0F
        Return C_Celda
    End Function
End Class
