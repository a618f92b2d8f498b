' Turns a guide-dispatch ledger, given as pipe-delimited text or as XML, into a LibroGuia object,
' then signs it and stores it in the database unless a matching ledger is already there.
' ProcesarLibros is the entry point: for text it sends each line, by its first field, to a Procesa
' routine; all of these write into the shared _clsLibroGuia field. For XML it deserializes the
' whole object at once. It then checks for duplicates with BuscarLibros, which sets _Existe, and
' only when none is found signs the XML and inserts it with GrabarLibros. Certificado,
' ClaveCertificado and strConexion must be set first. Option Compare Text makes every = test on
' strings here case-insensitive, so "car" matches "CAR".
Option Compare Text

Imports System.Text
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports Conection
Imports xsdLibroGuia_v10
Imports clsSII.FirmaElectronica
Imports clsSII.Serializar
Imports clsSII.ManipulacionXML


Public Class LibroGuiaTXT


#Region "Propiedades privadas y Estructuras"

    ''' <summary>
    ''' _clsLibroGuia is created once per instance and is not reset between ProcesarLibros calls;
    ''' only a CAR line replaces its EnvioLibro.
    ''' </summary>
    Private _dsCAF As New DataSet
    Private _clsLibroGuia As New LibroGuia
    Private _OperacionLibro As String = ""

    Private _STD_LIBRO_GENERADO As Integer
    Private _ClaveCertificado As String = ""
    Private _Certificado As String = ""
    Private _TpoDocto As String = ""
    Private _TpoDTE As String = ""
    Private _FolioInterno As Integer = 0
    Private _FolioSII As Integer = 0
    Private _Asigna_Folio As Boolean = True
    Private _strConexion As String = Nothing
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    Private _RutEmpresa As Long
    ''' <summary>
    ''' _TieneResumen is set by a RESPER line and stays True for the rest of this instance.
    ''' </summary>
    Private _TieneResumen As Boolean

    ''' <summary>
    ''' Holds "S" or "P" from the most recent RESSEG or RESPER line; it decides where a TGNV line is
    ''' stored and also persists across calls.
    ''' </summary>
    Private _TipoResumen As String = ""
    Public dsParametros As New System.Data.DataSet
    Public dsLibros As New System.Data.DataSet

    ''' <summary>
    ''' Set only by BuscarLibros; ProcesarLibros reads it right after that call to choose between
    ''' signing and refusing.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _SQL_Inserta_Doctos_Electronicos As String
    Private _SQL_Inserta_xmlDTE As String
    ''' <summary>
    ''' The current culture's currency decimal separator, so that Convert.ToDecimal in
    ''' ProcesaDetalle can parse tax rates written with either "." or ",".
    ''' </summary>
    Private _SepDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
#End Region

#Region "Propiedades publicas "

    ''' <summary>
    ''' Holds the value that ProcesarLibros hands to Criptografia.Dato_Encriptado; the
    ''' Dato_DesEncriptado result is what SignXml receives.
    ''' </summary>
    Public WriteOnly Property ClaveCertificado() As String
        Set(ByVal Value As String)
            _ClaveCertificado = Value
        End Set
    End Property

    Public WriteOnly Property Certificado() As String
        Set(ByVal Value As String)
            _Certificado = Value
        End Set
    End Property

    Public WriteOnly Property STD_LIBRO_GENERADO() As Integer
        Set(ByVal Value As Integer)
            _STD_LIBRO_GENERADO = Value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    Public Property Asigna_Folio() As Boolean
        Get
            Return _Asigna_Folio
        End Get
        Set(ByVal Value As Boolean)
            _Asigna_Folio = Value
        End Set
    End Property

    Public ReadOnly Property FolioInterno() As Integer
        Get
            Return _FolioInterno
        End Get
    End Property

    Public ReadOnly Property FolioSII() As Integer
        Get
            Return _FolioSII
        End Get
    End Property

    Public ReadOnly Property TipoDocto() As Integer
        Get
            ' Val reads leading digits only, so an empty or non-numeric _TpoDTE yields 0.
            Return CInt(Val(_TpoDTE))
        End Get
    End Property

    Public Property RutEmpresa() As Long
        Get
            Return _RutEmpresa
        End Get
        Set(ByVal Value As Long)
            _RutEmpresa = Value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    Public Property OperacionLibro() As String
        Get
            Return _OperacionLibro
        End Get
        Set(ByVal Value As String)
            _OperacionLibro = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Loads the company parameters for _RutEmpresa into dsParametros; ProcesaCaratula reads row 0
    ''' of the first table right after this call.
    ''' </summary>
    Public Sub Buscar_Parametros()

        dsParametros.Clear()

        Try

            Dim Conec As New Conexion
            Conec.Str_Conexion = _strConexion
            _Conn = Conec.AbrirConexion

            ' The RUT is a Long, so it is concatenated into the procedure call as a bare number
            ' with no quoting.
            Dim dap As New System.Data.OleDb.OleDbDataAdapter("Fact_Buscar_Parametros_Empresa @RUT=" & _RutEmpresa, _Conn)

            dsParametros.Clear()
            dap.Fill(dsParametros)
            Conec.CerrarConexion(_Conn)
            dap.Dispose()
            ' ProcesaCaratula still reads dsParametros.Tables after this Dispose call.
            dsParametros.Dispose()

        Catch ex As Exception
            ' On failure the shared connection is closed and only the message is rethrown, so the
            ' original stack trace is lost.
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Returns the serialized ledger as it stood before signing; the signed XML is only passed to
    ''' GrabarLibros. TipoArchivo must be "TXT" or "XML"; any other value skips parsing and goes on
    ''' with whatever _clsLibroGuia already holds.
    ''' </summary>
    Public Function ProcesarLibros(ByVal _txtArchivo As String, ByVal TipoArchivo As String) As String

        ProcesarLibros = ""

        Try

            'Validados
            If _Certificado = "" Then
                Throw New Exception("No se ha especificado el certificado electrónico.")
            End If
            If _ClaveCertificado = "" Then
                Throw New Exception("No se ha especificado la clave del certificado.")
            End If

            Dim iPos_Caratula As Integer = -1
            Dim iPos_ResumenSegmento As Integer = -1
            Dim iPos_ResumenPeriodo As Integer = -1
            Dim iPos_Detalle As Integer = -1
            Dim iPos_DetalleReferencia As Integer = -1

            Dim sIdDosPuntos() As String
            Dim sDatos() As String
            Dim _Tipo As String
            Dim a As Integer

            If TipoArchivo = "TXT" Then
                ' Lines are split on LF only, so a CR left by CRLF files stays in the last field
                ' of each line; every handler's field count includes that final field, and none of
                ' them reads it.
                sDatos = _txtArchivo.Split(vbLf)
                For a = 0 To sDatos.Length - 1
                    If Not String.IsNullOrEmpty(sDatos(a)) Then
                        sIdDosPuntos = sDatos(a).Split("|")
                        _Tipo = sIdDosPuntos(0)
                        ' The CAR handler creates the EnvioLibro that all the other handlers write
                        ' into, so the caratula line is expected before the summary and detail
                        ' lines. Unknown record types are ignored.
                        Select Case _Tipo
                            Case "CAR"
                                ProcesaCaratula(sIdDosPuntos)
                            Case "RESSEG"
                                ProcesaResumenSegmento(sIdDosPuntos)
                                _TipoResumen = "S"
                            Case "RESPER"
                                _TieneResumen = True
                                _TipoResumen = "P"
                                ProcesaResumenPeriodo(sIdDosPuntos)
                            Case "TGNV"
                                ' A TGNV line goes to whichever summary kind was seen last; if no
                                ' RESSEG or RESPER has appeared yet on this instance, the line is
                                ' silently skipped.
                                If _TipoResumen = "S" Then
                                    ProcesaTrasladoGuiaNoVenta_ResumenSegmento(sIdDosPuntos)
                                ElseIf _TipoResumen = "P" Then
                                    ProcesaTrasladoGuiaNoVenta_ResumenPeriodo(sIdDosPuntos)
                                End If
                            Case "DET"
                                ProcesaDetalle(sIdDosPuntos)
                        End Select
                    End If
                Next
            ElseIf TipoArchivo = "XML" Then

                Dim oRaiz As System.Xml.XmlDocument
                oRaiz = New System.Xml.XmlDocument()
                ' With no resolver, external entities and DTDs referenced by the input are not
                ' fetched.
                oRaiz.XmlResolver = Nothing
                oRaiz.PreserveWhitespace = True
                oRaiz.LoadXml(_txtArchivo)
                oRaiz.PreserveWhitespace = True
                Dim dec As XmlDeclaration
                ' The input must begin with an XML declaration; otherwise the cast throws, or dec
                ' is Nothing and the next line throws.
                dec = CType(oRaiz.FirstChild, XmlDeclaration)
                dec.Encoding = "ISO-8859-1"
                ' The declared encoding is rewritten to ISO-8859-1 and the reserialized text
                ' replaces the input, so GrabarLibros later stores this rewritten text rather than
                ' the original XML.
                _txtArchivo = oRaiz.InnerXml

                ' Adds the SiiDte namespace and schema location only when the root tag matches
                ' this exact text, attribute order included; any other spelling passes through
                ' unchanged.
                _txtArchivo = _txtArchivo.Replace("<LibroGuia version=""1.0"">", "<LibroGuia version=""1.0"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.sii.cl/SiiDte LibroGuia_v10.xsd"" xmlns=""http://www.sii.cl/SiiDte"">")

                _clsLibroGuia = DesSerializeObjeto(Of LibroGuia)(_txtArchivo)

            End If

            ' Formatting and reparsing drops the fractional seconds, so the signing timestamp
            ' carries whole seconds only.
            _clsLibroGuia.EnvioLibro.TmstFirma = CDate(Format(Now, "yyyy-MM-ddTHH:mm:ss"))
            ProcesarLibros = SerializeObjeto(Of LibroGuia)(_clsLibroGuia)

            'Verifica si el libro ya existe en la BD
            BuscarLibros(_clsLibroGuia)

            'Firma y grabación en BD
            If Not _Existe Then
                Dim c As New Conection.Criptografia
                c.Dato_Encriptado = _ClaveCertificado

                Dim _xmlDTE As New XmlDocument
                _xmlDTE.PreserveWhitespace = True
                Dim txtXML As String = SerializeObjeto(Of LibroGuia)(_clsLibroGuia)
                ' The serializer's xsd namespace declaration is swapped for the schemaLocation
                ' attribute, so the signed document names its schema.
                txtXML = txtXML.Replace(" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", " xsi:schemaLocation=""http://www.sii.cl/SiiDte LibroGuia_v10.xsd""")

                ' The encoding name in the declaration is uppercased to match the form used for
                ' XML input above.
                txtXML = txtXML.Replace("iso-8859-1", "ISO-8859-1")
                _xmlDTE.LoadXml(txtXML)
                _xmlDTE.PreserveWhitespace = True
                ' The signature references the EnvioLibro element by its ID. For a CAR line whose
                ' fourth field is P, the ID is "GD-P" and the reference is "#GD-P".
                SignXml(_xmlDTE, c.Dato_DesEncriptado, "#" & _clsLibroGuia.EnvioLibro.ID, _Certificado)

                GrabarLibros(_xmlDTE.InnerXml, _txtArchivo)

            Else
                ' A duplicate is reported as an exception, so a caller that loops over files must
                ' catch it to go on with the next one.
                Throw New Exception("Ya existe en la BD un libro como el que está procesando, rut emisor: " & _clsLibroGuia.EnvioLibro.Caratula.RutEmisorLibro.ToString &
                                    " periodo: " & _clsLibroGuia.EnvioLibro.Caratula.PeriodoTributario.ToString &
                                    " tipo de Operacion: " & "GUIA" &
                                    " tipo de libro: " & _clsLibroGuia.EnvioLibro.Caratula.TipoLibro.ToString &
                                    " tipo de envio: " & _clsLibroGuia.EnvioLibro.Caratula.TipoEnvio.ToString &
                                    " numero de segmento: " & IIf(_clsLibroGuia.EnvioLibro.Caratula.NroSegmento Is Nothing, "", Convert.ToString(_clsLibroGuia.EnvioLibro.Caratula.NroSegmento)) & ". Continuamos con el siguiente archivo" & vbLf)
            End If

        Catch ex As Exception
            ' ToString carries the inner exception's type and stack trace, so messages from the
            ' Procesa routines arrive with their own nested traces included.
            Throw New Exception(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Expects 11 fields: fields 1, 3, 6, 7, 8 and 9 are read, and the remaining ones are not. A
    ''' new EnvioLibro is created before the count is checked, so even a rejected CAR line discards
    ''' the detail and summaries gathered so far.
    ''' </summary>
    Private Sub ProcesaCaratula(ByVal s_buffer() As String)
        Try
            _clsLibroGuia.EnvioLibro = New LibroGuiaEnvioLibro
            _clsLibroGuia.EnvioLibro.Caratula = New LibroGuiaEnvioLibroCaratula

            If s_buffer.Length <> 11 Then
                Throw New Exception("Caratula de Libro mal formada")
            End If
            _clsLibroGuia.EnvioLibro.Caratula.RutEmisorLibro = s_buffer(1)
            ' Only the part before the dash becomes the company key; for "76123456-7", Val gives
            ' 76123456, and Buscar_Parametros then looks up that company.
            _RutEmpresa = Val(s_buffer(1).Split("-")(0))
            Buscar_Parametros()

            ' Throws if the company has no parameter row, because row 0 must exist; the catch
            ' below then reports it as a malformed caratula.
            _clsLibroGuia.EnvioLibro.Caratula.RutEnvia = dsParametros.Tables(0).Rows(0)("EMPR_Rut_Envia") & "-" & dsParametros.Tables(0).Rows(0)("EMPR_DV_Envia")
            ' The period field doubles as the envelope ID suffix, and that ID is what the
            ' signature reference points at.
            _clsLibroGuia.EnvioLibro.ID = "GD-" & s_buffer(3)
            _clsLibroGuia.EnvioLibro.Caratula.PeriodoTributario = s_buffer(3)
            _clsLibroGuia.EnvioLibro.Caratula.FchResol = dsParametros.Tables(0).Rows(0)("EMPR_Fecha_Resolucion")
            _clsLibroGuia.EnvioLibro.Caratula.NroResol = dsParametros.Tables(0).Rows(0)("EMPR_Numero_Resolucion")

            ' Only "ESPECIAL" sets TipoLibro; any other text leaves the enum at its default value.
            If s_buffer(6) = "ESPECIAL" Then
                _clsLibroGuia.EnvioLibro.Caratula.TipoLibro = LibroGuiaEnvioLibroCaratulaTipoLibro.ESPECIAL
            End If

            ' A value outside these four leaves TipoEnvioSpecified False, so the element is left
            ' for the serializer to omit.
            If s_buffer(7) = "PARCIAL" Then
                _clsLibroGuia.EnvioLibro.Caratula.TipoEnvio = LibroGuiaEnvioLibroCaratulaTipoEnvio.PARCIAL
                _clsLibroGuia.EnvioLibro.Caratula.TipoEnvioSpecified = True
            ElseIf s_buffer(7) = "FINAL" Then
                _clsLibroGuia.EnvioLibro.Caratula.TipoEnvio = LibroGuiaEnvioLibroCaratulaTipoEnvio.FINAL
                _clsLibroGuia.EnvioLibro.Caratula.TipoEnvioSpecified = True
            ElseIf s_buffer(7) = "TOTAL" Then
                _clsLibroGuia.EnvioLibro.Caratula.TipoEnvio = LibroGuiaEnvioLibroCaratulaTipoEnvio.TOTAL
                _clsLibroGuia.EnvioLibro.Caratula.TipoEnvioSpecified = True

            ElseIf s_buffer(7) = "AJUSTE" Then
                _clsLibroGuia.EnvioLibro.Caratula.TipoEnvio = LibroGuiaEnvioLibroCaratulaTipoEnvio.AJUSTE
                _clsLibroGuia.EnvioLibro.Caratula.TipoEnvioSpecified = True
            End If

            ' Segment and notification folio are set only when present; an unset NroSegmento makes
            ' BuscarLibros use the procedure for ledgers without a segment.
            If s_buffer(8) <> "" Then
                _clsLibroGuia.EnvioLibro.Caratula.NroSegmento = s_buffer(8)
            End If
            If s_buffer(9) <> "" Then
                _clsLibroGuia.EnvioLibro.Caratula.FolioNotificacion = s_buffer(9)
            End If

        Catch ex As Exception
            Throw New Exception("Caratula de Libro Guia mal formada error local: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Expects 7 fields. Totals 1, 2 and 5 are optional, while 3 and 4 are assigned even when
    ''' empty. The summary object is reused if one exists, so a second RESSEG line overwrites the
    ''' first one's values.
    ''' </summary>
    Private Sub ProcesaResumenSegmento(ByVal s_buffer() As String)
        Try
            If s_buffer.Length <> 7 Then
                Throw New Exception("Resumen Segmento del Libro de Guias mal formado")
            End If
            If _clsLibroGuia.EnvioLibro.ResumenSegmento Is Nothing Then
                _clsLibroGuia.EnvioLibro.ResumenSegmento = New LibroGuiaEnvioLibroResumenSegmento
            End If

            If s_buffer(1) <> "" Then _clsLibroGuia.EnvioLibro.ResumenSegmento.TotFolAnulado = s_buffer(1)
            If s_buffer(2) <> "" Then _clsLibroGuia.EnvioLibro.ResumenSegmento.TotGuiaAnulada = s_buffer(2)
            _clsLibroGuia.EnvioLibro.ResumenSegmento.TotGuiaVenta = s_buffer(3)
            _clsLibroGuia.EnvioLibro.ResumenSegmento.TotMntGuiaVta = s_buffer(4)
            If s_buffer(5) <> "" Then _clsLibroGuia.EnvioLibro.ResumenSegmento.TotMntModificado = s_buffer(5)

        Catch ex As Exception
            Throw New Exception("Total Segmento del Libro de guias mal formado error local: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same layout and overwrite rule as ProcesaResumenSegmento, but it fills ResumenPeriodo.
    ''' </summary>
    Private Sub ProcesaResumenPeriodo(ByVal s_buffer() As String)
        Try
            If s_buffer.Length <> 7 Then
                Throw New Exception("Resumen Periodo del Libro de Guias mal formado")
            End If
            If _clsLibroGuia.EnvioLibro.ResumenPeriodo Is Nothing Then
                _clsLibroGuia.EnvioLibro.ResumenPeriodo = New LibroGuiaEnvioLibroResumenPeriodo
            End If
            If s_buffer(1) <> "" Then _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotFolAnulado = s_buffer(1)
            If s_buffer(2) <> "" Then _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotGuiaAnulada = s_buffer(2)
            _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotGuiaVenta = s_buffer(3)
            _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotMntGuiaVta = s_buffer(4)
            If s_buffer(5) <> "" Then _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotMntModificado = s_buffer(5)

        Catch ex As Exception
            Throw New Exception("Total Periodo del Libro mal formado error local: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one transfer-total row to ResumenPeriodo.TotTraslado from a 5-field TGNV line: type,
    ''' count and optional amount.
    ''' </summary>
    Private Sub ProcesaTrasladoGuiaNoVenta_ResumenPeriodo(ByVal s_buffer() As String)
        Try
            If s_buffer.Length <> 5 Then
                Throw New Exception("Tabla de totales traslado del resumen del Libro mal formada")
            End If
            If _clsLibroGuia.EnvioLibro.ResumenPeriodo Is Nothing Then
                _clsLibroGuia.EnvioLibro.ResumenPeriodo = New LibroGuiaEnvioLibroResumenPeriodo
            End If

            Dim iNumLinTrasladoEndocu As Integer
            If _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotTraslado Is Nothing Then
                ' ReDim to -1 gives an empty array, so the Length arithmetic below also works for
                ' the first row.
                ReDim _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotTraslado(-1)
            End If

            ' Grows the array by one and fills the new last slot; with 2 rows present, Length + 1
            ' is 3, the index is 2, and ReDim Preserve keeps rows 0 and 1.
            iNumLinTrasladoEndocu = _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotTraslado.Length + 1
            Dim iSubIndice As Integer = iNumLinTrasladoEndocu - 1
            ReDim Preserve _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotTraslado(iSubIndice)
            _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotTraslado(iSubIndice) = New LibroGuiaEnvioLibroResumenPeriodoTotTraslado

            If s_buffer(1) <> "" Then
                ' Codes map to enum names by prefixing "Item", so "3" becomes Item3. IsDefined is
                ' case-sensitive and rejects any name the enum lacks before Parse runs.
                If [Enum].IsDefined(GetType(LibroGuiaEnvioLibroResumenPeriodoTotTrasladoTpoTraslado), "Item" & (s_buffer(1))) Then
                    _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotTraslado(iSubIndice).TpoTraslado = [Enum].Parse(GetType(LibroGuiaEnvioLibroResumenPeriodoTotTrasladoTpoTraslado), "Item" & s_buffer(1), True)
                Else
                    Throw New Exception("DET: Indicador Exento debe ser 1, 2, 3, 4, 5, 6, 7 o vacio.")
                End If
            End If
            ' CantGuia is assigned even when the field is empty; MntGuia is set only when present.
            _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotTraslado(iSubIndice).CantGuia = s_buffer(2)
            If s_buffer(3) <> "" Then
                _clsLibroGuia.EnvioLibro.ResumenPeriodo.TotTraslado(iSubIndice).MntGuia = s_buffer(3)
            End If

        Catch ex As Exception
            Throw New Exception("Tabla de totales traslado del resumen del Libro mal formada error local: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the period version, writing into ResumenSegmento.TotTraslado with its own enum and
    ''' row types; the same append and "Item" prefix rules apply.
    ''' </summary>
    Private Sub ProcesaTrasladoGuiaNoVenta_ResumenSegmento(ByVal s_buffer() As String)
        Try
            If s_buffer.Length <> 5 Then
                Throw New Exception("Tabla de totales traslado del resumen del Libro mal formada")
            End If
            If _clsLibroGuia.EnvioLibro.ResumenSegmento Is Nothing Then
                _clsLibroGuia.EnvioLibro.ResumenSegmento = New LibroGuiaEnvioLibroResumenSegmento
            End If

            Dim iNumLinTrasladoEndocu As Integer
            If _clsLibroGuia.EnvioLibro.ResumenSegmento.TotTraslado Is Nothing Then
                ReDim _clsLibroGuia.EnvioLibro.ResumenSegmento.TotTraslado(-1)
            End If

            iNumLinTrasladoEndocu = _clsLibroGuia.EnvioLibro.ResumenSegmento.TotTraslado.Length + 1
            Dim iSubIndice As Integer = iNumLinTrasladoEndocu - 1
            ReDim Preserve _clsLibroGuia.EnvioLibro.ResumenSegmento.TotTraslado(iSubIndice)
            _clsLibroGuia.EnvioLibro.ResumenSegmento.TotTraslado(iSubIndice) = New LibroGuiaEnvioLibroResumenSegmentoTotTraslado

            If s_buffer(1) <> "" Then
                If [Enum].IsDefined(GetType(LibroGuiaEnvioLibroResumenSegmentoTotTrasladoTpoTraslado), "Item" & s_buffer(1)) Then
                    _clsLibroGuia.EnvioLibro.ResumenSegmento.TotTraslado(iSubIndice).TpoTraslado = [Enum].Parse(GetType(LibroGuiaEnvioLibroResumenSegmentoTotTrasladoTpoTraslado), "Item" & s_buffer(1), True)
                Else
                    Throw New Exception("DET: Indicador Exento debe ser 1, 2, 3, 4, 5, 6, 7 o vacio.")
                End If
            End If
            _clsLibroGuia.EnvioLibro.ResumenSegmento.TotTraslado(iSubIndice).CantGuia = s_buffer(2)
            If s_buffer(3) <> "" Then
                _clsLibroGuia.EnvioLibro.ResumenSegmento.TotTraslado(iSubIndice).MntGuia = s_buffer(3)
            End If

        Catch ex As Exception
            Throw New Exception("Tabla de totales traslado del resumen del Libro mal formada error local: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one Detalle entry per DET line. The entry is added before the 17-field check, so a
    ''' rejected line still leaves an empty entry in the array; fields 1 to 15 are read and field 16
    ''' is not.
    ''' </summary>
    Private Sub ProcesaDetalle(ByVal s_buffer() As String)
        Try
            If _clsLibroGuia.EnvioLibro.Detalle Is Nothing Then
                ReDim _clsLibroGuia.EnvioLibro.Detalle(-1)
            End If

            Dim iNumLinDetalle As Integer = _clsLibroGuia.EnvioLibro.Detalle.Length + 1
            Dim iSubIndice As Integer = iNumLinDetalle - 1
            ReDim Preserve _clsLibroGuia.EnvioLibro.Detalle(iSubIndice)
            _clsLibroGuia.EnvioLibro.Detalle(iSubIndice) = New LibroGuiaEnvioLibroDetalle

            If s_buffer.Length <> 17 Then
                Throw New Exception("Detalle del Libro de guia mal formado: numero de elementos = " & s_buffer.Length & " incorrecto. Debe ser = 15")
            End If
            _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).Folio = s_buffer(1)
            If s_buffer(2) <> "" Then
                ' Unlike the TGNV handlers, there is no IsDefined check here; an unknown code
                ' makes Enum.Parse throw, and the catch reports the line as malformed.
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).Anulado = [Enum].Parse(GetType(LibroGuiaEnvioLibroDetalleAnulado), "Item" & s_buffer(2), True)
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).AnuladoSpecified = True
            End If
            If s_buffer(3) <> "" Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).Operacion = [Enum].Parse(GetType(LibroGuiaEnvioLibroDetalleOperacion), "Item" & s_buffer(3), True)
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).OperacionSpecified = True
            End If
            If s_buffer(4) <> "" Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).TpoOper = [Enum].Parse(GetType(LibroGuiaEnvioLibroDetalleTpoOper), "Item" & s_buffer(4), True)
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).TpoOperSpecified = True
            End If
            If s_buffer(5) <> "" Then
                ' Each optional value sets its matching Specified flag so that the serializer
                ' writes the element.
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).FchDoc = s_buffer(5)
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).FchDocSpecified = True
            End If
            If s_buffer(6) <> "" Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).RUTDoc = s_buffer(6)
            End If
            If s_buffer(7) <> "" Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).RznSoc = s_buffer(7)
            End If
            If s_buffer(8) <> "" Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).MntNeto = s_buffer(8)
            End If
            If s_buffer(9) <> "" Then
                ' Both "." and "," become the culture separator before parsing, so "19.5" and
                ' "19,5" both give 19.5 on any culture.
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).TasaImp = Convert.ToDecimal(s_buffer(9).Replace(".", _SepDecimal).Replace(",", _SepDecimal))
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).TasaImpSpecified = True
            End If
            If s_buffer(10) <> "" Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).IVA = s_buffer(10)
            End If
            If s_buffer(11) <> "" Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).MntTotal = s_buffer(11)
            End If
            If s_buffer(12) <> "" Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).MntModificado = s_buffer(12)
            End If
            ' A reference type of "0" is treated as absent, like an empty field; And evaluates
            ' both sides, which is harmless here because Val("") is 0.
            If s_buffer(13) <> "" And Val(s_buffer(13)) <> 0 Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).TpoDocRef = [Enum].Parse(GetType(DoctoType), "Item" & s_buffer(13), True)
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).TpoDocRefSpecified = True
            End If
            ' A reference folio of "0" is likewise left unset.
            If s_buffer(14) <> "" And Val(s_buffer(14)) <> 0 Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).FolioDocRef = s_buffer(14)
            End If
            If s_buffer(15) <> "" Then
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).FchDocRef = s_buffer(15)
                _clsLibroGuia.EnvioLibro.Detalle(iSubIndice).FchDocRefSpecified = True
            End If

        Catch ex As Exception
            Throw New Exception("Detalle del Libro de guia mal formado error local: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up an existing ledger with the same issuer, period, book type, send type and segment,
    ''' and sets _Existe from whether the first result table has any rows.
    ''' </summary>
    Public Sub BuscarLibros(ByVal LibrosDte As LibroGuia)

        dsLibros.Clear()

        Try
            'Conexión
            Dim Conec As New Conection.Conexion
            Dim _sql As String = ""

            Conec.Str_Conexion = _strConexion
            _Conn = Conec.AbrirConexion

            ' Ledgers that have a segment number and those that do not are looked up by different
            ' stored procedures.
            If LibrosDte.EnvioLibro.Caratula.NroSegmento <> Nothing Then
                _sql = "FACT_BUSCAR_LIBRO_PERIODO_TIPO "
            Else
                _sql = "FACT_BUSCAR_LIBRO_PERIODO_SGMTONULL "
            End If
            ' RutEmisorLibro must contain a dash, or Split(...)(1) throws. Text values have quotes
            ' doubled, the enums are sent as their integer values, and a missing segment is sent
            ' as 0.
            _sql = _sql + "@RutEmisor='" & Replace(LibrosDte.EnvioLibro.Caratula.RutEmisorLibro.Split("-")(0), "'", "''") & "', @DigEmisor='" & Replace(LibrosDte.EnvioLibro.Caratula.RutEmisorLibro.Split("-")(1), "'", "''") & "', @Periodo='" & Replace(LibrosDte.EnvioLibro.Caratula.PeriodoTributario, "'", "''") &
                             "', @TipoOperacion='GUIA" & "', @TipoLibro='" & CInt(LibrosDte.EnvioLibro.Caratula.TipoLibro) & "', @TipoEnvio='" & CInt(LibrosDte.EnvioLibro.Caratula.TipoEnvio) & "', @NumeroSegmento=" & IIf(LibrosDte.EnvioLibro.Caratula.NroSegmento <> Nothing, Val(LibrosDte.EnvioLibro.Caratula.NroSegmento), 0)

            Dim dap As New System.Data.OleDb.OleDbDataAdapter(_sql, _Conn)
            dsLibros.Clear()
            dap.Fill(dsLibros)
            If dsLibros.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            Conec.CerrarConexion(_Conn)
            dap.Dispose()
            dsLibros.Dispose()

        Catch ex As Exception
            ' Closes the shared connection before rethrowing only the message.
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Inserts the signed XML together with the source text and status in one procedure call.
    ''' Quotes are doubled in both strings, which are embedded whole in the SQL text.
    ''' </summary>
    Public Sub GrabarLibros(ByVal LibrosDte As String, ByVal txtArchivo As String)

        Dim _Sql As String = "Fact_Inserta_Libro_Guia "

        Try

            'Conexión 
            Dim Conec As New Conection.Conexion

            'SET DE PARAMETROS
            _Sql = _Sql & "@xml='" & Replace(LibrosDte, "'", "''") & "'"
            _Sql = _Sql & ", @Archivotxt='" & Replace(txtArchivo, "'", "''") & "'"
            _Sql = _Sql & ", @EstadoXML=" & _STD_LIBRO_GENERADO
            Conec.Execute(_Sql, "", _strConexion)
            ' Execute reports failure through getError rather than by throwing, so a non-empty
            ' value is turned into an exception here.
            If Not Conec.getError = "" Then Throw New Exception(Conec.getError)
        Catch ex As Exception
            ' The full SQL text, signed XML and source file included, is appended to the error
            ' message.
            Throw New Exception(ex.Message & vbCrLf & _Sql)
        End Try

    End Sub

End Class
