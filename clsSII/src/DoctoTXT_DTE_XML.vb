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
    ''' <summary>
    ''' Every element is named through S, so the whole DTE, the TED included, ends up in the SII
    ''' namespace.
    ''' </summary>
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
    ''' <summary>
    ''' Both values stay 0 until ProcesarDocumentos has read the document.
    ''' </summary>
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

    ''' <summary>
    ''' TipoArchivo must be exactly "TXT" or "XML"; any other value throws before anything is read
    ''' or written.
    ''' </summary>
    Public Function ProcesarDocumentos(ByVal txtArchivo As String, ByVal TipoArchivo As String) As String
        Dim doc As XElement
        If TipoArchivo = "TXT" Then
            doc = Leer_TXT(txtArchivo)
        ElseIf TipoArchivo = "XML" Then
            doc = XElement.Parse(txtArchivo)
            ' Renaming every element into the SII namespace lets the lookups with S work whether
            ' or not the input XML declared it. Attributes are left as they are.
            For Each el In doc.DescendantsAndSelf()
                el.Name = S + el.Name.LocalName
            Next
            ' Any stamp and timestamp the input already carries are dropped, because new ones are
            ' built below.
            doc.Descendants(S + "TED").Remove()
            doc.Descendants(S + "TmstFirma").Remove()
        Else
            Throw New Exception("Formato de archivo no soportado: " & TipoArchivo)
        End If
        ' Each of these elements must exist; a missing one makes the following lookups throw
        ' NullReferenceException.
        Dim Documento = doc.Element(S + "Documento")
        Dim Enc = Documento.Element(S + "Encabezado")
        Dim IdDoc = Enc.Element(S + "IdDoc")
        _TipoDocto = CInt(IdDoc.Element(S + "TipoDTE"))
        Dim caf As New XmlDocument, llave As String = ""
        ' A missing or zero folio reads as 0 through Val, which asks Buscar_Folio for the next
        ' available one. The CAF and its key are filled in by the same call.
        _FolioSII = Buscar_Folio(_TipoDocto, CInt(Val(CStr(IdDoc.Element(S + "Folio")))), caf, llave)
        IdDoc.Element(S + "Folio").Value = _FolioSII
        ' The ID, for example F123T33, is the reference "#F123T33" that the certificate signature
        ' uses.
        Documento.SetAttributeValue("ID", "F" & _FolioSII & "T" & _TipoDocto)

        ' TED: the document's key data with the CAF, signed SHA1withRSA by the CAF's private key.
        Dim Receptor = Enc.Element(S + "Receptor")
        ' Elemento returns Nothing for empty values, and XElement ignores Nothing, so absent
        ' fields drop out of DD. RSR and IT1 are cut to 40 characters. IT1 comes from the first
        ' Detalle only.
        Dim DD As New XElement(S + "DD", Elemento("RE", Enc.Element(S + "Emisor").Element(S + "RUTEmisor")), Elemento("TD", _TipoDocto), Elemento("F", _FolioSII),
                               Elemento("FE", IdDoc.Element(S + "FchEmis")), Elemento("RR", Receptor.Element(S + "RUTRecep")),
                               Elemento("RSR", Left(CStr(Receptor.Element(S + "RznSocRecep")), 40)), Elemento("MNT", Enc.Element(S + "Totales").Element(S + "MntTotal")),
                               Elemento("IT1", Left(CStr(Documento.Element(S + "Detalle").Element(S + "NmbItem")), 40)),
                               XElement.Parse(caf.DocumentElement.OuterXml.Replace("<CAF ", "<CAF xmlns=""" & NS_SII & """ ")), Elemento("TSTED", Format(Now, "yyyy-MM-ddTHH:mm:ss")))
        ' Parsing the CAF gives it its own xmlns attribute. Removing that attribute keeps its
        ' elements in the namespace while the declaration is written only once, on DD.
        DD.Element(S + "CAF").Attribute("xmlns").Remove() ' CAF keeps the namespace, without a declaration of its own: DD is written as it is signed
        ' The signed text is DD with its namespace declaration removed; the stamp depends on it
        ' matching exactly.
        Dim textoDD = DD.ToString(SaveOptions.DisableFormatting).Replace(" xmlns=""" & NS_SII & """", "")
        Dim rsa = JavaScience.opensslkey.DecodePrivateKeyInfo(JavaScience.opensslkey.DecodePkcs8PrivateKey(llave))
        ' The signature covers the ISO-8859-1 bytes of that text, using SHA1 with the CAF's RSA
        ' key.
        Dim frmt = rsa.SignData(System.Text.Encoding.GetEncoding("ISO-8859-1").GetBytes(textoDD), "SHA1")
        ' The TED goes after the detail lines, references and discounts, and TmstFirma follows it.
        Documento.Add(New XElement(S + "TED", New XAttribute("version", "1.0"), DD, New XElement(S + "FRMT", New XAttribute("algoritmo", "SHA1withRSA"), Convert.ToBase64String(frmt))),
                      Elemento("TmstFirma", Format(Now, "yyyy-MM-ddTHH:mm:ss")))

        ' PreserveWhitespace keeps the loaded text as built, so what is signed is what gets
        ' written.
        Dim xmlDTE As New XmlDocument With {.PreserveWhitespace = True}
        xmlDTE.LoadXml("<?xml version=""1.0"" encoding=""ISO-8859-1""?>" & doc.ToString(SaveOptions.DisableFormatting))
        Dim clave As New Conection.Criptografia
        clave.Dato_Encriptado = _ClaveCertificado
        FirmaElectronica.SignXml(xmlDTE, clave.Dato_DesEncriptado, "#F" & _FolioSII & "T" & _TipoDocto, _Certificado)

        ' Blank or unset folders compare equal to "" in VB and are skipped.
        For Each carpeta In {_DirectorioDTE, _DirectorioCopia}
            If carpeta <> "" Then
                ' The folio is padded to nine digits: type 33, folio 123 becomes
                ' DTE_33_000000123.XML.
                IO.File.WriteAllText(carpeta & "\DTE_" & _TipoDocto & "_" & Format(_FolioSII, "000000000") & ".XML", xmlDTE.OuterXml, System.Text.Encoding.GetEncoding("ISO-8859-1"))
            End If
        Next
        Return xmlDTE.OuterXml
    End Function

    Private Function Elemento(ByVal nombre As String, ByVal valor As Object) As XElement
        ' An XElement argument is reduced to its text; a Nothing element falls through to the
        ' Nothing check.
        If TypeOf valor Is XElement Then valor = CType(valor, XElement).Value
        ' Blank values return Nothing, so the caller's element simply omits that child.
        If valor Is Nothing OrElse Trim(CStr(valor)) = "" Then Return Nothing
        Return New XElement(S + nombre, Trim(CStr(valor)))
    End Function

    ''' <summary>Field f of a record, Nothing when the record is shorter.</summary>
    Private Shared Function Campo(ByVal r() As String, ByVal f As Integer) As String
        ' Lines with fewer fields give Nothing for the missing ones, and Elemento then leaves them
        ' out.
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
        ' Splitting on LF and dropping CR accepts both line-ending styles. Blank lines and unknown
        ' record types match no Case and are ignored.
        For Each linea In texto.Split(ControlChars.Lf)
            Dim r = linea.Replace(ControlChars.Cr, "").Split("|"c)
            Select Case r(0)
                Case "ENC"
                    ' Each ENC record builds a new header, so only the last ENC is kept.
                    Emisor = New XElement(S + "Emisor", Elemento("RUTEmisor", Campo(r, 19)), Elemento("RznSoc", Campo(r, 20)), Elemento("GiroEmis", Campo(r, 21)), Elemento("Sucursal", Campo(r, 22)),
                                          Elemento("CdgSIISucur", Campo(r, 23)), Elemento("DirOrigen", Campo(r, 24)), Elemento("CmnaOrigen", Campo(r, 25)), Elemento("CiudadOrigen", Campo(r, 26)))
                    Totales = New XElement(S + "Totales", Elemento("MntNeto", Campo(r, 47)), Elemento("MntExe", Campo(r, 48)), Elemento("MntBase", Campo(r, 49)), Elemento("TasaIVA", Campo(r, 50)), Elemento("IVA", Campo(r, 51)), Elemento("MntTotal", Campo(r, 57)))
                    Dim transporte = New XElement(S + "Transporte", Elemento("Patente", Campo(r, 42)), Elemento("RUTTrans", Campo(r, 43)), Elemento("DirDest", Campo(r, 44)), Elemento("CmnaDest", Campo(r, 45)), Elemento("CiudadDest", Campo(r, 46)))
                    ' Folio is always added (0 when blank), so Buscar_Folio always finds it. A due
                    ' date of 0001-01-01 counts as none.
                    Documento = New XElement(S + "Documento", New XElement(S + "Encabezado",
                        New XElement(S + "IdDoc", Elemento("TipoDTE", Campo(r, 1)), New XElement(S + "Folio", Val(Campo(r, 3))), Elemento("FchEmis", Campo(r, 4)), Elemento("TipoDespacho", Campo(r, 6)),
                                     Elemento("IndTraslado", Campo(r, 7)), Elemento("MntBruto", Campo(r, 9)), Elemento("FmaPago", Campo(r, 10)), Elemento("FchVenc", If(Campo(r, 18) = "0001-01-01", "", Campo(r, 18)))),
                        Emisor,
                        New XElement(S + "Receptor", Elemento("RUTRecep", Campo(r, 29)), Elemento("RznSocRecep", Campo(r, 31)), Elemento("GiroRecep", Campo(r, 32)), Elemento("Contacto", Campo(r, 33)),
                                     Elemento("CorreoRecep", Campo(r, 34)), Elemento("DirRecep", Campo(r, 35)), Elemento("CmnaRecep", Campo(r, 36)), Elemento("CiudadRecep", Campo(r, 37))),
                        If(transporte.HasElements, transporte, Nothing), Totales))
                Case "ACT"
                    actecos.Add(Elemento("Acteco", Campo(r, 1)))
                Case "IMP"
                    impuestos.Add(New XElement(S + "ImptoReten", Elemento("TipoImp", Campo(r, 1)), Elemento("TasaImp", Campo(r, 2)), Elemento("MontoImp", Campo(r, 3))))
                Case "DET"
                    ' A discount of 0 in either field is left out.
                    Detalle = New XElement(S + "Detalle", Elemento("NroLinDet", Campo(r, 1)), Elemento("IndExe", Campo(r, 2)), Elemento("NmbItem", Campo(r, 3)), Elemento("DscItem", Campo(r, 4)),
                                           Elemento("QtyItem", Campo(r, 8)), Elemento("UnmdItem", Campo(r, 11)), Elemento("PrcItem", Campo(r, 12)), Elemento("DescuentoPct", If(Val(Campo(r, 16)) = 0, "", Campo(r, 16))),
                                           Elemento("DescuentoMonto", If(Val(Campo(r, 17)) = 0, "", Campo(r, 17))), Elemento("CodImpAdic", Campo(r, 20)), Elemento("MontoItem", Campo(r, 21)))
                    ' Detalle remembers the last DET so that a following ITEM record attaches its
                    ' code to that line.
                    detalles.Add(Detalle)
                Case "ITEM"
                    ' An ITEM needs a preceding DET that has NroLinDet; otherwise the lookup
                    ' fails. The code goes right after the line number.
                    Detalle.Element(S + "NroLinDet").AddAfterSelf(New XElement(S + "CdgItem", Elemento("TpoCodigo", Campo(r, 1)), Elemento("VlrCodigo", Campo(r, 2))))
                Case "REF"
                    otros.Add(New XElement(S + "Referencia", Elemento("NroLinRef", Campo(r, 1)), Elemento("TpoDocRef", Campo(r, 2)), Elemento("IndGlobal", Campo(r, 3)), Elemento("FolioRef", Campo(r, 4)),
                                           Elemento("FchRef", Campo(r, 6)), Elemento("CodRef", Campo(r, 7)), Elemento("RazonRef", Campo(r, 8))))
                Case "DESCG"
                    ' Inserting at the front puts every discount before every reference, but
                    ' several DESCG end up reversed: DESCG 1 then DESCG 2 give 2, 1.
                    otros.Insert(0, New XElement(S + "DscRcgGlobal", Elemento("NroLinDR", Campo(r, 1)), Elemento("TpoMov", Campo(r, 2)), Elemento("GlosaDR", Campo(r, 3)), Elemento("TpoValor", Campo(r, 4)), Elemento("ValorDR", Campo(r, 5))))
            End Select
        Next
        If Documento Is Nothing OrElse detalles.Count = 0 Then Throw New Exception("Archivo sin encabezado (ENC) o sin detalle (DET).")
        ' The ENC record must carry GiroEmis, since the activities are placed right after it.
        Emisor.Element(S + "GiroEmis").AddAfterSelf(actecos)
        ' When there is no IVA amount, the ?. skips the call and the IMP taxes are left out.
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
        ' With folio 0, any row of the type that still has folios left matches. Otherwise the
        ' row's start-to-end range must hold the folio. Either way the CAF must expire after
        ' today.
        Dim filtro = "DTET_Tipo_Documento = " & Tipo & " and CAF_Fecha_Vencimiento > '" & Format(Now.Date, "yyyy-MM-dd") & "' and " &
            If(Folio = 0, "convert(CAF_Folio_Disponible, 'System.Int32') <= convert(CAF_Folio_Termino, 'System.Int32')",
               "convert(CAF_Folio_Inicio, 'System.Int32') <= " & Folio & " and convert(CAF_Folio_Termino, 'System.Int32') >= " & Folio)
        Dim filas = dt.Select(filtro)
        If filas.Length = 0 Then Throw New Exception("No existen folios disponibles para este tipo de documentos.")
        ' Rows are taken in file order, so the first matching CAF supplies the folio.
        If Folio = 0 Then Folio = CInt(filas(0)("CAF_Folio_Disponible"))
        ' The next available folio only moves forward. With 101 available, folio 0 uses 101 and
        ' stores 102; folio 150 stores 151; folio 90 leaves 101.
        If CInt(filas(0)("CAF_Folio_Disponible")) <= Folio Then
            filas(0)("CAF_Folio_Disponible") = Folio + 1
            ' CAF.xml is rewritten before anything is signed, so the folio stays used even if
            ' signing fails later.
            dt.WriteXml(_DirectorioCaf & "\CAF.xml")
        End If
        ' The caller's XmlDocument is filled here; it is read again when the TED is built.
        caf.LoadXml(CStr(filas(0)("CAF_XML")))
        llave = CStr(filas(0)("CAF_PrivateKey"))
        Return Folio
    End Function
End Class
