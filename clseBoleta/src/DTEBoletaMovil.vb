' Turns one boleta, given either as pipe-delimited text records or as the XML of a single boleta
' document, into a signed EnvioBOLETA envelope, stores it through a stored procedure and can print
' it on a POS printer. Assigning txtArchivo runs the whole pipeline at once, so the connection
' string, RUTs, resolution data, certificate and password, schema folder, file type and printer
' settings must all be set before it. Parsing fills a generated EnvioBOLETA object tree. The folio
' lookup also loads the CAF row into _dsCAF, which later supplies the stamp data and the private
' key for the TED. The DTE is then serialized, re-parsed and signed, placed in a hand-built
' envelope that is signed again, validated against EnvioBOLETA_v11.xsd, saved and, if requested,
' printed.
Imports Conection
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text
Imports clseBoleta.FirmaElectronica


''' <summary>
''' An instance keeps the state of one document at a time; each new assignment to txtArchivo
''' rebuilds _clsBoleta and xmlEnvioDTE and refills _dsCAF, so properties set earlier are reused
''' across runs.
''' </summary>
Public Class DTEBoletaMovil

    ''' <summary>
    ''' Raw input: LF-separated pipe records (a CR before each LF is tolerated) when _TipoArchivo is
    ''' "TXT", or the XML of one BOLETADefType when it is "XML".
    ''' </summary>
    Private _txtArchivo As String = ""
    ''' <summary>
    ''' After a successful run, the InnerXml of the signed EnvioBOLETA envelope; during the run it
    ''' briefly holds intermediate serializations of SetDTE.
    ''' </summary>
    Private _xmlDTE As String = ""

    ''' <summary>
    ''' Set from the ENC record's type field on the text path only; it converts "39" or "41" to an
    ''' Integer.
    ''' </summary>
    Private _Tipodocto As Integer
    Private _Folio As Integer
    ''' <summary>
    ''' Ends up holding the folio written into IdDoc, which after a lookup is the number returned by
    ''' Buscar_Folio.
    ''' </summary>
    Private _FolioInterno As Integer
    ''' <summary>
    ''' Sent to the CAF lookup as "S" or "N"; for the special emitter RUT with a nonzero input
    ''' folio, "N" is sent whatever this value is.
    ''' </summary>
    Private _ControlFolio As Boolean

    ''' <summary>
    ''' In-memory boleta tree. Only DTE(0) is filled, and this whole object is what the POS printer
    ''' classes receive.
    ''' </summary>
    Private _clsBoleta As xsdenvioBOLETA_V11.EnvioBOLETA

    Private _Imprime As Boolean
    Private _TipoPOS As String
    Private _PtoPos As String
    Private _Bits As Integer
    Private _wwwweb As String
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Opened and closed inside each Buscar_Folio call; nothing keeps it open between calls.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Filled by Buscar_Folio with one row whose NroDocto, CAF_XML and CAF_PrivateKey columns are
    ''' read afterwards. The header (or the XML path) must therefore run before the stamp step, or
    ''' Tables(0) does not exist and the run fails.
    ''' </summary>
    Private _dsCAF As New DataSet
    ''' <summary>
    ''' Only "TXT" and "XML" are handled; any other value leaves DTE(0) without a Documento, so the
    ''' stamp step throws and the wrapped error is rethrown.
    ''' </summary>
    Private _TipoArchivo As String = "TXT"

    ''' <summary>
    ''' Envelope document rebuilt by xmlBaseEnvio_xml on each run; the signed DTE is imported into
    ''' it and then the envelope is signed as a whole.
    ''' </summary>
    Private xmlEnvioDTE As New XmlDocument

    Private _DIR_ESQUEMAS As String

    ''' <summary>
    ''' Stored as given and turned into the password only right before signing, through
    ''' Criptografia.
    ''' </summary>
    Private _ClaveCertificado As String = ""
    Private _Certificado As String = ""
    ''' <summary>
    ''' Must equal the emitter RUT in the ENC record exactly, as a plain string comparison, or the
    ''' header is rejected; it is also written into both Caratula versions.
    ''' </summary>
    Private _RUTEmisor As String = ""
    ''' <summary>
    ''' Used as RutReceptor in the envelope Caratula.
    ''' </summary>
    Private _RUTSII As String = ""
    Private _RUTEnvia As String = ""
    Private _FchResol As String = ""
    Private _NroResol As String = ""
    Public _dsBoleta As New DataSet
    Private _mobil As String = ""

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property

    Public Property Mobil() As String
        Get
            Return _mobil
        End Get
        Set(value As String)
            _mobil = value
        End Set
    End Property


    Public WriteOnly Property ClaveCertificado() As String
        Set(value As String)
            _ClaveCertificado = value
        End Set
    End Property


    Public WriteOnly Property Certificado() As String
        Set(value As String)
            _Certificado = value
        End Set
    End Property

    Public Property ControlFolio() As Boolean
        Get
            Return _ControlFolio
        End Get
        Set(value As Boolean)
            _ControlFolio = value
        End Set
    End Property

    Public Property txtArchivo() As String
        Get
            Return _txtArchivo
        End Get
        Set(value As String)
            _txtArchivo = value
            ' Assigning the input immediately runs the whole pipeline, so every other setting must
            ' already be in place, and any parse, signing, validation or save failure surfaces as
            ' an exception from this setter.
            Call Procesar_Archivo()
        End Set
    End Property


    Public Property DIR_ESQUEMAS() As String
        Get
            Return _DIR_ESQUEMAS
        End Get
        Set(value As String)
            _DIR_ESQUEMAS = value

            ' Guarantees a trailing backslash so the schema file name can be appended directly:
            ' "C:\esq" becomes "C:\esq\", "C:\esq\" stays as it is, and an empty value becomes
            ' "\".
            If Len(_DIR_ESQUEMAS) > 0 Then
                If Mid(_DIR_ESQUEMAS, Len(_DIR_ESQUEMAS), 1) <> "\" Then
                    _DIR_ESQUEMAS = _DIR_ESQUEMAS & "\"
                End If
            Else
                _DIR_ESQUEMAS = "\"
            End If
        End Set
    End Property


    Public WriteOnly Property TipoArchivo() As String
        Set(value As String)
            _TipoArchivo = value
        End Set
    End Property

    Public ReadOnly Property xmlDTE() As String
        Get
            Return _xmlDTE
        End Get
    End Property

    Public WriteOnly Property Imprime() As Boolean
        Set(value As Boolean)
            _Imprime = value
        End Set
    End Property


    Public WriteOnly Property TipoPOS() As String
        Set(value As String)
            _TipoPOS = value
        End Set
    End Property


    Public WriteOnly Property wwwweb() As String
        Set(value As String)
            _wwwweb = value
        End Set
    End Property


    Public WriteOnly Property Bits_Pos() As String
        Set(value As String)
            ' CInt throws for text that is not numeric, so the bits setting must arrive as a
            ' number such as "8".
            _Bits = CInt(value)
        End Set
    End Property


    Public WriteOnly Property Puerto_Pos() As String
        Set(value As String)
            _PtoPos = value
        End Set
    End Property

    Public ReadOnly Property TipoDocto() As Integer
        Get
            Return _Tipodocto
        End Get
    End Property

    ''' <summary>
    ''' On both paths this is the folio returned by the CAF lookup, not necessarily the one in the
    ''' input.
    ''' </summary>
    Public ReadOnly Property Folio() As Integer
        Get
            Return _Folio
        End Get
    End Property


    Public Property RUTEmisor() As String
        Get
            Return _RUTEmisor
        End Get
        Set(value As String)
            _RUTEmisor = value
        End Set
    End Property


    Public Property RUTSII() As String
        Get
            Return _RUTSII
        End Get
        Set(value As String)
            _RUTSII = value
        End Set
    End Property


    Public Property RUTEnvia() As String
        Get
            Return _RUTEnvia
        End Get
        Set(value As String)
            _RUTEnvia = value
        End Set
    End Property


    Public Property FechaResol() As String
        Get
            Return _FchResol
        End Get
        Set(value As String)
            _FchResol = value
        End Set
    End Property


    Public Property NumeroResol() As String
        Get
            Return _NroResol
        End Get
        Set(value As String)
            _NroResol = value
        End Set
    End Property

    ''' <summary>
    ''' Runs in a fixed order: parse, build and stamp the TED, sign the DTE, wrap it and sign the
    ''' envelope, validate, save and print. Each stage depends on the state the one before it
    ''' leaves, so the steps cannot be reordered freely.
    ''' </summary>
    Private Sub Procesar_Archivo()
        Try

            ' Crea Objeto
            _clsBoleta = New xsdenvioBOLETA_V11.EnvioBOLETA

            ' Each counter holds the index of the last element added for its record type, and -1
            ' means none yet. DETBOL resets the ITEM counter and SUBTOT resets the DETSUBTOT
            ' counter, so child records attach to the most recent parent line.
            Dim cnt_DTE_Detalle As Integer = -1
            Dim cnt_DTE_Detalle_CodItem As Integer = -1
            Dim cnt_DTE_SubTotales As Integer = -1
            Dim cnt_DTE_SubTotales_Detalle As Integer = -1
            Dim cnt_DTE_Descuento_Recargo As Integer = -1
            Dim cnt_DTE_Referencia As Integer = -1

            ' Inicializar Arreglos
            _clsBoleta.SetDTE = New xsdenvioBOLETA_V11.EnvioBOLETASetDTE()
            ' Only index 0 is ever filled; the upper bound 1 gives two slots.
            _clsBoleta.SetDTE.DTE = New xsdenvioBOLETA_V11.BOLETADefType(1) {}
            _clsBoleta.SetDTE.DTE(0) = New xsdenvioBOLETA_V11.BOLETADefType()

            If _TipoArchivo = "TXT" Then
                ' Se crea un vector con cada linea del archivo
                Dim vec() As String = Me._txtArchivo.Split(Chr(10))
                Dim rows As Integer

                ' Se pasa cada linea a un arreglo para tratarla
                For rows = 0 To vec.Length - 1
                    Dim linea_procesar As String
                    ' Valida que la linea no venga con caracter extra (ENTER - LF) al final de cada linea
                    If InStr(vec(rows), Chr(13)) > 0 Then
                        vec(rows) = Trim(Replace(vec(rows), Chr(13), ""))
                    Else
                        vec(rows) = Trim(vec(rows))
                    End If
                    ' Limpia la linea que se va a procesar
                    linea_procesar = LTrim(RTrim(vec(rows)))
                    linea_procesar = Replace(linea_procesar, Chr(10), "")
                    linea_procesar = Replace(linea_procesar, Chr(13), "")

                    ' Blank lines are skipped, and record types not listed below fall through the
                    ' Select and are ignored without error.
                    If linea_procesar <> "" Then

                        ' Most record types accept one extra field so a trailing pipe is tolerated;
                        ' ENC requires exactly 35.
                        Dim s_buffer() As String = vec(rows).Split(Chr(124))

                        ' The first field names the record type. ENC must come before every other
                        ' record, because Procesar_Encabezado creates the Documento node the
                        ' others hang from; DETBOL must precede its ITEM lines and SUBTOT its
                        ' DETSUBTOT lines.
                        Select Case s_buffer(0)

                            Case "ENC"
                                Call Procesar_Encabezado(s_buffer)

                            Case "DETBOL"
                                cnt_DTE_Detalle = cnt_DTE_Detalle + 1
                                cnt_DTE_Detalle_CodItem = -1
                                ' ReDim Preserve grows the array to upper bound counter+1 and
                                ' keeps earlier entries. The slot at the counter is filled next:
                                ' the first DETBOL gives Detalle a length of 2 with index 0
                                ' populated.
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.Detalle(cnt_DTE_Detalle + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.Detalle(cnt_DTE_Detalle) = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalle()
                                Call Procesar_Detalle(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.Detalle(cnt_DTE_Detalle))

                            Case "ITEM"
                                cnt_DTE_Detalle_CodItem = cnt_DTE_Detalle_CodItem + 1
                                ' Codes attach to the current detail line; an ITEM before any
                                ' DETBOL indexes Detalle with -1 and throws.
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.Detalle(cnt_DTE_Detalle).CdgItem(cnt_DTE_Detalle_CodItem + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.Detalle(cnt_DTE_Detalle).CdgItem(cnt_DTE_Detalle_CodItem) = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalleCdgItem()
                                Call Procesar_CodigoItem(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.Detalle(cnt_DTE_Detalle).CdgItem(cnt_DTE_Detalle_CodItem))

                            Case "SUBTOT"
                                cnt_DTE_SubTotales = cnt_DTE_SubTotales + 1
                                cnt_DTE_SubTotales_Detalle = -1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(cnt_DTE_SubTotales + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(cnt_DTE_SubTotales) = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoSubTotInfo()
                                Call Procesar_SubTotales(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(cnt_DTE_SubTotales))

                            Case "DETSUBTOT"
                                cnt_DTE_SubTotales_Detalle = cnt_DTE_SubTotales_Detalle + 1
                                ' LineasDeta holds strings, so no object is created; the slot is
                                ' passed ByRef and Procesar_Detalle_SubTot writes the value
                                ' straight into it.
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(cnt_DTE_SubTotales).LineasDeta(cnt_DTE_SubTotales_Detalle + 1)
                                Call Procesar_Detalle_SubTot(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(cnt_DTE_SubTotales).LineasDeta(cnt_DTE_SubTotales_Detalle))

                            Case "DSCRCG"
                                cnt_DTE_Descuento_Recargo = cnt_DTE_Descuento_Recargo + 1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(cnt_DTE_Descuento_Recargo + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(cnt_DTE_Descuento_Recargo) = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDscRcgGlobal()
                                Call Procesar_Descuento_Recargo_Global(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(cnt_DTE_Descuento_Recargo))

                            Case "REF"
                                cnt_DTE_Referencia = cnt_DTE_Referencia + 1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.Referencia(cnt_DTE_Referencia + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.Referencia(cnt_DTE_Referencia) = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoReferencia()
                                Call Procesar_Referencia(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.Referencia(cnt_DTE_Referencia))

                        End Select
                    End If
                Next

            ElseIf _TipoArchivo = "XML" Then
                ' The whole input is a single BOLETADefType. Its folio is re-resolved through
                ' Buscar_Folio, which also loads the CAF row the stamp needs.
                _clsBoleta.SetDTE.DTE(0) = clsSII.Serializar.DesSerializeObjeto(Of xsdenvioBOLETA_V11.BOLETADefType)(_txtArchivo)
                ' TipoDTE.ToString() yields the enum member name, such as "Item39", so stripping
                ' "Item" leaves "39" for the lookup.
                _Folio = Buscar_Folio(Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString(), "Item", ""), _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio, IIf(_ControlFolio = True, "S", "N"))
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio = _Folio

                ' An ID present in the input is kept; otherwise type 39 with folio 123 gets
                ' "BOL-39-0000000123".
                If _clsBoleta.SetDTE.DTE(0).Documento.ID = "" Then
                    _clsBoleta.SetDTE.DTE(0).Documento.ID = "BOL-" & Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString(), "Item", "") & "-" & Format(_Folio, "0000000000")
                End If

                ' Applied after deserialization so that XML input gets the same receptor name as
                ' text input with an empty name field.
                If _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep = "66666666-6" Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RznSocRecep = "CLIENTE GENERICO"
                End If

            End If

            ' Agrega el TIMBRE
            _clsBoleta.SetDTE.DTE(0).Documento.TED = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTED
            ' The stamp data repeats emitter, type, folio, date, receptor, total and first item
            ' name. It must be built after the folio is final, because F is copied from
            ' IdDoc.Folio.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDD
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.RE = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.TD = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.F = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.FE = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchEmis
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.RR = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep
            ' Mid(..., 1, 40) keeps at most the first 40 characters; shorter names pass through
            ' unchanged.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.RSR = Mid(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RznSocRecep, 1, 40)
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.MNT = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal
            ' Reads Detalle(0), so the document needs at least one detail line or this step
            ' throws.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.IT1 = Mid(_clsBoleta.SetDTE.DTE(0).Documento.Detalle(0).NmbItem, 1, 40)

            Dim xml_dd As New XmlDocument

            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.TSTED = Format(Now(), "yyyy-MM-ddTHH:mm:ss")
            ' CAF_XML comes from the row loaded by the last Buscar_Folio call. Its DA block is
            ' copied field by field into the stamp, except TD, which comes from the document.
            xml_dd.LoadXml(_dsCAF.Tables(0).Rows(0).Item("CAF_XML"))

            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDDCAF()
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDDCAFDA()
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RE = xml_dd.SelectSingleNode("/CAF/DA/RE").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RS = xml_dd.SelectSingleNode("/CAF/DA/RS").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.TD = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RNG = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDDCAFDARNG()
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RNG.D = xml_dd.SelectSingleNode("/CAF/DA/RNG/D").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RNG.H = xml_dd.SelectSingleNode("/CAF/DA/RNG/H").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.FA = xml_dd.SelectSingleNode("/CAF/DA/FA").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.Item = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDDCAFDARSAPK()
            ' The RSA modulus and exponent are stored in base64 inside the CAF and decoded to
            ' bytes here, since these members are byte arrays.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.Item.M = System.Convert.FromBase64String(xml_dd.SelectSingleNode("/CAF/DA/RSAPK/M").InnerText)
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.Item.E = System.Convert.FromBase64String(xml_dd.SelectSingleNode("/CAF/DA/RSAPK/E").InnerText)

            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.IDK = xml_dd.SelectSingleNode("/CAF/DA/IDK").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.FRMA = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDDCAFFRMA()

            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.FRMA.Value = System.Convert.FromBase64String(xml_dd.SelectSingleNode("/CAF/FRMA").InnerText)
            ' Document signing timestamp, in local time without a zone, like TSTED above.
            _clsBoleta.SetDTE.DTE(0).Documento.TmstFirma = Format(Now(), "yyyy-MM-ddTHH:mm:ss")

            ' Crea el ID de Envio antes de firmar
            _clsBoleta.SetDTE.ID = "ENVBOL-" & Format(Now(), "yyyyMMddhhmmssffff")

            ' Agrega la caratula
            _clsBoleta.SetDTE.Caratula = New xsdenvioBOLETA_V11.EnvioBOLETASetDTECaratula()
            ' The signed envelope takes its Caratula from xmlBaseEnvio_xml instead; this one stays
            ' in the object tree handed to the printer classes.
            _clsBoleta.SetDTE.Caratula.RutEmisor = _RUTEmisor
            _clsBoleta.SetDTE.Caratula.RutEnvia = _RUTEnvia
            _clsBoleta.SetDTE.Caratula.RutReceptor = _RUTSII
            _clsBoleta.SetDTE.Caratula.FchResol = _FchResol
            _clsBoleta.SetDTE.Caratula.NroResol = _NroResol
            _clsBoleta.SetDTE.Caratula.TmstFirmaEnv = Format(Now(), "yyyy-MM-ddTHH:mm:ss")

            ' A single summary entry: one document of this type.
            ReDim Preserve _clsBoleta.SetDTE.Caratula.SubTotDTE(1)
            _clsBoleta.SetDTE.Caratula.SubTotDTE(0) = New xsdenvioBOLETA_V11.EnvioBOLETASetDTECaratulaSubTotDTE()
            _clsBoleta.SetDTE.Caratula.SubTotDTE(0).TpoDTE = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE
            _clsBoleta.SetDTE.Caratula.SubTotDTE(0).NroDTE = 1

            ' Serializa y valida XML creado para agregar TIMBRE ELECTRONICO al DTE
            Dim ms As MemoryStream = New MemoryStream()
            Dim x As XmlSerializer = New XmlSerializer(GetType(xsdenvioBOLETA_V11.EnvioBOLETA))
            ' Writing and then decoding with ISO-8859-1 keeps accented characters intact when the
            ' bytes become a string.
            Dim xmlt As XmlTextWriter = New XmlTextWriter(ms, System.Text.Encoding.GetEncoding("ISO-8859-1"))

            ' Serializa sin el timbre - para agregar timbre electronico, por dtd
            x.Serialize(xmlt, _clsBoleta)
            Dim encodingAscii As System.Text.Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
            Dim xml As String = encodingAscii.GetString(ms.ToArray)
            Dim xmlDocTimbre = New XmlDocument

            ' Remueve los agregados por el serializador
            xml = xml.Replace(" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
            xml = xml.Replace(" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", "")
            xml = xml.Replace(" version=""1""", "")
            ' With these declarations removed, the elements are in no namespace, so the unprefixed
            ' XPath below matches them; otherwise SelectSingleNode would return Nothing.
            xml = xml.Replace(" xmlns=""http://www.sii.cl/SiiDte""", "")
            xmlDocTimbre.LoadXml(xml)

            ' Agrega timbre electronico
            Dim oTimbre As New TimbreCAF
            ' Only the DD node's OuterXml is passed for stamping. FRMT is not set yet, so at this
            ' point the serialized TED holds DD alone.
            oTimbre.Documento_a_Timbrar = (xmlDocTimbre.SelectSingleNode("/EnvioBOLETA/SetDTE/DTE/Documento/TED/DD").OuterXml)
            _clsBoleta.SetDTE.DTE(0).Documento.TED.FRMT = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDFRMT
            ' The signature over DD is made with the CAF private key from the same row as CAF_XML
            ' and stored in FRMT in the object tree, before the document is serialized again.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.FRMT.Value = oTimbre.Firmar_TED(_dsCAF.Tables(0).Rows(0).Item("CAF_PrivateKey"))
            'Libera Estructura del XML
            ms.Dispose()

            ' Tranforma Boleta a DTE
            _xmlDTE = Serializar.SerializeObjeto(_clsBoleta.SetDTE)
            ' Any "EnvioBOLETASetDTE" text in the serialization becomes "SetDTE" and the namespace
            ' declarations are dropped, so the XPath "/SetDTE/DTE" below can match.
            _xmlDTE = Replace(_xmlDTE, "EnvioBOLETASetDTE", "SetDTE")
            _xmlDTE = Replace(_xmlDTE, " xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", "")
            _xmlDTE = Replace(_xmlDTE, " xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
            _xmlDTE = Replace(_xmlDTE, " xmlns=""http://www.sii.cl/SiiDte""", "")

            Dim XMLBoleta As New XmlDocument
            ' PreserveWhitespace has to be set before LoadXml to keep whitespace nodes; the
            ' repeated assignment after loading keeps the flag in place for later output.
            XMLBoleta.PreserveWhitespace = True
            ' Only the case of the encoding name in the text is changed; the content stays the
            ' same.
            XMLBoleta.LoadXml(Replace(_xmlDTE, "iso-8859-1", "ISO-8859-1"))
            XMLBoleta.PreserveWhitespace = True

            Dim XMLDTE As New XmlDocument
            ' Whitespace is kept from the parse onward, because the signature covers the text
            ' exactly as loaded and this same node is later imported into the envelope.
            XMLDTE.PreserveWhitespace = True
            ' The DTE is reparsed with its own ISO-8859-1 declaration so it can be signed as a
            ' standalone document, with the namespaces the envelope gives it.
            XMLDTE.LoadXml("<?xml version=""1.0"" encoding=""ISO-8859-1""?>" + vbCrLf & Replace(XMLBoleta.SelectSingleNode("/SetDTE/DTE").OuterXml, "<DTE ", "<DTE xmlns=""http://www.sii.cl/SiiDte"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" ", 1, 1))
            XMLDTE.PreserveWhitespace = True

            Dim oCrip As New Criptografia
            oCrip.Dato_Encriptado = _ClaveCertificado
            ' The decrypted password is used for both signatures. The reference passed is "#"
            ' followed by the Documento ID, for example "#B_39_0000000123".
            SignXml(XMLDTE, oCrip.Dato_DesEncriptado, "#" & _clsBoleta.SetDTE.DTE(0).Documento.ID, _Certificado)

            ' Rebuilds xmlEnvioDTE from scratch, so nothing from a previous run survives.
            ' SetDTE.ID must already be set, because the envelope copies it.
            Call xmlBaseEnvio_xml()
            ' ImportNode with deep set to True copies the signed DTE, its signature included, into
            ' the envelope document; XMLDTE itself is left untouched.
            xmlEnvioDTE.SelectSingleNode("/EnvioBOLETA/SetDTE").AppendChild(xmlEnvioDTE.ImportNode(XMLDTE.DocumentElement, True))

            ' For type 39, Val("39") gives 39. The count element is added before the envelope is
            ' signed, so the signature covers it.
            Call Total_Documentos_xml(CInt(Val(Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString(), "Item", ""))), 1)
            ' The second signature references the SetDTE ID, e.g. "#ENVBOL-" followed by the time
            ' digits, and covers the Caratula and the embedded signed DTE.
            SignXml(xmlEnvioDTE, oCrip.Dato_DesEncriptado, "#" & _clsBoleta.SetDTE.ID, _Certificado)

            ' From here on _xmlDTE is the final envelope text that is validated, saved and shown
            ' in save errors.
            _xmlDTE = xmlEnvioDTE.InnerXml

            Dim validar As New clsValviria.Validar_XML
            validar.Archivo_XSD = _DIR_ESQUEMAS & "EnvioBOLETA_v11.xsd"
            ' The schema file must exist before validation; a missing file aborts the run before
            ' anything is saved.
            If Not File.Exists(_DIR_ESQUEMAS & "EnvioBOLETA_v11.xsd") Then
                Throw New Exception("Archivo de esquema no existe (" & _DIR_ESQUEMAS & "EnvioBOLETA_v11.xsd)")
            End If
            validar.Documento_XML = _xmlDTE
            If Not validar.XMLValido Then
                Throw New Exception("XML es invalido - Error de esquema ()")
            End If

            ' Saving runs only after schema validation passes, and printing only after saving
            ' succeeds, because any exception jumps to the catch below.
            Grabar_Boleta()

            If _Imprime = True Then
                ' A POS type other than these two prints nothing and raises no error.
                Select Case _TipoPOS
                    Case "IBM"
                        Dim POS = New POS_IBM
                        POS.PuertoImpresora = _PtoPos
                        POS.Bits = _Bits
                        POS.Imprime_Boleta_Electronica(_clsBoleta, _wwwweb)
                    Case "LK-T200"
                        Dim POS = New POS_LK_T200
                        POS.PuertoImpresora = _PtoPos
                        POS.Bits = _Bits
                        POS.Imprime_Boleta_Electronica(_clsBoleta, _wwwweb)
                End Select
            End If
        Catch ex As Exception
            Dim _Err As String = ex.Message
            ' An inner message that already names DTEBoleta gets the method inserted:
            ' "eBoleta.DTEBoleta.Buscar_Folio..." becomes
            ' "eBoleta.DTEBoleta.Procesar_Archivo.Buscar_Folio...". Any other message gets
            ' "eBoleta.DTEBoleta.Procesar_Archivo" and a line break in front of it.
            If InStr(_Err, "DTEBoleta") > 0 Then
                _Err = _Err.Replace("DTEBoleta", "DTEBoleta.Procesar_Archivo")
            Else
                _Err = "eBoleta.DTEBoleta.Procesar_Archivo" + vbCrLf & _Err
            End If
            Throw New Exception(_Err)
        End Try
    End Sub

    ''' <summary>
    ''' Decodes the bytes as UTF-8 text; invalid sequences are replaced by the decoder rather than
    ''' rejected.
    ''' </summary>
    Private Shared Function UTF8ByteArrayToString(ByVal characters() As Byte) As String
        Dim encoding As New System.Text.UTF8Encoding
        Dim constructedString As String = encoding.GetString(characters)
        Return constructedString
    End Function

    ''' <summary>
    ''' Validates the ENC record and copies it into IdDoc, Emisor, Receptor and Totales. Fields 1 to
    ''' 33 are read and index 34 never is, which is why a line ending in one trailing pipe still
    ''' counts 35 fields.
    ''' </summary>
    Private Sub Procesar_Encabezado(ByRef s_buffer() As String)
        Try
            ' Valida la estructura del encabezado del csv
            If s_buffer.Length <> 35 Then
                Throw New Exception("Encabezado del documento mal formado (debe contener 35 campos).")
            End If

            ' Genera estructura del archivo a trabajar en memoria
            _clsBoleta.SetDTE.DTE(0).Documento = New xsdenvioBOLETA_V11.BOLETADefTypeDocumento()
            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezado()
            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoIdDoc()

            ' Indicadores del encabezado del documento
            If s_buffer(1) = "39" Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE = xsdenvioBOLETA_V11.DTEType.Item39
            ElseIf s_buffer(1) = "41" Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE = xsdenvioBOLETA_V11.DTEType.Item41
            Else
                Throw New Exception("Tipo de documento informado es erroneo, debe ser 39 o 41 y esta informando " & s_buffer(1) & ".")
            End If

            _Tipodocto = s_buffer(1)

            ' Numero de Folio
            If s_buffer(9) = "81643200-6" Then
                If Val(s_buffer(2)) = 0 Then
                    _FolioInterno = Val(s_buffer(2))
                    _Folio = Buscar_Folio(s_buffer(1), _FolioInterno, IIf(_ControlFolio = True, "S", "N"))
                Else
                    _FolioInterno = Val(s_buffer(2))
                    _Folio = Buscar_Folio(s_buffer(1), _FolioInterno, "N")
                End If

                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio = _Folio

            Else

                If IsNumeric(s_buffer(2)) Then
                    If Val(s_buffer(2)) > 0 Then
                        ' Val then Format turns "00123" into "123" before it is stored as the
                        ' folio.
                        _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio = Format(Val(s_buffer(2)), "####")
                    Else
                        Throw New Exception("No se ha especificado el Folio del Documento (numerico de 10 digitos sin decimales).")
                    End If
                Else
                    Throw New Exception("El Folio del Documento debe ser numerico de 10 digitos sin decimales.")
                End If
                _Folio = Buscar_Folio(_Tipodocto, _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio, IIf(_ControlFolio = True, "S", "N"))
            End If

            ' _FolioInterno ends up holding the document's folio. The ID set next uses the raw
            ' input field, not the looked-up folio: type 39 with field "123" gives
            ' "B_39_0000000123", and a zero field gives "B_39_0000000000".
            _FolioInterno = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio

            ' copiado y adaptado de SoapForm.ds2xml
            _clsBoleta.SetDTE.DTE(0).Documento.ID = "B_" & s_buffer(1) & "_" & Format(Val(s_buffer(2)), "0000000000")

            ' IsDate and CDate parse with the current culture, and the result is rewritten as
            ' yyyy-MM-dd.
            If IsDate(s_buffer(3)) Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchEmis = Format(CDate(s_buffer(3)), "yyyy-MM-dd")
            Else
                Throw New Exception("Se debe especificar la fecha de emisión (dd/mm/aaaa).")
            End If

            ' The 1-based indicator becomes a 0-based enum index: "3" is stored as 2. Text that is
            ' not numeric gives Val 0 and is rejected.
            If Val(s_buffer(4)) > 0 And Val(s_buffer(4)) < 5 Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.IndServicio = Val(s_buffer(4)) - 1
            Else
                Throw New Exception("Se debe especificar el Indicador de Servicio (1,2,3 o 4).")
            End If

            If s_buffer(5) <> "" Then
                ' CInt throws for text that is not numeric; the catch below wraps that error.
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.IndMntNeto = CInt(s_buffer(5))
            End If

            ' Optional dates set their Specified flag so the serializer writes the element only
            ' when a value was given.
            If s_buffer(6) <> "" Then
                If IsDate(s_buffer(6)) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoDesde = Format(CDate(s_buffer(6)), "yyyy-MM-dd")
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoDesdeSpecified = True
                Else
                    Throw New Exception("La fecha de Periodo Desde es erronea (dd/mm/aaaa).")
                End If
            Else
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoDesdeSpecified = False
            End If

            If s_buffer(7) <> "" Then
                If IsDate(s_buffer(7)) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoHasta = Format(CDate(s_buffer(7)), "yyyy-MM-dd")
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoHastaSpecified = True
                Else
                    Throw New Exception("La fecha de Periodo Hasta es erronea (dd/mm/aaaa).")
                End If
            Else
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoHastaSpecified = False
            End If

            If s_buffer(8) <> "" Then
                If IsDate(s_buffer(8)) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchVenc = Format(CDate(s_buffer(8)), "yyyy-MM-dd")
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchVencSpecified = True
                Else
                    Throw New Exception("La fecha de Periodo Hasta es erronea (dd/mm/aaaa).")
                End If
            Else
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchVencSpecified = False
            End If

            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoEmisor()

            With _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor

                ' Verifica que el R.U.T. del emisor informado en el archivo de entrada, sea el mismo definido en la clase
                If s_buffer(9) <> "" Then
                    ' The comparison is a plain string match, so a RUT written with different
                    ' formatting is rejected.
                    If _RUTEmisor = s_buffer(9) Then
                        .RUTEmisor = s_buffer(9)
                    Else
                        Throw New Exception("R.U.T. del emisor informado en el archivo, no corresponde.")
                    End If
                Else
                    Throw New Exception("No se ha especificado el R.U.T. del emisor del documento.")
                End If
                If s_buffer(10) <> "" Then
                    .RznSocEmisor = s_buffer(10)
                Else
                    Throw New Exception("No se ha especificado la razon social del emisor del documento.")
                End If
                If s_buffer(11) <> "" Then
                    .GiroEmisor = s_buffer(11)
                Else
                    Throw New Exception("No se ha especificado el giro del emisor del documento.")
                End If
                If s_buffer(12) <> "" Then
                    .CdgSIISucur = s_buffer(12)
                End If
                If s_buffer(13) <> "" Then
                    .DirOrigen = s_buffer(13)
                Else
                    Throw New Exception("No se ha especificado la dirección origen del emisor del documento.")
                End If
                If s_buffer(14) <> "" Then
                    .CmnaOrigen = s_buffer(14)
                Else
                    Throw New Exception("No se ha especificado la comuna origen del emisor del documento.")
                End If
                If s_buffer(15) <> "" Then
                    .CiudadOrigen = s_buffer(15)
                Else
                    Throw New Exception("No se ha especificado la ciudad origen del emisor del documento.")
                End If
            End With

            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoReceptor()
            With _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor
                If s_buffer(16) <> "" Then
                    .RUTRecep = s_buffer(16)
                End If
                If s_buffer(17) <> "" Then
                    .CdgIntRecep = s_buffer(17)
                End If
                If s_buffer(18) <> "" Then
                    .RznSocRecep = s_buffer(18)
                Else
                    ' The generic name is used only when the name field is empty and the receptor
                    ' RUT equals that literal.
                    If .RUTRecep = "66666666-6" Then
                        .RznSocRecep = "CLIENTE GENERICO"
                    End If
                End If
                If s_buffer(19) <> "" Then
                    .Contacto = s_buffer(19)
                End If
                If s_buffer(20) <> "" Then
                    .DirRecep = s_buffer(20)
                End If
                If s_buffer(21) <> "" Then
                    .CmnaRecep = s_buffer(21)
                End If
                If s_buffer(22) <> "" Then
                    .CiudadRecep = s_buffer(22)
                End If
                If s_buffer(23) <> "" Then
                    .DirPostal = s_buffer(23)
                End If
                If s_buffer(24) <> "" Then
                    .CmnaPostal = s_buffer(24)
                End If
                If s_buffer(25) <> "" Then
                    .CiudadPostal = s_buffer(25)
                End If
            End With

            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoTotales()

            With _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales
                If s_buffer(26) <> "" Then
                    .MntNeto = s_buffer(26)
                End If
                If s_buffer(27) <> "" Then
                    .MntExe = s_buffer(27)
                End If
                If s_buffer(28) <> "" Then
                    .IVA = s_buffer(28)
                End If
                ' The total is required and must be positive; "###0" drops decimals by rounding,
                ' so "1500.6" becomes "1501".
                If IsNumeric(s_buffer(29)) Then
                    If Val(s_buffer(29)) > 0 Then
                        .MntTotal = Format(Val(s_buffer(29)), "###0")
                    Else
                        Throw New Exception("No se ha especificado Monto Total del Documento (numerico de 10 digitos sin decimales).")
                    End If
                Else
                    Throw New Exception("El Monto Total debe ser numerico de 10 digitos sin decimales.")
                End If

                If s_buffer(30) <> "" Then
                    .MontoNF = s_buffer(30)
                End If
                If s_buffer(31) <> "" Then
                    .TotalPeriodo = s_buffer(31)
                End If
                If s_buffer(32) <> "" Then
                    .SaldoAnterior = s_buffer(32)
                End If
                If s_buffer(33) <> "" Then
                    .VlrPagar = s_buffer(33)
                End If

            End With

        Catch ex As Exception
            Dim _Err As String = ex.Message
            If InStr(_Err, "DTEBoleta") > 0 Then
                _Err = _Err.Replace("DTEBoleta", "DTEBoleta.Procesar_Encabezado")
            Else
                _Err = "eBoleta.DTEBoleta.Procesar_Encabezado" + vbCrLf & _Err
            End If
            Throw New Exception(_Err)
        End Try
    End Sub

    ''' <summary>
    ''' Copies one 25-field DETBOL record, or 26 with a trailing pipe, into the detail line passed
    ''' ByRef; index 24 is the last field read.
    ''' </summary>
    Private Sub Procesar_Detalle(ByRef s_buffer() As String, ByRef _Detalle As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalle)

        Try
            If s_buffer.Length <> 25 And s_buffer.Length <> 26 Then
                Throw New Exception("Detalle del documento mal formado (debe contener 25 campos).")
            End If

            _Detalle.NroLinDet = LTrim(RTrim(s_buffer(1)))

            If s_buffer(2) <> "" Then
                ' A 1-based code becomes a 0-based enum index, so "1" is stored as 0.
                _Detalle.IndExe = Val(s_buffer(2)) - 1
                _Detalle.IndExeSpecified = True
            End If

            If s_buffer(3) <> "" Then
                _Detalle.ItemEspectaculo = Val(s_buffer(3)) - 1
                _Detalle.ItemEspectaculoSpecified = True
            End If

            If s_buffer(4) <> "" Then
                _Detalle.RUTMandante = s_buffer(4)
            End If

            _Detalle.NmbItem = s_buffer(5)

            ' String.Join over indexes 6 to 15 is empty only when every ticket field is empty, so
            ' InfoTicket is created only if at least one of them has a value.
            If _Detalle.InfoTicket Is Nothing AndAlso String.Join("", s_buffer, 6, 10) <> "" Then _Detalle.InfoTicket = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalleInfoTicket

            If s_buffer(6) <> "" Then
                _Detalle.InfoTicket.FolioTicket = s_buffer(6)
            End If

            If s_buffer(7) <> "" Then
                ' CDate throws on text that is not a date, which aborts the whole document through
                ' the catch.
                _Detalle.InfoTicket.FchGenera = Format(CDate(s_buffer(7)), "yyyy-MM-ddTHH:mm:ss")
            End If

            If s_buffer(8) <> "" Then
                _Detalle.InfoTicket.NmbEvento = s_buffer(8)
            End If

            If s_buffer(9) <> "" Then
                _Detalle.InfoTicket.TpoTiket = s_buffer(9)
            End If

            If s_buffer(10) <> "" Then
                _Detalle.InfoTicket.CdgEvento = s_buffer(10)
            End If

            If s_buffer(11) <> "" Then
                _Detalle.InfoTicket.FchEvento = Format(CDate(s_buffer(11)), "yyyy-MM-ddTHH:mm:ss")
            End If

            If s_buffer(12) <> "" Then
                _Detalle.InfoTicket.LugarEvento = s_buffer(12)
            End If

            If s_buffer(13) <> "" Then
                _Detalle.InfoTicket.UbicEvento = s_buffer(13)
            End If

            If s_buffer(14) <> "" Then
                _Detalle.InfoTicket.FilaUbicEvento = s_buffer(14)
            End If

            If s_buffer(15) <> "" Then
                _Detalle.InfoTicket.AsntoUbicEvento = s_buffer(15)
            End If

            If s_buffer(16) <> "" Then
                _Detalle.DscItem = s_buffer(16)
            End If

            If s_buffer(17) <> "" Then
                ' nVal accepts either "." or "," as the decimal mark, so "2.5" and "2,5" both give
                ' 2.5.
                _Detalle.QtyItem = nVal(s_buffer(17))
                _Detalle.QtyItemSpecified = True
            End If

            If s_buffer(18) <> "" Then
                _Detalle.UnmdItem = s_buffer(18)
            End If

            If s_buffer(19) <> "" Then
                _Detalle.PrcItem = nVal(s_buffer(19))
                _Detalle.PrcItemSpecified = True
            End If

            If s_buffer(20) <> "" Then
                _Detalle.DescuentoPct = nVal(s_buffer(20))
                _Detalle.DescuentoPctSpecified = True
            End If

            If s_buffer(21) <> "" Then
                ' The amount is assigned as text and converted by the member's type; nVal is not
                ' used here.
                _Detalle.DescuentoMonto = s_buffer(21)
            End If

            If s_buffer(22) <> "" Then
                _Detalle.RecargoPct = nVal(s_buffer(22))
                _Detalle.RecargoPctSpecified = True
            End If

            If s_buffer(23) <> "" Then
                _Detalle.RecargoMonto = s_buffer(23)
            End If

            If s_buffer(24) <> "" Then
                _Detalle.MontoItem = LTrim(RTrim(s_buffer(24)))
            End If

        Catch ex As Exception
            Dim _Err As String = ex.Message
            If InStr(_Err, "DTEBoleta") > 0 Then
                _Err = _Err.Replace("DTEBoleta", "DTEBoleta.Detalle")
            Else
                _Err = "eBoleta.DTEBoleta.Detalle" + vbCrLf & _Err
            End If
            Throw New Exception(_Err)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a 3-field ITEM record, or 4 with a trailing pipe, into the code entry of the current
    ''' detail line.
    ''' </summary>
    Private Sub Procesar_CodigoItem(ByRef s_buffer() As String, ByRef _CodItem As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalleCdgItem)

        Try

            If s_buffer.Length <> 3 And s_buffer.Length <> 4 Then
                Throw New Exception("Codigo de Item mal formado (debe contener 3 campos).")
            End If

            _CodItem.TpoCodigo = s_buffer(1)
            _CodItem.VlrCodigo = s_buffer(2)

        Catch ex As Exception
            Dim _Err As String = ex.Message
            If InStr(_Err, "DTEBoleta") > 0 Then
                _Err = _Err.Replace("DTEBoleta", "DTEBoleta.Procesar_CodigoItem")
            Else
                _Err = "eBoleta.DTEBoleta.Procesar_CodigoItem" + vbCrLf & _Err
            End If
            Throw New Exception(_Err)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a 9-field SUBTOT record, or 10 with a trailing pipe; each optional amount sets its
    ''' Specified flag only when present.
    ''' </summary>
    Private Sub Procesar_SubTotales(ByRef s_buffer() As String, ByRef _SubTotInfo As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoSubTotInfo)

        Try
            If s_buffer.Length <> 9 And s_buffer.Length <> 10 Then
                Throw New Exception("Subtotales Informados mal formado (debe contener 9 campos).")
            End If

            _SubTotInfo.NroSTI = s_buffer(1)

            If s_buffer(2) <> "" Then
                _SubTotInfo.GlosaSTI = s_buffer(2)
            End If

            If s_buffer(3) <> "" Then
                _SubTotInfo.OrdenSTI = s_buffer(3)
            End If

            If s_buffer(4) <> "" Then
                _SubTotInfo.SubTotNetoSTI = s_buffer(4)
                _SubTotInfo.SubTotNetoSTISpecified = True
            End If

            If s_buffer(5) <> "" Then
                _SubTotInfo.SubTotIVASTI = s_buffer(5)
                _SubTotInfo.SubTotIVASTISpecified = True
            End If

            If s_buffer(6) <> "" Then
                _SubTotInfo.SubTotAdicSTI = s_buffer(6)
                _SubTotInfo.SubTotAdicSTISpecified = True
            End If

            If s_buffer(7) <> "" Then
                _SubTotInfo.SubTotExeSTI = s_buffer(7)
                _SubTotInfo.SubTotExeSTISpecified = True
            End If

            If s_buffer(8) <> "" Then
                _SubTotInfo.ValSubtotSTI = s_buffer(8)
                _SubTotInfo.ValSubtotSTISpecified = True
            End If

        Catch ex As Exception

            Dim _Err As String = ex.Message
            If InStr(_Err, "DTEBoleta") > 0 Then
                _Err = _Err.Replace("DTEBoleta", "DTEBoleta.Procesar_SubTotales")
            Else
                _Err = "eBoleta.DTEBoleta.Procesar_SubTotales" + vbCrLf & _Err
            End If
            Throw New Exception(_Err)
        End Try

    End Sub

    ''' <summary>
    ''' Only field 2 is stored, written into the LineasDeta slot passed ByRef; field 1 is checked
    ''' only through the field count.
    ''' </summary>
    Private Sub Procesar_Detalle_SubTot(ByRef s_buffer() As String, ByRef _DetSubTot As String)

        Try
            If s_buffer.Length <> 3 And s_buffer.Length <> 4 Then
                Throw New Exception("Linea de Detalle Subtotales Informados mal formado (debe contener 3 campos).")
            End If

            _DetSubTot = s_buffer(2)

        Catch ex As Exception

            Dim _Err As String = ex.Message
            If InStr(_Err, "DTEBoleta") > 0 Then
                _Err = _Err.Replace("DTEBoleta", "DTEBoleta.Procesar_Detalle_SubTot")
            Else
                _Err = "eBoleta.DTEBoleta.Procesar_Detalle_SubTot" + vbCrLf & _Err
            End If
            Throw New Exception(_Err)
        End Try

    End Sub

    ''' <summary>
    ''' Copies a 7-field DSCRCG record, or 8 with a trailing pipe. The movement and value types are
    ''' 1-based codes turned into 0-based enum indexes: "2" is stored as 1.
    ''' </summary>
    Private Sub Procesar_Descuento_Recargo_Global(ByRef s_buffer() As String, ByRef _DescRec As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDscRcgGlobal)

        Try
            If s_buffer.Length <> 7 And s_buffer.Length <> 8 Then
                Throw New Exception("Descuentos o Recargos mal formado (debe contener 7 campos).")
            End If

            _DescRec.NroLinDR = s_buffer(1)
            _DescRec.TpoMov = Val(s_buffer(2)) - 1

            If s_buffer(3) <> "" Then
                _DescRec.GlosaDR = s_buffer(3)
            End If

            _DescRec.TpoValor = Val(s_buffer(4)) - 1
            _DescRec.ValorDR = s_buffer(5)

            If s_buffer(6) <> "" Then
                _DescRec.IndExeDR = Val(s_buffer(6)) - 1
                _DescRec.IndExeDRSpecified = True
            End If

        Catch ex As Exception
            Dim _Err As String = ex.Message
            If InStr(_Err, "DTEBoleta") > 0 Then
                _Err = _Err.Replace("DTEBoleta", "DTEBoleta.Procesar_Descuento_Recargo_Global")
            Else
                _Err = "eBoleta.DTEBoleta.Procesar_Descuento_Recargo_Global" + vbCrLf & _Err
            End If
            Throw New Exception(_Err)
        End Try

    End Sub

    ''' <summary>
    ''' Copies a 6-field REF record, or 7 with a trailing pipe; only the line number is required.
    ''' </summary>
    Private Sub Procesar_Referencia(ByRef s_buffer() As String, ByRef _Referencia As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoReferencia)

        Try
            If s_buffer.Length <> 6 And s_buffer.Length <> 7 Then
                Throw New Exception("Referencia mal formado (debe contener 6 campos).")
            End If

            _Referencia.NroLinRef = s_buffer(1)

            If s_buffer(2) <> "" Then
                _Referencia.CodRef = s_buffer(2)
            End If

            If s_buffer(3) <> "" Then
                _Referencia.RazonRef = s_buffer(3)
            End If

            If s_buffer(4) <> "" Then
                _Referencia.CodVndor = s_buffer(4)
            End If

            If s_buffer(5) <> "" Then
                _Referencia.CodCaja = s_buffer(5)
            End If

        Catch ex As Exception
            Dim _Err As String = ex.Message
            If InStr(_Err, "DTEBoleta") > 0 Then
                _Err = _Err.Replace("DTEBoleta", "DTEBoleta.Procesar_Referencia")
            Else
                _Err = "eBoleta.DTEBoleta.Procesar_Referencia" + vbCrLf & _Err
            End If
            Throw New Exception(_Err)
        End Try

    End Sub

    ''' <summary>
    ''' Calls Fact_Buscar_Timbre_CAF with type, requested folio and control flag, and returns the
    ''' NroDocto of the first row. The same row stays in _dsCAF for the stamp step.
    ''' </summary>
    Private Function Buscar_Folio(ByVal TipoDocto As String, ByVal Folio As Integer, ByVal ControlFolio As String) As Integer
        ' copiado y adaptado de SoapForm.ds2xml
        _dsCAF.Clear()
        Dim conex As New Conexion
        Try
            ' Abrir conex
            conex.Str_Conexion = _strConexion
            _Conn = conex.AbrirConexion

            ' Single quotes in the text arguments are doubled so they stay inside the quoted
            ' literals; the folio is numeric and goes in unquoted.
            Dim _cmd As New OleDb.OleDbDataAdapter("Fact_Buscar_Timbre_CAF @TipoDocto='" & Replace(TipoDocto, "'", "''") & "', @NroDocto=" & Folio & ", @ConFol='" & Replace(ControlFolio, "'", "''") & "'", _Conn)

            _dsCAF.Clear()
            _cmd.Fill(_dsCAF)
            ' An empty result makes Rows(0) throw, which the catch below wraps.
            Folio = _dsCAF.Tables(0).Rows(0).Item("NroDocto")

            conex.CerrarConexion(_Conn)
            _cmd.Dispose()
            ' The CAF row stays in _dsCAF after this call and is read later by Procesar_Archivo.
            _dsCAF.Dispose()

        Catch ex As Exception
            conex.CerrarConexion(_Conn)
            ' The connection is closed before the wrapped error is rethrown, so no value is
            ' returned on failure.
            Folio = 0
            Dim _Err As String = ex.Message
            If InStr(_Err, "DTEBoleta") > 0 Then
                _Err = _Err.Replace("DTEBoleta", "DTEBoleta.Buscar_Folio")
            Else
                _Err = "eBoleta.DTEBoleta.Buscar_Folio" + vbCrLf & _Err
            End If
            Throw New Exception(_Err)
        End Try

        Return Folio
    End Function

    '*** GRABAR BOLETA EN TABLA FOLIOS (TABLAS CONTABLES) ************************

    Public Sub Grabar_Boleta()
        Try
            Dim com As String = ""

            ' One specific RS value containing an apostrophe is rewritten with the &apos; entity
            ' before the XML is saved.
            _xmlDTE = Replace(_xmlDTE, "<RS>INVERSIONES D'ORO SPA</RS>", "<RS>INVERSIONES D&apos;ORO SPA</RS>")

            ' Builds an EXEC-style call to Fact_Inserta_Desde_POS with send type 1, the current
            ' time as local text, the mobile value and the envelope XML.
            com = com & "Fact_Inserta_Desde_POS "
            ' @Tipo_Envio Tipo de envio
            com = com & " @Tipo_Envio=" & 1
            ' @Fecha_Envio Fecha de envio
            com = com & ", @Fecha_Envio='" & Now & "'"
            ' Doubling single quotes keeps the value inside its SQL literal; the XML below is
            ' treated the same way.
            com = com & ", @Mobil='" & Replace(_mobil, "'", "''") & "'"

            ' @xml Texto
            com = com & ",@xml='" & Replace(_xmlDTE, "'", "''") & "'"

            Dim conex As New Conexion
            ' Errors are read through getError after the call; any non-empty text is turned into
            ' an exception.
            conex.Execute(com, "", _strConexion)
            If conex.getError <> "" Then
                Throw New Exception(conex.getError)
            End If

        Catch ex As Exception
            Dim _ErrP As String = ex.Message
            If InStr(_ErrP, "DTEBoleta") > 0 Then
                ' The failure message carries the full envelope XML, so the failing document can
                ' be examined.
                _ErrP = _ErrP.Replace("DTEBoleta", "DTEBoleta.Grabar_Boleta") + vbCrLf + _xmlDTE + vbCrLf
            Else
                _ErrP = "eBoleta.DTEBoleta.Grabar_Boleta" + vbCrLf & _ErrP + vbCrLf & _xmlDTE + vbCrLf
            End If
            Throw New Exception(_ErrP)
        End Try
    End Sub

    '*** FIN DE GRABAR BOLETA ***************************************************
    ' Funciones de uso varios

    Public Function nVal(ByVal fData As Object, Optional ByVal fBlanco As Boolean = False, Optional fRound As Integer = -1) As Object 'Double

        ' Returns a Double, rounded when fRound is 0 or more, or "" when fBlanco is set and the
        ' input is empty, non-numeric or zero; without fBlanco those inputs give 0.
        Dim nV As Object
        Dim _CurDec = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Dim nCD As String

        ' The other separator is replaced by the culture's currency separator: under a "," culture
        ' "12.5" becomes "12,5" and parses as 12.5.
        If _CurDec = "," Then
            nCD = "."
        Else
            nCD = ","
        End If
        fData = (fData.replace(nCD, _CurDec))
        ' IsNumeric uses the current culture, so input already rewritten to its decimal mark
        ' passes.
        If Not IsNumeric(fData) Then fData = IIf(fBlanco = True, "", "0")
        If fData Is Nothing Then fData = IIf(fBlanco = True, "", "0")
        If Trim(fData) = "" Then fData = IIf(fBlanco = True, "", "0")
        ' With fBlanco set, zero becomes "" so that optional fields can be left out.
        If Trim(fData) = "0" And fBlanco = True Then fData = ""
        If Trim(fData) <> "" Then
            nV = CDbl(fData)
            If fRound > -1 Then
                nV = Math.Round(CDbl(fData), fRound)
            End If
        Else
            nV = ""
        End If

        Return nV

    End Function

    ''' <summary>
    ''' Builds the envelope skeleton with an empty SetDTE holding only the Caratula; the signed DTE
    ''' and the summary entry are appended later by Procesar_Archivo.
    ''' </summary>
    Private Sub xmlBaseEnvio_xml()
        Try
            Dim sI As String = ""

            ' Primera parte del encabezado
            sI = "<?xml version='1.0'?>" & vbLf

            ' The version attribute written here is replaced below by the attribute of the same
            ' name.
            sI = sI & "<EnvioBOLETA version=""1.0"">" & vbLf
            ' identificador del envio
            sI = sI & "<SetDTE ID=""" & _clsBoleta.SetDTE.ID & """>" & vbLf
            sI = sI & "<Caratula version='1.0'>" & vbLf
            sI = sI & "<RutEmisor>" & _RUTEmisor & "</RutEmisor>" & vbLf
            sI = sI & "<RutEnvia>" & _RUTEnvia & "</RutEnvia>" & vbLf
            sI = sI & "<RutReceptor>" & _RUTSII & "</RutReceptor>" & vbLf
            ' Fecha Resolución
            sI = sI & "<FchResol>" & _FchResol & "</FchResol>" & vbLf
            ' Numero Resolución
            sI = sI & "<NroResol>" & _NroResol & "</NroResol>" & vbLf
            sI = sI & "<TmstFirmaEnv>" & Format(Now(), "yyyy-MM-ddTHH:mm:ss") & "</TmstFirmaEnv>" & vbLf
            sI = sI & "</Caratula>" & vbLf

            ' Segunda parte del encabescado
            sI = sI & "</SetDTE>" & vbLf
            sI = sI & "</EnvioBOLETA>" & vbLf

            xmlEnvioDTE.PreserveWhitespace = True
            ' The namespace declarations are added after parsing, so the elements stay in no
            ' namespace and the later unprefixed XPath lookups still find them.
            xmlEnvioDTE.LoadXml(sI)
            xmlEnvioDTE.PreserveWhitespace = True

            ' Acentúa el XML sobre ISO-8859-1
            Dim xmlDeclar As XmlDeclaration = xmlEnvioDTE.FirstChild
            ' The string declares no encoding, so it is set on the declaration node, which is the
            ' first child after LoadXml.
            xmlDeclar.Encoding = "ISO-8859-1"

            'carga nodo de archivo
            Dim archivonodo As XmlElement = xmlEnvioDTE.SelectSingleNode("/EnvioBOLETA")
            Dim attrib As XmlAttribute

            'crea el atributo y lo agrega
            attrib = xmlEnvioDTE.CreateAttribute("version")
            attrib.Value = "1.0"
            archivonodo.Attributes.Append(attrib)

            'crea el atributo y lo agrega
            attrib = xmlEnvioDTE.CreateAttribute("xmlns")
            attrib.Value = "http://www.sii.cl/SiiDte"
            archivonodo.Attributes.Append(attrib)

            'crea el atributo y lo agrega
            attrib = xmlEnvioDTE.CreateAttribute("xmlns:xsi")
            attrib.Value = "http://www.w3.org/2001/XMLSchema-instance"
            archivonodo.Attributes.Append(attrib)

            'crea el atributo y lo agrega
            Dim location As String = "http://www.sii.cl/SiiDte EnvioBOLETA_v11.xsd"
            ' Created with the xsi prefix and namespace so it is written as xsi:schemaLocation.
            attrib = xmlEnvioDTE.CreateAttribute("xsi", "schemaLocation", "http://www.w3.org/2001/XMLSchema-instance")
            attrib.Value = location
            archivonodo.Attributes.Append(attrib)

        Catch ex As Exception
            ' Errors here are only shown and not rethrown, so the calling code continues with
            ' whatever xmlEnvioDTE holds.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Appends a SubTotDTE element with type and count to the envelope Caratula; it must run before
    ''' the envelope is signed.
    ''' </summary>
    Private Sub Total_Documentos_xml(ByVal _tpoDoc As Integer, ByVal _Cant As Integer)
        Dim doc As New XmlDocument
        Try
            doc.PreserveWhitespace = True
            ' A count of zero or less adds nothing.
            If _Cant > 0 Then
                doc.LoadXml("<SubTotDTE>" & vbLf & "<TpoDTE>" & _tpoDoc & "</TpoDTE>" & vbLf & "<NroDTE>" & _Cant & "</NroDTE>" & vbLf & "</SubTotDTE>" & vbLf)
                doc.PreserveWhitespace = True
                xmlEnvioDTE.SelectSingleNode("/EnvioBOLETA/SetDTE/Caratula").AppendChild(xmlEnvioDTE.ImportNode(doc.SelectSingleNode("/SubTotDTE"), True))
            End If
        Catch ex As Exception
            ' Only the message is kept; the original exception type and stack are lost.
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
