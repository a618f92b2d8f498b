' Stand-in for the System.Drawing result of iTextSharp 5's Barcode.CreateDrawingImage: the served
' iTextSharp.LGPLv2.Core draws the same barcode as a SkiaSharp bitmap; SkiaSharp writes it as PNG
' and System.Drawing reads that back for the callers that draw or save a System.Drawing.Image.
Imports SkiaSharp

Namespace iTextSharp.text.pdf
    Public Module BarcodeDrawing
        Public Function DrawingImage(ByVal bitmap As SKBitmap) As System.Drawing.Image
            Using png As SKData = bitmap.Encode(SKEncodedImageFormat.Png, 100)
                Return System.Drawing.Image.FromStream(New System.IO.MemoryStream(png.ToArray()))
            End Using
        End Function
    End Module
End Namespace
