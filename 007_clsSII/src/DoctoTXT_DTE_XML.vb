Imports System.Xml

''' <summary>
''' Turns a client's document other than a boleta (factura 33, 34, guía 52, notas 56/61 ...) into a
''' signed DTE: the TXT records GeneraDTETXT writes (ENC, ACT, IMP, DET, ITEM, REF, DESCG) or a DTE
''' in XML; the folio and CAF come from DirectorioCaf\CAF.xml, the TED is signed with the CAF key,
''' the DTE with the certificate. It is written to DirectorioDTE (and DirectorioCopia) as
''' DTE_tipo_folio.XML, the same way DTEBoletaXML writes boletas, and returned as text.
''' </summary>
Public Class DoctoTXT_DTE_XML
    Private Const NS_SII As String = "http://www.sii.cl/SiiDte"
    Private ReadOnly S As XNamespace = NS_SII
    Private _TipoDocto As Integer
    Private _FolioSII As Integer
    Private _DirectorioCaf, _DirectorioDTE, _DirectorioCopia, _Certificado, _ClaveCertificado, _ArchivoLog, _DIR_ESQUEMAS As String

    Public WriteOnly Property DIR_ESQUEMAS() As String
        Set(ByVal value As String)
            _DIR_ESQUEMAS = value
        End Set
    End Property
    Public WriteOnly Property DirectorioCaf() As String
        Set(ByVal value As String)
            _DirectorioCaf = value
        End Set
    End Property
    Public WriteOnly Property DirectorioDTE() As String
        Set(ByVal value As String)
            _DirectorioDTE = value
        End Set
    End Property
    Public WriteOnly Property DirectorioCopia() As String
        Set(ByVal value As String)
            _DirectorioCopia = value
        End Set
    End Property
    Public WriteOnly Property Certificado() As String
        Set(ByVal value As String)
            _Certificado = value
        End Set
    End Property
    ''' <summary>The certificate's password as Conection.Criptografia encrypts it.</summary>
    Public WriteOnly Property ClaveCertificado() As String
        Set(ByVal value As String)
            _ClaveCertificado = value
        End Set
    End Property
    Public WriteOnly Property ArchivoLog() As String
        Set(ByVal value As String)
            _ArchivoLog = value
        End Set
    End Property
    Public ReadOnly Property TipoDocto() As Integer
        Get
            Return _TipoDocto
        End Get
    End Property
    Public ReadOnly Property FolioSII() As Integer
        Get
            Return _FolioSII
        End Get
    End Property

    Public Function ProcesarDocumentos(ByVal txtArchivo As String, ByVal TipoArchivo As String) As String
        Dim doc As XElement
        If TipoArchivo = "TXT" Then
            doc = Leer_TXT(txtArchivo)
        ElseIf TipoArchivo = "XML" Then
            doc = XElement.Parse(txtArchivo)
            For Each el In doc.DescendantsAndSelf()
                el.Name = S + el.Name.LocalName
            Next
            doc.Descendants(S + "TED").Remove()
            doc.Descendants(S + "TmstFirma").Remove()
        Else
            Throw New Exception("Formato de archivo no soportado: " & TipoArchivo)
        End If
        Dim Documento = doc.Element(S + "Documento")
        Dim Enc = Documento.Element(S + "Encabezado")
        Dim IdDoc = Enc.Element(S + "IdDoc")
        _TipoDocto = CInt(IdDoc.Element(S + "TipoDTE"))
        Dim caf As New XmlDocument, llave As String = ""
        _FolioSII = Buscar_Folio(_TipoDocto, CInt(Val(CStr(IdDoc.Element(S + "Folio")))), caf, llave)
        IdDoc.Element(S + "Folio").Value = _FolioSII
        Documento.SetAttributeValue("ID", "F" & _FolioSII & "T" & _TipoDocto)

        ' TED: the document's key data with the CAF, signed SHA1withRSA by the CAF's private key.
        Dim Receptor = Enc.Element(S + "Receptor")
        Dim DD As New XElement(S + "DD", E("RE", Enc.Element(S + "Emisor").Element(S + "RUTEmisor")), E("TD", _TipoDocto), E("F", _FolioSII),
                               E("FE", IdDoc.Element(S + "FchEmis")), E("RR", Receptor.Element(S + "RUTRecep")),
                               E("RSR", Left(CStr(Receptor.Element(S + "RznSocRecep")), 40)), E("MNT", Enc.Element(S + "Totales").Element(S + "MntTotal")),
                               E("IT1", Left(CStr(Documento.Element(S + "Detalle").Element(S + "NmbItem")), 40)),
                               XElement.Parse(caf.DocumentElement.OuterXml.Replace("<CAF ", "<CAF xmlns=""" & NS_SII & """ ")), E("TSTED", Format(Now, "yyyy-MM-ddTHH:mm:ss")))
        DD.Element(S + "CAF").Attribute("xmlns").Remove() ' CAF keeps the namespace, without a declaration of its own: DD is written as it is signed
        Dim textoDD = DD.ToString(SaveOptions.DisableFormatting).Replace(" xmlns=""" & NS_SII & """", "")
        Dim rsa = JavaScience.opensslkey.DecodePrivateKeyInfo(JavaScience.opensslkey.DecodePkcs8PrivateKey(llave))
        Dim frmt = rsa.SignData(System.Text.Encoding.GetEncoding("ISO-8859-1").GetBytes(textoDD), "SHA1")
        Documento.Add(New XElement(S + "TED", New XAttribute("version", "1.0"), DD, New XElement(S + "FRMT", New XAttribute("algoritmo", "SHA1withRSA"), Convert.ToBase64String(frmt))),
                      E("TmstFirma", Format(Now, "yyyy-MM-ddTHH:mm:ss")))

        Dim xmlDTE As New XmlDocument With {.PreserveWhitespace = True}
        xmlDTE.LoadXml("<?xml version=""1.0"" encoding=""ISO-8859-1""?>" & doc.ToString(SaveOptions.DisableFormatting))
        Dim clave As New Conection.Criptografia
        clave.Dato_Encriptado = _ClaveCertificado
        FirmaElectronica.SignXml(xmlDTE, clave.Dato_DesEncriptado, "#F" & _FolioSII & "T" & _TipoDocto, _Certificado)

        For Each carpeta In {_DirectorioDTE, _DirectorioCopia}
            If carpeta <> "" Then
                IO.File.WriteAllText(carpeta & "\DTE_" & _TipoDocto & "_" & Format(_FolioSII, "000000000") & ".XML", xmlDTE.OuterXml, System.Text.Encoding.GetEncoding("ISO-8859-1"))
            End If
        Next
        Return xmlDTE.OuterXml
    End Function

    Private Function E(ByVal nombre As String, ByVal valor As Object) As XElement
        If TypeOf valor Is XElement Then valor = CType(valor, XElement).Value
        If valor Is Nothing OrElse Trim(CStr(valor)) = "" Then Return Nothing
        Return New XElement(S + nombre, Trim(CStr(valor)))
    End Function

    ''' <summary>Field f of a record, Nothing when the record is shorter.</summary>
    Private Shared Function C(ByVal r() As String, ByVal f As Integer) As String
        Return If(f < r.Length, r(f).Trim(), Nothing)
    End Function

    ''' <summary>
    ''' The records in GeneraDTETXT's layout: ENC (header, emisor 19-26, receptor 29-37, transport
    ''' 42-46, totals 47-57), ACT (activity), IMP (extra tax), DET (line), ITEM (its code), REF
    ''' (reference), DESCG (global discount).
    ''' </summary>
    Private Function Leer_TXT(ByVal texto As String) As XElement
        Dim Documento As XElement = Nothing, Emisor As XElement = Nothing, Totales As XElement = Nothing, Detalle As XElement = Nothing
        Dim actecos As New List(Of XElement), impuestos As New List(Of XElement), detalles As New List(Of XElement), otros As New List(Of XElement)
        For Each linea In texto.Split(ControlChars.Lf)
            Dim r = linea.Replace(ControlChars.Cr, "").Split("|"c)
            Select Case r(0)
                Case "ENC"
                    Emisor = New XElement(S + "Emisor", E("RUTEmisor", C(r, 19)), E("RznSoc", C(r, 20)), E("GiroEmis", C(r, 21)), E("Sucursal", C(r, 22)),
                                          E("CdgSIISucur", C(r, 23)), E("DirOrigen", C(r, 24)), E("CmnaOrigen", C(r, 25)), E("CiudadOrigen", C(r, 26)))
                    Totales = New XElement(S + "Totales", E("MntNeto", C(r, 47)), E("MntExe", C(r, 48)), E("MntBase", C(r, 49)), E("TasaIVA", C(r, 50)), E("IVA", C(r, 51)), E("MntTotal", C(r, 57)))
                    Dim transporte = New XElement(S + "Transporte", E("Patente", C(r, 42)), E("RUTTrans", C(r, 43)), E("DirDest", C(r, 44)), E("CmnaDest", C(r, 45)), E("CiudadDest", C(r, 46)))
                    Documento = New XElement(S + "Documento", New XElement(S + "Encabezado",
                        New XElement(S + "IdDoc", E("TipoDTE", C(r, 1)), New XElement(S + "Folio", Val(C(r, 3))), E("FchEmis", C(r, 4)), E("TipoDespacho", C(r, 6)),
                                     E("IndTraslado", C(r, 7)), E("MntBruto", C(r, 9)), E("FmaPago", C(r, 10)), E("FchVenc", If(C(r, 18) = "0001-01-01", "", C(r, 18)))),
                        Emisor,
                        New XElement(S + "Receptor", E("RUTRecep", C(r, 29)), E("RznSocRecep", C(r, 31)), E("GiroRecep", C(r, 32)), E("Contacto", C(r, 33)),
                                     E("CorreoRecep", C(r, 34)), E("DirRecep", C(r, 35)), E("CmnaRecep", C(r, 36)), E("CiudadRecep", C(r, 37))),
                        If(transporte.HasElements, transporte, Nothing), Totales))
                Case "ACT"
                    actecos.Add(E("Acteco", C(r, 1)))
                Case "IMP"
                    impuestos.Add(New XElement(S + "ImptoReten", E("TipoImp", C(r, 1)), E("TasaImp", C(r, 2)), E("MontoImp", C(r, 3))))
                Case "DET"
                    Detalle = New XElement(S + "Detalle", E("NroLinDet", C(r, 1)), E("IndExe", C(r, 2)), E("NmbItem", C(r, 3)), E("DscItem", C(r, 4)),
                                           E("QtyItem", C(r, 8)), E("UnmdItem", C(r, 11)), E("PrcItem", C(r, 12)), E("DescuentoPct", If(Val(C(r, 16)) = 0, "", C(r, 16))),
                                           E("DescuentoMonto", If(Val(C(r, 17)) = 0, "", C(r, 17))), E("CodImpAdic", C(r, 20)), E("MontoItem", C(r, 21)))
                    detalles.Add(Detalle)
                Case "ITEM"
                    Detalle.Element(S + "NroLinDet").AddAfterSelf(New XElement(S + "CdgItem", E("TpoCodigo", C(r, 1)), E("VlrCodigo", C(r, 2))))
                Case "REF"
                    otros.Add(New XElement(S + "Referencia", E("NroLinRef", C(r, 1)), E("TpoDocRef", C(r, 2)), E("IndGlobal", C(r, 3)), E("FolioRef", C(r, 4)),
                                           E("FchRef", C(r, 6)), E("CodRef", C(r, 7)), E("RazonRef", C(r, 8))))
                Case "DESCG"
                    otros.Insert(0, New XElement(S + "DscRcgGlobal", E("NroLinDR", C(r, 1)), E("TpoMov", C(r, 2)), E("GlosaDR", C(r, 3)), E("TpoValor", C(r, 4)), E("ValorDR", C(r, 5))))
            End Select
        Next
        If Documento Is Nothing OrElse detalles.Count = 0 Then Throw New Exception("Archivo sin encabezado (ENC) o sin detalle (DET).")
        Emisor.Element(S + "GiroEmis").AddAfterSelf(actecos)
        Totales.Element(S + "IVA")?.AddAfterSelf(impuestos)
        Documento.Add(detalles, otros)
        Return New XElement(S + "DTE", New XAttribute("version", "1.0"), Documento)
    End Function

    ''' <summary>
    ''' The folio (the next available one when the document brings 0) from the CAF.xml row of the
    ''' type whose range holds it and has not expired; the row's next available folio moves on.
    ''' </summary>
    Private Function Buscar_Folio(ByVal Tipo As Integer, ByVal Folio As Integer, ByVal caf As XmlDocument, ByRef llave As String) As Integer
        Dim ds As New DataSet
        ds.ReadXml(_DirectorioCaf & "\CAF.xml")
        Dim dt = ds.Tables(0)
        Dim filtro = "DTET_Tipo_Documento = " & Tipo & " and CAF_Fecha_Vencimiento > '" & Format(Now.Date, "yyyy-MM-dd") & "' and " &
            If(Folio = 0, "convert(CAF_Folio_Disponible, 'System.Int32') <= convert(CAF_Folio_Termino, 'System.Int32')",
               "convert(CAF_Folio_Inicio, 'System.Int32') <= " & Folio & " and convert(CAF_Folio_Termino, 'System.Int32') >= " & Folio)
        Dim filas = dt.Select(filtro)
        If filas.Length = 0 Then Throw New Exception("No existen folios disponibles para este tipo de documentos.")
        If Folio = 0 Then Folio = CInt(filas(0)("CAF_Folio_Disponible"))
        If CInt(filas(0)("CAF_Folio_Disponible")) <= Folio Then
            filas(0)("CAF_Folio_Disponible") = Folio + 1
            dt.WriteXml(_DirectorioCaf & "\CAF.xml")
        End If
        caf.LoadXml(CStr(filas(0)("CAF_XML")))
        llave = CStr(filas(0)("CAF_PrivateKey"))
        Return Folio
    End Function
End Class
