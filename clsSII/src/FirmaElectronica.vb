' Signs XML documents with the RSA key of a password-protected certificate file, checks how long
' that certificate remains valid, and verifies the resulting signatures. SignXml reloads the
' document with whitespace preserved and signs the referenced content with RSA-SHA1 and SHA1
' digests over canonical XML. It then wraps the base64 values, appends the Signature element to
' the root and checks the result through VerificarXMLSignature. firmarDocumentoXml signs the same
' way but skips the expiry check, the reload, the line wrapping and the verification. The two
' formatting functions serialize a document to ISO-8859-1 text with line-break indentation.
Imports System.Xml
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography


Public Class FirmaElectronica


    ''' <summary>
    ''' Returns normally when the certificate has at least NroDias days left and otherwise throws,
    ''' with the Spanish text as the message callers show. Example: with NroDias 30 and NotAfter 10
    ''' days ahead, 10 &lt; 30 and 10 &gt;= 1, so the "about to expire" text is thrown; with
    ''' NotAfter one day past, -1 &lt; 1 gives the expired text.
    ''' </summary>
    Shared Sub Validar_Vcto_Certificado(ByVal Certificado As String, ByVal pwd As String, ByVal NroDias As Integer)

        Try

            Dim c As New Conection.Criptografia
            ' The password goes through c, and the value read back from Dato_DesEncriptado is what
            ' opens the certificate file.
            c.Dato_Encriptado = pwd

            ' ESTA INSTRUCCION X509KeyStorageFlags.MachineKeySet, SE AGREGA PORQUE TUVE PROBLEMA CON EL IIS DEL SERVIDOR WEB, 
            ' SIN ESTO EL IIS NO PERMITE LEER LA LLAVE PRIVADA DEL CERTIFICADOS. OCURRE COMO QUE QUIEN GENERA LOS CERTIFICADOS 
            ' PONE EN FALSO FLAGKEYEXPORTABLE, DAN POR SUPUESTO QUE NO ES EXPORTABLE LA LLAVE PRIVADA
            Dim objCertFirma As New X509Certificate2(Certificado, c.Dato_DesEncriptado, X509KeyStorageFlags.MachineKeySet)
            ' DateDiff by day counts day boundaries from now to NotAfter, so it is zero or
            ' negative once the certificate has expired.
            Dim Nro_Dias_Vencimiento As Integer = DateDiff(DateInterval.Day, Now(), objCertFirma.NotAfter)

            Dim strMsg As String
            If Nro_Dias_Vencimiento < NroDias Then

                strMsg = ""
                If Nro_Dias_Vencimiento < 1 Then
                    strMsg = "Se informa a usted que el certificado electrónico del Sr(ta) " & objCertFirma.GetNameInfo(X509NameType.SimpleName, False) & " usado para la facturación electrónica se encuentra vencido (" & Format(objCertFirma.NotBefore, "dd/MM/yyyy") & " al " & Format(objCertFirma.NotAfter, "dd/MM/yyyy") & "), como consecuencia las facturas no serán procesadas."
                Else
                    strMsg = "Se informa a usted que el certificado electrónico del Sr(ta) " & objCertFirma.GetNameInfo(X509NameType.SimpleName, False) & " está proximo a vencer el día " & Format(objCertFirma.NotAfter, "dd/MM/yyyy") & ", como consecuencia las facturas que se emitan a partir de dicha fecha no serán procesadas."
                End If

                Throw New Exception(strMsg)
            End If


        Catch ex As Exception
            ' Only the message is carried over, so the warnings above and load failures such as a
            ' wrong password both reach the caller as a plain Exception with that text.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' s_URI selects what is signed, for example "#F1" for the element whose ID attribute is F1.
    ''' Doc is changed in place and ends with the Signature as its root's last child.
    ''' </summary>
    Shared Sub SignXml(ByRef Doc As XmlDocument, ByVal pwd As String, ByVal s_URI As String, ByVal Certificado As String)

        Dim sDoc As String = Doc.InnerXml
        Dim myXmlDocument As New XmlDocument()

        ' Reloading the same text with PreserveWhitespace on keeps the whitespace nodes, so the
        ' digest, the appended signature and the later verification, which also preserves
        ' whitespace, all see the same nodes.
        Doc.PreserveWhitespace = True
        Doc.LoadXml(sDoc)

        Dim SignedXml As New SignedXml(Doc)

        ' ESTA INSTRUCCION X509KeyStorageFlags.MachineKeySet, SE AGREGA PORQUE TUVE PROBLEMA CON EL IIS DEL SERVIDOR WEB, 
        ' SIN ESTO EL IIS NO PERMITE LEER LA LLAVE PRIVADA DEL CERTIFICADOS. OCURRE COMO QUE QUIEN GENERA LOS CERTIFICADOS 
        ' PONE EN FALSO FLAGKEYEXPORTABLE, DAN POR SUPUESTO QUE NO ES EXPORTABLE LA LLAVE PRIVADA
        Dim objCertFirma As New X509Certificate2(Certificado, pwd, X509KeyStorageFlags.MachineKeySet)

        ' Signing only goes ahead while NotAfter lies in the future; otherwise the exception in
        ' the Else branch reports the validity range.
        If objCertFirma.NotAfter > Now() Then

            SignedXml.SigningKey = objCertFirma.PrivateKey
            ' The SII takes RSA-SHA1 with SHA1 digests; SignedXml's default on this framework is SHA256.
            SignedXml.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA1Url

            Dim refSignatureCounter As Signature = SignedXml.Signature
            ' The empty URI given to the constructor is replaced at once by s_URI.
            Dim Reference As New Reference("")
            Reference.Uri = s_URI

            ' Canonical XML is applied to the referenced content before its SHA1 digest is taken.
            Dim Transforms As New XmlDsigC14NTransform
            Reference.AddTransform(Transforms)
            Reference.DigestMethod = SignedXml.XmlDsigSHA1Url
            refSignatureCounter.SignedInfo.AddReference(Reference)

            Dim KeyInfo1 As New KeyInfo
            ' KeyInfo carries both the public modulus and exponent and the certificate itself, so
            ' CheckSignature can verify from the signature alone.
            KeyInfo1.AddClause(New RSAKeyValue(CType(objCertFirma.PrivateKey, RSA)))
            KeyInfo1.AddClause(New KeyInfoX509Data(objCertFirma))
            refSignatureCounter.KeyInfo = KeyInfo1

            SignedXml.ComputeSignature()

            Dim XmlDigitalSignature As XmlElement = SignedXml.GetXml()
            ' Each value is decoded and re-encoded with line breaks every 76 characters, so the
            ' bytes are unchanged. SignatureValue, Modulus and X509Certificate lie outside
            ' SignedInfo, so the signature stays valid.
            XmlDigitalSignature.GetElementsByTagName("SignatureValue")(0).InnerText = Convert.ToBase64String(System.Convert.FromBase64String(XmlDigitalSignature.GetElementsByTagName("SignatureValue")(0).InnerXml), Base64FormattingOptions.InsertLineBreaks)
            XmlDigitalSignature.GetElementsByTagName("Modulus")(0).InnerText = Convert.ToBase64String(System.Convert.FromBase64String(XmlDigitalSignature.GetElementsByTagName("Modulus")(0).InnerXml), Base64FormattingOptions.InsertLineBreaks)
            XmlDigitalSignature.GetElementsByTagName("X509Certificate")(0).InnerText = Convert.ToBase64String(System.Convert.FromBase64String(XmlDigitalSignature.GetElementsByTagName("X509Certificate")(0).InnerXml), Base64FormattingOptions.InsertLineBreaks)
            ' GetXml returns an element owned by another document, so it must be imported before
            ' it can be appended to Doc.
            Doc.DocumentElement.AppendChild(Doc.ImportNode(XmlDigitalSignature, True))
            objCertFirma.Reset()

            ' The appended signature is the last Signature element in the document, which is the
            ' one VerificarXMLSignature checks.
            If VerificarXMLSignature(Doc.InnerXml) = False Then
                Throw New Exception("ERROR EN SIGNATURE")
            End If

        Else
            Throw New Exception("Certificado electronico se encuentra vencido(" & Format(objCertFirma.NotBefore, "dd/MM/yyyy") & "-" & Format(objCertFirma.NotAfter, "dd/MM/yyyy") + ")")
        End If
    End Sub

    ''' <summary>
    ''' Takes the same inputs as SignXml and appends an unwrapped signature with no added transform,
    ''' without the expiry check, the reload or the verification.
    ''' </summary>
    Shared Sub firmarDocumentoXml(ByRef xmldocument As XmlDocument, ByVal pwd As String, ByVal referenciaUri As String, ByVal Certificado As String)

        Dim objCertFirma As New X509Certificate2(Certificado, pwd, X509KeyStorageFlags.MachineKeySet)

        Dim signedXml As SignedXml = New SignedXml(xmldocument)
        signedXml.SigningKey = objCertFirma.PrivateKey
        signedXml.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA1Url

        Dim refSignatureCounter As Signature = signedXml.Signature
        Dim reference As Reference = New Reference()
        reference.Uri = referenciaUri
        reference.DigestMethod = SignedXml.XmlDsigSHA1Url
        refSignatureCounter.SignedInfo.AddReference(reference)

        Dim keyInfo As KeyInfo = New KeyInfo()
        keyInfo.AddClause(New RSAKeyValue(CType(objCertFirma.PrivateKey, RSA)))
        keyInfo.AddClause(New KeyInfoX509Data(objCertFirma))
        refSignatureCounter.KeyInfo = keyInfo
        signedXml.ComputeSignature()

        ' Append the signature element to the XML document.
        Dim xmlDigitalSignature As XmlElement = signedXml.GetXml()

        xmldocument.DocumentElement.AppendChild(xmldocument.ImportNode(xmlDigitalSignature, True))
        objCertFirma.Reset()
    End Sub

    ''' <summary>
    ''' Verifies with the key found in the signature's own KeyInfo. A mismatch returns False, but
    ''' text that is not XML or has no Signature element throws instead. When several Signature
    ''' elements exist, for example nested signed documents, only the last in document order is
    ''' checked.
    ''' </summary>
    Shared Function VerificarXMLSignature(ByVal sDoc As String) As Boolean
        Dim MyXmlDocument As New XmlDocument()
        ' Create a new SignedXml object and pass it
        ' the XML document class.
        MyXmlDocument.PreserveWhitespace = True
        ' Whitespace must be kept as at signing time, because dropped whitespace nodes would
        ' change the digest and make CheckSignature fail.
        MyXmlDocument.LoadXml(sDoc)

        Dim SignedXml As New SignedXml(MyXmlDocument)
        Dim Nodetable As XmlNodeList = MyXmlDocument.GetElementsByTagName("Signature")

        ' With no Signature element this is -1, the lookup yields Nothing, and LoadXml throws.
        Dim ultPosition As Integer = Nodetable.Count - 1
        SignedXml.LoadXml(CType(Nodetable(ultPosition), XmlElement))

        Return SignedXml.CheckSignature()

    End Function

    ''' <summary>
    ''' Reparses the text without preserving whitespace and rewrites it so that each element starts
    ''' on its own line with no leading indentation. Indentation 0 makes IndentChar write nothing.
    ''' </summary>
    Shared Function FormatXMLDocSignxml(ByVal doc As String) As String

        Dim xmlDoc2 As New XmlDocument()
        xmlDoc2.LoadXml(doc)
        Dim ms2 As New System.IO.MemoryStream
        Dim xtw2 As New XmlTextWriter(ms2, System.Text.Encoding.GetEncoding("ISO-8859-1"))
        xtw2.Formatting = System.Xml.Formatting.Indented
        xtw2.Indentation = 0
        xtw2.IndentChar = Chr(10)

        xmlDoc2.WriteTo(xtw2)
        xtw2.Flush()
        xtw2.Close()
        Return ByteArrayToString(ms2.ToArray)
    End Function

    ' Utilizado para quitar los tab que trae por defecto el xml object. Los tab los cambia por Hexadecimal 0x0D
    Shared Function FormatXMLDoc(ByVal xmlDoc As XmlDocument) As String
        ' Indentation 1 with a carriage return as IndentChar writes one CR per nesting level after
        ' each line break. For example, an element at depth 2 is preceded by a line break and two
        ' CR characters.
        Dim ms As New System.IO.MemoryStream
        Dim xtw As New XmlTextWriter(ms, System.Text.Encoding.GetEncoding("ISO-8859-1"))

        xtw.Formatting = System.Xml.Formatting.Indented
        xtw.Indentation = 1
        xtw.IndentChar = Chr(13)
        xmlDoc.WriteTo(xtw)
        xtw.Flush()
        xtw.Close()
        Return ByteArrayToString(ms.ToArray)
    End Function

    ''' <summary>
    ''' Uses the same ISO-8859-1 encoding as the writers, so each byte becomes one character.
    ''' Latin-1 has no byte-order mark, so the text starts directly with the XML.
    ''' </summary>
    Private Shared Function ByteArrayToString(ByVal ByteArray() As Byte) As String
        Dim unicode As System.Text.Encoding
        unicode = System.Text.Encoding.GetEncoding("ISO-8859-1")
        Return unicode.GetString(ByteArray)
    End Function

End Class
