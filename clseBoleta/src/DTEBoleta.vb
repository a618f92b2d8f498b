' Builds a signed electronic boleta envelope (EnvioBOLETA) from one document supplied either as
' pipe-delimited text or as a single serialized DTE in XML. Assigning txtArchivo runs the whole
' pipeline synchronously through Procesar_Archivo. The text path dispatches each line by its first
' field to a Procesar_* helper that fills the shared _clsBoleta object model. Buscar_Folio then
' fixes the folio and loads the CAF row into _dsCAF, which the stamp (TED) and its CAF signature
' read. The DTE and then the envelope built in xmlEnvioDTE are signed with the certificate,
' validated against the schema, saved by Grabar_Boleta and optionally printed. Connection,
' certificate, RUT, resolution, schema directory, file type and print settings must all be set
' before txtArchivo, because the setter uses them immediately.
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Data.OleDb
Imports clsValviria
Imports xsdenvioBOLETA_V11
Imports clsSII
Imports OpensslKey

''' <summary>
''' Instance fields carry one document between the helper methods, so an instance processes one
''' input at a time, and each assignment to txtArchivo rebuilds _clsBoleta from scratch.
''' </summary>
Public Class DTEBoleta

    Private _txtArchivo As String = ""
    ''' <summary>
    ''' After a successful run this holds the signed envelope; Existe_Boleta overwrites it with the
    ''' stored XML whenever it finds an existing boleta.
    ''' </summary>
    Private _xmlDTE As String = ""
    Private _Tipodocto As Integer
    ''' <summary>
    ''' Folio returned by Buscar_Folio during parsing; Grabar_Boleta later replaces it with the
    ''' Nro_Docto the save returns, or 0 when the save returns no row.
    ''' </summary>
    Private _Folio As Integer
    ''' <summary>
    ''' Folio as written into the document header once parsing finishes.
    ''' </summary>
    Private _FolioInterno As Integer
    ''' <summary>
    ''' Sent to the folio procedure as "S" when True and "N" when False.
    ''' </summary>
    Private _ControlFolio As Boolean
    ''' <summary>
    ''' Object model filled by the parsers; it is serialized to build the stamp and the DTE and is
    ''' also handed to the POS printers.
    ''' </summary>
    Private _clsBoleta As xsdenvioBOLETA_V11.EnvioBOLETA
    Private _Imprime As Boolean
    Private _TipoPOS As String
    Private _PtoPos As String
    ''' <summary>
    ''' Assigned from the String property Bits_Pos, so the text is converted to Integer on
    ''' assignment.
    ''' </summary>
    Private _Bits As Integer
    Private _wwwweb As String
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by every database method; each opens it through Conection.Conexion and closes it
    ''' before returning or rethrowing.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Filled by Buscar_Folio; Procesar_Archivo reads CAF_XML and CAF_PrivateKey from row 0 of its
    ''' first table, so a folio lookup must have run before the stamp is built.
    ''' </summary>
    Private _dsCAF As New DataSet
    ''' <summary>
    ''' "TXT" or "XML". With any other value neither branch runs, Documento stays Nothing, and
    ''' building the stamp throws.
    ''' </summary>
    Private _TipoArchivo As String = "TXT"
    ''' <summary>
    ''' Envelope rebuilt by xmlBaseEnvio_xml on each run; the signed DTE and the SubTotDTE node are
    ''' appended to it before it is signed as a whole.
    ''' </summary>
    Private xmlEnvioDTE As New XmlDocument
    Private _DIR_ESQUEMAS As String
    'Variables para firma electronica
    Private _ClaveCertificado As String = ""
    Private _Certificado As String = ""
    ''' <summary>
    ''' Filled by Existe_Boleta with the result of the boleta lookup.
    ''' </summary>
    Public _dsBoleta As New DataSet

    ''' <summary>
    ''' The five values below are copied into both Caratula blocks, the one in the object model and
    ''' the one xmlBaseEnvio_xml writes.
    ''' </summary>
    Private _RUTEmisor As String = ""
    Private _RUTSII As String = ""
    Private _RUTEnvia As String = ""
    Private _FchResol As String = ""
    Private _NroResol As String = ""
    ''' <summary>
    ''' The XML path reads company defaults from row 0 of its first table whenever the incoming
    ''' emitter fields are missing.
    ''' </summary>
    Public dsParametros As New DataSet
    Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property
    WriteOnly Property ClaveCertificado() As String
        Set(ByVal value As String)
            _ClaveCertificado = value
        End Set
    End Property
    WriteOnly Property Certificado() As String
        Set(ByVal value As String)
            _Certificado = value
        End Set
    End Property
    Property ControlFolio() As Boolean
        Get
            Return _ControlFolio
        End Get
        Set(ByVal value As Boolean)
            _ControlFolio = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this runs the full parse, sign, validate, save and print sequence; any failure
    ''' surfaces here as an exception to the caller.
    ''' </summary>
    Property txtArchivo() As String
        Get
            Return _txtArchivo
        End Get
        Set(ByVal value As String)
            _txtArchivo = value
            Procesar_Archivo()
        End Set
    End Property
    ''' <summary>
    ''' Setter makes sure the path ends in a backslash, e.g. "C:\xsd" becomes "C:\xsd\", so the
    ''' schema file name can be concatenated directly.
    ''' </summary>
    Property DIR_ESQUEMAS() As String
        Get
            Return _DIR_ESQUEMAS
        End Get
        Set(ByVal value As String)
            _DIR_ESQUEMAS = value
            If Len(_DIR_ESQUEMAS) > 0 Then
                If Mid(_DIR_ESQUEMAS, Len(_DIR_ESQUEMAS), 1) <> "\" Then
                    _DIR_ESQUEMAS += "\"
                End If
            Else
                ' An empty value becomes "\", so the schema is looked up as
                ' "\EnvioBOLETA_v11.xsd".
                _DIR_ESQUEMAS = "\"
            End If
        End Set
    End Property
    WriteOnly Property TipoArchivo() As String
        Set(ByVal value As String)
            _TipoArchivo = value
        End Set
    End Property
    ReadOnly Property xmlDTE() As String
        Get
            Return _xmlDTE
        End Get
    End Property
    WriteOnly Property Imprime() As Boolean
        Set(ByVal value As Boolean)
            _Imprime = value
        End Set
    End Property
    WriteOnly Property TipoPOS() As String
        Set(ByVal value As String)
            _TipoPOS = value
        End Set
    End Property
    WriteOnly Property wwwweb() As String
        Set(ByVal value As String)
            _wwwweb = value
        End Set
    End Property
    ''' <summary>
    ''' The String value is converted to Integer when stored in _Bits, so non-numeric text fails at
    ''' assignment rather than when printing.
    ''' </summary>
    WriteOnly Property Bits_Pos() As String
        Set(ByVal value As String)
            _Bits = value
        End Set
    End Property
    WriteOnly Property Puerto_Pos() As String
        Set(ByVal value As String)
            _PtoPos = value
        End Set
    End Property
    ReadOnly Property TipoDocto() As Integer
        Get
            Return _Tipodocto
        End Get
    End Property
    ''' <summary>
    ''' After a successful run this reports the number returned by Grabar_Boleta, which can differ
    ''' from the folio parsed from the input.
    ''' </summary>
    ReadOnly Property Folio() As Integer
        Get
            Return _Folio
        End Get
    End Property

    Property RUTEmisor() As String
        Get
            Return _RUTEmisor
        End Get
        Set(ByVal value As String)
            _RUTEmisor = value
        End Set
    End Property
    Property RUTSII() As String
        Get
            Return _RUTSII
        End Get
        Set(ByVal value As String)
            _RUTSII = value
        End Set
    End Property
    Property RUTEnvia() As String
        Get
            Return _RUTEnvia
        End Get
        Set(ByVal value As String)
            _RUTEnvia = value
        End Set
    End Property
    Property FechaResol() As String
        Get
            Return _FchResol
        End Get
        Set(ByVal value As String)
            _FchResol = value
        End Set
    End Property
    Property NumeroResol() As String
        Get
            Return _NroResol
        End Get
        Set(ByVal value As String)
            _NroResol = value
        End Set
    End Property

    ''' <summary>
    ''' Drives the whole process: parses _txtArchivo into _clsBoleta, builds and stamps the TED,
    ''' signs the DTE, wraps it in the envelope, signs that, validates, saves and prints; each step
    ''' depends on the state left by the previous one.
    ''' </summary>
    Private Sub Procesar_Archivo()
        Dim a As Integer
        Dim buffer() As String
        Dim s As String
        Dim s_buffer() As String
        Dim detalle As Integer
        Dim codigo As Integer
        Dim subtotal As Integer
        Dim detallesubtot As Integer
        Dim descrecargo As Integer
        Dim detallereferencia As Integer
        Dim msgString As String
        'Declaracion variables para xmlDTE
        Dim doc As XmlDocument
        Dim xDoc As XmlDocument

        Try

            _clsBoleta = New xsdenvioBOLETA_V11.EnvioBOLETA
            ' Counters start at -1 so the first increment yields index 0; each parent counter
            ' resets its child counter when a new parent line arrives.
            detalle = -1
            codigo = -1
            subtotal = -1
            detallesubtot = -1
            descrecargo = -1
            detallereferencia = -1

            _clsBoleta.SetDTE = New xsdenvioBOLETA_V11.EnvioBOLETASetDTE
            ' Allocates indices 0 and 1; only index 0 is filled in this method.
            ReDim _clsBoleta.SetDTE.DTE(1)

            ' SE CARGAN LOS VALORES DEL ARCHIVO txt AL OBJETO
            _clsBoleta.SetDTE.DTE(0) = New xsdenvioBOLETA_V11.BOLETADefType

            If _TipoArchivo = "TXT" Then
                ' Splitting on LF alone and stripping CR per line lets both LF and CRLF inputs
                ' work.
                buffer = _txtArchivo.Split(Chr(10))
                For a = 0 To buffer.Length - 1
                    If InStr(buffer(a), Chr(13)) > 0 Then
                        ' A carriage return is removed so that it does not stay on the last field
                        ' of the split. s strips it again only to test for
                        ' a blank line.
                        buffer(a) = Trim(Replace(buffer(a), Chr(13), ""))
                    Else
                        buffer(a) = Trim(buffer(a))
                    End If
                    ' s is used only to detect blank lines; the fields themselves come from
                    ' buffer(a).
                    s = LTrim(RTrim(buffer(a)))
                    s = Replace(s, Chr(10), "")
                    s = Replace(s, Chr(13), "")

                    If s <> "" Then
                        ' Fields are split on "|" without trimming each one; a trailing "|" adds
                        ' an extra empty field, which is why most helpers accept N or N+1 fields,
                        ' e.g. "ITEM|INT1|123|" yields four.
                        s_buffer = buffer(a).Split(Char.Parse("|"))

                        'REALIZA TODAS LAS VALIDACIONES PARA LOS VALORES DE LAS ETIQUETAS
                        Select Case s_buffer(0)
                            Case "ENC"  'Encabezado del documento
                                Procesar_Encabezado(s_buffer)
                            Case "DETBOL"  'Detalle del documento
                                detalle = detalle + 1
                                ' Resetting codigo makes item codes number from 0 again under each
                                ' detail line.
                                codigo = -1
                                ' ReDim Preserve to index detalle+1 keeps existing lines and
                                ' leaves one empty slot past the last filled one; the same pattern
                                ' is used for the other repeating blocks.
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.Detalle(detalle + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.Detalle(detalle) = New BOLETADefTypeDocumentoDetalle
                                Procesar_Detalle(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.Detalle(detalle))
                            Case "ITEM" 'Código de Item
                                codigo = codigo + 1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.Detalle(detalle).CdgItem(codigo + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.Detalle(detalle).CdgItem(codigo) = New BOLETADefTypeDocumentoDetalleCdgItem
                                Procesar_CodigoItem(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.Detalle(detalle).CdgItem(codigo))
                            Case "SUBTOT"
                                subtotal = subtotal + 1
                                detallesubtot = -1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(subtotal + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(subtotal) = New BOLETADefTypeDocumentoSubTotInfo
                                Procesar_SubTotales(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(subtotal))
                            Case "DETSUBTOT"
                                detallesubtot = detallesubtot + 1
                                ' LineasDeta holds strings, so the helper receives the array
                                ' element by reference and writes the value straight into it.
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(subtotal).LineasDeta(detallesubtot + 1)
                                Procesar_Detalle_SubTot(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(subtotal).LineasDeta(detallesubtot))
                            Case "DSCRCG"
                                descrecargo = descrecargo + 1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(descrecargo + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(descrecargo) = New BOLETADefTypeDocumentoDscRcgGlobal
                                Procesar_Descuento_Recargo_Global(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(descrecargo))
                            Case "REF"  'Referencias del documento
                                detallereferencia = detallereferencia + 1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.Referencia(detallereferencia + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.Referencia(detallereferencia) = New BOLETADefTypeDocumentoReferencia
                                Procesar_Referencia(s_buffer, _clsBoleta.SetDTE.DTE(0).Documento.Referencia(detallereferencia))
                        End Select
                    End If
                Next a
            ElseIf _TipoArchivo = "XML" Then
                ' The XML input is a single BOLETADefType (one DTE), not a whole envelope; the
                ' envelope is always built here.
                _clsBoleta.SetDTE.DTE(0) = clsSII.Serializar.DesSerializeObjeto(Of xsdenvioBOLETA_V11.BOLETADefType)(_txtArchivo)

                ' Missing emitter fields are filled from dsParametros; giro, address, comuna and
                ' city are cut to their first 80 characters, the business name is not.
                If IsNothing(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.RznSocEmisor) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.RznSocEmisor = dsParametros.Tables(0).Rows(0).Item("EMPR_Rason_Social")
                End If
                If IsNothing(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.GiroEmisor) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.GiroEmisor = Mid(dsParametros.Tables(0).Rows(0).Item("EMPR_Giro"), 1, 80)
                End If
                If IsNothing(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.DirOrigen) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.DirOrigen = Mid(dsParametros.Tables(0).Rows(0).Item("Empr_Direccion"), 1, 80)
                End If
                If IsNothing(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.CmnaOrigen) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.CmnaOrigen = Mid(dsParametros.Tables(0).Rows(0).Item("COMU_Descripcion"), 1, 80)
                End If
                If IsNothing(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.CiudadOrigen) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.CiudadOrigen = Mid(dsParametros.Tables(0).Rows(0).Item("CIUD_Descripcion"), 1, 80)
                End If
                ' Global discounts or surcharges with ValorDR equal to 0 are replaced by Nothing,
                ' leaving a gap in the array.
                If Not IsNothing(_clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal) Then
                    For a = 0 To _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal.Length - 1
                        If _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(a).ValorDR = 0 Then
                            _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(a) = Nothing
                        End If
                    Next a
                End If
                ' TipoDTE.ToString gives the enum name, e.g. "Item39"; removing "Item" leaves
                ' "39", which Val turns into 39.
                _Tipodocto = CInt(Val(Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", "")))
                ' The folio from the XML and the ControlFolio flag go to the folio procedure; the
                ' returned number replaces the document folio, and the call also loads the CAF
                ' used below.
                _Folio = Buscar_Folio(Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""), _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio, IIf(_ControlFolio, "S", "N"))
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio = _Folio
                ' VB treats Nothing as equal to "", so a missing ID also gets the default, e.g.
                ' type 39 with folio 1234 gives "BOL-39-0000001234".
                If _clsBoleta.SetDTE.DTE(0).Documento.ID = "" Then
                    _clsBoleta.SetDTE.DTE(0).Documento.ID = "BOL-" & Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", "") & "-" & Format(_Folio, "0000000000")
                End If
                ' Only the XML path forces the name for this receptor RUT; the text path sets it
                ' only when the name field is empty.
                If _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep = "66666666-6" Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RznSocRecep = "CLIENTE GENERICO"
                End If
            End If

            ' The stamp data (DD) repeats header values; receptor name and first item name are cut
            ' to 40 characters, and IT1 is empty when there are no detail lines.
            _clsBoleta.SetDTE.DTE(0).Documento.TED = New BOLETADefTypeDocumentoTED
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD = New BOLETADefTypeDocumentoTEDDD
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.RE = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.TD = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.F = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.FE = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchEmis
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.RR = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.RSR = Mid(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RznSocRecep, 1, 40)
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.MNT = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal
            If Not IsNothing(_clsBoleta.SetDTE.DTE(0).Documento.Detalle) Then
                _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.IT1 = Mid(_clsBoleta.SetDTE.DTE(0).Documento.Detalle(0).NmbItem, 1, 40)
            Else
                _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.IT1 = ""
            End If
            ' TSTED uses local time in the ISO form the schema expects.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.TSTED = Format(Now, "yyyy-MM-ddTHH:mm:ss")
            doc = New XmlDocument()
            ' The CAF XML comes from the row Buscar_Folio loaded; the DA values are copied into
            ' the stamp.
            doc.LoadXml(CStr(_dsCAF.Tables(0).Rows(0)("CAF_XML")))
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF = New BOLETADefTypeDocumentoTEDDDCAF
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA = New BOLETADefTypeDocumentoTEDDDCAFDA
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RE = doc.SelectSingleNode("/CAF/DA/RE").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RS = doc.SelectSingleNode("/CAF/DA/RS").InnerText
            ' TD is taken from the document itself, not from the CAF.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.TD = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RNG = New BOLETADefTypeDocumentoTEDDDCAFDARNG
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RNG.D = doc.SelectSingleNode("/CAF/DA/RNG/D").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RNG.H = doc.SelectSingleNode("/CAF/DA/RNG/H").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.FA = doc.SelectSingleNode("/CAF/DA/FA").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.Item = New BOLETADefTypeDocumentoTEDDDCAFDARSAPK
            ' Modulus, exponent and FRMA are base64-decoded because the model holds byte arrays;
            ' the serializer writes byte arrays back as base64.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.Item.M = Convert.FromBase64String(doc.SelectSingleNode("/CAF/DA/RSAPK/M").InnerText)
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.Item.E = Convert.FromBase64String(doc.SelectSingleNode("/CAF/DA/RSAPK/E").InnerText)
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.IDK = doc.SelectSingleNode("/CAF/DA/IDK").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.FRMA = New BOLETADefTypeDocumentoTEDDDCAFFRMA
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.FRMA.Value = Convert.FromBase64String(doc.SelectSingleNode("/CAF/FRMA").InnerText)

            _clsBoleta.SetDTE.DTE(0).Documento.TmstFirma = Format(Now, "yyyy-MM-ddTHH:mm:ss")
            ' Envelope ID built from the current time with the 12-hour hour field and four
            ' fractional-second digits; the envelope signature later references it as "#" plus
            ' this value.
            _clsBoleta.SetDTE.ID = "ENVBOL-" & Format(Now, "yyyyMMddhhmmssffff")

            ' Carga valores siempre
            _clsBoleta.SetDTE.Caratula = New xsdenvioBOLETA_V11.EnvioBOLETASetDTECaratula
            _clsBoleta.SetDTE.Caratula.RutEmisor = _RUTEmisor
            _clsBoleta.SetDTE.Caratula.RutEnvia = _RUTEnvia
            _clsBoleta.SetDTE.Caratula.RutReceptor = _RUTSII
            _clsBoleta.SetDTE.Caratula.FchResol = _FchResol
            _clsBoleta.SetDTE.Caratula.NroResol = _NroResol
            _clsBoleta.SetDTE.Caratula.TmstFirmaEnv = Format(Now, "yyyy-MM-ddTHH:mm:ss")
            ' Allocates indices 0 and 1; only index 0 is filled, with a count of one DTE.
            ReDim Preserve _clsBoleta.SetDTE.Caratula.SubTotDTE(1)
            _clsBoleta.SetDTE.Caratula.SubTotDTE(0) = New EnvioBOLETASetDTECaratulaSubTotDTE
            _clsBoleta.SetDTE.Caratula.SubTotDTE(0).TpoDTE = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE
            _clsBoleta.SetDTE.Caratula.SubTotDTE(0).NroDTE = 1

            ' The envelope is serialized to ISO-8859-1 bytes and decoded with the same encoding so
            ' the text keeps its original characters; the variable name utf8 does not reflect the
            ' encoding used.
            Dim ms As New MemoryStream
            Dim xs As New XmlSerializer(GetType(EnvioBOLETA))
            Dim writer As New XmlTextWriter(ms, System.Text.Encoding.GetEncoding("ISO-8859-1"))
            xs.Serialize(writer, _clsBoleta)
            Dim utf8 As Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
            Dim s1 As String = utf8.GetString(ms.ToArray())
            Dim doct As New XmlDocument
            ' Removing the schema-instance, schema and default namespace declarations and the
            ' version attribute lets the XPath below find nodes without a namespace manager.
            s1 = s1.Replace(" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
            s1 = s1.Replace(" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", "")
            s1 = s1.Replace(" version=""1""", "")
            s1 = s1.Replace(" xmlns=""http://www.sii.cl/SiiDte""", "")
            doct.LoadXml(s1)
            Dim f As New TimbreCAF
            ' The OuterXml of DD is the exact text signed with the CAF private key, so DD must not
            ' change after this point.
            f.Documento_a_Timbrar = doct.SelectSingleNode("/EnvioBOLETA/SetDTE/DTE/Documento/TED/DD").OuterXml

            _clsBoleta.SetDTE.DTE(0).Documento.TED.FRMT = New BOLETADefTypeDocumentoTEDFRMT
            ' The CAF signature goes into FRMT; CAF_PrivateKey comes from the same CAF row as the
            ' DA data above.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.FRMT.Value = f.Firmar_TED(_dsCAF.Tables(0).Rows(0)("CAF_PrivateKey"))
            ms.Dispose()
            ' Second serialization, of SetDTE alone; the root element takes the class name, so it
            ' is renamed to SetDTE and namespace declarations are stripped again.
            _xmlDTE = Conection.Serializar.SerializeObjeto(Of EnvioBOLETASetDTE)(_clsBoleta.SetDTE)
            _xmlDTE = Replace(_xmlDTE, "EnvioBOLETASetDTE", "SetDTE")
            _xmlDTE = Replace(_xmlDTE, " xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", "")
            _xmlDTE = Replace(_xmlDTE, " xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
            _xmlDTE = Replace(_xmlDTE, " xmlns=""http://www.sii.cl/SiiDte""", "")

            xDoc = New XmlDocument
            xDoc.PreserveWhitespace = True
            ' The encoding name in the declaration is uppercased before loading; whitespace is
            ' preserved so the signed text matches what is stored.
            xDoc.LoadXml(Replace(_xmlDTE, "iso-8859-1", "ISO-8859-1"))
            xDoc.PreserveWhitespace = True
            Dim eDTE As New XmlDocument
            eDTE.PreserveWhitespace = True
            ' Only the DTE element is extracted and given the SII default namespace and the xsi
            ' declaration on its start tag; the Replace arguments start at position 1 and replace
            ' one occurrence, so only the DTE start tag is changed.
            eDTE.LoadXml("<?xml version=""1.0"" encoding=""ISO-8859-1""?>" & vbCrLf & Replace(xDoc.SelectSingleNode("/SetDTE/DTE").OuterXml, "<DTE ", "<DTE xmlns=""http://www.sii.cl/SiiDte"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" ", 1, 1))
            eDTE.PreserveWhitespace = True

            '------------------------------------------------------
            ' Procesamiento de la Firma del Documento
            '------------------------------------------------------
            Dim o1 As New Conection.Criptografia
            ' The decrypted certificate password is read from o1 for both the DTE signature and
            ' the envelope signature.
            o1.Dato_Encriptado = _ClaveCertificado
            ' The reference is "#" plus Documento's ID, so the ID must already hold the value set
            ' while parsing, e.g. "B_39_0000001234". The DTE is signed in its own document, with
            ' the namespaces the envelope gives it, before it goes into the envelope.
            FirmaElectronica.SignXml(eDTE, o1.Dato_DesEncriptado, "#" + _clsBoleta.SetDTE.DTE(0).Documento.ID, _Certificado)
            '------------------------------------------------------

            xmlBaseEnvio_xml()
            ' Imports the signed DTE into the envelope and appends it after Caratula; ImportNode
            ' copies the node because it belongs to another XmlDocument.
            xmlEnvioDTE.SelectSingleNode("/EnvioBOLETA/SetDTE").AppendChild(xmlEnvioDTE.ImportNode(eDTE.DocumentElement, True))
            ' The SubTotDTE count is fixed at 1 because the envelope carries exactly one DTE; it
            ' must be added before the envelope is signed so the signature covers it.
            Total_Documentos_xml(CInt(Val(Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))), 1)
            '----------------------------------------------
            'Firma de todo el documento
            FirmaElectronica.SignXml(xmlEnvioDTE, o1.Dato_DesEncriptado, "#" + _clsBoleta.SetDTE.ID, _Certificado)

            ' InnerXml of the whole document includes the XML declaration; this string is what
            ' gets validated, saved and exposed through xmlDTE.
            _xmlDTE = xmlEnvioDTE.InnerXml
            ' The schema path is assigned before the existence check; a missing file throws before
            ' any validation runs.
            Dim validar As New clsValviria.Validar_XML
            validar.Archivo_XSD = _DIR_ESQUEMAS & "EnvioBOLETA_v11.xsd"
            If File.Exists(_DIR_ESQUEMAS & "EnvioBOLETA_v11.xsd") = False Then
                Throw New Exception("Archivo de esquema no existe (" & _DIR_ESQUEMAS & "EnvioBOLETA_v11.xsd)")
            End If
            validar.Documento_XML = _xmlDTE
            ' A schema failure throws a fixed message with no detail from the validator.
            If validar.XMLValido = False Then
                Throw New Exception("XML es invalido - Error de esquema ()")
            End If

            ' Saving happens only after validation passes, and it may replace _Folio with the
            ' number the database returns.
            Grabar_Boleta()

            ' Printing uses the object model rather than the signed XML; a TipoPOS other than
            ' "IBM" or "LK-T200" prints nothing.
            If _Imprime Then
                Select Case _TipoPOS
                    Case "IBM"
                        ' Imprimir en POS IBM
                        Dim pos As New POS_IBM
                        pos.PuertoImpresora = _PtoPos
                        pos.Bits = _Bits
                        pos.Imprime_Boleta_Electronica(_clsBoleta, _wwwweb)
                    Case "LK-T200"
                        ' Imprimir en POS LK_T200
                        Dim pos As New POS_LK_T200
                        pos.PuertoImpresora = _PtoPos
                        pos.Bits = _Bits
                        pos.Imprime_Boleta_Electronica(_clsBoleta, _wwwweb)
                End Select
            End If

        Catch ex As Exception
            ' Helper messages already contain "DTEBoleta", so the name is extended instead of
            ' prefixed twice, e.g. "eBoleta.DTEBoleta.Procesar_Encabezado" becomes
            ' "eBoleta.DTEBoleta.Procesar_Archivo.Procesar_Encabezado". Every occurrence is
            ' replaced, and the original exception type and stack are not kept.
            msgString = ex.Message()
            If InStr(msgString, "DTEBoleta") > 0 Then
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Procesar_Archivo")
            Else
                msgString = "eBoleta.DTEBoleta.Procesar_Archivo" & vbCrLf & msgString
            End If
            Throw New Exception(msgString)
        End Try
    End Sub
    Private Shared Function UTF8ByteArrayToString(ByVal characters As Byte()) As String
        Dim encoding As New System.Text.UTF8Encoding()
        Dim constructedString As String
        constructedString = encoding.GetString(characters)
        Return (constructedString)
    End Function
    ''' <summary>
    ''' Parses the ENC line: creates Documento and fills IdDoc, Emisor, Receptor and Totales. It
    ''' requires exactly 35 fields counting the tag, reads fields 1 to 33, and leaves field 34
    ''' unread.
    ''' </summary>
    Private Sub Procesar_Encabezado(ByRef s_buffer() As String)

        Dim msgString As String
        Dim ee As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoEmisor
        Dim er As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoReceptor
        Dim et As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoTotales

        Try
            'Tipo de documento a procesar
            If s_buffer.Length <> 35 Then
                Throw New Exception("Encabezado del documento mal formado (debe contener 35 campos).")
            End If
            ' A new Documento replaces any earlier one, so a second ENC line discards lines
            ' already parsed under the first.
            _clsBoleta.SetDTE.DTE(0).Documento = New xsdenvioBOLETA_V11.BOLETADefTypeDocumento
            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezado

            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc = New BOLETADefTypeDocumentoEncabezadoIdDoc
            ' Only the exact texts "39" and "41" are accepted; padded values such as "039" are
            ' rejected.
            If s_buffer(1) = "39" Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE = xsdenvioBOLETA_V11.DTEType.Item39
            ElseIf s_buffer(1) = "41" Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE = xsdenvioBOLETA_V11.DTEType.Item41
            Else
                Throw New Exception("Tipo de documento informado es erroneo, debe ser 39 o 41 y esta informando " & s_buffer(1) & ".")
            End If
            _Tipodocto = s_buffer(1)

            'Folio del documento
            If s_buffer(9) = "81643200-6" Then
                If Val(s_buffer(2)) = 0 Then
                    _FolioInterno = Val(s_buffer(2))
                    _Folio = Buscar_Folio(s_buffer(1), _FolioInterno, IIf(_ControlFolio, "S", "N"))
                Else
                    _FolioInterno = Val(s_buffer(2))
                    _Folio = Buscar_Folio(s_buffer(1), _FolioInterno, "N")
                End If
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio = _Folio
            Else
                ' For other emitters the file must carry a positive numeric folio; "####" drops
                ' leading zeros, e.g. "0001234" becomes "1234".
                If IsNumeric(s_buffer(2)) Then
                    If Val(s_buffer(2)) > 0 Then
                        _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio = Format(Val(s_buffer(2)), "####")
                    Else
                        Throw New Exception("No se ha especificado el Folio del Documento (numerico de 10 digitos sin decimales).")
                    End If
                Else
                    Throw New Exception("El Folio del Documento debe ser numerico de 10 digitos sin decimales.")
                End If
                ' Existe_Boleta also loads the stored XML into _xmlDTE when it finds a match,
                ' before this method throws.
                Dim doc_existe As Boolean = Existe_Boleta(s_buffer(1), Val(s_buffer(2)))
                If doc_existe Then
                    Throw New Exception("La boleta de Venta ya fue procesada (" & s_buffer(1) & "-" & s_buffer(2) & ")")
                End If
                ' Here the document keeps the folio from the file; the procedure's result goes
                ' only to _Folio, and the call loads the CAF.
                _Folio = Buscar_Folio(_Tipodocto, _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio, IIf(_ControlFolio, "S", "N"))
            End If
            _FolioInterno = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio
            ' The ID uses the raw file folio padded to ten digits even when the header folio came
            ' from Buscar_Folio, e.g. folio field "0" gives "B_39_0000000000".
            _clsBoleta.SetDTE.DTE(0).Documento.ID = "B_" & s_buffer(1) & "_" & Format(Val(s_buffer(2)), "0000000000")

            ' Datos del documentumento
            If IsDate(s_buffer(3)) Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchEmis = Format(CDate(s_buffer(3)), "yyyy-MM-dd")
            Else
                Throw New Exception("Se debe especificar la fecha de emisión (dd/mm/aaaa).")
            End If
            ' File values 1 to 4 are shifted to enum indexes 0 to 3, e.g. "3" becomes 2; "0", "5"
            ' and non-numeric text are rejected.
            If Val(s_buffer(4)) > 0 And Val(s_buffer(4)) < 5 Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.IndServicio = Val(s_buffer(4)) - 1
            Else
                Throw New Exception("Se debe especificar el Indicador de Servicio (1,2,3 o 4).")
            End If

            If s_buffer(5) <> "" Then
                ' IndMntNeto is assigned the raw text and converted to the property type on
                ' assignment.
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.IndMntNeto = s_buffer(5)
            End If
            ' Each optional date sets its Specified flag so the serializer writes the element only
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

            'Datos del emisor
            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor = New BOLETADefTypeDocumentoEncabezadoEmisor
            ee = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor
            ' The emitter RUT must match the RUTEmisor property exactly as text, so RUTEmisor has
            ' to be set before txtArchivo.
            If s_buffer(9) <> "" Then
                If _RUTEmisor = s_buffer(9) Then
                    ee.RUTEmisor = s_buffer(9)
                Else
                    Throw New Exception("R.U.T. del emisor informado en el archivo, no corresponde.")
                End If
            Else
                Throw New Exception("No se ha especificado el R.U.T. del emisor del documento.")
            End If

            If s_buffer(10) <> "" Then
                ee.RznSocEmisor = s_buffer(10)
            Else
                Throw New Exception("No se ha especificado la razon social del emisor del documento.")
            End If

            If s_buffer(11) <> "" Then
                ee.GiroEmisor = s_buffer(11)
            Else
                Throw New Exception("No se ha especificado el giro del emisor del documento.")
            End If
            ' Branch code is optional; the address, comuna and city that follow are required.
            If s_buffer(12) <> "" Then
                ee.CdgSIISucur = s_buffer(12)
            End If
            If s_buffer(13) <> "" Then
                ee.DirOrigen = s_buffer(13)
            Else
                Throw New Exception("No se ha especificado la dirección origen del emisor del documento.")
            End If
            If s_buffer(14) <> "" Then
                ee.CmnaOrigen = s_buffer(14)
            Else
                Throw New Exception("No se ha especificado la comuna origen del emisor del documento.")
            End If
            If s_buffer(15) <> "" Then
                ee.CiudadOrigen = s_buffer(15)
            Else
                Throw New Exception("No se ha especificado la ciudad origen del emisor del documento.")
            End If
            ee = Nothing

            'datos del receptor
            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor = New BOLETADefTypeDocumentoEncabezadoReceptor
            er = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor
            ' All receptor fields are optional; an empty RUT stays Nothing.
            If s_buffer(16) <> "" Then
                er.RUTRecep = s_buffer(16)
            End If
            If s_buffer(17) <> "" Then
                er.CdgIntRecep = s_buffer(17)
            End If
            If s_buffer(18) <> "" Then
                er.RznSocRecep = s_buffer(18)
            Else
                ' A name is filled in only when the name field is empty and the RUT equals this
                ' literal; any other empty name stays Nothing.
                If er.RUTRecep = "66666666-6" Then
                    er.RznSocRecep = "CLIENTE GENERICO"
                End If
            End If
            If s_buffer(19) <> "" Then
                er.Contacto = s_buffer(19)
            End If
            If s_buffer(20) <> "" Then
                er.DirRecep = s_buffer(20)
            End If
            If s_buffer(21) <> "" Then
                er.CmnaRecep = s_buffer(21)
            End If
            If s_buffer(22) <> "" Then
                er.CiudadRecep = s_buffer(22)
            End If
            If s_buffer(23) <> "" Then
                er.DirPostal = s_buffer(23)
            End If
            If s_buffer(24) <> "" Then
                er.CmnaPostal = s_buffer(24)
            End If
            If s_buffer(25) <> "" Then
                er.CiudadPostal = s_buffer(25)
            End If
            er = Nothing

            'Totales del documento
            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales = New BOLETADefTypeDocumentoEncabezadoTotales
            et = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales
            ' Optional amounts are assigned as raw text and converted by the property types.
            If s_buffer(26) <> "" Then
                et.MntNeto = s_buffer(26)
            End If
            If s_buffer(27) <> "" Then
                et.MntExe = s_buffer(27)
            End If
            If s_buffer(28) <> "" Then
                et.IVA = s_buffer(28)
            End If
            ' The total is required and must be numeric and positive; "###0" drops decimals with
            ' rounding, e.g. "1500.4" gives "1500". This value also becomes MNT in the stamp.
            If IsNumeric(s_buffer(29)) Then
                If Val(s_buffer(29)) > 0 Then
                    et.MntTotal = Format(Val(s_buffer(29)), "###0")
                Else
                    Throw New Exception("No se ha especificado Monto Total del Documento (numerico de 10 digitos sin decimales).")
                End If
            Else
                Throw New Exception("El Monto Total debe ser numerico de 10 digitos sin decimales.")
            End If
            If s_buffer(30) <> "" Then
                et.MontoNF = s_buffer(30)
            End If
            If s_buffer(31) <> "" Then
                et.TotalPeriodo = s_buffer(31)
            End If
            If s_buffer(32) <> "" Then
                et.SaldoAnterior = s_buffer(32)
            End If
            If s_buffer(33) <> "" Then
                et.VlrPagar = s_buffer(33)
            End If
            et = Nothing

        Catch ex As Exception
            msgString = ex.Message()
            If InStr(msgString, "DTEBoleta") > 0 Then
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Procesar_Encabezado")
            Else
                msgString = "eBoleta.DTEBoleta.Procesar_Encabezado" & vbCrLf & msgString
            End If
            Throw New Exception(msgString)
        End Try
    End Sub
    ''' <summary>
    ''' Parses a DETBOL line of 25 fields, or 26 with a trailing "|", into the detail object created
    ''' by the caller; flag-type fields are shifted by 1 to enum indexes.
    ''' </summary>
    Private Sub Procesar_Detalle(ByRef s_buffer() As String, ByRef _Detalle As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalle)

        Dim msgString As String

        Try
            If s_buffer.Length <> 25 And s_buffer.Length <> 26 Then
                Throw New Exception("Detalle del documento mal formado (debe contener 25 campos).")
            End If
            ' The line number is trimmed on both sides and converted when assigned.
            _Detalle.NroLinDet = LTrim(RTrim(s_buffer(1)))
            If s_buffer(2) <> "" Then
                ' File value 1 maps to enum index 0, 2 to 1, and so on; the Specified flag makes
                ' the element serialize.
                _Detalle.IndExe = Val(s_buffer(2)) - 1
                _Detalle.IndExeSpecified = True
            End If
            If s_buffer(3) <> "" Then
                _Detalle.ItemEspectaculo = Val(s_buffer(3)) - 1
                _Detalle.ItemEspectaculoSpecified = True
            End If
            If s_buffer(4) <> "" Then
                ' RUT del Mandante
                _Detalle.RUTMandante = s_buffer(4)
            End If
            _Detalle.NmbItem = s_buffer(5)
            ' String.Join over ten fields, 6 through 15, tests whether any ticket data exists;
            ' InfoTicket is created only then, so the assignments below never run against Nothing.
            If _Detalle.InfoTicket Is Nothing AndAlso String.Join("", s_buffer, 6, 10) <> "" Then _Detalle.InfoTicket = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalleInfoTicket
            If s_buffer(6) <> "" Then
                ' Folio Ticket (S/N)
                _Detalle.InfoTicket.FolioTicket = s_buffer(6)
            End If
            If s_buffer(7) <> "" Then
                ' Fecha Generación Ticket
                _Detalle.InfoTicket.FchGenera = Format(CDate(s_buffer(7)), "yyyy-MM-ddTHH:mm:ss")
            End If
            If s_buffer(8) <> "" Then
                ' Nombre Evento
                _Detalle.InfoTicket.NmbEvento = s_buffer(8)
            End If
            If s_buffer(9) <> "" Then
                ' Tipo Ticket
                _Detalle.InfoTicket.TpoTiket = s_buffer(9)
            End If
            If s_buffer(10) <> "" Then
                ' Código Evento
                _Detalle.InfoTicket.CdgEvento = s_buffer(10)
            End If
            If s_buffer(11) <> "" Then
                ' Fecha Evento
                _Detalle.InfoTicket.FchEvento = Format(CDate(s_buffer(11)), "yyyy-MM-ddTHH:mm:ss")
            End If
            If s_buffer(12) <> "" Then
                ' Lugar Evento
                _Detalle.InfoTicket.LugarEvento = s_buffer(12)
            End If
            If s_buffer(13) <> "" Then
                ' Ubicación Evento
                _Detalle.InfoTicket.UbicEvento = s_buffer(13)
            End If
            If s_buffer(14) <> "" Then
                ' Ubic de la fila Evento
                _Detalle.InfoTicket.FilaUbicEvento = s_buffer(14)
            End If
            If s_buffer(15) <> "" Then
                ' Asiento de la fila Ubic Evento
                _Detalle.InfoTicket.AsntoUbicEvento = s_buffer(15)
            End If
            If s_buffer(16) <> "" Then
                _Detalle.DscItem = s_buffer(16)
            End If
            If s_buffer(17) <> "" Then
                ' nVal accepts either "," or "." as the decimal separator; -1 means no rounding,
                ' and non-numeric text becomes 0.
                _Detalle.QtyItem = nVal(s_buffer(17), , -1)
                _Detalle.QtyItemSpecified = True
            End If
            If s_buffer(18) <> "" Then
                _Detalle.UnmdItem = s_buffer(18)
            End If
            If s_buffer(19) <> "" Then
                _Detalle.PrcItem = nVal(s_buffer(19), , -1)
                _Detalle.PrcItemSpecified = True
            End If
            If s_buffer(20) <> "" Then
                _Detalle.DescuentoPct = nVal(s_buffer(20), , -1)
                _Detalle.DescuentoPctSpecified = True
            End If
            If s_buffer(21) <> "" Then
                ' Discount and surcharge amounts are assigned as raw text, unlike the percentages,
                ' which pass through nVal.
                _Detalle.DescuentoMonto = s_buffer(21)
            End If
            If s_buffer(22) <> "" Then
                _Detalle.RecargoPct = nVal(s_buffer(22), , -1)
                _Detalle.RecargoPctSpecified = True
            End If
            If s_buffer(23) <> "" Then
                _Detalle.RecargoMonto = s_buffer(23)
            End If
            If s_buffer(24) <> "" Then
                _Detalle.MontoItem = LTrim(RTrim(s_buffer(24)))
            End If

        Catch ex As Exception
            msgString = ex.Message()
            If InStr(msgString, "DTEBoleta") > 0 Then
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Detalle")
            Else
                msgString = "eBoleta.DTEBoleta.Detalle" & vbCrLf & msgString
            End If

            Throw New Exception(msgString)
        End Try
    End Sub
    ''' <summary>
    ''' ITEM line: tag, code type and code value, plus an optional trailing empty field.
    ''' </summary>
    Private Sub Procesar_CodigoItem(ByRef s_buffer() As String, ByRef _CodItem As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalleCdgItem)
        Dim msgString As String

        Try
            If s_buffer.Length <> 3 And s_buffer.Length <> 4 Then
                Throw New Exception("Codigo de Item mal formado (debe contener 3 campos).")
            End If
            _CodItem.TpoCodigo = s_buffer(1)
            _CodItem.VlrCodigo = s_buffer(2)

        Catch ex As Exception
            msgString = ex.Message()
            If InStr(msgString, "DTEBoleta") > 0 Then
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Procesar_CodigoItem")
            Else
                msgString = "eBoleta.DTEBoleta.Procesar_CodigoItem" & vbCrLf & msgString
            End If
            Throw New Exception(msgString)
        End Try
    End Sub
    ''' <summary>
    ''' SUBTOT line of 9 or 10 fields; CDec follows the current culture and throws on bad text,
    ''' unlike nVal, which falls back to 0.
    ''' </summary>
    Private Sub Procesar_SubTotales(ByRef s_buffer() As String, ByRef _SubTotInfo As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoSubTotInfo)

        Dim msgString As String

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
                _SubTotInfo.SubTotNetoSTI = CDec(s_buffer(4))
                _SubTotInfo.SubTotNetoSTISpecified = True
            End If
            If s_buffer(5) <> "" Then
                _SubTotInfo.SubTotIVASTI = CDec(s_buffer(5))
                _SubTotInfo.SubTotIVASTISpecified = True
            End If
            If s_buffer(6) <> "" Then
                _SubTotInfo.SubTotAdicSTI = CDec(s_buffer(6))
                _SubTotInfo.SubTotAdicSTISpecified = True
            End If
            If s_buffer(7) <> "" Then
                _SubTotInfo.SubTotExeSTI = CDec(s_buffer(7))
                _SubTotInfo.SubTotExeSTISpecified = True
            End If
            If s_buffer(8) <> "" Then
                _SubTotInfo.ValSubtotSTI = CDec(s_buffer(8))
                _SubTotInfo.ValSubtotSTISpecified = True
            End If

        Catch ex As Exception
            msgString = ex.Message()
            If InStr(msgString, "DTEBoleta") > 0 Then
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Procesar_SubTotales")
            Else
                msgString = "eBoleta.DTEBoleta.Procesar_SubTotales" & vbCrLf & msgString
            End If
            Throw New Exception(msgString)
        End Try
    End Sub
    ''' <summary>
    ''' DETSUBTOT line: only field 2 is stored, into the string slot passed by reference; field 1 is
    ''' not read, e.g. "DETSUBTOT|1|3" stores "3".
    ''' </summary>
    Private Sub Procesar_Detalle_SubTot(ByRef s_buffer() As String, ByRef _DetSubTot As String)

        Dim msgString As String

        Try
            If s_buffer.Length <> 3 And s_buffer.Length <> 4 Then
                Throw New Exception("Linea de Detalle Subtotales Informados mal formado (debe contener 3 campos).")
            End If
            _DetSubTot = s_buffer(2)

        Catch ex As Exception
            msgString = ex.Message()
            If InStr(msgString, "DTEBoleta") > 0 Then
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Procesar_Detalle_SubTot")
            Else
                msgString = "eBoleta.DTEBoleta.Procesar_Detalle_SubTot" & vbCrLf & msgString
            End If
            Throw New Exception(msgString)
        End Try
    End Sub
    ''' <summary>
    ''' DSCRCG line: movement type and value type are shifted by 1 to enum indexes, and ValorDR is
    ''' required because CDec of an empty field throws.
    ''' </summary>
    Private Sub Procesar_Descuento_Recargo_Global(ByRef s_buffer() As String, ByRef _DescRec As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDscRcgGlobal)

        Dim msgString As String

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
            _DescRec.ValorDR = CDec(s_buffer(5))
            If s_buffer(6) <> "" Then
                _DescRec.IndExeDR = Val(s_buffer(6)) - 1
                _DescRec.IndExeDRSpecified = True
            End If

        Catch ex As Exception
            msgString = ex.Message()
            If InStr(msgString, "DTEBoleta") > 0 Then
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Procesar_Descuento_Recargo_Global")
            Else
                msgString = "eBoleta.DTEBoleta.Procesar_Descuento_Recargo_Global" & vbCrLf & msgString
            End If
            Throw New Exception(msgString)
        End Try
    End Sub
    ''' <summary>
    ''' REF line: all fields except the line number are optional.
    ''' </summary>
    Private Sub Procesar_Referencia(ByRef s_buffer() As String, ByRef _Referencia As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoReferencia)

        Dim msgString As String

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
            msgString = ex.Message()
            If InStr(msgString, "DTEBoleta") > 0 Then
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Procesar_Referencia")
            Else
                msgString = "eBoleta.DTEBoleta.Procesar_Referencia" & vbCrLf & msgString
            End If
            Throw New Exception(msgString)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the folio and CAF procedure; OleDb binds the "?" placeholders by position, so the
    ''' parameters must be added in this order. It returns NroDocto from the first row and leaves
    ''' the CAF row in _dsCAF.
    ''' </summary>
    Private Function Buscar_Folio(ByVal TipoDocto As String, ByVal Folio As Integer, ByVal ControlFolio As String) As Integer
        Dim msgString As String
        ' Clearing first keeps an earlier call's CAF from being read if this one fails.
        _dsCAF.Clear()
        Dim Conex As New Conection.Conexion

        Try
            Conex.Str_Conexion = _strConexion
            _Conn = Conex.AbrirConexion()

            Dim sSql As String = "Fact_Buscar_Timbre_CAF @TipoDocto=?, @NroDocto=?, @ConFol=?"

            Dim _da = New OleDb.OleDbDataAdapter(sSql, _Conn)
            _da.SelectCommand.Parameters.AddWithValue("@TipoDocto", If(TipoDocto, ""))
            _da.SelectCommand.Parameters.AddWithValue("@NroDocto", Folio)
            _da.SelectCommand.Parameters.AddWithValue("@ConFol", If(ControlFolio, ""))
            _dsCAF.Clear()
            _da.Fill(_dsCAF)
            ' An empty result makes row 0 unavailable; that error is caught and rethrown with the
            ' method prefix.
            Folio = CInt(_dsCAF.Tables(0).Rows(0).Item("NroDocto"))
            Conex.CerrarConexion(_Conn)
            _da.Dispose()
            _dsCAF.Dispose()
        Catch ex As Exception
            ' On failure the folio is set to 0 and the connection closed before the exception is
            ' rethrown, so no value is returned.
            Folio = 0
            Conex.CerrarConexion(_Conn)
            msgString = ex.Message()
            If InStr(msgString, "DTEBoleta") > 0 Then
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Buscar_Folio")
            Else
                msgString = "eBoleta.DTEBoleta.Buscar_Folio" & vbCrLf & msgString
            End If
            Throw New Exception(msgString)
        End Try

        Return Folio
    End Function
    ''' <summary>
    ''' Returns True when the procedure finds a boleta with this type and folio, and puts its stored
    ''' XML into _xmlDTE; it is public, so callers can also use it to fetch that XML.
    ''' </summary>
    Public Function Existe_Boleta(ByVal TipoDocto As String, ByVal Folio As Integer) As Boolean
        Dim resul As Boolean = False
        Dim msgString As String
        Dim Conex As New Conection.Conexion

        Try
            Conex.Str_Conexion = _strConexion
            _Conn = Conex.AbrirConexion()

            Dim sSql As String = "Fact_Buscar_Boleta @TipoDocto=?, @NroDocto=?"

            Dim _da = New OleDb.OleDbDataAdapter(sSql, _Conn)
            _da.SelectCommand.Parameters.AddWithValue("@TipoDocto", If(TipoDocto, ""))
            _da.SelectCommand.Parameters.AddWithValue("@NroDocto", Folio)
            _dsBoleta.Clear()
            _da.Fill(_dsBoleta)
            If _dsBoleta.Tables(0).Rows.Count > 0 Then
                _xmlDTE = _dsBoleta.Tables(0).Rows(0).Item("BOEL_XML")
                resul = True
            End If
            Conex.CerrarConexion(_Conn)
            _da.Dispose()
            _dsBoleta.Dispose()
        Catch ex As Exception
            Folio = 0
            Conex.CerrarConexion(_Conn)
            msgString = ex.Message()
            If InStr(msgString, "DTEBoleta") > 0 Then
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Existe_Boleta")
            Else
                msgString = "eBoleta.DTEBoleta.Existe_Boleta" & vbCrLf & msgString
            End If

            Throw New Exception(msgString)
        End Try

        Return resul
    End Function
    ''' <summary>
    ''' Saves the signed XML and the raw input in one procedure call and sets _Folio from the
    ''' Nro_Docto it returns.
    ''' </summary>
    Public Sub Grabar_Boleta()
        Dim msgString As String
        Dim Conex As New Conection.Conexion
        Try
            Dim dsTemporal As New DataSet
            Dim sSql As String
            Conex.Str_Conexion = _strConexion
            _Conn = Conex.AbrirConexion()

            ' Both values are embedded as quoted literals in the command text; single quotes are
            ' doubled so they stay inside the literals.
            sSql = "Fact_Grabar_Boleta_EnvioBoleta @xml='" & Replace(_xmlDTE, "'", "''") & "', @txt='" & Replace(_txtArchivo, "'", "''") & "'"

            Dim _da = New OleDb.OleDbDataAdapter(sSql, _Conn)

            dsTemporal.Clear()
            _da.Fill(dsTemporal)
            ' With no returned row the folio becomes 0 instead of failing.
            If dsTemporal.Tables(0).Rows.Count > 0 Then
                _Folio = dsTemporal.Tables(0).Rows(0).Item("Nro_Docto")
            Else
                _Folio = 0
            End If

            Conex.CerrarConexion(_Conn)
            _da.Dispose()
            dsTemporal.Dispose()
        Catch ex As Exception
            msgString = ex.Message()
            Conex.CerrarConexion(_Conn)

            If InStr(msgString, "DTEBoleta") > 0 Then
                ' The error message carries the full XML so the failed document can be inspected.
                msgString = msgString.Replace("DTEBoleta", "DTEBoleta.Grabar_Boleta") & vbCrLf & _xmlDTE & vbCrLf
            Else
                msgString = "eBoleta.DTEBoleta.Grabar_Boleta" & vbCrLf & msgString & vbCrLf & _xmlDTE & vbCrLf
            End If
            Throw New Exception(msgString)
        End Try
    End Sub
    ''' <summary>
    ''' Converts text to Double, accepting either decimal separator. In a culture whose currency
    ''' separator is ",", "12.5" becomes "12,5" and then 12.5; blank or non-numeric text gives 0, or
    ''' "" when fBlanco is True.
    ''' </summary>
    Public Function nVal(ByVal fData As Object, Optional ByVal fBlanco As Boolean = False, Optional ByVal fRound As Integer = -1) As Object
        ' Esta funcion obtiene un numero 
        Dim cDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        Dim ReDecimal As String

        If cDecimal = "," Then
            ReDecimal = "."
        Else
            ReDecimal = ","
        End If
        ' Every occurrence of the other separator is swapped, so text holding both separators,
        ' e.g. "1.234,5", ends up non-numeric and falls back to 0.
        fData = fData.replace(ReDecimal, cDecimal)
        If Not IsNumeric(fData) Then
            fData = IIf(fBlanco, "", "0")
        End If
        If fData Is Nothing Then
            fData = IIf(fBlanco, "", "0")
        End If

        If Trim(fData) = "" Then
            fData = IIf(fBlanco, "", "0")
        End If
        ' With fBlanco, zero is returned as an empty string rather than 0.
        If Trim(fData) = "0" And fBlanco Then
            fData = ""
        End If
        If Trim(fData) <> "" Then
            nVal = CDbl(fData)
            ' A negative fRound skips rounding; 2 rounds 3.14159 to 3.14.
            If fRound > -1 Then
                nVal = Math.Round(CDbl(fData), fRound)
            End If
        Else
            nVal = ""
        End If

    End Function
    ''' <summary>
    ''' Builds the envelope skeleton with SetDTE and Caratula, sets the declaration encoding and
    ''' adds the namespace and schema-location attributes to the root. Failures are shown in a
    ''' message box and not rethrown.
    ''' </summary>
    Private Sub xmlBaseEnvio_xml()
        Try
            Dim sXml As String = ""
            Dim dec As XmlDeclaration

            sXml = "<?xml version='1.0'?>" & vbLf
            sXml &= "<EnvioBOLETA version=""1.0"">" & vbLf
            ' The SetDTE ID must equal _clsBoleta.SetDTE.ID, because the envelope signature
            ' references "#" plus that value.
            sXml &= "<SetDTE ID=""" & _clsBoleta.SetDTE.ID & """>" & vbLf
            '  Carátula DTE
            sXml &= "<Caratula version='1.0'>" & vbLf
            sXml &= "<RutEmisor>" & _RUTEmisor & "</RutEmisor>" & vbLf
            sXml &= "<RutEnvia>" & _RUTEnvia & "</RutEnvia>" & vbLf
            sXml &= "<RutReceptor>" & _RUTSII & "</RutReceptor>" & vbLf
            sXml &= "<FchResol>" & _FchResol & "</FchResol>" & vbLf
            sXml &= "<NroResol>" & _NroResol & "</NroResol>" & vbLf
            ' The Caratula timestamp is taken at build time, separately from the one in the object
            ' model.
            sXml &= "<TmstFirmaEnv>" & Format(Now, "yyyy-MM-ddTHH:mm:ss") & "</TmstFirmaEnv>" & vbLf
            sXml &= "</Caratula>" & vbLf
            sXml &= "</SetDTE>" & vbLf
            sXml &= "</EnvioBOLETA>" & vbLf

            xmlEnvioDTE.PreserveWhitespace = True
            xmlEnvioDTE.LoadXml(sXml)
            xmlEnvioDTE.PreserveWhitespace = True
            ' FirstChild is the declaration because the string starts with it.
            dec = xmlEnvioDTE.FirstChild
            dec.Encoding = "ISO-8859-1"
            Dim xel = DirectCast(xmlEnvioDTE.SelectSingleNode("/EnvioBOLETA"), XmlElement)
            Dim attr As XmlAttribute
            ' Appending an attribute named "version" replaces the one already in the string and
            ' moves it to the end with the same value.
            attr = xmlEnvioDTE.CreateAttribute("version")
            attr.Value = "1.0"
            xel.Attributes.Append(attr)
            ' The nodes were parsed before these namespace attributes were added, so the later
            ' XPath lookups without a namespace manager still find them.
            attr = xmlEnvioDTE.CreateAttribute("xmlns")
            attr.Value = "http://www.sii.cl/SiiDte"
            xel.Attributes.Append(attr)
            attr = xmlEnvioDTE.CreateAttribute("xmlns:xsi")
            attr.Value = "http://www.w3.org/2001/XMLSchema-instance"
            xel.Attributes.Append(attr)
            attr = xmlEnvioDTE.CreateAttribute("xsi", "schemaLocation", "http://www.w3.org/2001/XMLSchema-instance")
            attr.Value = "http://www.sii.cl/SiiDte EnvioBOLETA_v11.xsd"
            xel.Attributes.Append(attr)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Appends a SubTotDTE with type and count to the Caratula; a count of zero or less adds
    ''' nothing.
    ''' </summary>
    Private Sub Total_Documentos_xml(ByVal _tpoDoc As Integer, ByVal _Cant As Integer)
        Try
            ' Declaracion de Objetos necesarios para el trabajo con xmlDocument
            Dim xmlDoc As New XmlDocument
            xmlDoc.PreserveWhitespace = True
            If _Cant > 0 Then
                xmlDoc.LoadXml("<SubTotDTE>" & vbLf & "<TpoDTE>" & _tpoDoc & "</TpoDTE>" & vbLf & "<NroDTE>" & _Cant & "</NroDTE>" & vbLf & "</SubTotDTE>" & vbLf)
                xmlDoc.PreserveWhitespace = True
                ' The node is imported because it was created in a separate document; it goes
                ' after the Caratula's last child.
                xmlEnvioDTE.SelectSingleNode("/EnvioBOLETA/SetDTE/Caratula").AppendChild(xmlEnvioDTE.ImportNode(xmlDoc.SelectSingleNode("/SubTotDTE"), True))
            End If
        Catch ex As Exception
            ' Rethrowing keeps only the message, not the original exception type.
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
