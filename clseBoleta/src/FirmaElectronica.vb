' Handles the XML digital signature of electronic invoice documents with an X.509 certificate
' file. Validar_Vcto_Certificado decrypts the stored password through Conection.Criptografia and
' throws a warning message when the certificate is expired or close to expiry. SignXml signs an
' XmlDocument in place, appends the signature to the root element and then checks it with
' VerificarXMLSignature. FormatXMLDoc and FormatXMLDocSignxml write a document out as an
' ISO-8859-1 string with different line layouts.
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml.Serialization
Imports System.Xml
Imports System.IO

Imports Conection


Public Class FirmaElectronica
    ''' <summary>
    ''' Reports only by exception and returns normally when at least NroDias days remain. For
    ''' example, with NroDias 30 and 10 days left it throws the "proximo a vencer" message; with 0
    ''' or fewer days left it throws the expired message.
    ''' </summary>
    Public Shared Sub Validar_Vcto_Certificado(ByVal Certificado As String, ByVal pwd As String, ByVal NroDias As Integer)
        Dim Encri As Conection.Criptografia
        Dim cert As System.Security.Cryptography.X509Certificates.X509Certificate2
        Dim dias As Integer
        Dim Mensaje As String

        Try
            'Paso la clave
            Encri = New Conection.Criptografia
            Encri.Dato_Encriptado = pwd
            ' MachineKeySet keeps the private key in the machine key store rather than in a user
            ' profile.
            cert = New System.Security.Cryptography.X509Certificates.X509Certificate2 _
                                                (Certificado, Encri.Dato_DesEncriptado, X509KeyStorageFlags.MachineKeySet)

            'Diferencia en Días 
            dias = CInt(DateDiff(DateInterval.Day, Now(), cert.NotAfter))

            ' DateDiff counts day boundaries from now to NotAfter, so the value goes negative once
            ' the certificate has expired.
            If dias < NroDias Then
                Mensaje = ""
                If dias < 1 Then
                    Mensaje = "Se informa a usted que el certificado electrónico del Sr(ta) " & cert.GetNameInfo(System.Security.Cryptography.X509Certificates.X509NameType.SimpleName, False) & " usado para la facturación electrónica se encuentra vencido (" & Format(cert.NotBefore, "dd/MM/yyyy") & " al " & Format(cert.NotAfter, "dd/MM/yyyy") & "), como consecuencia las facturas no serán procesadas."
                Else
                    Mensaje = "Se informa a usted que el certificado electrónico del Sr(ta) " & cert.GetNameInfo(System.Security.Cryptography.X509Certificates.X509NameType.SimpleName, False) & " está proximo a vencer el día " & Format(cert.NotAfter, "dd/MM/yyyy") & ", como consecuencia las facturas que se emitan a partir de dicha fecha no serán procesadas."
                End If
                Throw New System.Exception(Mensaje)
            End If
        Catch ex As Exception
            ' Any failure, including the warning above or a wrong password, comes out as a new
            ' Exception carrying only the message.
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Doc is changed in place. Unlike Validar_Vcto_Certificado, this method passes pwd straight to
    ''' the certificate without decrypting it. s_URI selects what the Reference digests.
    ''' </summary>
    Public Shared Sub SignXml(ByRef Doc As XmlDocument, ByVal pwd As String, ByVal s_URI As String, ByVal Certificado As String)
        'Will sign the xml passed with the certificate passed (assuming the
        'URI is intact, which is ok to mostly only sign Documents and full BrokerXml

        'Paso el XmlDocument a un String
        Dim SXML As String = Doc.InnerXml

        'Recargo el XmlDocument
        Dim docTmp As New XmlDocument
        ' Reloading with PreserveWhitespace True keeps the whitespace nodes, so the digest covers
        ' the exact text. Any later change to whitespace in the signed content makes verification
        ' fail.
        Doc.PreserveWhitespace = True
        Doc.LoadXml(SXML)

        Dim sig As New SignedXml(Doc)
        Dim x509 As New X509Certificate2(Certificado, pwd, X509KeyStorageFlags.MachineKeySet)

        'check certificate if expired
        If x509.NotAfter > Now() Then

            ' The key is used only while the certificate is still valid. Otherwise the Else branch
            ' throws a message that shows the validity range.
            sig.SigningKey = x509.PrivateKey
            Dim Reference As Reference
            Dim env As XmlDsigC14NTransform
            Dim Signature As Signature = sig.Signature

            'Normal Signature *****************
            Reference = New Reference("")
            Reference.Uri = s_URI
            ' The only transform added is inclusive C14N; no enveloped-signature transform is
            ' added.
            env = New XmlDsigC14NTransform
            Reference.AddTransform(env)

            'Add the reference to the SignedInfo object.
            Signature.SignedInfo.AddReference(Reference)

            Dim Kinfo As New KeyInfo
            ' KeyInfo carries the RSA key value first and the certificate second, in that order.
            Kinfo.AddClause(New RSAKeyValue(CType(x509.PrivateKey, RSA)))

            'third to add the cert to the signature
            Kinfo.AddClause(New KeyInfoX509Data(x509))


            Signature.KeyInfo = Kinfo

            sig.ComputeSignature()
            'get the xml signature and stick it into our larger xml doc
            Dim xmlDigitalSignature As XmlElement = sig.GetXml()

            ' Aca Agrego el Signature en el Documento Orginal pasado como Parametro 
            xmlDigitalSignature.GetElementsByTagName("SignatureValue")(0).InnerText = _
                        Convert.ToBase64String(Convert.FromBase64String(xmlDigitalSignature.GetElementsByTagName("SignatureValue")(0).InnerXml), Base64FormattingOptions.InsertLineBreaks)

            ' Decoding and re-encoding with InsertLineBreaks wraps the Base64 text into lines
            ' without changing the bytes. SignatureValue, Modulus and X509Certificate all lie
            ' outside SignedInfo, so the wrapping does not break the signature.
            xmlDigitalSignature.GetElementsByTagName("Modulus")(0).InnerText = _
                      Convert.ToBase64String(Convert.FromBase64String(xmlDigitalSignature.GetElementsByTagName("Modulus")(0).InnerXml), Base64FormattingOptions.InsertLineBreaks)

            xmlDigitalSignature.GetElementsByTagName("X509Certificate")(0).InnerText = _
                       Convert.ToBase64String(Convert.FromBase64String(xmlDigitalSignature.GetElementsByTagName("X509Certificate")(0).InnerXml), Base64FormattingOptions.InsertLineBreaks)

            ' ImportNode copies the signature into Doc's context, and it becomes the last child of
            ' the root element.
            Doc.DocumentElement.AppendChild(Doc.ImportNode(xmlDigitalSignature, True))

            'Verifica Codigo INTERNO  Signature
            If VerificarXMLSignature(Doc.InnerXml) = False Then
                ' Verification re-parses Doc.InnerXml and checks the last Signature element.
                Throw New System.Exception("ERROR EN SIGNATURE")
            End If

        Else
            Throw New Exception("Certificado electronico se encuentra vencido(" & Format(x509.NotBefore, "dd/MM/yyyy") & "-" & Format(x509.NotAfter, "dd/MM/yyyy") & ")")
        End If

    End Sub

    ''' <summary>
    ''' Verifies the last Signature element in document order, using the key carried in its own
    ''' KeyInfo. A string with no Signature element leaves Index at -1, and loading that entry fails
    ''' with an exception.
    ''' </summary>
    Public Shared Function VerificarXMLSignature(ByVal sDoc As String) As Boolean
        'To verify that the xml signature is valid
        Dim docTmp As New XmlDocument
        Dim Index As Integer
        Dim List As XmlNodeList

        'Recargo el XmlDocument
        docTmp.PreserveWhitespace = True
        docTmp.LoadXml(sDoc)
        Dim sig As New SignedXml(docTmp)

        List = docTmp.GetElementsByTagName("Signature")
        'Ultimo Signature
        Index = List.Count - 1

        sig.LoadXml(CType(List(Index), XmlElement))

        ' Returns True only if every reference digest and the SignedInfo signature check out.
        Return sig.CheckSignature

    End Function

    ''' <summary>
    ''' Parses the string and writes each element on its own line. Indentation 0 means no indent
    ''' characters are written, so every line starts flush left. Because the document is loaded
    ''' without PreserveWhitespace, insignificant whitespace from the input is dropped.
    ''' </summary>
    Public Shared Function FormatXMLDocSignxml(ByVal doc As String) As String
        Dim xmlDoc As New XmlDocument
        xmlDoc.LoadXml(doc)
        Dim stm As New MemoryStream
        Dim xmlWrite As New XmlTextWriter(stm, System.Text.Encoding.GetEncoding("ISO-8859-1"))
        xmlWrite.Formatting = Formatting.Indented
        xmlWrite.Indentation = 0
        xmlWrite.IndentChar = Chr(10)
        xmlDoc.WriteTo(xmlWrite)
        xmlWrite.Flush()
        xmlWrite.Close()
        Return (ByteArrayToString(stm.ToArray()))
    End Function


    ''' <summary>
    ''' Like FormatXMLDocSignxml, but it takes an XmlDocument directly and indents each nesting
    ''' level with one Chr(13) character.
    ''' </summary>
    Public Shared Function FormatXMLDoc(ByVal xmlDoc As XmlDocument) As String
        Dim stm As New MemoryStream
        Dim xmlWrite As New XmlTextWriter(stm, System.Text.Encoding.GetEncoding("ISO-8859-1"))
        xmlWrite.Formatting = Formatting.Indented
        xmlWrite.Indentation = 1
        xmlWrite.IndentChar = Chr(13)
        xmlDoc.WriteTo(xmlWrite)
        xmlWrite.Flush()
        xmlWrite.Close()
        Return (ByteArrayToString(stm.ToArray()))
    End Function


    ''' <summary>
    ''' Decodes with the same ISO-8859-1 encoding the writers use, so the returned text matches the
    ''' written bytes one to one.
    ''' </summary>
    Private Shared Function ByteArrayToString(ByVal ByteArray() As Byte) As String
        Dim enc As System.Text.Encoding
        enc = System.Text.Encoding.GetEncoding("ISO-8859-1")
        Return (enc.GetString(ByteArray))
    End Function

End Class
