' Turns a purchase or sales ledger, given either as pipe-delimited text lines or as an XML
' document, into the _clsLibroDTE object, then stamps it, checks for a duplicate, signs it and
' stores it. For text input each line is dispatched by its first field to a Procesa method, and
' all of them write into the shared _clsLibroDTE. The CAR line must come first, because
' ProcesaCaratula replaces EnvioLibro and sets _OperacionLibro, and summary-segment lines branch
' on OperacionLibro. Option Compare Text makes the If and Select Case string tests
' case-insensitive, so "venta" matches "VENTA"; String.Replace calls are not affected.
Option Compare Text

Imports System.Data.SqlClient

Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.Text
Imports clsSII.clases
Imports clsDTOs
Imports xsdDTE_V10
Imports System.Xml.Schema
Imports System.Xml.Serialization

Partial Public Class LibrosCVTXT

    ''' <summary>
    ''' TipoArchivo selects the parser: "TXT" or "XML", with case ignored under Option Compare Text.
    ''' Any other value skips both parsers and goes on to stamp and sign whatever _clsLibroDTE
    ''' already holds.
    ''' </summary>
    Public Sub ProcesarLibros(_txtArchivo As String, TipoArchivo As String)

        Dim s_Resultado As String = ""

        Try
            ' Both certificate checks run before any parsing, so missing credentials fail without
            ' touching _clsLibroDTE. In VB a Nothing string compares equal to "", so an unset
            ' value is rejected too.
            If _Certificado = "" Then
                Throw New Exception("No se ha especificado el certificado electrónico.")
            End If

            If _ClaveCertificado = "" Then
                Throw New Exception("No se ha especificado la clave del certificado.")
            End If

            'recorre el archivo para cargar las propiedades de libro en memoria
            Dim s_str_split As String() = Nothing
            Dim ns_str_split As String()
            Dim indice1 As Integer = -1
            Dim indice2 As Integer = -1
            Dim indice_3 As Integer = -1
            Dim indice_4 As Integer = -1
            Dim indice_5 As Integer = -1
            Dim tipo As String

            If TipoArchivo = "TXT" Then
                ' Only LF splits lines, so in a CRLF file the carriage return stays at the end of
                ' each line's last field.
                s_str_split = (_txtArchivo).Split(ControlChars.Lf)

                For indice1 = 0 To s_str_split.Length - 1
                    ' Empty lines, including the one after a trailing LF, are skipped.
                    If Not String.IsNullOrEmpty(s_str_split(indice1)) Then
                        ' Field 0 is the record tag, so every Procesa method indexes its data from
                        ' 1.
                        ns_str_split = (s_str_split(indice1)).Split(CChar("|"))
                        tipo = ns_str_split(0)
                        Select Case tipo
                            Case "CAR"
                                Call ProcesaCaratula(ns_str_split)
                            Case "RESSEG"
                                Call ProcesaTotalesSegmento(ns_str_split)
                                ' The segment handler runs before _TipoResumen is set here, while
                                ' RESPER sets it first; both only affect how later IVANOREC lines
                                ' are routed.
                                _TipoResumen = "S"
                            Case "RESPER"
                                _TieneResumen = True
                                _TipoResumen = "P"
                                Call ProcesaTotalesPeriodo(ns_str_split)
                            ' TPOIMP and OTROIMP records go to the same segment-level handler.
                            Case "TPOIMP"
                                Call ProcesaTotOtrosImpuestos_ResumenSegmento(ns_str_split)
                            Case "OTROIMP"
                                Call ProcesaTotOtrosImpuestos_ResumenSegmento(ns_str_split)
                            Case "IVANOREC"
                                ' IVANOREC uses whichever summary kind was seen last; if
                                ' _TipoResumen holds neither "S" nor "P", the line is dropped
                                ' without error.
                                If _TipoResumen = "S" Then
                                    Call ProcesaIvaNoRecuperable_ResumenSegmento(ns_str_split)
                                ElseIf _TipoResumen = "P" Then
                                    Call ProcesaIvaNoRecuperable_ResumenPeriodo(ns_str_split)
                                End If
                            Case "PEROTROIMP"
                                Call ProcesaTotOtrosImpuestos_ResumenPeriodo(ns_str_split)
                            Case "DETVTA"
                                Call ProcesaDetalle(ns_str_split)
                            Case "DETCOM"
                                Call ProcesaDetalle(ns_str_split)
                            Case "DETVTAIMP"
                                Call ProcesaOtrosImp(ns_str_split)
                            Case "DETCOMIMP"
                                Call ProcesaOtrosImp(ns_str_split)
                            Case "DETCOMIVANR"
                                Call ProcesaDetalleIvaNoRec(ns_str_split)

                        End Select
                    End If
                Next
            ElseIf TipoArchivo = "XML" Then
                Dim XmlDoc As New System.Xml.XmlDocument
                ' With no resolver, external DTDs and entities are not fetched while loading.
                XmlDoc.XmlResolver = Nothing
                XmlDoc.PreserveWhitespace = True
                XmlDoc.LoadXml(_txtArchivo)
                XmlDoc.PreserveWhitespace = True
                ' The document must start with an XML declaration; if its first node is another
                ' type, the cast throws InvalidCastException.
                Dim decl As XmlDeclaration = CType(XmlDoc.FirstChild, XmlDeclaration)
                decl.Encoding = "ISO-8859-1"

                ' InnerXml re-emits the text with the rewritten declaration, and the root-tag
                ' Replace below works on that text.
                _txtArchivo = XmlDoc.InnerXml

                'Deseralizo el libro que me llega en formato XML.
                _txtArchivo = _txtArchivo.Replace("<LibroCompraVenta version=""1.0"">", "<LibroCompraVenta version=""1.0"" xmlns=""http://www.sii.cl/SiiDte"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.sii.cl/SiiDte LibroCV_v10.xsd"">")
                ' The Replace above only adds the SiiDte namespace when the root tag is written
                ' exactly as searched for. A root with other attribute order or quoting is left
                ' unchanged before deserialization.
                _clsLibroDTE = Serializar.DesSerializeObjeto(Of xsdLibroCV_v10.LibroCompraVenta)(_txtArchivo)


                ' The RUT is cut at the hyphen and read with Val, so "12345678-9" gives 12345678.
                ' Buscar_Parametros runs after this assignment.
                _RutEmpresa = Val(_clsLibroDTE.EnvioLibro.Caratula.RutEmisorLibro.Split("-"c)(0))

                ' The lines below read row 0 of the first table, so a lookup with no rows throws
                ' IndexOutOfRangeException.
                Call Buscar_Parametros()

                ' RutEnvia, FchResol and NroResol from the database always replace whatever the
                ' incoming XML carried.
                _clsLibroDTE.EnvioLibro.Caratula.RutEnvia = dsParametros.Tables(0).Rows(0).Item("EMPR_Rut_Envia") & "-" & dsParametros.Tables(0).Rows(0).Item("EMPR_DV_Envia")
                _clsLibroDTE.EnvioLibro.Caratula.FchResol = dsParametros.Tables(0).Rows(0).Item("EMPR_Fecha_Resolucion")
                _clsLibroDTE.EnvioLibro.Caratula.NroResol = CType(dsParametros.Tables(0).Rows(0).Item("EMPR_Numero_Resolucion"), String)

            End If

            ' Formatting to whole seconds and parsing back drops the fraction, so 10:15:30.482 is
            ' stored as 10:15:30.
            _clsLibroDTE.EnvioLibro.TmstFirma = CType(Format((Now), "yyyy-MM-ddTHH:mm:ss"), Date)

            s_Resultado = Serializar.SerializeObjeto(_clsLibroDTE)

            'Verificar si ya existe un libro con el mismo periodo
            Call BuscarLibros(_clsLibroDTE)

            If Not CBool(_Existe) Then
                'Firma Electronica
                Dim objEncrip As New Conection.Criptografia
                ' The certificate password goes in through Dato_Encriptado, and Dato_DesEncriptado
                ' is what SignXml receives.
                objEncrip.Dato_Encriptado = _ClaveCertificado

                Dim doc As New System.Xml.XmlDocument
                doc.PreserveWhitespace = True
                Dim Documento As String

                ' The object is serialized again here, so the signed text reflects the TmstFirma
                ' set above.
                Documento = Serializar.SerializeObjeto(_clsLibroDTE)
                ' The xsd namespace declaration is swapped for the schemaLocation attribute. This
                ' Replace is ordinal, so it only matches if the serializer wrote that exact text.
                Documento = Documento.Replace(" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", " xsi:schemaLocation=""http://www.sii.cl/SiiDte LibroCV_v10.xsd""")
                ' Upper-cases the encoding name in the declaration; the match is case-sensitive,
                ' as with the Replace above.
                Documento = Documento.Replace("iso-8859-1", "ISO-8859-1")
                doc.LoadXml(Documento)
                doc.PreserveWhitespace = True

                ' The reference "#" plus EnvioLibro.ID ties the signature to the element carrying
                ' that ID. In the text path ProcesaCaratula builds it, for example "IEV-" plus the
                ' period. In the XML path it comes from the input document.
                FirmaElectronica.SignXml(doc, objEncrip.Dato_DesEncriptado, "#" & _clsLibroDTE.EnvioLibro.ID, _Certificado)
                s_Resultado = doc.InnerXml

                ' In the XML path, _txtArchivo is the namespace-adjusted text, not the raw input.
                Call GrabarLibros(doc.InnerXml, _txtArchivo)

            Else
                ' A duplicate ledger is reported by exception and nothing is signed or saved. IIf
                ' evaluates both branches, and Convert.ToString of Nothing gives "", so a missing
                ' NroSegmento prints as empty.
                Throw New Exception("Ya existe en la BD un libro como el que está procesando, rut emisor: " & _clsLibroDTE.EnvioLibro.Caratula.RutEmisorLibro.ToString & " periodo: " & _clsLibroDTE.EnvioLibro.Caratula.PeriodoTributario.ToString & " tipo de Operacion: " & _clsLibroDTE.EnvioLibro.Caratula.TipoOperacion.ToString & " tipo de libro: " & _clsLibroDTE.EnvioLibro.Caratula.TipoLibro.ToString & " tipo de envio: " & _clsLibroDTE.EnvioLibro.Caratula.TipoEnvio.ToString & " numero de segmento: " & IIf(_clsLibroDTE.EnvioLibro.Caratula.NroSegmento Is Nothing, "", Convert.ToString(_clsLibroDTE.EnvioLibro.Caratula.NroSegmento)) & ". Continuamos con el siguiente archivo" & vbLf)
            End If
        Catch ex As Exception
            ' Every error, including the duplicate message, is rethrown as a plain Exception whose
            ' message is the full ex.ToString, stack trace included. The original exception type
            ' is lost to callers.
            Throw New Exception(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Creates a new EnvioLibro, so a second CAR line discards every segment and detail gathered
    ''' before it. _clsLibroDTE itself must already exist.
    ''' </summary>
    Private Sub ProcesaCaratula(s_buffer As String())

        _clsLibroDTE.EnvioLibro = New xsdLibroCV_v10.LibroCompraVentaEnvioLibro
        _clsLibroDTE.EnvioLibro.Caratula = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroCaratula
        ' Thirteen pieces means the tag plus twelve fields; indexes 2, 4, 5 and 12 are read
        ' nowhere below. The check comes after EnvioLibro is replaced, so a malformed line has
        ' already cleared earlier state.
        If s_buffer.Length <> 13 Then
            Throw New Exception("CAR: Caratula de Libro mal formada (debe contener 12 campos).")
        End If

        _clsLibroDTE.EnvioLibro.Caratula.RutEmisorLibro = s_buffer(1)

        ' Same RUT-to-number step as the XML path, and it must run before Buscar_Parametros.
        _RutEmpresa = Val(s_buffer(1).Split("-"c)(0))

        Call Buscar_Parametros()

        _clsLibroDTE.EnvioLibro.Caratula.RutEnvia = dsParametros.Tables(0).Rows(0).Item("EMPR_Rut_Envia") & "-" & dsParametros.Tables(0).Rows(0).Item("EMPR_DV_Envia")
        _clsLibroDTE.EnvioLibro.Caratula.PeriodoTributario = s_buffer(3)
        _clsLibroDTE.EnvioLibro.Caratula.FchResol = dsParametros.Tables(0).Rows(0).Item("EMPR_Fecha_Resolucion")
        _clsLibroDTE.EnvioLibro.Caratula.NroResol = CType(dsParametros.Tables(0).Rows(0).Item("EMPR_Numero_Resolucion"), String)

        ' A value that is neither COMPRA nor VENTA leaves ID and TipoOperacion unset, but
        ' _OperacionLibro still stores the raw text.
        If s_buffer(6) = "COMPRA" Then
            _clsLibroDTE.EnvioLibro.ID = "IEC-" & s_buffer(3)
            _clsLibroDTE.EnvioLibro.Caratula.TipoOperacion = _clsLibroDTE.EnvioLibro.Caratula.TipoOperacion.COMPRA
        ElseIf s_buffer(6) = "VENTA" Then
            _clsLibroDTE.EnvioLibro.ID = "IEV-" & s_buffer(3)
            _clsLibroDTE.EnvioLibro.Caratula.TipoOperacion = _clsLibroDTE.EnvioLibro.Caratula.TipoOperacion.VENTA
        End If
        _OperacionLibro = s_buffer(6)
        ' Unrecognised ledger or send types leave the enum at its default value rather than
        ' failing.
        If s_buffer(7) = "MENSUAL" Then
            _clsLibroDTE.EnvioLibro.Caratula.TipoLibro = _clsLibroDTE.EnvioLibro.Caratula.TipoLibro.MENSUAL
        ElseIf s_buffer(7) = "ESPECIAL" Then
            _clsLibroDTE.EnvioLibro.Caratula.TipoLibro = _clsLibroDTE.EnvioLibro.Caratula.TipoLibro.ESPECIAL
        ElseIf s_buffer(7) = "RECTIFICA" Then
            _clsLibroDTE.EnvioLibro.Caratula.TipoLibro = _clsLibroDTE.EnvioLibro.Caratula.TipoLibro.RECTIFICA
        End If

        If s_buffer(8) = "PARCIAL" Then
            _clsLibroDTE.EnvioLibro.Caratula.TipoEnvio = _clsLibroDTE.EnvioLibro.Caratula.TipoEnvio.PARCIAL
        ElseIf s_buffer(8) = "FINAL" Then
            _clsLibroDTE.EnvioLibro.Caratula.TipoEnvio = _clsLibroDTE.EnvioLibro.Caratula.TipoEnvio.FINAL
        ElseIf s_buffer(8) = "TOTAL" Then
            _clsLibroDTE.EnvioLibro.Caratula.TipoEnvio = _clsLibroDTE.EnvioLibro.Caratula.TipoEnvio.TOTAL
        ElseIf s_buffer(8) = "AJUSTE" Then
            _clsLibroDTE.EnvioLibro.Caratula.TipoEnvio = _clsLibroDTE.EnvioLibro.Caratula.TipoEnvio.AJUSTE
        End If

        ' NroSegmento, FolioNotificacion and CodAutRec are set only when non-empty, so an empty
        ' field leaves them Nothing. ProcesarLibros checks NroSegmento for Nothing in its
        ' duplicate message.
        If s_buffer(9) <> "" Then
            'NroSegmento AQUI A CAMBIADO LA FORMA DE COMPORTAMIENTO DEL NROSEGMENTO PARA EL CASO DEFAULT SIN NROSEGMENTO
            _clsLibroDTE.EnvioLibro.Caratula.NroSegmento = s_buffer(9)
        End If

        If s_buffer(10) <> "" Then
            _clsLibroDTE.EnvioLibro.Caratula.FolioNotificacion = s_buffer(10)
        End If

        If s_buffer(11) <> "" Then
            _clsLibroDTE.EnvioLibro.Caratula.CodAutRec = s_buffer(11)
        End If

    End Sub
    ''' <summary>
    ''' Each RESSEG line appends one summary entry; several lines build an array of segments.
    ''' </summary>
    Private Sub ProcesaTotalesSegmento(s_buffer As String())

        Dim largo As Integer
        Dim n_elemento As Integer

        Try
            If _clsLibroDTE.EnvioLibro.ResumenSegmento Is Nothing Then
                ' ReDim to -1 creates an empty array, so the growth step below treats first and
                ' later calls the same way.
                ReDim _clsLibroDTE.EnvioLibro.ResumenSegmento(-1)
            End If
            ' With 2 existing entries, largo is 3 and n_elemento is 2, and ReDim Preserve grows
            ' the array to indexes 0 to 2. The slot is added before the field count is checked, so
            ' a rejected line still leaves an empty entry.
            largo = _clsLibroDTE.EnvioLibro.ResumenSegmento.Length + 1
            n_elemento = largo - 1
            ReDim Preserve _clsLibroDTE.EnvioLibro.ResumenSegmento(largo - 1)
            _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmento

            If OperacionLibro = "VENTA" Then
                ' Twenty-six pieces means the tag plus 25 fields; index 25 is never read.
                If s_buffer.Length <> 26 Then
                    Throw New Exception("Total Segmento del Libro mal formado")
                End If

                ' The code N is parsed as the enum member "ItemN", ignoring case, so a code with
                ' no matching member throws ArgumentException.
                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TpoDoc = CType([Enum].Parse(GetType(xsdLibroCV_v10.DoctoType), "Item" & s_buffer(1), True), xsdLibroCV_v10.DoctoType)
                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotDoc = s_buffer(2)

                If s_buffer(3) <> "" Then
                    ' Both '.' and ',' become _SepDecimal before conversion, so "0.0" and "0,0"
                    ' both count as zero and leave the field unset. Non-numeric text throws
                    ' FormatException.
                    If Convert.ToDecimal(s_buffer(3).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) <> 0 Then
                        _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotAnulado = s_buffer(3)
                    End If
                End If

                If s_buffer(4) <> "" Then
                    If Convert.ToDecimal(s_buffer(4).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) <> 0 Then
                        _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotOpExe = s_buffer(4)
                    End If
                End If

                ' Val returns 0 for empty or non-numeric text, so these required amounts never
                ' fail on a blank field.
                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntExe = Val(s_buffer(5))
                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntNeto = Val(s_buffer(6))
                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntIVA = Val(s_buffer(7))

                If s_buffer(8) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotIVAFueraPlazo = s_buffer(8)
                End If

                If s_buffer(9) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotIVAPropio = s_buffer(9)
                End If

                If s_buffer(10) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotIVATerceros = s_buffer(10)
                End If

                If s_buffer(11) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotLey18211 = s_buffer(11)
                End If

                If s_buffer(12) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotOpIVARetTotal = s_buffer(12)
                End If

                If s_buffer(13) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotIVARetTotal = s_buffer(13)
                End If

                If s_buffer(14) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotOpIVARetParcial = s_buffer(14)
                End If

                If s_buffer(15) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotIVARetParcial = s_buffer(15)
                End If

                If s_buffer(16) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotCredEC = s_buffer(16)
                End If

                If s_buffer(17) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotDepEnvase = s_buffer(17)
                End If

                ' Unlike the optional fields around it, the total is assigned without an empty
                ' check.
                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntTotal = s_buffer(18)

                If s_buffer(19) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotOpIVANoRetenido = s_buffer(19)
                End If

                If s_buffer(20) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotIVANoRetenido = s_buffer(20)
                End If

                If s_buffer(21) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntNoFact = s_buffer(21)
                End If

                If s_buffer(22) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntPeriodo = s_buffer(22)
                End If

                If s_buffer(23) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotPsjNac = s_buffer(23)
                End If

                If s_buffer(24) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotPsjInt = s_buffer(24)
                End If

            ElseIf OperacionLibro = "COMPRA" Then
                ' Twenty-two pieces means the tag plus 21 fields, matching the count in the
                ' message.
                If s_buffer.Length <> 22 Then
                    Throw New Exception("Total Segmento del Libro mal formado: numero de elementos = " & s_buffer.Length & " incorrecto. Debe ser = 21")
                End If


                ' As in the VENTA branch, the code text N is parsed as "ItemN", so a code with no
                ' matching member throws here.
                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TpoDoc = CType([Enum].Parse(GetType(xsdLibroCV_v10.DoctoType), "Item" & s_buffer(1), True), xsdLibroCV_v10.DoctoType)
                ' TpoImpSpecified must be True or XmlSerializer leaves TpoImp out of the output.
                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TpoImp = CType([Enum].Parse(GetType(xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTpoImp), "Item" & s_buffer(2), True), xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTpoImp)
                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TpoImpSpecified = True

                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotDoc = s_buffer(3)
                If s_buffer(4) <> "" Then
                    If Convert.ToDecimal(s_buffer(4).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) <> 0 Then
                        _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotAnulado = s_buffer(4)
                    End If
                End If

                If s_buffer(5) <> "" Then
                    If Convert.ToDecimal(s_buffer(5).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) <> 0 Then
                        _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotOpExe = s_buffer(5)
                    End If
                End If

                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntExe = Val(s_buffer(6))
                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntNeto = Val(s_buffer(7))

                ' And does not short-circuit, but Val("") is 0, so an empty field, zero or a
                ' negative value all leave TotOpIVARec unset.
                If s_buffer(8) <> "" And Val(s_buffer(8)) > 0 Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotOpIVARec = s_buffer(8)

                End If

                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntIVA = Val(s_buffer(9))

                If s_buffer(10) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotOpActivoFijo = s_buffer(10)
                End If

                If s_buffer(11) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntActivoFijo = s_buffer(11)
                End If

                If s_buffer(12) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntIVAActivoFijo = s_buffer(12)
                End If

                If s_buffer(13) <> "" Then
                    If Convert.ToDecimal(s_buffer(13).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) <> 0 Then
                        _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotOpIVAUsoComun = s_buffer(13)
                    End If
                End If

                If s_buffer(14) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotIVAUsoComun = s_buffer(14)
                End If

                If s_buffer(15) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotImpSinCredito = s_buffer(15)
                End If

                _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotMntTotal = s_buffer(16)

                If s_buffer(17) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotIVANoRetenido = s_buffer(17)
                End If

                If s_buffer(18) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotTabPuros = s_buffer(18)
                End If

                If s_buffer(19) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotTabCigarrillos = s_buffer(19)
                End If

                If s_buffer(20) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenSegmento(n_elemento).TotTabElaborado = s_buffer(20)
                End If
            Else
                ' Any value other than VENTA or COMPRA, including an unset one when no CAR line
                ' came first, ends up here.
                Throw New Exception("Error, operacion Libro de Caratula no es el correcto: " & OperacionLibro)
            End If
        Catch ex As Exception
            ' Errors are wrapped again here and once more by ProcesarLibros, so the final message
            ' nests both ToString texts.
            Throw New Exception("Total Segmento del Libro mal formado error local: " + ex.ToString)
        End Try

    End Sub

End Class
