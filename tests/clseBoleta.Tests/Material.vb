Imports System.Diagnostics
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' What the tests make at run time: a self-signed certificate (.pfx), a CAF with its own key,
''' and the CAF.xml folio table.
''' No key is kept in the repository.
''' </summary>
Public Class Material
    Public Const RutEmisor As String = "76123456-0"
    Public Const ClavePfx As String = "clave prueba"

    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "eboleta-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Carpeta)
    End Sub

    Public Function OpenSsl(ByVal args As String) As String
        Using p = Process.Start(New ProcessStartInfo("openssl", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = Carpeta})
            Dim salida = p.StandardOutput.ReadToEnd()
            Dim errores = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("openssl " & args & ": " & errores)
            Return salida
        End Using
    End Function

    ''' <summary>Self-signed certificate with its key in a .pfx that Mono reads (3DES, SHA1 MAC).</summary>
    Public Function Certificado() As String
        OpenSsl("req -x509 -newkey rsa:2048 -nodes -keyout firma.key -out firma.crt -days 30 -subj ""/CN=Firmante Prueba""")
        OpenSsl("pkcs12 -export -out firma.pfx -inkey firma.key -in firma.crt -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout ""pass:" & ClavePfx & """")
        Return Path.Combine(Carpeta, "firma.pfx")
    End Function

    ''' <summary>The password as the classes take it: encrypted by Conection.Criptografia.</summary>
    Public Shared Function ClaveEncriptada() As String
        Dim c As New Conection.Criptografia
        c.Dato_DesEncriptado = ClavePfx
        Return c.Dato_Encriptado
    End Function

    Public LlavePrivadaCaf As String
    Public PublicaCaf As RSAParameters

    ''' <summary>
    ''' A CAF for folios desde..hasta of a type: its key pair made by openssl (PKCS#8 PEM, as the
    ''' folio table keeps it), DA signed by a throwaway authority key. Returns the CAF XML.
    ''' </summary>
    Public Function Caf(ByVal tipo As Integer, ByVal desde As Integer, ByVal hasta As Integer) As String
        OpenSsl("genpkey -algorithm RSA -pkeyopt rsa_keygen_bits:1024 -out caf.key")
        LlavePrivadaCaf = File.ReadAllText(Path.Combine(Carpeta, "caf.key"))
        Dim hexM = OpenSsl("rsa -in caf.key -noout -modulus").Trim().Replace("Modulus=", "")
        Dim m(hexM.Length \ 2 - 1) As Byte
        For i = 0 To m.Length - 1
            m(i) = Convert.ToByte(hexM.Substring(i * 2, 2), 16)
        Next
        PublicaCaf = New RSAParameters With {.Modulus = m, .Exponent = New Byte() {1, 0, 1}}
        Dim da = "<DA><RE>" & RutEmisor & "</RE><RS>EMPRESA PRUEBA</RS><TD>" & tipo & "</TD><RNG><D>" & desde & "</D><H>" & hasta &
                 "</H></RNG><FA>2026-01-05</FA><RSAPK><M>" & Convert.ToBase64String(m) & "</M><E>AQAB</E></RSAPK><IDK>100</IDK></DA>"
        Dim frma As Byte()
        Using autoridad As New RSACryptoServiceProvider(1024)
            frma = autoridad.SignData(Encoding.GetEncoding("ISO-8859-1").GetBytes(da), "SHA1")
        End Using
        Return "<CAF version=""1.0"">" & da & "<FRMA algoritmo=""SHA1withRSA"">" & Convert.ToBase64String(frma) & "</FRMA></CAF>"
    End Function

    ''' <summary>The folio table CAF.xml the way the folio request service writes it.</summary>
    Public Sub TablaCaf(ByVal tipo As Integer, ByVal desde As Integer, ByVal hasta As Integer)
        Dim xmlCaf = Caf(tipo, desde, hasta)
        Dim dt As New DataTable("XMLCAF")
        For Each c In {"DTET_Tipo_Documento", "CAF_Folio_Inicio", "CAF_Folio_Termino", "CAF_Folio_Disponible", "CAF_XML", "CAF_PrivateKey", "CAF_Fecha_Autorizacion", "CAF_Fecha_Vencimiento"}
            dt.Columns.Add(c, GetType(String))
        Next
        dt.Rows.Add(tipo, Format(desde, "0000000000"), Format(hasta, "0000000000"), desde, xmlCaf, LlavePrivadaCaf, "2026-01-05", Format(Now.AddMonths(6), "yyyy-MM-dd"))
        dt.WriteXml(Path.Combine(Carpeta, "CAF.xml"))
    End Sub

    Public Function VerificaConCaf(ByVal datos As String, ByVal firma As Byte()) As Boolean
        Using rsa As New RSACryptoServiceProvider()
            rsa.ImportParameters(PublicaCaf)
            Return rsa.VerifyData(Encoding.GetEncoding("ISO-8859-1").GetBytes(datos), "SHA1", firma)
        End Using
    End Function
End Class
