' Produces an RSA signature over a document string, hashed with SHA-1. The caller sets
' Documento_a_Timbrar first and then calls Firmar_TED with a PKCS#8 private key. Tabs and line
' breaks are removed, one fixed company name gets its apostrophe escaped, and the ISO-8859-1 bytes
' of the result are hashed and signed.
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports System.Xml.Serialization



Public Class TimbreCAF

    Private _strDocto As String

    Public WriteOnly Property Documento_a_Timbrar As String
        Set(value As String)
            _strDocto = value
        End Set
    End Property
    Public Function Firmar_TED(ByVal KeyPrivada As String) As Byte()

        Try

            Dim rsaProvider = New RSACryptoServiceProvider()

            ' The signature covers this flattened text, so a verifier must strip tabs, CR and LF
            ' the same way to hash identical bytes.
            _strDocto = Replace(_strDocto, vbTab, "")
            _strDocto = Replace(_strDocto, vbCr, "")
            _strDocto = Replace(_strDocto, vbLf, "")

            _strDocto = Replace(_strDocto, "<RS>EMPRESA D'EJEMPLO SPA</RS>", "<RS>EMPRESA D&apos;EJEMPLO SPA</RS>")
            Dim isoEncoding As Encoding = Encoding.GetEncoding("ISO-8859-1")
            Dim dataToSign As Byte() = isoEncoding.GetBytes(_strDocto)

            Dim PrivatekeyBlob = JavaScience.opensslkey.DecodePkcs8PrivateKey(KeyPrivada)
            rsaProvider = JavaScience.opensslkey.DecodePrivateKeyInfo(PrivatekeyBlob)

            Dim privatekey As String = rsaProvider.ToXmlString(True)

            Dim objSha1 = SHA1.Create()
            Dim hashMethod As String = CryptoConfig.MapNameToOID("SHA1")
            ' SignHash on RSACryptoServiceProvider uses PKCS#1 v1.5 padding with the SHA-1 OID.
            Dim firma As Byte() = rsaProvider.SignHash(objSha1.ComputeHash(dataToSign), hashMethod)
            Dim estadoVerificacion As Boolean = rsaProvider.VerifyHash(objSha1.ComputeHash(dataToSign), hashMethod, firma)
            Return firma

        Catch ex As Exception

            ' Only the message is kept, so the original exception type and stack trace are lost to
            ' the caller.
            Throw New Exception(ex.Message)
        End Try

    End Function

End Class
