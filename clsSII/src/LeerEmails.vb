Option Compare Text

Imports System.IO
Imports Conection.Serializar
Imports Conection.Conexion
Imports xsdLibroCV_v10
Imports xsdLibroGuia_v10
Imports xsdRecepcionDTE
Imports xsdRespSII_v10
Imports LceResultado_v10
Imports clsValviria
Imports System.Text
Imports Conection
Imports OpenPop
Imports ImapX
Imports xsdResultadoEnvioCF
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Authentication


''' <summary>
''' Reads mailbox messages from the SII over POP3 or IMAP, parses the XML attachments it sends back,
''' and writes the resulting submission, document, ledger and folio-consumption states to the
''' database through stored procedures. A caller sets strConexion, TipoCorreo and the STD_ state
''' codes, then calls BuscarParametrosEmail (and Buscar_Otros_Parametros for the error-mail list)
''' before Leer_Correos. Each reader fills the class-level fields filename, xml and origen for every
''' named attachment and then calls procesaMensaje, which reaches procesaRespuesta through
''' procesaPartes with those same fields. procesaRespuesta picks the response kind from the file
''' name and the sender, and calls the matching Actualiza_ method. Each message is stored through
''' GrabarCorreo and then deleted. Progress and failures go to the LOG text, to _Error, and to dated
''' files written by GuardarLog.
''' </summary>
Public Class LeerEmails

    Dim _IDEmpresa As String = Nothing
    Dim _NombBD As String = Nothing
    Dim _TipoCorreo As String = Nothing
    Dim _Protocolo As String = Nothing
    Dim _server As String = Nothing
    Dim _Port As String = Nothing
    Dim _PortSalida As String = Nothing
    Dim _user As String = Nothing
    Dim _password As String = Nothing
    Dim _SSL As String = Nothing
    Dim _SSLSalida As String = Nothing
    Dim _CorreosErrores As String = Nothing
    Dim _strConexion As String = Nothing
    Dim _Conn As OleDb.OleDbConnection = Nothing
    Dim _Existe As Boolean = False
    ''' <summary>
    ''' Accumulates status text appended by the update and lookup methods; nothing here resets it,
    ''' so it grows across every call on the same instance.
    ''' </summary>
    Dim _Error As String
    ''' <summary>
    ''' Run log exposed through LOG. The POP reader clears it at start and again after each
    ''' attachment that processes successfully; the IMAP reader only appends, except on connection
    ''' or login failure, where it is overwritten.
    ''' </summary>
    Dim _LOG As String = ""

    ''' <summary>
    ''' Numeric state codes supplied by the caller and concatenated directly into stored-procedure
    ''' text. They default to 0, so they must all be set before mail is read or 0 is written as the
    ''' state.
    ''' </summary>
    Dim _STD_DTE_ACEPTADO_SII As Integer
    Dim _STD_DTE_ENVIADO_SII As Integer
    Dim _STD_DTE_RECHAZADO_SII As Integer
    Dim _STD_DTE_ACEPTADO_REPAROS_SII As Integer
    Dim _STD_ENVIO_VALIDADO_SII As Integer
    Dim _STD_ENVIO_RECHAZADO_SII As Integer
    Dim _STD_ENVIO_ENVIADO_SII As Integer
    Dim _STD_ENVIO_ACEPTADO_REPAROS_SII As Integer
    Dim _STD_LIBRO_ACEPTADO_SII As Integer
    Dim _STD_LIBRO_RECHAZADO_SII As Integer
    Dim _STD_LIBRO_ACEPTADO_REPAROS_SII As Integer
    ''' <summary>
    ''' Track ID of the last parsed response. It is stored in the Track_id of each saved mail
    ''' record; the IMAP reader resets it to "0" per message, so a message with no usable response
    ''' is saved with "0".
    ''' </summary>
    Dim _track_Id As String
    ''' <summary>
    ''' Used by GuardarLog as the prefix of the log file name.
    ''' </summary>
    Dim _ArchivoLog As String
    ''' <summary>
    ''' Processing date that GuardarLog uses to choose the dated log folder.
    ''' </summary>
    Dim _FechProc As DateTime

    ''' <summary>
    ''' Shared DataSets reused by the lookup methods; each lookup clears it before filling and then
    ''' reads only Tables(0).
    ''' </summary>
    Public dsLeerEmails As New DataSet
    Public dsParametros As New DataSet
    Public dsCorreoErrores As New DataSet

#Region "Implementacion del Estado de DTE"

    WriteOnly Property ArchivoLog() As String
        Set(ByVal value As String)
            Me._ArchivoLog = value
        End Set
    End Property

    WriteOnly Property FechProc() As DateTime
        Set(ByVal value As DateTime)
            Me._FechProc = value
        End Set
    End Property

    ''' <summary>
    ''' Connection string handed to every Conexion instance; it must be set before any database
    ''' method runs.
    ''' </summary>
    Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Valor As String)
            _strConexion = Valor
        End Set
    End Property

    ReadOnly Property LOG() As String
        Get
            Return _LOG
        End Get
    End Property

    ''' <summary>
    ''' Set by both BuscarParametrosEmail and Buscar_Otros_Parametros, so it reflects only whichever
    ''' of the two ran last.
    ''' </summary>
    ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' Returns the accumulated _Error text, not only the most recent message.
    ''' </summary>
    ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    ''' <summary>
    ''' Compared against the contributor RUT with hyphens removed when an LCE response is checked,
    ''' so it must be stored without a hyphen.
    ''' </summary>
    Property IDEmpresa() As String
        Get
            Return _IDEmpresa
        End Get
        Set(ByVal Valor As String)
            _IDEmpresa = Valor
        End Set
    End Property

    Property NombBD() As String
        Get
            Return _NombBD
        End Get
        Set(ByVal Valor As String)
            _NombBD = Valor
        End Set
    End Property

    ''' <summary>
    ''' Key passed to Fact_Buscar_ParametrosEmail to select the mailbox settings row.
    ''' </summary>
    Property TipoCorreo() As String
        Get
            Return _TipoCorreo
        End Get
        Set(ByVal Valor As String)
            _TipoCorreo = Valor
        End Set
    End Property

    ''' <summary>
    ''' "POP3" selects the POP reader; any other value, including empty, selects IMAP. The
    ''' comparison is case-insensitive because of Option Compare Text.
    ''' </summary>
    Property Protocolo() As String
        Get
            Return _Protocolo
        End Get
        Set(ByVal Valor As String)
            _Protocolo = Valor
        End Set
    End Property

    Property server() As String
        Get
            Return _server
        End Get
        Set(ByVal Valor As String)
            _server = Valor
        End Set
    End Property

    ''' <summary>
    ''' Kept as text; the POP reader converts it with Convert.ToInt64, so a non-numeric value makes
    ''' the connection step throw.
    ''' </summary>
    Property Port() As String
        Get
            Return _Port
        End Get
        Set(ByVal Valor As String)
            _Port = Valor
        End Set
    End Property

    Property PortSalida() As String
        Get
            Return _PortSalida
        End Get
        Set(ByVal Valor As String)
            _PortSalida = Valor
        End Set
    End Property

    Property user() As String
        Get
            Return _user
        End Get
        Set(ByVal Valor As String)
            _user = Valor
        End Set
    End Property

    ''' <summary>
    ''' The readers test the backing field for the letters "N", "S" and "T" as loaded by
    ''' BuscarParametrosEmail.
    ''' </summary>
    Property SSL() As Boolean
        Get
            Return _SSL
        End Get
        Set(ByVal Valor As Boolean)
            _SSL = Valor
        End Set
    End Property

    ''' <summary>
    ''' The outgoing-mail setting; only the value "N" turns SSL off when the error notification mail
    ''' is configured.
    ''' </summary>
    Property SSLSalida() As Boolean
        Get
            Return _SSLSalida
        End Get
        Set(ByVal Valor As Boolean)
            _SSLSalida = Valor
        End Set
    End Property

    Property STD_ENVIO_VALIDADO_SII() As Integer
        Get
            Return _STD_ENVIO_VALIDADO_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_ENVIO_VALIDADO_SII = Valor
        End Set
    End Property

    Property STD_ENVIO_RECHAZADO_SII() As Integer
        Get
            Return _STD_ENVIO_RECHAZADO_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_ENVIO_RECHAZADO_SII = Valor
        End Set
    End Property

    Property STD_DTE_RECHAZADO_SII() As Integer
        Get
            Return _STD_DTE_RECHAZADO_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_DTE_RECHAZADO_SII = Valor
        End Set
    End Property

    Property STD_DTE_ACEPTADO_REPAROS_SII() As Integer
        Get
            Return _STD_DTE_ACEPTADO_REPAROS_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_DTE_ACEPTADO_REPAROS_SII = Valor
        End Set
    End Property

    Property STD_ENVIO_ENVIADO_SII() As Integer
        Get
            Return _STD_ENVIO_ENVIADO_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_ENVIO_ENVIADO_SII = Valor
        End Set
    End Property

    Property STD_ENVIO_ACEPTADO_REPAROS_SII() As Integer
        Get
            Return _STD_ENVIO_ACEPTADO_REPAROS_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_ENVIO_ACEPTADO_REPAROS_SII = Valor
        End Set
    End Property

    Property STD_DTE_ENVIADO_SII() As Integer
        Get
            Return _STD_DTE_ENVIADO_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_DTE_ENVIADO_SII = Valor
        End Set
    End Property

    ''' <summary>
    ''' Ledger codes, used for both the LBR and the LCE responses.
    ''' </summary>
    Property STD_LIBRO_ACEPTADO_SII() As Integer
        Get
            Return _STD_LIBRO_ACEPTADO_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_LIBRO_ACEPTADO_SII = Valor
        End Set
    End Property

    Property STD_LIBRO_RECHAZADO_SII() As Integer
        Get
            Return _STD_LIBRO_RECHAZADO_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_LIBRO_RECHAZADO_SII = Valor
        End Set
    End Property

    Property STD_LIBRO_ACEPTADO_REPAROS_SII() As Integer
        Get
            Return _STD_LIBRO_ACEPTADO_REPAROS_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_LIBRO_ACEPTADO_REPAROS_SII = Valor
        End Set
    End Property

    Property STD_DTE_ACEPTADO_SII() As Integer
        Get
            Return _STD_DTE_ACEPTADO_SII
        End Get
        Set(ByVal Valor As Integer)
            _STD_DTE_ACEPTADO_SII = Valor
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Executes Fact_Actualiza_Estado_EnvioDTE with the new envelope state, the response text and
    ''' the track ID, throws if Conexion reports an error text, and then calls Buscar_FolioEnvio for
    ''' the same track ID. Any failure is rethrown with a prefixed message, so the inner stack trace
    ''' is not kept.
    ''' </summary>
    Function Actualiza_Estado_EnvioDTE(ByVal trackId As String, _
                                    ByVal estado As String, ByVal xml() As Byte, ByVal xmlstr As String, _
                                    ByVal xmlEstado As String) As Integer

        Dim NroEnvio As Integer = 0 '#RF001
        Dim vtrackId As String
        vtrackId = trackId.ToString
        Try

            Dim StrSql As String
            Dim Clase As New Conexion

            StrSql = "Fact_Actualiza_Estado_EnvioDTE "

            Clase.Str_Conexion = _strConexion

            ' Estado and xmlEstado are appended without quotes, so they must be numeric text; only
            ' the string parameters are quoted.
            StrSql = StrSql & "@Estado=" & estado
            ' Removes the literal sequences "=0A=" and "3D" from the response, then doubles single
            ' quotes so the text stays inside its SQL literal; for example, a'b becomes a''b.
            StrSql = StrSql & ", @Respuesta='" & xmlstr.ToString.Replace("=0A=", "").Replace("3D", "").Replace("'", "''") & "'"
            StrSql = StrSql & ", @TrackID='" & Replace(trackId, "'", "''") & "'"
            StrSql = StrSql & ", @XMLEstado=" & xmlEstado

            Clase.Execute(StrSql, "", _strConexion)
            If Not Clase.getError = "" Then
                Throw New Exception(Clase.getError)
            End If

            ' Runs the folio lookup after the update. It refills dsLeerEmails and appends to
            ' _Error when no row matches the track ID.
            Buscar_FolioEnvio(trackId)

            Return NroEnvio

        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de envio: " & ex.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as Actualiza_Estado_EnvioDTE, but it executes
    ''' Fact_Actualiza_Estado_EnvioBoleta for receipt submissions.
    ''' </summary>
    Function Actualiza_Estado_EnvioBoleta(ByVal trackId As String, _
                                    ByVal estado As String, ByVal xml() As Byte, ByVal xmlstr As String, _
                                    ByVal xmlEstado As String) As Integer

        Dim NroEnvio As Integer = 0 '#RF001
        Dim vtrackId As String
        vtrackId = trackId.ToString
        Try

            Dim StrSql As String
            Dim Clase As New Conexion

            StrSql = "Fact_Actualiza_Estado_EnvioBoleta "

            Clase.Str_Conexion = _strConexion

            StrSql = StrSql & "@Estado=" & estado
            StrSql = StrSql & ", @Respuesta='" & xmlstr.ToString.Replace("=0A=", "").Replace("3D", "").Replace("'", "''") & "'"
            StrSql = StrSql & ", @TrackID='" & Replace(trackId, "'", "''") & "'"
            StrSql = StrSql & ", @XMLEstado=" & xmlEstado

            Clase.Execute(StrSql, "", _strConexion)
            If Not Clase.getError = "" Then
                Throw New Exception(Clase.getError)
            End If

            Buscar_FolioEnvio(trackId)

            Return NroEnvio

        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de envio: " & ex.Message.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the submission number for a track ID. It opens the shared _Conn, fills dsLeerEmails
    ''' from Fact_Buscar_Folio_Envio, and returns XMLD_Nro_Envio from the first row, or 0 when there
    ''' is no row.
    ''' </summary>
    Function Buscar_FolioEnvio(ByVal trackId As String) As Integer
        Dim NroEnvio As Integer = 0
        Dim vtrackId As String
        vtrackId = trackId.ToString
        Try

            Dim strSQL As String
            Dim clase As Conection.Conexion
            strSQL = "Fact_Buscar_Folio_Envio @TrackID = '" & Replace(trackId.ToString, "'", "''") & "'"
            clase = New Conection.Conexion

            clase.Str_Conexion = _strConexion
            _Conn = clase.AbrirConexion

            Dim adp As New OleDb.OleDbDataAdapter(strSQL, _Conn)

            ' Clears any rows left from an earlier lookup so that Tables(0) holds only this
            ' result.
            dsLeerEmails.Clear()

            adp.Fill(dsLeerEmails)

            If dsLeerEmails.Tables(0).Rows.Count > 0 Then
                ' Only the first row is read; any further rows returned for the same track ID are
                ' ignored.
                NroEnvio = dsLeerEmails.Tables(0).Rows(0)("XMLD_Nro_Envio")
            Else
                _Error = _Error & "No se actualizo ningún documento"
            End If

            clase.CerrarConexion(_Conn)
            adp.Dispose()
            dsLeerEmails.Dispose()

            Return NroEnvio

        Catch ex As Exception
            ' Closes the shared connection on failure before rethrowing with the original message
            ' only.
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Applies per-document outcomes and then the envelope outcome. Each item of
    ''' documentosObservados must be an ArrayList of [document type, folio, status text]. Rejected
    ''' and accepted-with-reparos items each get their own procedure call, and unknown status texts
    ''' are only noted in _Error. When the list is Nothing, only the envelope update runs.
    ''' </summary>
    Sub Actualiza_EstadoDTES(ByVal estadoRechazado As String, ByVal folio As Integer, ByVal estado As String, ByVal documentosObservados As ArrayList,
                    ByVal XmlEstado As String, Optional ByVal trackID As String = "")
        Try
            Dim StrSql As String
            StrSql = "Fact_Actualiza_Estado_DTE_Reparo_Rechazo "
            Dim Clase As New Conection.Conexion
            Clase.Str_Conexion = _strConexion


            If Not documentosObservados Is Nothing Then

                For Each documentoObservado As Object In documentosObservados
                    Dim observado As ArrayList = documentoObservado

                    ' Restarts the statement text for each document so that parameters from the
                    ' previous iteration do not accumulate.
                    StrSql = "Fact_Actualiza_Estado_DTE_Reparo_Rechazo "

                    Dim estadoOb As String = observado(2)
                    ' String.Equals compares ordinally and is not affected by Option Compare Text,
                    ' so the SII status text must match exactly, including case.
                    If estadoOb.Equals("RCH - DTE Rechazado") Then

                        StrSql = StrSql & "@Estado=" & _STD_DTE_RECHAZADO_SII

                        StrSql = StrSql & ", @Tipo_Dcto='" & observado(0) & "'"

                        StrSql = StrSql & ", @Nro_dcto='" & observado(1) & "'"
                        StrSql = StrSql & ", @XMLEstado=" & XmlEstado

                        Clase.Execute(StrSql, "", _strConexion)
                        If Not Clase.getError = "" Then
                            Throw New Exception(Clase.getError)
                        End If

                        _Error = _Error & "UPDATE xmldte: RCH - DTE Rechazado"
                    ElseIf estadoOb.Equals("RPR - DTE Aceptado con Reparos") Or estadoOb.Equals("RLV - DTE Aceptado con Reparos Leves") Then
                        StrSql = StrSql & "@Estado=" & _STD_DTE_ACEPTADO_REPAROS_SII
                        StrSql = StrSql & ", @Tipo_Dcto='" & observado(0) & "'"
                        StrSql = StrSql & ", @Nro_dcto='" & observado(1) & "'"
                        StrSql = StrSql & ", @XMLEstado=" & XmlEstado

                        Clase.Execute(StrSql, "", _strConexion)
                        If Not Clase.getError = "" Then
                            Throw New Exception(Clase.getError)
                        End If

                        _Error = _Error & "UPDATE xmldte: RPR - DTE Aceptado con Reparos"
                    Else
                        ' Estado DTE desconocido 
                        _Error = _Error & "Estado del documento en el SII desconocido: " & estadoOb
                    End If

                Next

            End If

            ' The envelope-wide update runs after the per-document updates and receives the same
            ' trackID.
            Actualiza_EstadoDTE(estadoRechazado, trackID, estado, documentosObservados, XmlEstado)

        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de DTE: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Receipt counterpart of Actualiza_EstadoDTES. It uses the Boleta procedures but the same
    ''' status texts and the same STD_DTE_ codes.
    ''' </summary>
    Sub Actualiza_EstadoBoletaS(ByVal estadoRechazado As String, ByVal folio As Integer, ByVal estado As String, ByVal documentosObservados As ArrayList,
                    ByVal XmlEstado As String, Optional ByVal trackID As String = "")
        Try
            Dim StrSql As String
            StrSql = "Fact_Actualiza_Estado_Boleta_Reparo_Rechazo "
            Dim Clase As New Conection.Conexion
            Clase.Str_Conexion = _strConexion


            If Not documentosObservados Is Nothing Then

                For Each documentoObservado As Object In documentosObservados
                    Dim observado As ArrayList = documentoObservado

                    StrSql = "Fact_Actualiza_Estado_Boleta_Reparo_Rechazo "

                    Dim estadoOb As String = observado(2)
                    If estadoOb.Equals("RCH - DTE Rechazado") Then

                        StrSql = StrSql & "@Estado=" & _STD_DTE_RECHAZADO_SII

                        StrSql = StrSql & ", @Tipo_Dcto='" & observado(0) & "'"

                        StrSql = StrSql & ", @Nro_dcto='" & observado(1) & "'"
                        StrSql = StrSql & ", @XMLEstado=" & XmlEstado

                        Clase.Execute(StrSql, "", _strConexion)
                        If Not Clase.getError = "" Then
                            Throw New Exception(Clase.getError)
                        End If

                        _Error = _Error & "UPDATE xmldte: RCH - DTE Rechazado"
                    ElseIf estadoOb.Equals("RPR - DTE Aceptado con Reparos") Or estadoOb.Equals("RLV - DTE Aceptado con Reparos Leves") Then
                        StrSql = StrSql & "@Estado=" & _STD_DTE_ACEPTADO_REPAROS_SII
                        StrSql = StrSql & ", @Tipo_Dcto='" & observado(0) & "'"
                        StrSql = StrSql & ", @Nro_dcto='" & observado(1) & "'"
                        StrSql = StrSql & ", @XMLEstado=" & XmlEstado

                        Clase.Execute(StrSql, "", _strConexion)
                        If Not Clase.getError = "" Then
                            Throw New Exception(Clase.getError)
                        End If

                        _Error = _Error & "UPDATE xmldte: RPR - DTE Aceptado con Reparos"
                    Else
                        ' Estado DTE desconocido 
                        _Error = _Error & "Estado del documento en el SII desconocido: " & estadoOb
                    End If

                Next

            End If

            Actualiza_EstadoBoleta(estadoRechazado, trackID, estado, documentosObservados, XmlEstado)

        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de DTE: " & ex.Message)
        End Try
    End Sub

    Sub Actualiza_EstadoBoleta(ByVal estadoRechazado As String, ByVal trackID As String, _
                                 ByVal estado As String, ByVal documentosObservados As ArrayList, _
                                 ByVal XmlEstado As String)
        Try
            Dim StrSql As String
            StrSql = "Fact_Actualiza_EstadoBoleta "
            Dim Clase As New Conection.Conexion
            Clase.Str_Conexion = _strConexion

            StrSql = StrSql & "@Estado=" & estado
            ' The parameter must not be Nothing, since ToString is called on it. Callers pass the
            ' track ID or the empty default.
            StrSql = StrSql & ", @NroEnvio='" & Replace(trackID.ToString, "'", "''") & "'"
            StrSql = StrSql & ", @XMLEstado=" & XmlEstado

            Clase.Execute(StrSql, "", _strConexion)
            If Not Clase.getError = "" Then
                Throw New Exception(Clase.getError)
            End If

            _Error = _Error & "Actualizacion de xmldte Exitosa, Condición. TrackID: " & trackID & " XMLD_Estado: " & XmlEstado

            ' Passes the shared _Conn to CerrarConexion; this is whatever connection the most
            ' recent lookup left in the field, not one opened here.
            Clase.CerrarConexion(_Conn)

            dsLeerEmails.Dispose()

        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de DTE: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' DTE counterpart of Actualiza_EstadoBoleta. It runs Fact_Actualiza_EstadoDTE with the new
    ''' state, the submission track ID and the current XML state.
    ''' </summary>
    Sub Actualiza_EstadoDTE(ByVal estadoRechazado As String, ByVal trackID As String, _
                            ByVal estado As String, ByVal documentosObservados As ArrayList, _
                            ByVal XmlEstado As String)
        Try
            Dim StrSql As String
            StrSql = "Fact_Actualiza_EstadoDTE "
            Dim Clase As New Conection.Conexion
            Clase.Str_Conexion = _strConexion

            StrSql = StrSql & "@Estado=" & estado
            StrSql = StrSql & ", @NroEnvio='" & Replace(trackID.ToString, "'", "''") & "'"
            StrSql = StrSql & ", @XMLEstado=" & XmlEstado

            Clase.Execute(StrSql, "", _strConexion)
            If Not Clase.getError = "" Then
                Throw New Exception(Clase.getError)
            End If

            _Error = _Error & "Actualizacion de xmldte Exitosa, Condición. TrackID: " & trackID & " XMLD_Estado: " & XmlEstado

            Clase.CerrarConexion(_Conn)

            dsLeerEmails.Dispose()

        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de DTE: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Records the SII answer for a ledger submission. Both estado and trackId go through
    ''' Convert.ToInt64 before anything is executed, so non-numeric text such as "abc" throws a
    ''' FormatException that comes back wrapped, and "0123" is sent as 123.
    ''' </summary>
    Sub Actualiza_EstadoLibro(ByVal trackId As String, _
                          ByVal estado As String, ByVal mensaje As String, ByVal xmlstr As String)

        Dim NroEnvio As Integer = 0 '#RF001

        Try

            Dim strSQL As String
            Dim clase As New Conection.Conexion

            clase.Str_Conexion = _strConexion

            strSQL = "Fact_Actualiza_EstadoLibro "

            strSQL = strSQL & "@Estado=" & Convert.ToInt64(estado)
            strSQL = strSQL & ", @MsnError='" & Replace(mensaje, "'", "''") & "'"
            ' The message and the raw response are both escaped by doubling single quotes, unlike
            ' the consumption-folio variant.
            strSQL = strSQL & ", @Respuesta='" & Replace(xmlstr, "'", "''") & "'"
            strSQL = strSQL & ", @TrackID='" & Convert.ToInt64(trackId.ToString) & "'"

            clase.Execute(strSQL, "", _strConexion)
            If Not clase.getError = "" Then
                Throw New Exception(clase.getError)
            End If

            clase.CerrarConexion(_Conn)

            dsLeerEmails.Dispose()


        Catch ex As Exception
            Throw New Exception("Error al actualizar estado envio Libro: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Folio-consumption counterpart of Actualiza_EstadoLibro. estado and trackId must be numeric
    ''' text for the same Convert.ToInt64 reason.
    ''' </summary>
    Sub Actualiza_EstadoConsumoFolio(ByVal trackId As String, _
                          ByVal estado As String, ByVal mensaje As String, ByVal xmlstr As String)

        Dim NroEnvio As Integer = 0 '#RF001

        Try

            Dim strSQL As String
            Dim clase As New Conection.Conexion

            clase.Str_Conexion = _strConexion

            strSQL = "Fact_Actualiza_EstadoConsumoFolio "

            strSQL = strSQL & "@Estado=" & Convert.ToInt64(estado)
            strSQL = strSQL & ", @MsnError='" & Replace(mensaje, "'", "''") & "'"
            ' The response is not escaped here because procesaRespuesta has already doubled its
            ' quotes in the FOL branch; escaping again would double them twice.
            strSQL = strSQL & ", @Respuesta='" & xmlstr & "'"
            strSQL = strSQL & ", @TrackID='" & Convert.ToInt64(trackId.ToString) & "'"

            clase.Execute(strSQL, "", _strConexion)
            If Not clase.getError = "" Then
                Throw New Exception(clase.getError)
            End If

            clase.CerrarConexion(_Conn)

            dsLeerEmails.Dispose()


        Catch ex As Exception
            Throw New Exception("Error al actualizar estado consumo folio: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the mailbox settings for TipoCorreo from the first returned row into the connection
    ''' fields, and sets Existe to True, or to False when there is no row. A NULL column cannot be
    ''' cast to String, so it makes the assignment throw, and that is rethrown with a prefixed
    ''' message.
    ''' </summary>
    Sub BuscarParametrosEmail()

        Try
            dsLeerEmails.Clear()
            Dim clase As New Conection.Conexion
            clase.Str_Conexion = _strConexion
            _Conn = clase.AbrirConexion

            Dim strSQL As String

            strSQL = "Fact_Buscar_ParametrosEmail @TipoCorreo='" & Replace(_TipoCorreo, "'", "''") & "'"

            Dim adp As New Data.OleDb.OleDbDataAdapter(strSQL, _Conn)

            adp.Fill(dsLeerEmails)
            If dsLeerEmails.Tables(0).Rows.Count > 0 Then
                _Protocolo = dsLeerEmails.Tables(0).Rows(0)("PACO_PROTOCOLO")
                _server = dsLeerEmails.Tables(0).Rows(0)("PACO_SVR_ENTRADA")
                _Port = dsLeerEmails.Tables(0).Rows(0)("PACO_PUERTO_ENTRADA")
                _user = dsLeerEmails.Tables(0).Rows(0)("PACO_USUARIO")
                _password = dsLeerEmails.Tables(0).Rows(0)("PACO_PASSWORD")
                _SSL = dsLeerEmails.Tables(0).Rows(0)("PACO_ENTRADA_AUTH")
                _SSLSalida = dsLeerEmails.Tables(0).Rows(0)("PACO_SALIDA_AUTH")
                ' The outgoing port and SSL setting are loaded here as well, for the rejection
                ' notification sent from procesaRespuesta.
                _PortSalida = dsLeerEmails.Tables(0).Rows(0)("PACO_PUERTO_SALIDA")
                _Existe = True
            Else
                _Existe = False
            End If

            clase.CerrarConexion(_Conn)
            adp.Dispose()

            dsLeerEmails.Dispose()

        Catch ex As Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New Exception("Error Busqueda de parametros: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' BuscarParametrosEmail must run first, since the protocol, server and credentials come only
    ''' from that call.
    ''' </summary>
    Sub Leer_Correos()

        If _Protocolo = "POP3" Then
            Leer_Correos_POP()
        Else
            Leer_Correos_IMAP()
        End If

    End Sub

    ''' <summary>
    ''' Reads every INBOX message over IMAP, processes its attachments, stores the mail record and
    ''' deletes the message. A failure in one message is added to LOG and the next message is tried;
    ''' only connection-level exceptions propagate.
    ''' </summary>
    Sub Leer_Correos_IMAP()

        Dim iSSL() As Security.Authentication.SslProtocols = New Security.Authentication.SslProtocols() _
                            {Security.Authentication.SslProtocols.None, Security.Authentication.SslProtocols.Default, Security.Authentication.SslProtocols.Tls}
        Dim tSSL As Security.Authentication.SslProtocols = Nothing
        tSSL = Security.Authentication.SslProtocols.None 'Inicialiación de la variable

        ' Maps the configured letter to a TLS choice: N to None, S to the framework Default, T to
        ' Tls. Any other letter keeps None.
        Select Case _SSL
            Case "N"
                tSSL = iSSL(0)
            Case "S"
                tSSL = iSSL(1)
            Case "T"
                tSSL = iSSL(2)
        End Select

        ' SSL is requested for every value other than "N", independently of which protocol was
        ' selected above.
        Dim client As New ImapClient(_server, _Port, Not _SSL = "N", tSSL, True)
        Dim MessageC As MessageCollection
        Dim contAux As Integer

        Try

            If client.Connection() Then
                If client.LogIn(_user, _password) Then

                    ' Fetches all messages, not only unread ones, so a message that failed on an
                    ' earlier run is tried again.
                    MessageC = client.Folders("INBOX").Search("ALL", True)

                    Dim flag As Boolean = False
                    If MessageC.Count > 0 Then
                        ' Walks from the last index down to 0, so deleting the current message
                        ' cannot shift the positions that remain to be visited.
                        For i As Integer = MessageC.Count - 1 To 0 Step -1
                            _track_Id = "0" 'ID del Correo
                            flag = False

                            Dim message As Message = MessageC(i)

                            ' Per-message guard. An exception before the delete call leaves the
                            ' message in the mailbox, so it is processed again on the next run.
                            Try
                                Dim dtoCorreo As New dtoGuardarCorreos
                                dtoCorreo.CORR_Asunto = message.Subject
                                dtoCorreo.CORR_Bandeja = "E" 'Entrada
                                ' Throws when the message has no To address, which skips the
                                ' message without deleting it.
                                dtoCorreo.CORR_Destinatario = message.To(0).Address
                                dtoCorreo.CORR_Estado = "0"
                                dtoCorreo.CORR_Fecha = Format(message.Date, "dd/MM/yyyy H:mm:ss")
                                dtoCorreo.CORR_FechaRecibido = ""
                                ' The plain-text body is preferred; the HTML body is stored only
                                ' when the text body is empty.
                                If Not message.TextBody.ContentStream = "" Then
                                    dtoCorreo.CORR_Mensaje = message.TextBody.ContentStream
                                Else
                                    dtoCorreo.CORR_Mensaje = message.HtmlBody.ContentStream
                                End If
                                dtoCorreo.CORR_Remitente = message.From.Address
                                dtoCorreo.CORR_Tipo_Correo = "SII"

                                ' origen, filename and xml are class-level fields that
                                ' procesaRespuesta reads through procesaPartes, so all three must
                                ' be set before procesaMensaje is called.
                                origen = message.From.ToString

                                Dim adjuntos As List(Of ImapX.Attachment)
                                adjuntos = message.Attachments

                                If adjuntos.Count > 0 Then
                                    For Each att As ImapX.Attachment In adjuntos

                                        filename = att.FileName
                                        If Not filename = "" Then
                                            Dim enc As Encoding = Encoding.GetEncoding("ISO-8859-1")

                                            ' Attachment bytes are decoded as ISO-8859-1 here,
                                            ' whereas the POP reader uses the encoding declared by
                                            ' the attachment itself.
                                            xml = enc.GetString(att.FileData)

                                            ' An exception from procesaMensaje leaves the
                                            ' attachment loop and reaches the per-message catch,
                                            ' so the mail record is not saved and the message is
                                            ' not deleted.
                                            If procesaMensaje("") = True Then
                                                flag = True
                                            End If

                                            'Redimendiona el archivo adjunto para otro archivo 
                                            contAux = dtoCorreo.Adjuntos.Length + 1
                                            ' Grows the attachment array by one slot while keeping
                                            ' the existing entries.
                                            ReDim Preserve dtoCorreo.Adjuntos(contAux - 1)
                                            dtoCorreo.Adjuntos(contAux - 1) = New dtoGuardarCorreosReg
                                            ' The file type is the trimmed text after the last
                                            ' dot, cut to three characters: resp.xml gives xml,
                                            ' page.html gives htm, and a name with no dot gives
                                            ' its own first three characters.
                                            dtoCorreo.Adjuntos(contAux - 1).COAD_Tipo_Archivo = Mid(Trim(filename.Split(".")((filename.Split(".")).Length - 1)), 1, 3)
                                            dtoCorreo.Adjuntos(contAux - 1).COAD_Filename = filename
                                            dtoCorreo.Adjuntos(contAux - 1).COAD_ArchivoTXT = enc.GetString(att.FileData)
                                        End If
                                    Next
                                    ' Exito Grabar como correcto en la tabla
                                    Try
                                        ' Stores the track ID from the last attachment that set
                                        ' it, or "0" when none did.
                                        dtoCorreo.Track_id = _track_Id
                                        Dim archivo As String = Conection.Serializar.SerializeObjeto(dtoCorreo)
                                        GrabarCorreo(archivo)
                                    Catch ex As Exception
                                        ' A failure to save the mail record is only written to the
                                        ' log file; the message is still deleted below.
                                        GuardarLog(_FechProc, _ArchivoLog, ex.Message)
                                    End Try

                                    ' No se grabo nada, sin documentos validos
                                    If flag = False Then
                                        _LOG = _LOG & "Sin Documentos a procesar (" & origen & ")" & vbCrLf
                                    Else
                                        'Exito Grabar
                                        _LOG = _LOG & "Correo Procesado (" & origen & ")" & vbCrLf
                                    End If

                                End If

                                ' Reached for messages both with and without attachments, so every
                                ' message that gets this far is removed from INBOX.
                                client.Folders("INBOX").DeleteMessage(message)
                                _LOG = _LOG & "Borrando mensaje" & vbCrLf

                            Catch ex As Exception
                                _LOG = _LOG & ex.Message & vbCrLf
                            End Try

                        Next

                    End If

                Else
                    ' Overwrites, rather than appends to, anything already in the log text.
                    _LOG = "Autentificación del correo ha Fallado."
                End If
            Else
                _LOG = "Conexión  con servidor de correo ha Fallado."

            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            ' Disconnects on success and on failure.
            If client.IsConnected Then client.Disconnect()
        End Try

    End Sub

    ''' <summary>
    ''' POP3 counterpart of the IMAP reader. Connection and authentication errors are logged and
    ''' rethrown; errors inside one message are logged, and that message is left undeleted.
    ''' </summary>
    Sub Leer_Correos_POP()

        Dim client As New OpenPop.Pop3.Pop3Client

        Try
            _LOG = ""
            ' Connect to the server
            client.Connect(_server, Convert.ToInt64(_Port), Not _SSL = "N")

            ' Authenticate ourselves towards the server
            client.Authenticate(_user, _password, Pop3.AuthenticationMethod.UsernameAndPassword)

            ' Get the number of messages on the POP3 server
            Dim messageCount As Integer = client.GetMessageCount()

            If messageCount > 0 Then
                ' Messages are numbered in the interval: [1, messageCount]
                ' Ergo: messageIndex is 1-based
                For messageIndex As Integer = messageCount To 1 Step -1
                    Dim message As OpenPop.Mime.Message = client.GetMessage(messageIndex)
                    Try

                        Dim dtoCorreo As New dtoGuardarCorreos
                        ' Header fields are read in their own guard, so a missing To or Received
                        ' header is logged and the record is saved with the fields that were
                        ' already set.
                        Try

                            dtoCorreo.CORR_Asunto = message.Headers.Subject
                            dtoCorreo.CORR_Bandeja = "E" 'Entrada
                            dtoCorreo.CORR_Destinatario = message.Headers.To(0).Address
                            dtoCorreo.CORR_Estado = "0"
                            ' Uses the date of the first Received header, formatted as
                            ' day/month/year with a 24-hour time.
                            dtoCorreo.CORR_Fecha = Format(message.Headers.Received(0).Date, "dd/MM/yyyy H:mm:ss")
                            dtoCorreo.CORR_FechaRecibido = ""
                            Dim messagePlainText As OpenPop.Mime.MessagePart = (message.FindFirstPlainTextVersion)
                            If Not IsNothing(messagePlainText) Then
                                dtoCorreo.CORR_Mensaje = messagePlainText.GetBodyAsText
                            Else
                                ' A fixed placeholder is stored when the message has no plain-text
                                ' part.
                                dtoCorreo.CORR_Mensaje = "NO TIENE NADA"
                            End If
                            dtoCorreo.CORR_Remitente = message.Headers.From.Address
                            dtoCorreo.CORR_Tipo_Correo = "SII"
                        Catch ex As Exception
                            GuardarLog(_FechProc, _ArchivoLog, "Corr -." & ex.Message)
                        End Try
                        ' Read outside the header guard, so a message without a From header throws
                        ' into the per-message catch and is not deleted.
                        origen = message.Headers.From.ToString

                        'Flag que indica si hay procesamiento de documentos
                        Dim flag As Boolean = False
                        Dim attachments As List(Of OpenPop.Mime.MessagePart) = message.FindAllAttachments()
                        If Not IsNothing(attachments) Then

                            If dtoCorreo.Adjuntos Is Nothing Then
                                ' Starts with an empty array so the Length used below is 0 rather
                                ' than failing on Nothing.
                                ReDim dtoCorreo.Adjuntos(-1)
                            End If

                            For Each attachment As OpenPop.Mime.MessagePart In attachments

                                filename = attachment.FileName
                                If Not filename = "" Then

                                    ' Decodes with the encoding the attachment declares, and uses
                                    ' the same encoding again for the stored copy.
                                    Dim enc As Encoding = attachment.BodyEncoding
                                    xml = enc.GetString(attachment.Body)

                                    ' Procesa un correo, 
                                    If procesaMensaje("") = True Then
                                        ' A successful attachment clears the run log, so LOG shows
                                        ' only what happened after the last success.
                                        _LOG = ""
                                        flag = True
                                    End If


                                    GuardarLog(_FechProc, _ArchivoLog, message.Headers.Subject)

                                    ' An error while adding the attachment to the record is logged
                                    ' and does not stop the remaining attachments.
                                    Try
                                        'Redimendiona el archivo adjunto para otro archivo 
                                        Dim contAux As Integer = dtoCorreo.Adjuntos.Length + 1
                                        ReDim Preserve dtoCorreo.Adjuntos(contAux - 1)
                                        dtoCorreo.Adjuntos(contAux - 1) = New dtoGuardarCorreosReg
                                        dtoCorreo.Adjuntos(contAux - 1).COAD_Tipo_Archivo = Mid(Trim(filename.Split(".")((filename.Split(".")).Length - 1)), 1, 3)
                                        dtoCorreo.Adjuntos(contAux - 1).COAD_Filename = filename
                                        dtoCorreo.Adjuntos(contAux - 1).COAD_ArchivoTXT = enc.GetString(attachment.Body)

                                    Catch ex As Exception
                                        GuardarLog(_FechProc, _ArchivoLog, "Corr -. " & ex.Message)
                                    End Try
                                End If
                            Next
                            ' Exito Grabar como correcto en la tabla
                            Try
                                dtoCorreo.Track_id = _track_Id
                                Dim archivo As String = Conection.Serializar.SerializeObjeto(dtoCorreo)
                                ' The record is saved only when the attachment list is not
                                ' Nothing; otherwise the message is deleted without a record.
                                GrabarCorreo(archivo)
                            Catch ex As Exception
                                GuardarLog(_FechProc, _ArchivoLog, "Corr -. " & ex.Message)
                            End Try


                            ' No se grabo nada, sin documentos validos
                            If flag = False Then
                                GuardarLog(_FechProc, _ArchivoLog, "Sin Documentos a procesar")
                            End If

                        End If

                        ' Marks the message for deletion; the mark is applied when the session is
                        ' closed.
                        client.DeleteMessage(messageIndex)
                        GuardarLog(_FechProc, _ArchivoLog, "Borrando mensaje")                         'Borra el mensaje

                    Catch ex As Exception
                        ' The message is not marked when any earlier step threw, so it remains on
                        ' the server.
                        GuardarLog(_FechProc, _ArchivoLog, ex.Message)
                    End Try
                Next
            Else
                ' An empty inbox is reported in LOG only; no log file entry is written.
                _LOG = _LOG & "Bandeja de entrada del correo esta vacia."
            End If

        Catch ex As Exception
            GuardarLog(_FechProc, _ArchivoLog, ex.Message)
            ' Rethrows after logging, so the caller sees connection and authentication failures;
            ' the Finally block still disconnects.
            Throw New Exception(ex.Message)
        Finally
            If client.Connected Then client.Disconnect()
        End Try

    End Sub

    ''' <summary>
    ''' Implicit inputs of procesaMensaje: the readers set filename, xml and origen for each
    ''' attachment before calling it, and the values carry over from one call to the next.
    ''' </summary>
    Dim filename As String = Nothing
    Dim xml As String = Nothing
    Dim origen As String = Nothing
    ''' <summary>
    ''' Result flag of procesaRespuesta; it becomes True only when that method runs to its end.
    ''' </summary>
    Dim exitoProceso As Boolean = False
    ''' <summary>
    ''' Holds the status text of the response being processed.
    ''' </summary>
    Dim buftmp As String = Nothing
    ''' <summary>
    ''' Returns True when procesaRespuesta finished. It returns False without throwing when the
    ''' sender is not recognised, the file is not XML, or the file name has no known prefix; any
    ''' other failure is logged with the full exception text and thrown.
    ''' </summary>
    Public Function procesaMensaje(ByVal mensaje As String) As Boolean
        exitoProceso = False

        Try
            procesaPartes(mensaje)
        Catch ex As Exception
            GuardarLog(_FechProc, _ArchivoLog, "Error al procesar mensaje desde el SII:" & ex.ToString)
            Throw New Exception("Error al procesar mensaje desde el SII:" & ex.ToString)
        End Try

        Return exitoProceso
    End Function

    ''' <summary>
    ''' Passes the class-level origen, filename and xml to procesaRespuesta and logs any failure
    ''' before rethrowing it.
    ''' </summary>
    Sub procesaPartes(ByVal p As String)
        Try
            procesaRespuesta(origen, filename, xml)
        Catch ex As Exception
            GuardarLog(_FechProc, _ArchivoLog, "procesaPartes:" & ex.Message)
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Receives the value returned by the Actualiza_Estado_Envio methods and passes it to the
    ''' per-document update.
    ''' </summary>
    Dim folio As Integer = 0
    ''' <summary>
    ''' HTML body of the rejection notice, filled by String.Format: {0} is the SII reception
    ''' timestamp, {1} the document-type description, {2} the folio and {3} the observation lines.
    ''' </summary>
    Dim MensajeErroXML As String = "<html><body lang=""""ES-CL"""">" & _
                            "<div>" & _
                            "<p class=MsoNormal><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>El Servicio de" & _
                            "Impuestos Internos a rechazado el siguiente documento:" & _
                            "</span></p>" & _
                            "<table border=1 cellspacing=0 cellpadding=0style='margin-left:40.85pt;border-collapse:collapse;" & _
                            "border:none;mso-border-alt:solid windowtext .5pt;mso-yfti-tbllook:1184;" & _
                            "mso-padding-alt:0cm 5.4pt 0cm 5.4pt'>" & _
                            "<tr>" & _
                            "<td width=123><p><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>Fecha Recepción</span></p></td>" & _
                            "<td width=400><p><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>{0}</span></p></td>" & _
                             "</tr>" & _
                            "<tr>" & _
                            "<td width=123><p><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>Tipo Documento</span></p></td>" & _
                            "<td width=400><p><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>{1}</span></p></td>" & _
                             "</tr>" & _
                            "<tr>" & _
                            "<td width=123><p><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>Folio</span></p></td>" & _
                            "<td width=400><p><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>{2}</span></p></td>" & _
                             "</tr>" & _
                             "<tr>" & _
                            "<td width=123><p><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>Observaciones</span></p></td>" & _
                            "<td width=400><p><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>{3}</span></p></td>" & _
                             "</tr>" & _
                                   "</table>" & _
                          "<p><span style='font-size:9.0pt;line-height:115%;font-family:""Verdana"",""sans-serif"";mso-ansi-language:#580A'>" & _
                               "<br>Técnicamente este documento no existe, debe solucionar&nbsp; el (los) problema(s) informado(s) y reenviar este documento.</span>" & _
                          "</p>" & _
                          "<p><b><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>Nota: </span></b>" & _
                               "<span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>Este es un mensaje enviado en forma automática desde el Sistema VALLEDOR. Favor no responder.</span>" & _
                        "</div>" & _
                        "</body>" & _
                        "</html>"

    ''' <summary>
    ''' Validates the sender and the file, chooses DTE, LBR, FOL or LCE from the file name,
    ''' deserialises the XML into the matching response type, and maps the sender together with the
    ''' status text to database updates. A status that is unexpected for its sender is logged and
    ''' thrown.
    ''' </summary>
    Sub procesaRespuesta(ByVal origen As String, _
                        ByVal filename As String, _
                        ByVal xml As String)

        Dim TipoDoc As String
        Dim trackId As String = ""


        ' Only angle brackets and surrounding spaces are removed, so the result must equal one of
        ' the accepted sender addresses exactly apart from case.
        origen = RTrim(LTrim(Replace(Replace(origen, "<", ""), ">", "")))
        ' This comparison uses = and is case-insensitive under Option Compare Text; the branch
        ' tests below use Equals, which is ordinal.
        If Not (origen = "siidte@sii.cl" Or origen = "siidte_reparo@sii.cl" Or origen = "siidte_error@sii.cl" Or origen = "usuario.pruebas@correo.example") Then
            GuardarLog(_FechProc, _ArchivoLog, "Origen de correo desconocido: " & origen)

        ElseIf Not UCase(Mid(Trim(filename.Split(".")((filename.Split(".")).Length - 1)), 1, 3)) = "XML" Then
            GuardarLog(_FechProc, _ArchivoLog, "Este corresponde a otro tipo de archivo " & filename)
        Else
            ' The first seven characters of the file name choose the type. The LCE test uses
            ' Contains, which is ordinal, so it matches only lowercase lce and is tried last.
            If Mid(filename, 1, 7) = "DTEMAIL" Then
                TipoDoc = "DTE"
            ElseIf Mid(filename, 1, 7) = "LBRMAIL" Then
                TipoDoc = "LBR"
            ElseIf Mid(filename, 1, 7) = "FOLMAIL" Then
                TipoDoc = "FOL"
            ElseIf filename.Contains("lce") Then
                TipoDoc = "LCE"
            Else
                GuardarLog(_FechProc, _ArchivoLog, "No se puede determinar tipo de archivo que envió el SII: " & filename)
                Exit Sub
            End If

            Try

                If TipoDoc.Equals("DTE") Then

                    '#RF003 INICIO
                    Dim safe As Integer = 0
                    '#RF003 FIN
                    Dim Respuesta As xsdRespSII_v10.RESULTADO_ENVIO

                    Respuesta = DesSerializeObjeto(Of RESULTADO_ENVIO)(xml)
                    trackId = Respuesta.IDENTIFICACION.TRACKID
                    buftmp = Respuesta.IDENTIFICACION.ESTADO

                    _LOG = _LOG & " TRACKID --> " & trackId & vbCrLf
                    ' Set as soon as the track ID is known, so the saved mail record carries it
                    ' even if a later update throws.
                    _track_Id = trackId

                    ' The main sender is accepted only with the processed status; any other status
                    ' is logged and thrown.
                    If origen.Equals("siidte@sii.cl") Or origen = "usuario.pruebas@correo.example" Then

                        If Not buftmp = "EPR - Envio Procesado" Then
                            GuardarLog(_FechProc, _ArchivoLog, "Error, estado de archivo recibido desde siidte@sii.cl, desconocido. Estado= " & buftmp)
                            Throw New Exception("Error, estado de archivo recibido desde siidte@sii.cl, desconocido. Estado= " & buftmp)
                        Else


                            ' safe chooses between the DTE and the receipt procedures; with its
                            ' value 0, the DTE procedures run.
                            If safe = 0 Then
                                ' The byte argument is the UTF-8 encoding of xml, since converting
                                ' to Base64 and back returns the same bytes.
                                folio = Actualiza_Estado_EnvioDTE(trackId, _STD_ENVIO_VALIDADO_SII, System.Convert.FromBase64String(System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(xml))), xml.ToString, STD_ENVIO_ENVIADO_SII)

                                ' Marks the envelope validated, then moves every document of the
                                ' submission from the sent state to accepted; no per-document list
                                ' is passed.
                                Actualiza_EstadoDTES(_STD_DTE_RECHAZADO_SII, folio, _STD_DTE_ACEPTADO_SII, Nothing, _STD_DTE_ENVIADO_SII, trackId)
                            Else
                                folio = Actualiza_Estado_EnvioBoleta(trackId, _STD_ENVIO_VALIDADO_SII, System.Convert.FromBase64String(System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(xml))), xml.ToString, STD_ENVIO_ENVIADO_SII)

                                Actualiza_EstadoBoletaS(_STD_DTE_RECHAZADO_SII, folio, _STD_DTE_ACEPTADO_SII, Nothing, _STD_DTE_ENVIADO_SII, trackId)
                            End If


                        End If
                    ElseIf origen.Equals("siidte_error@sii.cl") Then
                        Select Case buftmp
                            ' Schema, cover and signature rejections reject the whole submission,
                            ' and every document in it.
                            Case "RSC - Rechazado por Error en Schema", "RCT - Rechazado por Error en Caratula", "RFR - Rechazado por Error en Firma"

                                If safe = 0 Then
                                    folio = Actualiza_Estado_EnvioDTE(trackId, _STD_ENVIO_RECHAZADO_SII, System.Convert.FromBase64String(System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(xml))), xml.ToString, _STD_ENVIO_ENVIADO_SII)

                                    Actualiza_EstadoDTES(_STD_DTE_RECHAZADO_SII, folio, _STD_DTE_RECHAZADO_SII, Nothing, _STD_DTE_ENVIADO_SII, trackId)
                                Else
                                    folio = Actualiza_Estado_EnvioBoleta(trackId, _STD_ENVIO_RECHAZADO_SII, System.Convert.FromBase64String(System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(xml))), xml.ToString, _STD_ENVIO_ENVIADO_SII)

                                    Actualiza_EstadoBoletaS(_STD_DTE_RECHAZADO_SII, folio, _STD_DTE_RECHAZADO_SII, Nothing, _STD_DTE_ENVIADO_SII, trackId)
                                End If
                            Case "EPR - Envio Procesado"

                                Dim documentosObservados As ArrayList = New ArrayList
                                ' Builds one [type, folio, status] entry per reviewed document.
                                ' The document type is an enum whose name has "Item" removed
                                ' before Val, so Item33 becomes 33.
                                For Each Revision As RESULTADO_ENVIOREVISIONDTE In Respuesta.REVISIONENVIO
                                    Dim folio_1 As Integer = Revision.FOLIO
                                    Dim tipoDte_1 As Integer = Val(Revision.TIPODTE.ToString.Replace("Item", ""))
                                    Dim estado_1 As String = Revision.ESTADO
                                    Dim documentosObservados_2 As New ArrayList
                                    documentosObservados_2.Add(tipoDte_1)
                                    documentosObservados_2.Add(folio_1)
                                    documentosObservados_2.Add(estado_1)

                                    documentosObservados.Add(documentosObservados_2)
                                Next

                                If safe = 0 Then
                                    folio = Actualiza_Estado_EnvioDTE(trackId, _STD_ENVIO_ACEPTADO_REPAROS_SII, System.Convert.FromBase64String(System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(xml))), xml.ToString, _STD_ENVIO_ENVIADO_SII)

                                    ' Reviewed documents get their individual status first; the
                                    ' remaining documents of the submission then move to accepted.
                                    Actualiza_EstadoDTES(_STD_DTE_RECHAZADO_SII, folio, _STD_DTE_ACEPTADO_SII, documentosObservados, _STD_DTE_ENVIADO_SII, trackId)
                                Else
                                    folio = Actualiza_Estado_EnvioBoleta(trackId, _STD_ENVIO_ACEPTADO_REPAROS_SII, System.Convert.FromBase64String(System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(xml))), xml.ToString, _STD_ENVIO_ENVIADO_SII)

                                    Actualiza_EstadoBoletaS(_STD_DTE_RECHAZADO_SII, folio, _STD_DTE_ACEPTADO_SII, documentosObservados, _STD_DTE_ENVIADO_SII, trackId)
                                End If

                                ' The notice reuses the incoming server name and credentials,
                                ' together with the outgoing port and SSL setting.
                                Dim clsmail As New clsValviria.Send_eMail
                                clsmail.Password = _password : clsmail.Port = _PortSalida : clsmail.Server = _server
                                clsmail.SSL = IIf(_SSLSalida = "N", False, True) : clsmail.User = _user

                                For i As Integer = 0 To Respuesta.REVISIONENVIO.Count - 1

                                    Dim estadostring_Aux As String = ""
                                    ' Only the first detail line of each reviewed document is
                                    ' checked for "DTE Repetido", ignoring case.
                                    If InStr(Respuesta.REVISIONENVIO(i).DETALLE(0), "DTE Repetido", CompareMethod.Text) > 0 Then
                                        If safe = 0 Then
                                            Actualiza_EstadoDTERepetido(Val(Respuesta.REVISIONENVIO(i).TIPODTE.ToString.Replace("Item", "")), Respuesta.REVISIONENVIO(i).FOLIO)
                                        Else
                                            Actualiza_EstadoBoletaRepetido(Val(Respuesta.REVISIONENVIO(i).TIPODTE.ToString.Replace("Item", "")), Respuesta.REVISIONENVIO(i).FOLIO)
                                        End If

                                    End If

                                    ' Concatenates every detail line as "- text<BR>"; two lines a
                                    ' and b give "- a<BR>- b<BR>".
                                    For j As Integer = 0 To Respuesta.REVISIONENVIO(i).DETALLE.Count - 1
                                        estadostring_Aux = estadostring_Aux & "- " & Respuesta.REVISIONENVIO(i).DETALLE(j).ToString & "<BR>"
                                    Next

                                    ' A notice is sent for each reviewed document only when
                                    ' Buscar_Otros_Parametros has loaded a non-empty recipient
                                    ' list.
                                    If Not _CorreosErrores = "" Then
                                        ' buscarTipoDoc runs a query for each notice and returns
                                        ' an empty description when the type is unknown.
                                        clsmail.Send(_user, _CorreosErrores, "", "Documento Rechazado", _
                                                 String.Format(MensajeErroXML, Respuesta.IDENTIFICACION.TMSTRECEPCION, buscarTipoDoc(Val(Respuesta.REVISIONENVIO(i).TIPODTE.ToString.Replace("Item", ""))), Respuesta.REVISIONENVIO(i).FOLIO, estadostring_Aux), "", True)
                                    End If

                                Next
                            Case Else
                                GuardarLog(_FechProc, _ArchivoLog, "Error, estado '" & buftmp & "' de archivo recibido desde siidte_error@sii.cl, desconocido.")
                                Throw New Exception("Error, estado '" & buftmp & "' de archivo recibido desde siidte_error@sii.cl, desconocido.")
                        End Select

                    ElseIf origen.Equals("siidte_reparo@sii.cl") Or origen.Equals("usuario.pruebas@correo.example") Then
                        ' From the reparo sender, only the processed status is accepted; the
                        ' reviewed documents are then updated as in the error sender's processed
                        ' case, with accepted-with-reparos as the first argument.
                        If buftmp.Equals("EPR - Envio Procesado") Then
                            Dim documentosObservados As ArrayList = New ArrayList
                            For Each Revision As RESULTADO_ENVIOREVISIONDTE In Respuesta.REVISIONENVIO
                                Dim folio_1 As Integer = Revision.FOLIO
                                Dim tipoDte_1 As Integer = Val(Revision.TIPODTE.ToString.Replace("Item", ""))
                                Dim estado_1 As String = Revision.ESTADO
                                Dim documentosObservados_2 As ArrayList = New ArrayList
                                documentosObservados_2.Add(tipoDte_1)
                                documentosObservados_2.Add(folio_1)
                                documentosObservados_2.Add(estado_1)

                                documentosObservados.Add(documentosObservados_2)
                            Next

                            If safe = 0 Then
                                folio = Actualiza_Estado_EnvioDTE(trackId, _STD_ENVIO_ACEPTADO_REPAROS_SII, System.Convert.FromBase64String(System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(xml))), xml.ToString, _STD_ENVIO_ENVIADO_SII)

                                Actualiza_EstadoDTES(_STD_DTE_ACEPTADO_REPAROS_SII, folio, _STD_DTE_ACEPTADO_SII, documentosObservados, _STD_DTE_ENVIADO_SII, trackId)
                            Else
                                folio = Actualiza_Estado_EnvioBoleta(trackId, _STD_ENVIO_ACEPTADO_REPAROS_SII, System.Convert.FromBase64String(System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(xml))), xml.ToString, _STD_ENVIO_ENVIADO_SII)

                                Actualiza_EstadoBoletaS(_STD_DTE_ACEPTADO_REPAROS_SII, folio, _STD_DTE_ACEPTADO_SII, documentosObservados, _STD_DTE_ENVIADO_SII, trackId)
                            End If
                        Else
                            GuardarLog(_FechProc, _ArchivoLog, "Error, estado '" & buftmp & "' de archivo recibido desde siidte_reparo@sii.cl, desconocido.")
                            Throw New Exception("Error, estado '" & buftmp & "' de archivo recibido desde siidte_reparo@sii.cl, desconocido.")
                        End If
                    End If

                ElseIf TipoDoc.Equals("LBR") Then
                    ' Ledger responses are matched by sender, with an exact status text expected
                    ' for each; a sender outside the three branches causes no update.
                    Dim respuesta As xsdRespSII_v10.ResultadoEnvioLibro

                    respuesta = DesSerializeObjeto(Of xsdRespSII_v10.ResultadoEnvioLibro)(xml)
                    trackId = respuesta.Identificacion.TrackId
                    buftmp = respuesta.Identificacion.EstadoEnvio
                    _track_Id = trackId
                    If origen.Equals("siidte@sii.cl") Then

                        If Not buftmp.Equals("LOK - Envio de Libro Aceptado - Cuadrado") Then
                            GuardarLog(_FechProc, _ArchivoLog, "Error, estado '" & buftmp & "' de archivo recibido desde siidte@sii.cl, desconocido.")
                            Throw New Exception("Error, estado '" & buftmp & "' de archivo recibido desde siidte@sii.cl, desconocido.")
                        Else
                            Actualiza_EstadoLibro(trackId, _STD_LIBRO_ACEPTADO_SII, buftmp, xml.ToString)
                        End If

                    ElseIf origen.Equals("siidte_error@sii.cl") Then
                        ' Any of these six status texts marks the ledger rejected; any other text
                        ' from this sender is thrown.
                        If buftmp.Equals("RSC - Rechazado por Error en Schema") Or _
                            buftmp.Equals("LRC - Caratula de Envio de Libro Invalida") Or _
                            buftmp.Equals("LNC - Tipo de Envio de Libro No Corresponde") Or _
                            buftmp.Equals("LRH - Envio de Libro Rechazado - Descuadrado") Or _
                            buftmp.Equals("LRF - Envio de Libro Rechazado por Firma") Or _
                            buftmp.Equals("LRS - Envio de Libro Rechazado por Schema") Then

                            Actualiza_EstadoLibro(trackId, _STD_LIBRO_RECHAZADO_SII, buftmp, xml.ToString)

                        Else
                            GuardarLog(_FechProc, _ArchivoLog, "Error, estado '" & buftmp & "' de archivo recibido desde siidte_error@sii.cl, desconocido.")
                            Throw New Exception("Error, estado '" & buftmp & "' de archivo recibido desde siidte_error@sii.cl, desconocido.")
                        End If
                    ElseIf origen.Equals("siidte_reparo@sii.cl") Then
                        If buftmp.Equals("EPR - Envio Procesado") Then
                            Actualiza_EstadoLibro(trackId, _STD_LIBRO_ACEPTADO_REPAROS_SII, buftmp, xml.ToString)
                        Else
                            GuardarLog(_FechProc, _ArchivoLog, "Error, estado '" & buftmp & "' de archivo recibido desde siidte_reparo@sii.cl, desconocido.")
                            Throw New Exception("Error, estado '" & buftmp & "' de archivo recibido desde siidte_reparo@sii.cl, desconocido.")
                        End If
                    End If
                ElseIf TipoDoc.Equals("FOL") Then
                    Dim Respuesta As xsdResultadoEnvioCF.ResultadoConsumoFolios
                    ' Removes the default namespace and the schema attributes from the root before
                    ' deserialising into the consumption-result type.
                    xml = xml.Replace(" xmlns=""http://www.sii.cl/SiiDte""", "")
                    xml = xml.Replace(" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
                    xml = xml.Replace(" xsi:schemaLocation=""http://www.sii.cl/SiiDte ResultadoConsumoFolios_v10.xsd""", "")

                    Respuesta = DesSerializeObjeto(Of xsdResultadoEnvioCF.ResultadoConsumoFolios)(xml)
                    trackId = Respuesta.DocumentoResultadoConsumoFolios.Identificacion.Envio.TrackId
                    buftmp = Respuesta.DocumentoResultadoConsumoFolios.Resultado.Estado
                    ' Quotes are doubled here, after parsing, because Actualiza_EstadoConsumoFolio
                    ' inserts the response without escaping.
                    xml = Replace(xml, "'", "''")

                    If origen.Equals("siidte@sii.cl") Then
                        If Not buftmp.Equals("CORRECTO") Then
                            GuardarLog(_FechProc, _ArchivoLog, "Error, estado '" & buftmp & "' de archivo recibido desde siidte@sii.cl, desconocido.")
                            Throw New Exception("Error, estado '" & buftmp & "' de archivo recibido desde siidte@sii.cl, desconocido.")
                        Else
                            ' Folio-consumption states are the fixed codes 16, 64 and 32 rather
                            ' than the configurable STD_ properties; they are passed as text and
                            ' converted with Convert.ToInt64.
                            Actualiza_EstadoConsumoFolio(trackId, 16, buftmp, xml.ToString)
                        End If
                    ElseIf origen.Equals("siidte_error@sii.cl") Then
                        Actualiza_EstadoConsumoFolio(trackId, 64, buftmp, xml.ToString)
                    ElseIf origen.Equals("siidte_reparo@sii.cl") Then
                        Actualiza_EstadoConsumoFolio(trackId, 32, buftmp, xml.ToString)
                    End If
                End If


                ' A separate test, because the earlier chain has no LCE branch; the response is
                ' first checked against IDEmpresa.
                If TipoDoc.Equals("LCE") Then
                    Dim respuestaLce As LceResultado_v10.LceResultado

                    respuestaLce = DesSerializeObjeto(Of LceResultado_v10.LceResultado)(xml)

                    ' Removes hyphens before comparing, so 12345678-9 must equal an IDEmpresa of
                    ' 123456789; a mismatch is logged and thrown, and nothing is updated.
                    If Not respuestaLce.DocumentoResultado.Envio.RutContribuyente.Replace("-", "") = _IDEmpresa Then
                        GuardarLog(_FechProc, _ArchivoLog, "respuesta no corresponde a empresa " & _IDEmpresa & " <> " & respuestaLce.DocumentoResultado.Envio.RutContribuyente.Replace("-", ""))
                        Throw New Exception("respuesta no corresponde a empresa " & _IDEmpresa & " <> " & respuestaLce.DocumentoResultado.Envio.RutContribuyente.Replace("-", ""))
                    End If

                    trackId = respuestaLce.DocumentoResultado.Identificacion.TrackId
                    buftmp = respuestaLce.DocumentoResultado.Resultado.Estado
                    If origen.Equals("siidte@sii.cl") Then
                        If Not buftmp.Equals("CORRECTO") Then
                            GuardarLog(_FechProc, _ArchivoLog, "Error, estado '" & buftmp & "' de archivo recibido desde siidte@sii.cl, desconocido.")
                            Throw New Exception("Error, estado '" & buftmp & "' de archivo recibido desde siidte@sii.cl, desconocido.")
                        Else
                            Actualiza_EstadoLibroLCE(trackId, _STD_LIBRO_ACEPTADO_SII, buftmp, xml.ToString)
                        End If
                    ElseIf origen.Equals("siidte_error@sii.cl") Then
                        Actualiza_EstadoLibroLCE(trackId, _STD_LIBRO_RECHAZADO_SII, buftmp, xml.ToString)
                    ElseIf origen.Equals("siidte_reparo@sii.cl") Then
                        Actualiza_EstadoLibroLCE(trackId, _STD_LIBRO_ACEPTADO_REPAROS_SII, buftmp, xml.ToString)
                    End If
                End If

                ' Reached only when no branch threw, and it records the track ID that the saved
                ' mail record will use.
                exitoProceso = True
                _track_Id = trackId
            Catch ex As Exception
                ' Logs the message and rethrows it without the inner stack trace.
                exitoProceso = False
                GuardarLog(_FechProc, _ArchivoLog, ex.Message)
                Throw New Exception(ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Passes the procedure name and its unquoted numeric parameters to Execute as separate
    ''' arguments, then closes the shared connection.
    ''' </summary>
    Sub Actualiza_EstadoDTERepetido(ByVal TipoDocto As String, ByVal NroDocto As String)
        Try
            Dim clase As New Conection.Conexion
            clase.Str_Conexion = _strConexion
            clase.Execute("Fact_DTE_Repetido ", "@Tpo_Docto = " & TipoDocto & " ,@Nro_Docto = " & NroDocto, _strConexion)
            If Not clase.getError = "" Then
                Throw New Exception(clase.getError)
            End If
            clase.CerrarConexion(_Conn)
        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de DTE: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Receipt counterpart of Actualiza_EstadoDTERepetido, using Fact_Boleta_Repetido with the same
    ''' parameters.
    ''' </summary>
    Sub Actualiza_EstadoBoletaRepetido(ByVal TipoDocto As String, ByVal NroDocto As String)
        Try
            Dim clase As New Conection.Conexion
            clase.Str_Conexion = _strConexion
            clase.Execute("Fact_Boleta_Repetido ", "@Tpo_Docto = " & TipoDocto & " ,@Nro_Docto = " & NroDocto, _strConexion)
            If Not clase.getError = "" Then
                Throw New Exception(clase.getError)
            End If
            clase.CerrarConexion(_Conn)
        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de DTE: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a missing directory one level at a time. For C:\A\B, the part C: is skipped because
    ''' it is not longer than the root C:\, and C:\A and C:\A\B are created when missing.
    ''' </summary>
    Sub VerificarDirectorios(ByVal str_Directorio As String)
        Try
            Dim Buff As String = ""

            If Not System.IO.Directory.Exists(str_Directorio) Then
                For rec As Integer = 0 To str_Directorio.Split("\").Length - 1
                    Buff = Buff & str_Directorio.Split("\")(rec)
                    If Buff.Length > System.IO.Path.GetPathRoot(str_Directorio).Length AndAlso Not System.IO.Directory.Exists(Buff) Then
                        System.IO.Directory.CreateDirectory(Buff)
                    End If
                    Buff = Buff & "\"
                Next
            End If
        Catch ex As Exception
            Throw New Exception("Error al verificar Directorio " & str_Directorio & "." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a timestamped line to a log file. The folder is named from the Fecha argument and
    ''' the file from the Metodo argument plus today's date, so when the processing date differs
    ''' from today the folder follows the former and the file name the latter. Any error is ignored,
    ''' so logging never interrupts processing.
    ''' </summary>
    Sub GuardarLog(ByVal Fecha As DateTime, ByVal Metodo As String, ByVal Mensaje As String)
        Try
            Dim Directorio As String
            Dim Archivo As String
            Dim mens As String = Format(Now, "dd/MM/yyyy HH:mm:ss") & vbTab & Mensaje

            Directorio = "C:\Facturacion\DOCTOS\" & Format(Fecha, "yyyyMMdd")
            VerificarDirectorios(Directorio)

            Archivo = Directorio & "\" & Metodo & "_" & Format(Now, "yyyyMMdd") & ".LOG"

            ' The True argument opens the file in append mode, so repeated runs add to the same
            ' daily file.
            Dim sw As StreamWriter = New StreamWriter(Archivo, True)

            ' Write to the file using StreamWriter class
            sw.WriteLine(mens)

            ' Close the file
            sw.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the error-notification recipient list from the first row's OPAR_VALOR, or sets it to
    ''' empty, and also overwrites Existe with the result.
    ''' </summary>
    Sub Buscar_Otros_Parametros(ByVal idParam As Integer)
        Try
            dsCorreoErrores.Clear()
            Dim clase As New Conection.Conexion
            clase.Str_Conexion = _strConexion
            _Conn = clase.AbrirConexion

            Dim strSQL As String

            strSQL = "Fact_Buscar_Otros_Parametros @Parametro=" & idParam

            Dim adp As New Data.OleDb.OleDbDataAdapter(strSQL, _Conn)

            adp.Fill(dsCorreoErrores)
            If dsCorreoErrores.Tables(0).Rows.Count > 0 Then
                _CorreosErrores = dsCorreoErrores.Tables(0).Rows(0)("OPAR_VALOR")
                _Existe = True
            Else
                _CorreosErrores = ""
                _Existe = False
            End If

            clase.CerrarConexion(_Conn)
            adp.Dispose()
            dsCorreoErrores.Dispose()

        Catch ex As Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New Exception("Error Busqueda de parametros: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the DTET_DESCRIPTION for a document type, or an empty string when no row matches. It
    ''' clears and reuses dsCorreoErrores.
    ''' </summary>
    Function buscarTipoDoc(ByVal TipoDoct As Integer) As String
        Dim nombdto As String = ""
        Try
            dsCorreoErrores.Clear()
            Dim clase As New Conection.Conexion
            clase.Str_Conexion = _strConexion
            _Conn = clase.AbrirConexion
            Dim strSQL As String

            strSQL = "Fact_TipoDocumentoXMLError @TPDocto= " & TipoDoct

            Dim adp As New Data.OleDb.OleDbDataAdapter(strSQL, _Conn)

            adp.Fill(dsCorreoErrores)
            If dsCorreoErrores.Tables(0).Rows.Count > 0 Then
                nombdto = dsCorreoErrores.Tables(0).Rows(0)("DTET_DESCRIPCION")
            End If

            clase.CerrarConexion(_Conn)
            adp.Dispose()
            dsCorreoErrores.Dispose()

            Return nombdto

        Catch ex As Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New Exception("Error Busqueda de parametros: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends the serialised mail record as one quoted literal, with single quotes doubled. Database
    ''' errors are rethrown with a fixed prefix that the readers write to their logs.
    ''' </summary>
    Private Sub GrabarCorreo(ByVal StrXML As String)

        Try

            Try
                Dim clase As New Conexion
                clase.Execute("Fact_Grabar_Correo ", "'" & Replace(StrXML, "'", "''") & "'", _strConexion)
                If Not clase.getError = "" Then
                    Throw New Exception(clase.getError)
                End If
            Catch ex As Exception
                Throw New Exception("Grabar Correo -. Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' LCE counterpart of Actualiza_EstadoLibro using LCE_Actualiza_EstadoLibro. On failure it
    ''' writes to two log files and shows a modal message box before rethrowing, so in an
    ''' interactive session processing waits until the box is dismissed.
    ''' </summary>
    Sub Actualiza_EstadoLibroLCE(ByVal trackId As String,
                          ByVal estado As String, ByVal mensaje As String, ByVal xmlstr As String)

        Dim NroEnvio As Integer = 0 '#RF001

        Try

            Dim strSQL As String
            Dim clase As New Conection.Conexion

            clase.Str_Conexion = _strConexion

            strSQL = "LCE_Actualiza_EstadoLibro "

            strSQL = strSQL & "@Estado=" & Convert.ToInt64(estado)
            strSQL = strSQL & ", @MsnError='" & Replace(mensaje, "'", "''") & "'"
            strSQL = strSQL & ", @Respuesta='" & Replace(xmlstr, "'", "''") & "'"

            strSQL = strSQL & ", @TrackID='" & Convert.ToInt64(trackId.ToString) & "'"

            clase.Execute(strSQL, "", _strConexion)
            If Not clase.getError = "" Then
                ' This entry goes to a file named after the procedure rather than after
                ' ArchivoLog.
                GuardarLog(_FechProc, "Error en LCE_Actualiza_EstadoLibro", clase.getError)
                Throw New Exception(clase.getError)
            End If

            clase.CerrarConexion(_Conn)

            dsLeerEmails.Dispose()


        Catch ex As Exception
            GuardarLog(_FechProc, _ArchivoLog, "Error al actualizar estado de envio: " & ex.Message)
            MsgBox("Error al actualizar estado de envio: " & ex.Message)
            Throw ex
        End Try
    End Sub

End Class
