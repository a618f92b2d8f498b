' Stand-in for iTextSharp 5's iTextSharp.text.pdf.BarcodeQRCode (iTextSharp 5 is not served and
' iTextSharp.LGPLv2.Core has no QR code): only the members Genara_QR calls. ZXing.Net encodes the
' text; GetImage turns its module matrix into a grey image of iTextSharp.LGPLv2.Core.
Imports System.Collections.Generic
Imports ZXing
Imports ZXing.QrCode

Namespace iTextSharp.text.pdf
    Public Class BarcodeQRCode
        Private ReadOnly _Matriz As Common.BitMatrix

        ''' <summary>
        ''' Encodes the text at once. The matrix takes the asked width and height, or the code's
        ''' own size with its quiet zone when that is larger.
        ''' </summary>
        Public Sub New(ByVal content As String, ByVal width As Integer, ByVal height As Integer, ByVal hints As IDictionary(Of EncodeHintType, Object))
            _Matriz = New QRCodeWriter().encode(content, BarcodeFormat.QR_CODE, width, height, hints)
        End Sub

        ''' <summary>
        ''' One grey pixel a matrix cell: 0 where the code is dark, 255 where it is light.
        ''' </summary>
        Public Function GetImage() As iTextSharp.text.Image
            Dim ancho As Integer = _Matriz.Width
            Dim alto As Integer = _Matriz.Height
            Dim datos(ancho * alto - 1) As Byte
            For y As Integer = 0 To alto - 1
                For x As Integer = 0 To ancho - 1
                    If Not _Matriz(x, y) Then datos(y * ancho + x) = 255
                Next
            Next
            Return iTextSharp.text.Image.GetInstance(ancho, alto, 1, 8, datos)
        End Function
    End Class
End Namespace
