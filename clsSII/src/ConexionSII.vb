' Gets an authentication token from the SII seed and token web services using a certificate file.
' AutentificaSII fetches a seed and places it in a getToken document. It signs that document in
' place with SignXmlToken, checks the result with VerificarXMLSignature, and only then sends it to
' the token service. The LOG field records the URLs reached during a call, and any failure is
' rethrown with them in the message.
Option Compare Text


Imports clsSII.SII_Semilla
Imports clsSII.SII_Token

Imports System.Security.Cryptography.X509Certificates

Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography
Imports System.Xml


Public Class ConexionSII

    ''' <summary>
    ''' Cleared at the start of each AutentificaSII call; because it is an instance field, calls
    ''' running at the same time on one object share it.
    ''' </summary>
    Private LOG As String

    ''' <summary>
    ''' Returns the TOKEN text when the reply's ESTADO is "00"; any other state throws with the
    ''' reply's GLOSA text, and every failure reaches the caller wrapped with LOG.
    ''' </summary>
    Public Function AutentificaSII(ByVal urlSemilla As String, ByVal urlToken As String, ByVal pwd As String, ByVal Certificado As String) As String


        LOG = ""

        Try
            Dim sToken As String

            'Obtengo la Semilla
            LOG = LOG & urlSemilla
            Dim doSemilla As New CrSeedService
            doSemilla.Url = urlSemilla
            Dim sSemilla As String = doSemilla.getSeed
            Dim docRta As New XmlDocument
            ' With no resolver, LoadXml does not fetch external DTDs or entities that the reply
            ' refers to.
            docRta.XmlResolver = Nothing

            'Cargo el Xml
            docRta.LoadXml(sSemilla)

            'Leo el tag Semilla
            Dim xmlnsm As New XmlNamespaceManager(docRta.NameTable)
            xmlnsm.AddNamespace("SII", "http://www.sii.cl/XMLSchema")
            ' SEMILLA has no prefix in the path, so it is matched outside the SII namespace; if
            ' any step is missing, InnerText on Nothing throws and the catch wraps it.
            sSemilla = docRta.SelectSingleNode("/SII:RESPUESTA/SII:RESP_BODY/SEMILLA", xmlnsm).InnerText


            'Creo xml y le agrego la semilla leida
            Dim docToken As New XmlDocument
            docToken.XmlResolver = Nothing
            ' The Semilla text in this template is replaced on the next line by the seed read
            ' above.
            docToken.LoadXml("<getToken><item><Semilla>333</Semilla></item></getToken>")
            docToken.SelectSingleNode("/getToken/item/Semilla").InnerText = sSemilla


            'Le firmo el xml de la semilla
            SignXmlToken(docToken, Certificado, pwd, "")

            'Pido el Token
            LOG = LOG & urlToken
            Dim doToken As New GetTokenFromSeedService
            doToken.Url = urlToken
            ' The same string, with an XML declaration in front, is both verified and sent, so the
            ' service receives exactly what passed the check.
            If VerificarXMLSignature("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "utf-8" & Chr(34) & " ?>" & docToken.InnerXml) = True Then
                sToken = doToken.getToken("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "utf-8" & Chr(34) & " ?>" & docToken.InnerXml)
                docToken.LoadXml(sToken)
                If docToken.SelectSingleNode("/SII:RESPUESTA/SII:RESP_HDR/ESTADO", xmlnsm).InnerText = "00" Then
                    sToken = docToken.SelectSingleNode("/SII:RESPUESTA/SII:RESP_BODY/TOKEN", xmlnsm).InnerText
                Else
                    sToken = ""
                    Throw New Exception(docToken.SelectSingleNode("/SII:RESPUESTA/SII:RESP_HDR/GLOSA", xmlnsm).InnerText)
                End If

            Else
                sToken = ""
                Throw New Exception("Firma XML Errorneo (Signature)")
            End If

            Return sToken
        Catch ex As Exception
            ' Only the message is kept; the original exception type and stack trace are not
            ' attached as an inner exception.
            Throw New Exception("LOG --> " & vbNewLine & LOG & vbNewLine & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Signs Doc in place. With an empty s_URI the whole document is covered, and the enveloped
    ''' transform leaves the Signature element out of the digest; any other s_URI references that
    ''' target with no transform.
    ''' </summary>
    Public Sub SignXmlToken(ByVal Doc As XmlDocument, ByVal Certificado As String, ByVal pwd As String, ByVal s_URI As String)

        Dim SignedXml As SignedXml = New SignedXml(Doc)

        Dim sig As Signature = SignedXml.Signature


        Dim refe As Reference = New Reference("")
        If s_URI = "" Then
            Dim p_XmlDsigEnvelopedSignatureTransform As XmlDsigEnvelopedSignatureTransform = New XmlDsigEnvelopedSignatureTransform
            refe.AddTransform(p_XmlDsigEnvelopedSignatureTransform)
        End If

        refe.Uri = s_URI
        refe.DigestMethod = SignedXml.XmlDsigSHA1Url
        sig.SignedInfo.AddReference(refe)

        Dim kif As New KeyInfo
        Dim cxt As X509Certificate2 = Nothing
        Try
            ' Certificado is the path of a certificate file holding the private key, opened with
            ' pwd; MachineKeySet keeps the key in the machine key store.
            cxt = New X509Certificate2(Certificado, pwd, X509KeyStorageFlags.MachineKeySet)
            SignedXml.SigningKey = cxt.PrivateKey
            kif.AddClause(New RSAKeyValue(cxt.PrivateKey))
            kif.AddClause(New KeyInfoX509Data(cxt))
        Catch ex As Exception
            Throw New Exception(ex.Message & vbNewLine & Certificado)
        End Try


        sig.KeyInfo = kif
        SignedXml.SignedInfo.SignatureMethod = "http://www.w3.org/2000/09/xmldsig#rsa-sha1"
        SignedXml.SignedInfo.CanonicalizationMethod = "http://www.w3.org/TR/2001/REC-xml-c14n-20010315"
        SignedXml.ComputeSignature()

        Dim xmlDigitalSignature As System.Xml.XmlElement = SignedXml.GetXml()

        ' These values are rewritten with line breaks every 76 characters. SignatureValue and
        ' KeyInfo lie outside SignedInfo, so the signature still verifies, as the check in
        ' AutentificaSII confirms.
        xmlDigitalSignature.GetElementsByTagName("SignatureValue")(0).InnerText = System.Convert.ToBase64String(System.Convert.FromBase64String(xmlDigitalSignature.GetElementsByTagName("SignatureValue")(0).InnerXml), Base64FormattingOptions.InsertLineBreaks)
        xmlDigitalSignature.GetElementsByTagName("Modulus")(0).InnerText = System.Convert.ToBase64String(System.Convert.FromBase64String(xmlDigitalSignature.GetElementsByTagName("Modulus")(0).InnerXml), Base64FormattingOptions.InsertLineBreaks)
        xmlDigitalSignature.GetElementsByTagName("X509Certificate")(0).InnerText = System.Convert.ToBase64String(System.Convert.FromBase64String(xmlDigitalSignature.GetElementsByTagName("X509Certificate")(0).InnerXml), Base64FormattingOptions.InsertLineBreaks)

        ' ImportNode is needed because AppendChild only accepts nodes owned by Doc; the signature
        ' becomes the root's last child.
        Doc.DocumentElement.AppendChild(Doc.ImportNode(xmlDigitalSignature, True))
        cxt.Reset()


    End Sub


    ''' <summary>
    ''' Whitespace is preserved so the canonical form matches what was signed. The first Signature
    ''' element is checked against the key in its own KeyInfo, so sDoc must contain one.
    ''' </summary>
    Public Function VerificarXMLSignature(ByVal sDoc As String) As Boolean

        Dim Doc As New XmlDocument()
        Doc.PreserveWhitespace = True
        Doc.LoadXml(sDoc)
        Dim SignedXml As New SignedXml(Doc)


        Dim nodeList As XmlNodeList = Doc.GetElementsByTagName("Signature")
        SignedXml.LoadXml(nodeList(0))

        Return SignedXml.CheckSignature()

    End Function

End Class
