' Registers, lists and dates document events through the SII claim and acceptance web service, and
' keeps a local database in step through stored procedures. Each web-service path first
' authenticates with ConexionSII using the certificate and its decrypted password, then sends the
' returned token as a TOKEN cookie on a new service proxy. The batch routines ProcesarEnvios,
' Procesa_Aceptacion_Rechazo_Clientes and Procesa_Fecha_DTE_PROV load pending rows into DataSets,
' call the service once per row, write each result back and log progress to a file. Callers set
' URLs, certificate, connection string and document key through write-only properties before
' calling, and the batch loops overwrite those key fields row by row. All database methods share
' the private _Conn field, which each one opens and closes around its query.
Option Compare Text

Imports System.Data.OleDb
Imports Conection.Conexion
Imports clsDTOs.DTOs
Imports System.Data
Imports System.Net

Public Class AceptacionReclamo

    ''' <summary>
    ''' These two URLs go to ConexionSII.AutentificaSII, and every service call in this class
    ''' authenticates through them first. An empty value leaves no service URL for the handshake.
    ''' </summary>
    Private _urlSemilla As String = "", _urlToken As String = ""
    Private _urlAceptacionReclamo As String = ""
    ''' <summary>
    ''' _claveCert holds the password in encrypted form. Each authentication sets it as
    ''' Conection.Criptografia.Dato_Encriptado and passes Dato_DesEncriptado to AutentificaSII
    ''' together with the certificate path.
    ''' </summary>
    Private _certificado As String = "", _claveCert As String = ""
    ''' <summary>
    ''' Set by Fecha_Resepcion, by the customer loop (from DTEE_RECEPCION_SII or the service) and by
    ''' Procesa_Fecha_DTE_PROV. It then feeds the two reception-date update procedures and
    ''' placeholder {3} of the claim mail.
    ''' </summary>
    Private _fechaRecepcion As String = ""

    ''' <summary>
    ''' Read by every database method, so it must be set before any of them runs.
    ''' actualiza_Eventos_Clientes and Actualiza_Evento_Automatico read it through the strConexion
    ''' property, which returns this same value.
    ''' </summary>
    Private _strConexion As String = Nothing

    ''' <summary>
    ''' Filled by BuscarParametrosEmail. Only its first row is used, to supply the outgoing mail
    ''' settings.
    ''' </summary>
    Public dsLeerEmailsProv As New DataSet

    ''' <summary>
    ''' _rut and _dv go to every service call. Procesa_Aceptacion_Rechazo_Clientes uses them as the
    ''' caller set them. Procesa_Fecha_DTE_PROV overwrites them from each row, so after it runs they
    ''' hold the last row's values.
    ''' </summary>
    Private _rut As String = ""
    Private _dv As String = ""
    Private _tpoDocto As String = ""
    Private _folio As String = ""
    Private _respuesta As String = ""
    Private _accionDoc As String = ""

    ''' <summary>
    ''' The event fields are filled either by the caller through the properties below, before
    ''' grabar_evento, or by the customer loop from each listed event, before
    ''' actualiza_Eventos_Clientes reads them.
    ''' </summary>
    Private _desEvento As String = ""
    Private _rutResp As String = ""
    Private _dvResp As String = ""
    Private _FechEve As String = ""
    Private _estadoEve As String = ""
    ''' <summary>
    ''' An Integer, so grabar_evento writes it into the command unquoted as plain digits.
    ''' </summary>
    Private _codResp As Integer = 0
    Private _desResp As String = ""

    ''' <summary>
    ''' Only the value "S" (case-insensitive under Option Compare Text) lets the customer loop
    ''' collect claim events for mail.
    ''' </summary>
    Private _InformaRecha As String = ""
    ''' <summary>
    ''' Recipient address of the claim mail sent by Procesa_Aceptacion_Rechazo_Clientes.
    ''' </summary>
    Private _CorreoRechazo As String = ""
    ''' <summary>
    ''' GuardarLog joins DirLogs and its Fecha argument with no separator, so DirLogs needs a
    ''' trailing backslash for Fecha to become a subfolder.
    ''' </summary>
    Public DirLogs As String
    ''' <summary>
    ''' Base name of the log file: GuardarLog writes to &lt;folder&gt;\&lt;Metodo&gt;.LOG.
    ''' </summary>
    Public Metodo As String
    ''' <summary>
    ''' The batch methods pass FechaProc as GuardarLog's Fecha argument, so it picks the log
    ''' subfolder for the run.
    ''' </summary>
    Public FechaProc As String
    ''' <summary>
    ''' Composite format filled at the mail step: {0} document type, {1} folio, {2} issue date, {3}
    ''' SII reception date, {4} formatted RUT, {5} receiver name, {6} amount, {7} view link, {8} the
    ''' event rows. Any literal brace added to this markup must be doubled, or String.Format throws.
    ''' </summary>
    Dim MensajeRechazo As String = "<html><body lang=""ES-CL""><div><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>Se informa que el receptor a reclamado el siguiente documento: </span><br /><br /><table border='1' cellspacing='0' cellpadding='0' style='margin-left:40.85pt;border-collapse:collapse;border:none;'><tr><td width='140'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>Tipo Documento</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>{0}</span></td></tr><tr><td width='140'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>Folio</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>{1}</span></td></tr><tr><td width='140'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>Fecha Emisión</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>{2}</span></td></tr><tr><td width='140'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>Fecha Recepción SII</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>{3}</span></td></tr><tr><td width='140'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>R.U.T</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>{4}</span></td></tr><tr><td width='140'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>Razón Social</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>{5}</span></td></tr><tr><td width='140'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>Monto Documento</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>{6}</span></td></tr><tr><td width='123'>&nbsp;</td><td width='400'><a href=""{7}"">Visualizar Documento</a></td></tr></table><br /><table border='1' cellspacing='0' cellpadding='0' style='margin-left:40.85pt;border-collapse:collapse;border:none;'><tr><td width='60' align='center' style='background-color: gray;'><span style='font: normal bold 9px/10px Verdana, serif;' >Código Evento</span></td><td width='250' align='center' style='background-color: gray;'><span style='font: normal bold 9px/10px Verdana, serif;' >Descripción Evento</span></td><td width='70' align='center' style='background-color: gray;'><span style='font: normal bold 9px/10px Verdana, serif;' >Fecha Evento</span></td><td width='100' align='center' style='background-color: gray;'><span style='font: normal bold 9px/10px Verdana, serif;' >R.U.T. Responsable</span></td></tr>{8}</table><br /><b><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""; color: red'>Nota: </span></b><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>Este es un mensaje enviado en forma automática desde el Sistema GDDTE. Favor no responder.</span></div></body></html>"
    ''' <summary>
    ''' One table row per mailed event: {0} event code, {1} description, {2} event date, {3}
    ''' responsible RUT with its check digit.
    ''' </summary>
    Dim MensajeDetalle As String = "<tr><td width='60' align='center'><span style='font: normal 9px/10px Verdana, serif;' >{0}</span></td><td width='310' align='center'><span style='font: normal 9px/10px Verdana, serif;' >{1}</span></td><td width='70' align='center'><span style='font: normal 9px/10px Verdana, serif;' >{2}</span></td><td width='100' align='center'><span style='font: normal 9px/10px Verdana, serif;' >{3}</span></td></tr>"
    ''' <summary>
    ''' Prefix of the view link. The encrypted document key is appended directly after it, with no
    ''' separator.
    ''' </summary>
    Private _WEBPDFDTE As String = ""


    Public WriteOnly Property InformaRecha() As String
        Set(ByVal Value As String)
            _InformaRecha = Value
        End Set
    End Property
    Public WriteOnly Property WEBPDFDTE() As String
        Set(ByVal Value As String)
            _WEBPDFDTE = Value
        End Set
    End Property
    Public WriteOnly Property CorreoRechazo() As String
        Set(ByVal Value As String)
            _CorreoRechazo = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter takes a String but stores it in an Integer, so VB converts it on assignment. "12"
    ''' becomes 12, and non-numeric text throws here.
    ''' </summary>
    Public WriteOnly Property CodResp() As String
        Set(ByVal Value As String)
            _codResp = Value
        End Set
    End Property

    Public WriteOnly Property DesResp() As String
        Set(ByVal Value As String)
            _desResp = Value
        End Set
    End Property

    Public WriteOnly Property DesEvento() As String
        Set(ByVal Value As String)
            _desEvento = Value
        End Set
    End Property

    Public WriteOnly Property RutResp() As String
        Set(ByVal Value As String)
            _rutResp = Value
        End Set
    End Property

    Public WriteOnly Property DvResp() As String
        Set(ByVal Value As String)
            _dvResp = Value
        End Set
    End Property

    Public WriteOnly Property FechEve() As String
        Set(ByVal Value As String)
            _FechEve = Value
        End Set
    End Property

    Public WriteOnly Property EstadoEve() As String
        Set(ByVal Value As String)
            _estadoEve = Value
        End Set
    End Property

    ''' <summary>
    ''' The only readable property. Two update functions read the connection string through it
    ''' rather than through the field.
    ''' </summary>
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property

    ''' <summary>
    ''' Establece el valor para la Url de la Semilla.
    ''' </summary>
    ''' <value>Dirección WebService Autentificación.</value>
    Public WriteOnly Property UrlSemilla() As String
        Set(ByVal value As String)
            _urlSemilla = value
        End Set
    End Property

    ''' <summary>
    ''' Establece el valor para la Url del Token.
    ''' </summary>
    ''' <value>Dirección WebService Autentificación.</value>
    Public WriteOnly Property UrlToken() As String
        Set(ByVal value As String)
            _urlToken = value
        End Set
    End Property

    ''' <summary>
    ''' Establece el valor para la Url del WebService de Aceptación de Reclamo.
    ''' </summary>
    ''' <value>Dirección WebService Aceptación de Reclamo.</value>
    Public WriteOnly Property UrlAceptacionReclamo() As String
        Set(ByVal value As String)
            _urlAceptacionReclamo = value
        End Set
    End Property

    ''' <summary>
    ''' Establece el valor para el path y nombre del archivo del Certificado.
    ''' </summary>
    ''' <value>Cadena de caracteres con el path y nombre del Certificado.</value>
    Public WriteOnly Property Certificado() As String
        Set(ByVal value As String)
            _certificado = value
        End Set
    End Property

    ''' <summary>
    ''' Establece el valor de la clave del Certificado.
    ''' </summary>
    ''' <value>Cadena de caracteres con la clave del Certificado.</value>
    Public WriteOnly Property ClaveCert() As String
        Set(ByVal value As String)
            _claveCert = value
        End Set
    End Property

    ''' <summary>
    ''' Establece el valor del RUT sin puntos y guión.
    ''' </summary>
    ''' <value>Valor numérico.</value>
    Public WriteOnly Property Rut() As String
        Set(ByVal value As String)
            _rut = value
        End Set
    End Property

    ''' <summary>
    ''' Establece el valor del Digito Verificador del RUT.
    ''' </summary>
    ''' <value>Cadena de caracteres con el DV.</value>
    Public WriteOnly Property DV() As String
        Set(ByVal value As String)
            _dv = value
        End Set
    End Property

    Public WriteOnly Property TpoDocto() As String
        Set(ByVal value As String)
            _tpoDocto = value
        End Set
    End Property

    Public WriteOnly Property Folio() As String
        Set(ByVal value As String)
            _folio = value
        End Set
    End Property

    Public WriteOnly Property AccionDoc() As String
        Set(ByVal value As String)
            _accionDoc = value
        End Set
    End Property

    Private Function TextoSQL(ByVal valor As String) As String
        Return Replace(valor, "'", "''")
    End Function

    ''' <summary>
    ''' Registers the event in AccionDoc for the document given by Rut, DV, TpoDocto and Folio.
    ''' Any exception is rethrown with its message, so callers never receive an empty answer.
    ''' </summary>
    Public Function RegistrarEvento() As wsAceptacionReclamo.respuestaTo
        Dim resp As New wsAceptacionReclamo.respuestaTo

        Try
            ' A new proxy, cookie container and token are built on every call, so each call pays
            ' for a full authentication.
            Dim wsAceptaReclamo As New wsAceptacionReclamo.RegistroReclamoDteServiceEndpointService
            Dim autentSII As New ConexionSII
            Dim sii As New Conection.Criptografia

            sii.Dato_Encriptado = _claveCert
            ' The value returned by the handshake is the session token that the next lines attach
            ' as a cookie.
            Dim semilla As String = autentSII.AutentificaSII(_urlSemilla, _urlToken, sii.Dato_DesEncriptado, _certificado)

            wsAceptaReclamo.Url = _urlAceptacionReclamo
            ' The proxy needs its own CookieContainer to send cookies at all. The TOKEN cookie is
            ' added for the service Uri, so it only goes with requests to that address.
            wsAceptaReclamo.CookieContainer = New Net.CookieContainer()
            Dim tokenSII As Net.Cookie = New Net.Cookie("TOKEN", semilla)
            Dim uri As New Uri(wsAceptaReclamo.Url)
            wsAceptaReclamo.CookieContainer.Add(uri, tokenSII)

            ' Sends _accionDoc against the document key _rut, _dv, _tpoDocto and _folio, and
            ' returns the service answer unchanged.
            resp = wsAceptaReclamo.ingresarAceptacionReclamoDoc(_rut, _dv, _tpoDocto, _folio, _accionDoc)

            Return resp
        Catch ex As Exception
            ' Only the message survives. The original exception type and stack trace are replaced
            ' by a plain Exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Authenticates the same way and lists the document's event history. Unlike the other service
    ''' calls, it returns Nothing on any failure, so callers must test for Nothing before reading
    ''' listaEventosDoc.
    ''' </summary>
    Public Function buscar_Eventos() As wsAceptacionReclamo.respuestaTo
        Dim resp As New wsAceptacionReclamo.respuestaTo

        Try
            Dim wsAceptaReclamo As New wsAceptacionReclamo.RegistroReclamoDteServiceEndpointService
            Dim autentSII As New ConexionSII
            Dim sii As New Conection.Criptografia

            sii.Dato_Encriptado = _claveCert
            Dim semilla As String = autentSII.AutentificaSII(_urlSemilla, _urlToken, sii.Dato_DesEncriptado, _certificado)

            wsAceptaReclamo.Url = _urlAceptacionReclamo
            wsAceptaReclamo.CookieContainer = New Net.CookieContainer()
            Dim tokenSII As Net.Cookie = New Net.Cookie("TOKEN", semilla)
            Dim uri As New Uri(wsAceptaReclamo.Url)
            wsAceptaReclamo.CookieContainer.Add(uri, tokenSII)

            resp = wsAceptaReclamo.listarEventosHistDoc(_rut, _dv, _tpoDocto, _folio)

            Return resp
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Any exception is rethrown with its message, so a failure is not taken for the empty
    ''' answer SII gives a document it never received. The value is also kept in _fechaRecepcion.
    ''' </summary>
    Public Function Fecha_Resepcion() As String
        Try
            Dim wsAceptaReclamo As New wsAceptacionReclamo.RegistroReclamoDteServiceEndpointService
            Dim autentSII As New ConexionSII
            Dim sii As New Conection.Criptografia

            sii.Dato_Encriptado = _claveCert
            Dim semilla As String = autentSII.AutentificaSII(_urlSemilla, _urlToken, sii.Dato_DesEncriptado, _certificado)

            wsAceptaReclamo.Url = _urlAceptacionReclamo
            wsAceptaReclamo.CookieContainer = New Net.CookieContainer()
            Dim tokenSII As Net.Cookie = New Net.Cookie("TOKEN", semilla)
            Dim uri As New Uri(wsAceptaReclamo.Url)
            wsAceptaReclamo.CookieContainer.Add(uri, tokenSII)

            ' The date is kept in _fechaRecepcion as well as returned, so later calls on this
            ' instance can read it.
            _fechaRecepcion = wsAceptaReclamo.consultarFechaRecepcionSii(_rut, _dv, _tpoDocto, _folio)

            Return _fechaRecepcion
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes the caller-set document key and event fields through Fact_Grabar_Eventos_Proveedores.
    ''' TpoDocto, Rut, Folio, AccionDoc and the event properties must be set first, or their empty
    ''' defaults are stored.
    ''' </summary>
    Public Sub grabar_evento()
        Try
            Dim db As New Conection.Conexion
            Dim strSQL As String = "Fact_Grabar_Eventos_Proveedores"
            strSQL = strSQL & " @TpoDocto='" & TextoSQL(_tpoDocto) & "'"
            strSQL = strSQL & " ,@RUT='" & TextoSQL(_rut) & "'"
            strSQL = strSQL & " ,@Folio='" & TextoSQL(_folio) & "'"
            strSQL = strSQL & " ,@CodEvento='" & TextoSQL(_accionDoc) & "'"

            strSQL = strSQL & " ,@DesEvento='" & TextoSQL(_desEvento) & "'"

            strSQL = strSQL & " ,@RutResp='" & TextoSQL(_rutResp) & "'"
            strSQL = strSQL & " ,@DVResp='" & TextoSQL(_dvResp) & "'"
            strSQL = strSQL & " ,@FechaEve='" & TextoSQL(_FechEve) & "'"
            strSQL = strSQL & " ,@Estado='" & TextoSQL(_estadoEve) & "'"
            strSQL = strSQL & " ,@CodResp=" & _codResp
            strSQL = strSQL & " ,@DesResp='" & TextoSQL(_desResp) & "'"

            ' Conection.Conexion.Execute reports failure through getError, not by throwing. This
            ' check is what turns a database error into an exception.
            db.Execute(strSQL, "", _strConexion)
            If db.getError <> "" Then
                Throw New Exception(db.getError)
            End If
        Catch ex As Exception
            ' The <BR> in the wrapper message suits display in HTML. The database's own text
            ' follows it.
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the public dsDocumento with events for the type, RUT and folio. The DataSet is cleared
    ''' first, so results from an earlier search do not mix in, and callers read dsDocumento after
    ''' this returns.
    ''' </summary>
    Public Sub buscar_documento()

        Try
            Dim db As New Conection.Conexion
            db.Str_Conexion = _strConexion
            ' _Conn is shared by all database methods. The catch closes it only when opening got
            ' as far as assigning it.
            _Conn = db.AbrirConexion()
            Dim dtAdapter As New OleDbDataAdapter("Fact_Buscar_eventos_Proveedores @TPODOCTO='" & TextoSQL(_tpoDocto) & "', @Rut='" & TextoSQL(_rut) & "',@Folio = '" & TextoSQL(_folio) & "'", _Conn)
            dsDocumento.Clear()
            dtAdapter.Fill(dsDocumento)
            If dsDocumento.Tables(0).Rows.Count > 0 Then
            Else
            End If
            db.CerrarConexion(_Conn)
            dtAdapter.Dispose()
            dsDocumento.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the Merc and Cont codes for the current document key through
    ''' Fact_Actualiza_DTE_Proveedores_Mercaderia.
    ''' </summary>
    Public Sub actualizaDTEProv(Merc As String, Cont As String)
        Try
            Dim db As New Conection.Conexion
            Dim strSQL As String = "Fact_Actualiza_DTE_Proveedores_Mercaderia"
            strSQL = strSQL & " @TpoDocto='" & TextoSQL(_tpoDocto) & "'"
            strSQL = strSQL & " ,@RUT='" & TextoSQL(_rut) & "'"
            strSQL = strSQL & " ,@Folio='" & TextoSQL(_folio) & "'"
            strSQL = strSQL & " ,@CodMercaderia ='" & TextoSQL(Merc) & "'"
            strSQL = strSQL & " ,@CodContenido = '" & TextoSQL(Cont) & "'"

            db.Execute(strSQL, "", _strConexion)
            If db.getError <> "" Then
                Throw New Exception(db.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Authenticates once for the whole batch, sends each pending row's event, then records the
    ''' answer. There is no per-row catch, so the first failing row stops the remaining rows and the
    ''' error is rethrown.
    ''' </summary>
    Public Sub ProcesarEnvios()
        Try
            'OBTIENE LISTADO DE DOCUMENTOS PENDIENTES
            buscarEnvios()

            ' A token is requested only when at least one row is pending, so an empty queue makes
            ' no service call.
            If Me.dsEnvios.Tables(0).Rows.Count > 0 Then
                Dim wsAceptaReclamo As New wsAceptacionReclamo.RegistroReclamoDteServiceEndpointService
                Dim autentSII As New ConexionSII
                Dim sii As New Conection.Criptografia

                sii.Dato_Encriptado = Me._claveCert
                Dim semilla As String = autentSII.AutentificaSII(Me._urlSemilla, Me._urlToken, sii.Dato_DesEncriptado, Me._certificado)

                wsAceptaReclamo.Url = Me._urlAceptacionReclamo
                wsAceptaReclamo.CookieContainer = New Net.CookieContainer()
                Dim tokenSII As Net.Cookie = New Net.Cookie("TOKEN", semilla)
                Dim uri As New Uri(wsAceptaReclamo.Url)
                wsAceptaReclamo.CookieContainer.Add(uri, tokenSII)

                ' Each row supplies the key (DTEP_RUT, COEL_DV, DTET_TIPO_DOCUMENTO,
                ' DTEP_NRO_DOCTO) and the event code EVDP_COD_EVENTO. The instance's own key
                ' fields are not used here.
                For Each dtRow As DataRow In Me.dsEnvios.Tables(0).Rows
                    Dim resp As New wsAceptacionReclamo.respuestaTo

                    resp = wsAceptaReclamo.ingresarAceptacionReclamoDoc(dtRow("DTEP_RUT"), dtRow("COEL_DV"), dtRow("DTET_TIPO_DOCUMENTO"), dtRow("DTEP_NRO_DOCTO"),
                                                                  dtRow("EVDP_COD_EVENTO"))

                    ' These fields must be set before actualizaEventoProveedores, which reads the
                    ' date and state from fields, not parameters. The date is today's in
                    ' day/month/four-digit-year form and the state is "P".
                    Me._FechEve = Format(DateTime.Now, "dd/MM/yyyy")
                    Me._estadoEve = "P"

                    GuardarLog(Me.FechaProc, "Se Envio al SII, RUT: " & dtRow("DTEP_RUT") & "-" & dtRow("COEL_DV") & " Tipo Docto: " & dtRow("DTET_TIPO_DOCUMENTO") & " Folio: " & dtRow("DTEP_NRO_DOCTO") & "Evento: " & dtRow("EVDP_COD_EVENTO") & "Respuesta SII: " & resp.codResp & " " & resp.descResp)
                    ' EDOC_LINEA becomes the Integer lin. The responsible RUT and DV written with
                    ' it are whatever _rutResp and _dvResp last held.
                    actualizaEventoProveedores(dtRow("EDOC_LINEA"), dtRow("DTEP_NRO_DOCTO"), dtRow("DTET_TIPO_DOCUMENTO"), dtRow("DTEP_RUT"), dtRow("EVDP_COD_EVENTO"), resp)

                Next

            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the document key, line and event code as parameters and the response code and
    ''' description from resp. The responsible RUT, DV, event date and state come from instance
    ''' fields.
    ''' </summary>
    Private Sub actualizaEventoProveedores(ByVal lin As Integer, ByVal nroDocto As String, ByVal TpoDoc As String, ByVal RUT_ As String, ByVal accionDoc_ As String, resp As wsAceptacionReclamo.respuestaTo)
        Try
            Dim db As New Conection.Conexion
            Dim strSQL As String = "Fact_Actualiza_Eventos_Proveedores"
            strSQL = strSQL & " @TpoDocto='" & TextoSQL(TpoDoc) & "'"
            strSQL = strSQL & " ,@RUT='" & TextoSQL(RUT_) & "'"
            strSQL = strSQL & " ,@Folio='" & TextoSQL(nroDocto) & "'"
            strSQL = strSQL & " ,@CodEvento='" & TextoSQL(accionDoc_) & "'"
            strSQL = strSQL & " ,@Lin=" & lin
            strSQL = strSQL & " ,@RutResp='" & TextoSQL(_rutResp) & "'"
            strSQL = strSQL & " ,@DVResp='" & TextoSQL(_dvResp) & "'"
            strSQL = strSQL & " ,@FechaEve='" & TextoSQL(_FechEve) & "'"
            strSQL = strSQL & " ,@Estado='" & TextoSQL(_estadoEve) & "'"
            strSQL = strSQL & " ,@CodResp=" & resp.codResp
            strSQL = strSQL & " ,@DesResp='" & TextoSQL(resp.descResp) & "'"

            db.Execute(strSQL, "", _strConexion)
            If db.getError <> "" Then
                Throw New Exception(db.getError)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every pending send into dsEnvios through a parameterless procedure, clearing the
    ''' previous contents first.
    ''' </summary>
    Private Sub buscarEnvios()
        Try
            Dim db As New Conection.Conexion
            db.Str_Conexion = _strConexion
            _Conn = db.AbrirConexion()
            Dim dtAdapter As New OleDbDataAdapter("Fact_Buscar_EnvioAceptacionRechazo ", _Conn)

            dsEnvios.Clear()
            dtAdapter.Fill(dsEnvios)
            If dsEnvios.Tables(0).Rows.Count > 0 Then
            Else
            End If

            db.CerrarConexion(_Conn)
            dtAdapter.Dispose()
            ' Rows stay readable after Dispose: ProcesarEnvios iterates dsEnvios after this method
            ' returns.
            dsEnvios.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Checks the SII event history of each issued customer document, stores the events and mails
    ''' claim events. _rut, _dv, _InformaRecha, _CorreoRechazo and _WEBPDFDTE must be set
    ''' beforehand. Failures are logged per row and overall, not thrown; only a failure inside
    ''' GuardarLog itself can escape.
    ''' </summary>
    Public Sub Procesa_Aceptacion_Rechazo_Clientes()
        Try
            Buscar_DTE_Clientes()
            ' The count is logged even when it is zero.
            GuardarLog(FechaProc, "Cant Reg: " & dsDocumentoClientes.Tables(0).Rows.Count)
            If dsDocumentoClientes.Tables(0).Rows.Count > 0 Then
                ' Mail settings are loaded once, before the loop, and only when there are rows to
                ' process.
                BuscarParametrosEmail()
                Dim wsAceptaReclamo As New wsAceptacionReclamo.RegistroReclamoDteServiceEndpointService
                Dim autentSII As New ConexionSII
                Dim sii As New Conection.Criptografia


                sii.Dato_Encriptado = Me._claveCert

                Dim semilla As String = autentSII.AutentificaSII(Me._urlSemilla, Me._urlToken, sii.Dato_DesEncriptado, Me._certificado)

                wsAceptaReclamo.Url = Me._urlAceptacionReclamo
                wsAceptaReclamo.CookieContainer = New Net.CookieContainer()
                Dim tokenSII As Net.Cookie = New Net.Cookie("TOKEN", semilla)
                Dim uri As New Uri(wsAceptaReclamo.Url)
                wsAceptaReclamo.CookieContainer.Add(uri, tokenSII)
                For Each dtRow As DataRow In dsDocumentoClientes.Tables(0).Rows
                    Try
                        Dim int_Cont As New Integer
                        int_Cont = 0
                        ' Only folio and type come from the row. _rut and _dv keep the caller's
                        ' values for every document.
                        Me._folio = dtRow("DTEE_Folio")
                        Me._tpoDocto = dtRow("DTET_Tipo_Documento")

                        ' When the stored reception date is empty, it is fetched from the service
                        ' with the same token and written back through
                        ' actualiza_Fecha_Recep_Clientes before the history is read.
                        Me._fechaRecepcion = dtRow("DTEE_RECEPCION_SII")
                        If Me._fechaRecepcion = "" Then
                            Me._fechaRecepcion = wsAceptaReclamo.consultarFechaRecepcionSii(Me._rut, Me._dv, Me._tpoDocto, Me._folio)
                            actualiza_Fecha_Recep_Clientes()
                        End If

                        Dim resp As New wsAceptacionReclamo.respuestaTo
                        Dim histeventos As String

                        histeventos = ""

                        ' Up to 11 attempts (0 to 10). Exit For leaves int_Cont at the index of
                        ' the attempt that succeeded. A failure at index 10 throws with " = 10"
                        ' appended, which sends the row to the catch at the end of the loop.
                        For int_Cont = 0 To 10
                            Try
                                resp = wsAceptaReclamo.listarEventosHistDoc(Me._rut, Me._dv, Me._tpoDocto, Me._folio)
                                Exit For
                            Catch ex As Exception
                                If int_Cont = 10 Then
                                    Throw New Exception(ex.Message & " = " & int_Cont)
                                End If
                            End Try
                        Next

                        ' "Intentos" logs that zero-based index, so success on the first attempt
                        ' logs 0 and on the third logs 2.
                        GuardarLog(FechaProc, "Evento Historico  " & Me._rut & "-" & Me._dv & " " & Me._tpoDocto & " " & Me._folio & " Intentos: " & int_Cont)

                        ' With no event list, no event is stored and histeventos stays empty,
                        ' which leads to the automatic-update branch.
                        If Not resp.listaEventosDoc Is Nothing Then

                            For k As Integer = 0 To resp.listaEventosDoc.Length - 1
                                Try
                                    ' The event is copied into the instance fields because
                                    ' actualiza_Eventos_Clientes builds its command from those
                                    ' fields.
                                    Me._accionDoc = resp.listaEventosDoc(k).codEvento
                                    Me._desEvento = resp.listaEventosDoc(k).descEvento
                                    Me._rutResp = resp.listaEventosDoc(k).rutResponsable
                                    Me._dvResp = resp.listaEventosDoc(k).dvResponsable
                                    Me._FechEve = resp.listaEventosDoc(k).fechaEvento

                                    GuardarLog(FechaProc, "Actualiza Historico ")
                                    ' False means the procedure did not return Existe = "S". Only
                                    ' those events are candidates for the mail.
                                    If actualiza_Eventos_Clientes() = False Then
                                        If _InformaRecha = "S" Then
                                            ' Only these three codes are mailed. Option Compare
                                            ' Text makes the comparison case-insensitive, so "rcd"
                                            ' also matches.
                                            If Me._accionDoc = "RCD" Or Me._accionDoc = "RFP" Or Me._accionDoc = "RFT" Then
                                                GuardarLog(FechaProc, "Envia Correo")
                                                ' Val reads the digits and "#,##0" groups them by
                                                ' thousands using the current culture's separator;
                                                ' 12345678 gives 12,345,678 with a comma separator.
                                                histeventos = histeventos + String.Format(MensajeDetalle, Me._accionDoc, Me._desEvento, Me._FechEve, Format(Val(Me._rutResp), "#,##0") & "-" & Me._dvResp)
                                            End If

                                        End If
                                    End If
                                Catch ex As Exception
                                    ' A failure on one event is logged, and the remaining events
                                    ' of the same document are still processed.
                                    GuardarLog(FechaProc, ex.Message)
                                End Try
                            Next

                        End If

                        ' With nothing to mail, the automatic update runs only when DIAS_DIFF
                        ' exceeds 8: a row with 9 triggers it and a row with 8 does not. Its
                        ' result is discarded.
                        If histeventos = "" Then
                            If dtRow("DIAS_DIFF") > 8 Then
                                GuardarLog(FechaProc, "Actualiza Historico (Actualiza_Evento_Automatico)")
                                Actualiza_Evento_Automatico()
                            End If
                        Else
                            ' Server, credentials, port and SSL come from the fields filled by
                            ' BuscarParametrosEmail.
                            Dim email As New clsValviria.Send_eMail
                            email.Server = _Salida_server
                            email.User = _Salida_user
                            email.Password = _Salida_password
                            email.Port = _Salida_Port
                            email.SSL = _Salida_SSL

                            Dim Encrip As New clsValviria.Criptografia
                            ' Val and "###0" drop leading zeros and print no separators. _rut
                            ' "076123456", _dv "K", type 1 and folio 100 give "76123456-K|1|100",
                            ' and the encrypted form of that becomes the link suffix.
                            Encrip.Dato_DesEncriptado = Format(Val(_rut), "###0") & "-" & _dv & "|" & dtRow("DTET_Tipo_Documento") & "|" & dtRow("DTEE_Folio")

                            ' histeventos is reused: until now it held only the detail rows, which
                            ' become placeholder {8], and from here it holds the whole mail body.
                            histeventos = String.Format(MensajeRechazo, dtRow("DTET_Tipo_Documento"),
                                                                 dtRow("DTEE_Folio"), dtRow("DTEE_Fecha_Emision"), _fechaRecepcion, Format(Val(Me._rut), "#,##0") & "-" & Me._dv,
                                                                         dtRow("DTEE_Nombre_Receptor"), Format(dtRow("DTEE_Monto_Total"), "#,##0"), _WEBPDFDTE + Encrip.Dato_Encriptado, histeventos)

                            ' A failed send is logged; the events are already stored, so a
                            ' later run will not send them again.
                            If email.Send(_Salida_From, _CorreoRechazo, "", "Reclamo de Documento por parte del Receptor.", histeventos, "", True) Then
                                'Ok,Se envio con éxito.
                            Else
                                GuardarLog(FechaProc, "No se pudo enviar el correo de reclamo. RUT: " & Me._rut & "-" & Me._dv & " Tipo Docto: " & Me._tpoDocto & " Folio: " & Me._folio)
                            End If
                        End If

                    Catch ex As Exception
                        ' Any failure on a row, including the eleventh failed history request, is
                        ' logged with the "(1)" tag, and the loop moves on to the next document.
                        GuardarLog(FechaProc, "clsSII (1): " & ex.Message)
                    End Try
                Next
            End If

        Catch ex As Exception
            ' Failures before or around the loop, such as loading rows, mail settings or the
            ' token, are logged with the "(2)" tag and not rethrown.
            GuardarLog(FechaProc, "clsSII (2): " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each call opens the file, appends one line and closes it. Exceptions are rethrown, so when a
    ''' batch catch block calls GuardarLog, a logging failure escapes the batch method.
    ''' </summary>
    Public Sub GuardarLog(ByVal Fecha As String, ByVal Mensaje As String)


        Try

            Dim DirDestino As String

            ' Each line is a day/month/year hour:minute:second timestamp, a tab, then the message.
            Dim msg As String = Format(Now(), "dd/MM/yyyy HH:mm:ss") & vbTab & Mensaje

            ' DirLogs "C:\Logs\" with Fecha "Run1" gives the folder C:\Logs\Run1 and the file
            ' C:\Logs\Run1\<Metodo>.LOG.
            DirDestino = DirLogs & Fecha

            VerificarDirectorios(DirDestino)
            Dim DirArchivoSalida = DirDestino & "\" & Metodo & ".LOG"

            Dim sw As System.IO.StreamWriter
            ' Append mode creates the file when it is missing and otherwise adds to its end.
            sw = New System.IO.StreamWriter(DirArchivoSalida, True)
            sw.WriteLine(msg)
            sw.Close()

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Creates the path one segment at a time: "C:\Logs\A" checks "C:\Logs", then
    ''' "C:\Logs\A". The root, and the empty first segments of a network path, are skipped.
    ''' A failure is reported wrapped.
    ''' </summary>
    Public Sub VerificarDirectorios(ByVal str_Directorio As String)

        Try
            Dim str_DirectorioDestino As String = ""
            If System.IO.Directory.Exists(str_Directorio) = False Then
                For Cont As Integer = 0 To str_Directorio.Split("\").Length - 1
                    str_DirectorioDestino += str_Directorio.Split("\")(Cont)
                    If str_DirectorioDestino.Length > System.IO.Path.GetPathRoot(str_Directorio).Length AndAlso System.IO.Directory.Exists(str_DirectorioDestino) = False Then
                        System.IO.Directory.CreateDirectory(str_DirectorioDestino)
                    End If
                    str_DirectorioDestino += "\"
                Next
            End If
        Catch ex As Exception
            Throw New Exception("Error al verificar Directorio " & str_Directorio & "." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Fills dsDocumentoClientes. The customer loop reads DTEE_Folio, DTET_Tipo_Documento,
    ''' DTEE_RECEPCION_SII, DIAS_DIFF, DTEE_Fecha_Emision, DTEE_Nombre_Receptor and DTEE_Monto_Total
    ''' from it.
    ''' </summary>
    Private Sub Buscar_DTE_Clientes()

        Try
            Dim db As New Conection.Conexion
            db.Str_Conexion = _strConexion
            _Conn = db.AbrirConexion()
            Dim dtAdapter As New OleDbDataAdapter("Fact_Buscar_DTE_Clientes", _Conn)
            dsDocumentoClientes.Clear()
            dtAdapter.Fill(dsDocumentoClientes)
            If dsDocumentoClientes.Tables(0).Rows.Count > 0 Then
            End If
            db.CerrarConexion(_Conn)
            dtAdapter.Dispose()
            dsDocumentoClientes.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Sends the current event fields, keyed by type and folio with no RUT, and reads the
    ''' procedure's result set. It returns True only when the first row's Existe is "S"; no rows, or
    ''' any other value, give False.
    ''' </summary>
    Private Function actualiza_Eventos_Clientes() As Boolean
        Dim existe As Boolean = False
        Dim dsAceptRechazo As DataSet
        Try
            Dim db As New Conection.Conexion
            db.Str_Conexion = strConexion
            _Conn = db.AbrirConexion()
            dsAceptRechazo = New DataSet
            dsAceptRechazo.Clear()
            Try
                Dim dtAdapter As New OleDbDataAdapter("Fact_actualiza_Eventos_Clientes  @TpoDocto ='" & TextoSQL(_tpoDocto) & "' ,@Folio ='" & TextoSQL(_folio) & "' ,@CodEvento = '" & TextoSQL(_accionDoc) & "' ,@DesEvento ='" & TextoSQL(_desEvento) & "' ,@RutResp ='" & TextoSQL(_rutResp) & "' ,@DVResp = '" & TextoSQL(_dvResp) & "' ,@FechaEve ='" & TextoSQL(_FechEve) & "'", _Conn)
                dtAdapter.Fill(dsAceptRechazo)
                If dsAceptRechazo.Tables(0).Rows.Count > 0 Then
                    existe = IIf(dsAceptRechazo.Tables(0).Rows(0).Item("Existe") = "S", True, False)
                End If
                dtAdapter.Dispose()
                dsAceptRechazo.Dispose()

                Return existe
            Catch ex As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            Finally
                ' The Finally closes the connection whether the fill succeeded or failed, before
                ' the result is returned or the error is wrapped.
                db.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as actualiza_Eventos_Clientes, keyed only by type and folio. It is declared
    ''' without a return type, so the Boolean comes back as Object, and its only caller ignores it.
    ''' </summary>
    Private Function Actualiza_Evento_Automatico()
        Dim dsAceptRechazo As DataSet
        Dim acep_auto As Boolean = False
        Try
            Dim db As New Conection.Conexion
            db.Str_Conexion = strConexion
            _Conn = db.AbrirConexion()
            dsAceptRechazo = New DataSet
            dsAceptRechazo.Clear()
            Try
                Dim dtAdapter As New OleDbDataAdapter("Fact_Actualiza_Evento_Automatico  @TpoDocto ='" & TextoSQL(_tpoDocto) & "' ,@Folio ='" & TextoSQL(_folio) & "'", _Conn)
                dtAdapter.Fill(dsAceptRechazo)
                If dsAceptRechazo.Tables(0).Rows.Count > 0 Then
                    acep_auto = IIf(dsAceptRechazo.Tables(0).Rows(0).Item("Existe") = "S", True, False)
                End If
                dtAdapter.Dispose()
                dsAceptRechazo.Dispose()

                Return acep_auto
            Catch ex As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            Finally
                db.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Writes _fechaRecepcion for the customer document identified by type and folio, with no RUT.
    ''' </summary>
    Private Sub actualiza_Fecha_Recep_Clientes()

        Try
            Dim db As New Conection.Conexion
            Dim strSQL As String = "Fact_Actualiza_Fech_Recep_DTE"
            strSQL = strSQL & " @TpoDocto='" & TextoSQL(_tpoDocto) & "'"
            strSQL = strSQL & " ,@Folio='" & TextoSQL(_folio) & "'"
            strSQL = strSQL & " ,@Fecha= '" & TextoSQL(_fechaRecepcion) & "'"

            db.Execute(strSQL, "", _strConexion)
            If db.getError <> "" Then
                Throw New Exception(db.getError)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Reads the 'PRV' mail settings. With no rows, the _Salida_* fields keep their earlier values,
    ''' which start as Nothing and False. SSL is on only when PACO_SALIDA_AUTH is "S".
    ''' </summary>
    Public Sub BuscarParametrosEmail()

        Try
            Me.dsLeerEmailsProv.Clear()
            Dim db As New Conection.Conexion
            db.Str_Conexion = _strConexion
            _Conn = db.AbrirConexion()
            Dim dtAdapter As New OleDbDataAdapter("Fact_Buscar_ParametrosEmail @TipoCorreo='PRV'", _Conn)
            dtAdapter.Fill(dsLeerEmailsProv)
            If dsLeerEmailsProv.Tables(0).Rows.Count > 0 Then

                Me._Salida_server = Me.dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_SVR_SALIDA")
                Me._Salida_Port = Me.dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_PUERTO_SALIDA")
                Me._Salida_From = Me.dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_MAIL")
                Me._Salida_user = Me.dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_USUARIO")
                Me._Salida_password = Me.dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_PASSWORD")
                Me._Salida_SSL = Me.dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_SALIDA_AUTH") = "S"

            End If
            db.CerrarConexion(_Conn)
            dtAdapter.Dispose()
            dsLeerEmailsProv.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception("Error Busqueda de parametros: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns OPAR_VALOR from the first row, or "" when the parameter has no row. idParam is
    ''' appended as a number, and the missing return type makes the result an Object.
    ''' </summary>
    Public Function Buscar_Otros_Parametros(ByVal idParam As Integer)
        Try
            Dim o_Param As String = ""

            Me.dsOtrosParametros.Clear()
            Dim db As New Conection.Conexion

            db.Str_Conexion = _strConexion
            _Conn = db.AbrirConexion()
            Dim dtAdapter As New OleDbDataAdapter("Fact_Buscar_Otros_Parametros @Parametro=" & idParam, _Conn)

            dtAdapter.Fill(dsOtrosParametros)
            If dsOtrosParametros.Tables(0).Rows.Count > 0 Then
                o_Param = dsOtrosParametros.Tables(0).Rows(0).Item("OPAR_VALOR")
            Else
            End If
            db.CerrarConexion(_Conn)
            dtAdapter.Dispose()
            dsOtrosParametros.Dispose()

            Return o_Param

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception("Error Busqueda de parametros: " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Asks the service for the SII reception date of each pending supplier document and stores it
    ''' when one comes back. Failures on a row are logged with that row's key, because the key
    ''' fields are set from the row before anything can fail.
    ''' </summary>
    Public Sub Procesa_Fecha_DTE_PROV()
        Try

            Buscar_DTE_PRV()

            If dsDocumentoPROV.Tables(0).Rows.Count > 0 Then

                Dim wsAceptaReclamo As New wsAceptacionReclamo.RegistroReclamoDteServiceEndpointService
                Dim autentSII As New ConexionSII
                Dim sii As New Conection.Criptografia


                sii.Dato_Encriptado = Me._claveCert

                Dim semilla As String = autentSII.AutentificaSII(Me._urlSemilla, Me._urlToken, sii.Dato_DesEncriptado, Me._certificado)

                wsAceptaReclamo.Url = Me._urlAceptacionReclamo
                wsAceptaReclamo.CookieContainer = New Net.CookieContainer()
                Dim tokenSII As Net.Cookie = New Net.Cookie("TOKEN", semilla)
                Dim uri As New Uri(wsAceptaReclamo.Url)
                wsAceptaReclamo.CookieContainer.Add(uri, tokenSII)

                For Each dtRow As DataRow In dsDocumentoPROV.Tables(0).Rows
                    Try

                        Me._folio = dtRow("DTEP_NRO_DOCTO")
                        Me._tpoDocto = dtRow("DTET_Tipo_Documento")
                        Me._rut = dtRow("DTEP_RUT")
                        Me._dv = dtRow("COEL_DV")

                        ' The token obtained before the loop is reused for every row.
                        Me._fechaRecepcion = wsAceptaReclamo.consultarFechaRecepcionSii(Me._rut, Me._dv, Me._tpoDocto, Me._folio)

                        ' An empty answer is only logged; the stored date is left untouched.
                        If Me._fechaRecepcion <> "" Then
                            actualiza_Fecha_Recep_PRV()
                        Else
                            GuardarLog(FechaProc, "Fecha no encontrada.- RUT Emisor: " & Me._rut & "-" & Me._dv & " Tpo Docto: " & Me._tpoDocto & " Folio : " & Me._folio)
                        End If


                    Catch ex As Exception
                        GuardarLog(FechaProc, "Fecha Recep Prov.- RUT Emisor: " & Me._rut & "-" & Me._dv & " Tpo Docto: " & Me._tpoDocto & " Folio : " & Me._folio & vbNewLine & ex.Message)
                    End Try
                Next
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub actualiza_Fecha_Recep_PRV()

        Try
            Dim db As New Conection.Conexion
            Dim strSQL As String = "Fact_Actualiza_Fech_Recep_DTE_PRV"
            strSQL = strSQL & " @TpoDocto='" & TextoSQL(_tpoDocto) & "'"
            strSQL = strSQL & " ,@Folio='" & TextoSQL(_folio) & "'"
            strSQL = strSQL & " ,@RUT='" & TextoSQL(_rut) & "'"
            strSQL = strSQL & " ,@Fecha= '" & TextoSQL(_fechaRecepcion) & "'"
            ' The log line is written before Execute, so it appears even when the update then
            ' fails.
            GuardarLog(FechaProc, "Documento Actualizado.- RUT Emisor: " & Me._rut & "-" & Me._dv & " Tpo Docto: " & Me._tpoDocto & " Folio : " & Me._folio & " Fecha Recepcion: " & Me._fechaRecepcion)

            db.Execute(strSQL, "", _strConexion)
            If db.getError <> "" Then
                Throw New Exception(db.getError)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills dsDocumentoPROV with DTEP_NRO_DOCTO, DTET_Tipo_Documento, DTEP_RUT and COEL_DV for
    ''' each supplier document awaiting a reception date.
    ''' </summary>
    Private Sub Buscar_DTE_PRV()

        Try
            Dim db As New Conection.Conexion
            db.Str_Conexion = _strConexion
            _Conn = db.AbrirConexion()
            Dim dtAdapter As New OleDbDataAdapter("Fact_Buscar_DTE_PRV", _Conn)

            dsDocumentoPROV.Clear()
            dtAdapter.Fill(dsDocumentoPROV)
            If dsDocumentoPROV.Tables(0).Rows.Count > 0 Then
            End If
            db.CerrarConexion(_Conn)
            dtAdapter.Dispose()
            dsDocumentoPROV.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Searches by type and folio only and fills the same dsDocumento as buscar_documento, so
    ''' whichever of the two runs last sets its contents.
    ''' </summary>
    Public Sub Buscar_Evento_Documento()
        Try

            Dim db As New Conection.Conexion
            db.Str_Conexion = _strConexion
            _Conn = db.AbrirConexion()
            Dim dtAdapter As New OleDbDataAdapter("Fact_Buscar_Eventos_Documento @TPODOCTO='" & TextoSQL(_tpoDocto) & "', @Folio = '" & TextoSQL(_folio) & "'", _Conn)
            dsDocumento.Clear()
            dtAdapter.Fill(dsDocumento)
            If dsDocumento.Tables(0).Rows.Count > 0 Then
            Else
            End If
            db.CerrarConexion(_Conn)
            dtAdapter.Dispose()
            dsDocumento.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Each database method opens a new connection into this one field, so one instance can serve
    ''' only one caller at a time.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Public result sets: each search method clears and refills its own DataSet, and callers read
    ''' the rows afterwards.
    ''' </summary>
    Public dsDocumento As New DataSet
    Public dsDocumentoClientes As New DataSet
    Public dsOtrosParametros As New DataSet
    Public dsDocumentoPROV As New DataSet
    Private dsEnvios As New DataSet

    ''' <summary>
    ''' Outgoing mail settings, filled only by BuscarParametrosEmail and read only at the mail step
    ''' of the customer loop.
    ''' </summary>
    Private _Salida_server As String = Nothing
    Private _Salida_Port As String = Nothing
    Private _Salida_From As String = Nothing
    Private _Salida_user As String = Nothing
    Private _Salida_password As String = Nothing
    Private _Salida_SSL As Boolean = False
End Class
