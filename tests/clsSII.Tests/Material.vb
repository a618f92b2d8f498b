Imports System.Diagnostics

''' <summary>
''' What the tests make at run time: a self-signed certificate (.pfx, no key kept in the
''' repository), a signed EnvioDTE, and the services' settings pointed at the SII stand-in.
''' </summary>
Public Class Material
    Implements IDisposable

    ''' <summary>
    ''' Encrypts the .pfx at export and is decrypted by ClaveEncriptada. Tests pass it either plain
    ''' or encrypted depending on the class.
    ''' </summary>
    Public Const ClavePfx As String = "clave prueba"
    Public Const RutEmisor As String = "76123456-0"
    ''' <summary>
    ''' Written into the certificate subject as serialNumber, so services read the sender RUT from
    ''' the certificate.
    ''' </summary>
    Public Const RutEnvia As String = "11111111-1"

    ''' <summary>
    ''' A GUID in the name gives each fixture its own folder. Dispose deletes it with everything in
    ''' it.
    ''' </summary>
    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "clssii-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Starting the server with the fixture makes Sii.Url available to Urls() and to tests that
    ''' build extra URLs.
    ''' </summary>
    Public ReadOnly Sii As New SiiServer.ServidorSII
    Public ReadOnly Pfx As String

    ''' <summary>
    ''' Order matters: the pkcs12 export reads firma.key and firma.crt written by the first call.
    ''' Both run in Carpeta and need openssl on the PATH.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Carpeta)
        OpenSsl("req -x509 -newkey rsa:2048 -nodes -keyout firma.key -out firma.crt -days 30 -subj ""/CN=Firmante Prueba/serialNumber=" & RutEnvia & """")
        ' 3DES key and cert encryption with a SHA1 MAC gives a .pfx format older runtimes can
        ' read.
        OpenSsl("pkcs12 -export -out firma.pfx -inkey firma.key -in firma.crt -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout ""pass:" & ClavePfx & """")
        Pfx = Path.Combine(Carpeta, "firma.pfx")
    End Sub

    ''' <summary>
    ''' stderr is read to its end before WaitForExit, so a process filling the pipe cannot block.
    ''' Any non-zero exit throws with the arguments and openssl's own error text.
    ''' </summary>
    Private Sub OpenSsl(ByVal args As String)
        Using p = Process.Start(New ProcessStartInfo("openssl", args) With {.UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = Carpeta})
            Dim errores = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception("openssl " & args & ": " & errores)
        End Using
    End Sub

    ''' <summary>The password as the classes keep it: encrypted by Conection.Criptografia.</summary>
    Public Shared Function ClaveEncriptada() As String
        Dim c As New Conection.Criptografia
        ' Setting the decrypted value and reading Dato_Encriptado yields the stored form of
        ' ClavePfx.
        c.Dato_DesEncriptado = ClavePfx
        Return c.Dato_Encriptado
    End Function

    ''' <summary>The services' settings (clsSII.Config) with the certification URLs on the stand-in.</summary>
    Public Function Urls() As clsSII.ConfigServicesEnviarDTECertificacion
        ' Every call starts from a new Config's defaults and overrides just these five
        ' certification URLs, all pointing under Sii.Url.
        Dim c = New clsSII.Config().ConfigServices.EnviarDTE.Certificacion
        c.URL_Semilla = Sii.Url & "DTEWS/CrSeed.jws?wsdl"
        c.URL_Token = Sii.Url & "DTEWS/GetTokenFromSeed.jws?wsdl"
        c.URL_Upload = Sii.Url & "cgi_dte/UPL/DTEUpload"
        c.URL_ConsultaSII = Sii.Url & "DTEWS/QueryEstUp.jws?wsdl"
        c.URL_ConsEstadoDTE = Sii.Url & "DTEWS/services/QueryEstDteAv?wsdl"
        Return c
    End Function

    ''' <summary>An EnvioDTE holding one invoice (type 33, folio 7, total 1190), its SetDTE signed.</summary>
    Public Function EnvioDTEFirmado() As String
        ' The document is rebuilt each call, so callers may alter the returned text freely.
        Dim doc As New XmlDocument
        doc.LoadXml("<?xml version=""1.0"" encoding=""ISO-8859-1""?><EnvioDTE xmlns=""http://www.sii.cl/SiiDte"" version=""1.0""><SetDTE ID=""SetDoc"">" &
            "<Caratula version=""1.0""><RutEmisor>" & RutEmisor & "</RutEmisor><RutEnvia>" & RutEnvia & "</RutEnvia><RutReceptor>96543210-1</RutReceptor>" &
            "<FchResol>2014-08-22</FchResol><NroResol>0</NroResol><TmstFirmaEnv>2026-12-14T10:00:00</TmstFirmaEnv><SubTotDTE><TpoDTE>33</TpoDTE><NroDTE>1</NroDTE></SubTotDTE></Caratula>" &
            "<DTE version=""1.0""><Documento ID=""F7T33""><Encabezado><IdDoc><TipoDTE>33</TipoDTE><Folio>7</Folio><FchEmis>2026-12-14</FchEmis></IdDoc>" &
            "<Emisor><RUTEmisor>" & RutEmisor & "</RUTEmisor><RznSoc>EMPRESA PRUEBA</RznSoc><GiroEmis>VENTAS</GiroEmis><Acteco>123456</Acteco><DirOrigen>CALLE 1</DirOrigen><CmnaOrigen>SANTIAGO</CmnaOrigen></Emisor>" &
            "<Receptor><RUTRecep>96543210-1</RUTRecep><RznSocRecep>CLIENTE</RznSocRecep><GiroRecep>COMPRAS</GiroRecep><DirRecep>CALLE 2</DirRecep><CmnaRecep>SANTIAGO</CmnaRecep></Receptor>" &
            "<Totales><MntNeto>1000</MntNeto><TasaIVA>19</TasaIVA><IVA>190</IVA><MntTotal>1190</MntTotal></Totales></Encabezado>" &
            "<Detalle><NroLinDet>1</NroLinDet><NmbItem>ARTICULO</NmbItem><QtyItem>1</QtyItem><PrcItem>1000</PrcItem><MontoItem>1000</MontoItem></Detalle>" &
            "</Documento></DTE></SetDTE></EnvioDTE>")
        ' "#SetDoc" points at the SetDTE's ID attribute, so the signature covers the whole SetDTE,
        ' including Folio 7.
        clsSII.FirmaElectronica.SignXml(doc, ClavePfx, "#SetDoc", Pfx)
        Return doc.InnerXml
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Sii.Dispose()
        ' The server is disposed before the folder is deleted recursively.
        Directory.Delete(Carpeta, True)
    End Sub
End Class
