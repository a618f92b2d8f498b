' Stand-in for the outside opensslkey helper (namespace JavaScience) that clseBoleta.TimbreCAF calls
' to load a CAF's private key: only the two members called, written from that caller; the ASN.1
' decoding is handed on to BouncyCastle.
Imports System.Security.Cryptography
Imports Org.BouncyCastle.Crypto.Parameters
Imports Org.BouncyCastle.Security

Namespace JavaScience

    Public Class opensslkey

        Private Const PemP8Cabecera As String = "-----BEGIN PRIVATE KEY-----"
        Private Const PemP8Pie As String = "-----END PRIVATE KEY-----"

        ''' <summary>
        ''' Takes PEM text of an unencrypted PKCS#8 private key and returns its DER bytes, or Nothing
        ''' when the text is not such a PEM block.
        ''' </summary>
        Public Shared Function DecodePkcs8PrivateKey(ByVal instr As String) As Byte()
            Dim pem As String = instr.Trim()
            If Not pem.StartsWith(PemP8Cabecera) OrElse Not pem.EndsWith(PemP8Pie) Then Return Nothing
            Dim b64 As String = pem.Substring(PemP8Cabecera.Length, pem.Length - PemP8Cabecera.Length - PemP8Pie.Length)
            Try
                Return Convert.FromBase64String(b64)
            Catch ex As FormatException
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Loads the RSA key held in PKCS#8 PrivateKeyInfo DER bytes; Nothing when they hold none.
        ''' </summary>
        Public Shared Function DecodePrivateKeyInfo(ByVal pkcs8 As Byte()) As RSACryptoServiceProvider
            If pkcs8 Is Nothing Then Return Nothing
            Dim clave = TryCast(PrivateKeyFactory.CreateKey(pkcs8), RsaPrivateCrtKeyParameters)
            If clave Is Nothing Then Return Nothing
            Dim rsa As New RSACryptoServiceProvider()
            rsa.ImportParameters(DotNetUtilities.ToRSAParameters(clave))
            Return rsa
        End Function

    End Class

End Namespace
