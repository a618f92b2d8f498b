' Queries the status of sent documents by their stored track IDs and writes the result back to the
' database. Procesa_consultaEnvioDTE drives the flow. Buscar fills dsDocumentos with rows in the
' sent state. For each row the track ID is copied into _trackid, ConsultaEnvio authenticates and
' calls the status web service, and the returned XML decides which state codes
' Actualiza_Estado_EnvioDTE and Actualiza_EstadoDTE write through stored procedures. Every step
' reads the connection string, URLs, certificate, key, Rut, DV, STD_ codes, FechProc and Metodo
' from fields, so all must be set first.
Option Compare Text

Imports Conection
Imports System.Xml

Public Class Consulta_EnvioSII

    ''' <summary>
    ''' _urlSemilla and _urlToken go to ConexionSII.AutentificaSII to obtain a token, and
    ''' _urlConsultaSII becomes the web service Url on every query.
    ''' </summary>
    Private _urlSemilla As String = ""
    Private _urlToken As String = ""
    Private _urlConsultaSII As String = ""
    ''' <summary>
    ''' _claveCert holds the key in encrypted form, and ConsultaEnvio decrypts it through
    ''' Criptografia just before authenticating.
    ''' </summary>
    Private _certificado As String = ""
    Private _claveCert As String = ""
    Private _strConexion As String = Nothing
    Public dsConsultaEnvioSII As New DataSet
    Private _rut As String = ""
    Private _dv As String = ""
    ''' <summary>
    ''' _trackid is shared state: the processing loop overwrites it for each row and ConsultaEnvio
    ''' reads it through TrackID, so each query targets the row currently being handled.
    ''' </summary>
    Private _trackid As String = ""
    'Variables a utilizar
    Public DirLogs As String
    ''' <summary>
    ''' Metodo is used as the log file name by most GuardarLog calls in this class.
    ''' </summary>
    Public Metodo As String
    ''' <summary>
    ''' _Conn holds the connection Buscar opens, kept in a field so its error handler can close it.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
    Public dsOtrosParametros As New DataSet

    ''' <summary>
    ''' Each Buscar call refills dsDocumentos; Procesa_consultaEnvioDTE reads its first table and
    ''' expects an XMLE_Track_ID column there.
    ''' </summary>
    Public dsDocumentos As DataSet = New DataSet
    Private _STD_DTE_ACEPTADO_SII As Integer
    Private _STD_DTE_ENVIADO_SII As Integer
    Private _STD_DTE_RECHAZADO_SII As Integer
    Private _STD_DTE_ACEPTADO_REPAROS_SII As Integer
    Private _STD_ENVIO_VALIDADO_SII As Integer
    Private _STD_ENVIO_RECHAZADO_SII As Integer
    Private _STD_ENVIO_ENVIADO_SII As Integer
    Private _STD_ENVIO_ACEPTADO_REPAROS_SII As Integer
    Private _STD_LIBRO_ACEPTADO_SII As Integer
    Private _STD_LIBRO_RECHAZADO_SII As Integer
    Private _STD_LIBRO_ACEPTADO_REPAROS_SII As Integer

    ''' <summary>
    ''' _ArchivoLog serves as the log file name only when an unknown status is logged; the other log
    ''' calls use Metodo.
    ''' </summary>
    Private _ArchivoLog As String

    ''' <summary>
    ''' _FechProc picks the dated log folder and is also written into the log at the start of a run.
    ''' </summary>
    Private _FechProc As DateTime

    Public WriteOnly Property ArchivoLog As String
        Set(ByVal value As String)
            _ArchivoLog = value
        End Set
    End Property

    Public WriteOnly Property FechProc As DateTime
        Set(ByVal value As DateTime)
            _FechProc = value
        End Set
    End Property


    Public Property STD_ENVIO_VALIDADO_SII As Integer
        Get
            Return _STD_ENVIO_VALIDADO_SII
        End Get
        Set(ByVal value As Integer)
            _STD_ENVIO_VALIDADO_SII = value
        End Set
    End Property


    Public Property STD_ENVIO_RECHAZADO_SII As Integer
        Get
            Return _STD_ENVIO_RECHAZADO_SII
        End Get
        Set(ByVal value As Integer)
            _STD_ENVIO_RECHAZADO_SII = value
        End Set
    End Property


    Public Property STD_DTE_RECHAZADO_SII As Integer
        Get
            Return _STD_DTE_RECHAZADO_SII
        End Get
        Set(ByVal value As Integer)
            _STD_DTE_RECHAZADO_SII = value
        End Set
    End Property


    Public Property STD_DTE_ACEPTADO_REPAROS_SII As Integer
        Get
            Return _STD_DTE_ACEPTADO_REPAROS_SII
        End Get
        Set(ByVal value As Integer)
            _STD_DTE_ACEPTADO_REPAROS_SII = value
        End Set
    End Property


    Public Property STD_ENVIO_ENVIADO_SII As Integer
        Get
            Return _STD_ENVIO_ENVIADO_SII
        End Get
        Set(ByVal value As Integer)
            _STD_ENVIO_ENVIADO_SII = value
        End Set
    End Property


    Public Property STD_ENVIO_ACEPTADO_REPAROS_SII As Integer
        Get
            Return _STD_ENVIO_ACEPTADO_REPAROS_SII
        End Get
        Set(ByVal value As Integer)
            _STD_ENVIO_ACEPTADO_REPAROS_SII = value
        End Set
    End Property


    Public Property STD_DTE_ENVIADO_SII As Integer
        Get
            Return _STD_DTE_ENVIADO_SII
        End Get
        Set(ByVal value As Integer)
            _STD_DTE_ENVIADO_SII = value
        End Set
    End Property


    Public Property STD_LIBRO_ACEPTADO_SII As Integer
        Get
            Return _STD_LIBRO_ACEPTADO_SII
        End Get
        Set(ByVal value As Integer)
            _STD_LIBRO_ACEPTADO_SII = value
        End Set
    End Property


    Public Property STD_LIBRO_RECHAZADO_SII As Integer
        Get
            Return _STD_LIBRO_RECHAZADO_SII
        End Get
        Set(ByVal value As Integer)
            _STD_LIBRO_RECHAZADO_SII = value
        End Set
    End Property


    Public Property STD_LIBRO_ACEPTADO_REPAROS_SII As Integer
        Get
            Return _STD_LIBRO_ACEPTADO_REPAROS_SII
        End Get
        Set(ByVal value As Integer)
            _STD_LIBRO_ACEPTADO_REPAROS_SII = value
        End Set
    End Property


    Public Property STD_DTE_ACEPTADO_SII As Integer
        Get
            Return _STD_DTE_ACEPTADO_SII
        End Get
        Set(ByVal value As Integer)
            _STD_DTE_ACEPTADO_SII = value
        End Set
    End Property


    Public Property TrackID() As String
        Get
            Return _trackid
        End Get
        Set(ByVal value As String)
            _trackid = value
        End Set
    End Property


    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property


    Public WriteOnly Property UrlSemilla() As String
        Set(ByVal value As String)
            _urlSemilla = value
        End Set
    End Property

    Public WriteOnly Property UrlToken() As String
        Set(ByVal value As String)
            _urlToken = value
        End Set
    End Property

    Public WriteOnly Property UrlConsultaSII() As String
        Set(ByVal value As String)
            _urlConsultaSII = value
        End Set
    End Property

    Public WriteOnly Property Certificado() As String
        Set(ByVal value As String)
            _certificado = value
        End Set
    End Property

    Public WriteOnly Property ClaveCert() As String
        Set(ByVal value As String)
            _claveCert = value
        End Set
    End Property

    Public WriteOnly Property Rut() As String
        Set(ByVal value As String)
            _rut = value
        End Set
    End Property

    Public WriteOnly Property DV() As String
        Set(ByVal value As String)
            _dv = value
        End Set
    End Property


    ''' <summary>
    ''' Authenticates anew on each call: the decrypted key and the certificate go to AutentificaSII
    ''' with the seed and token URLs, and the returned token is passed with Rut, DV and the current
    ''' TrackID to getEstUp, whose raw XML string is returned.
    ''' </summary>
    Public Function ConsultaEnvio() As String
        Try

            Dim Ws As wsConsultaEnvioSII.QueryEstUpService = New wsConsultaEnvioSII.QueryEstUpService()
            Dim aut As ConexionSII = New ConexionSII()
            Dim crip As New Criptografia

            Dim token As String

            crip.Dato_Encriptado = _claveCert

            token = aut.AutentificaSII(_urlSemilla, _urlToken, crip.Dato_DesEncriptado, _certificado)

            ' The Url is set on every call, so a change to UrlConsultaSII takes effect on the next
            ' query.
            Ws.Url = _urlConsultaSII

            Return Ws.getEstUp(_rut, _dv, Me.TrackID, token)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Errors inside a row are logged under Metodo and the loop moves on to the next row; only
    ''' failures outside the loop, such as in Buscar, are both logged and rethrown.
    ''' </summary>
    Public Sub Procesa_consultaEnvioDTE()
        Try
            Dim RowA As DataRow
            Dim estadoDTE As String
            Dim respuestaxml As String
            Dim docxml As XmlDocument

            Buscar(_STD_DTE_ENVIADO_SII)
            ' An empty result skips processing without writing anything to the log.
            If dsDocumentos.Tables.Item(0).Rows.Count > 0 Then
                GuardarLog(_FechProc, Metodo,
                                  "Documentos a Procesar  " & dsDocumentos.Tables.Item(0).Rows.Count)
                GuardarLog(_FechProc, Metodo, "Fecha" & _FechProc)
                For Each RowA In dsDocumentos.Tables.Item(0).Rows
                    Try
                        _trackid = RowA("XMLE_Track_ID")
                        ' A fresh document and cleared strings for each row keep nothing from the
                        ' previous row's response in play.
                        docxml = New XmlDocument
                        respuestaxml = ""
                        estadoDTE = ""
                        respuestaxml = ConsultaEnvio()
                        ' Stripping the SII: prefix, case-insensitively through vbTextCompare,
                        ' lets the plain XPath paths below match without a namespace manager; for
                        ' example <SII:RESPUESTA> becomes <RESPUESTA>.
                        respuestaxml = Replace$(respuestaxml, "SII:", "", , , vbTextCompare)
                        docxml.LoadXml(respuestaxml)
                        ' If one of these paths is absent, SelectSingleNode returns Nothing and
                        ' reading InnerText raises an exception, which the per-row handler logs.
                        If Not IsNothing(docxml.SelectSingleNode("RESPUESTA/RESP_BODY").InnerText) Then
                            If Not IsNothing(docxml.SelectSingleNode("RESPUESTA/RESP_BODY/INFORMADOS").InnerText) Then
                                ' InnerText is converted to a number for the comparison with 1, so
                                ' "1" passes, "2" reaches the too-many-documents error, and
                                ' non-numeric text raises a conversion error.
                                If docxml.SelectSingleNode("RESPUESTA/RESP_BODY/INFORMADOS").InnerText = 1 Then
                                    estadoDTE = docxml.SelectSingleNode("RESPUESTA/RESP_HDR/ESTADO").InnerText
                                    ' RSC, RCT and RFR are mapped to the rejected states for both
                                    ' the send and its document; Option Compare Text makes these
                                    ' comparisons case-insensitive.
                                    If estadoDTE = "RSC" Or estadoDTE = "RCT" Or estadoDTE = "RFR" Then
                                        Actualiza_Estado_EnvioDTE(_trackid, _STD_ENVIO_RECHAZADO_SII, respuestaxml, _STD_ENVIO_ENVIADO_SII)
                                        Actualiza_EstadoDTE(_trackid, _STD_DTE_RECHAZADO_SII, _STD_DTE_ENVIADO_SII)
                                    ElseIf estadoDTE = "EPR" Then
                                        ' For EPR the send becomes validated, and the ACEPTADOS,
                                        ' REPAROS and RECHAZADOS counters are then checked in that
                                        ' order to choose the document's state.
                                        Actualiza_Estado_EnvioDTE(_trackid, _STD_ENVIO_VALIDADO_SII, respuestaxml, _STD_ENVIO_ENVIADO_SII)
                                        If Not IsNothing(docxml.SelectSingleNode("RESPUESTA/RESP_BODY/ACEPTADOS").InnerText) Then
                                            If docxml.SelectSingleNode("RESPUESTA/RESP_BODY/ACEPTADOS").InnerText = 1 Then
                                                Actualiza_EstadoDTE(_trackid, _STD_DTE_ACEPTADO_SII, _STD_DTE_ENVIADO_SII)
                                            End If
                                        End If
                                        If Not IsNothing(docxml.SelectSingleNode("RESPUESTA/RESP_BODY/REPAROS").InnerText) Then
                                            If docxml.SelectSingleNode("RESPUESTA/RESP_BODY/REPAROS").InnerText = 1 Then
                                                Actualiza_EstadoDTE(_trackid, _STD_DTE_ACEPTADO_REPAROS_SII, _STD_DTE_ENVIADO_SII)
                                            End If
                                        End If
                                        If Not IsNothing(docxml.SelectSingleNode("RESPUESTA/RESP_BODY/RECHAZADOS").InnerText) Then
                                            If docxml.SelectSingleNode("RESPUESTA/RESP_BODY/RECHAZADOS").InnerText = 1 Then
                                                Actualiza_EstadoDTE(_trackid, _STD_DTE_RECHAZADO_SII, _STD_DTE_ENVIADO_SII)
                                            End If
                                        End If
                                    Else
                                        ' Any other status is written to the _ArchivoLog file and
                                        ' then raised, so the per-row handler logs it a second
                                        ' time under Metodo.
                                        GuardarLog(_FechProc, _ArchivoLog,
                                                   String.Concat("Error, Estado de archivo recibido desde siidte@sii.cl, desconocido. Estado= ",
                                                                 docxml.SelectSingleNode("RESPUESTA/RESP_HDR/ESTADO").InnerText))
                                        Throw New Exception("Error, estado de archivo recibido desde siidte@sii.cl, desconocido. Estado= " _
                                                            & docxml.SelectSingleNode("RESPUESTA/RESP_HDR/ESTADO").InnerText)
                                    End If
                                Else
                                    ' Reached when INFORMADOS is numeric but not 1, for example 0
                                    ' or 3.
                                    Throw New Exception("Error, Demasiados documentos en el envio para prosesar")
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        GuardarLog(_FechProc, Metodo, ex.Message)
                    End Try
                Next
            End If
        Catch ex As Exception
            GuardarLog(_FechProc, Metodo, ex.Message)
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one line, the current time as dd/MM/yyyy HH:mm:ss, a tab and Mensaje, to
    ''' C:\Facturacion\DOCTOS\&lt;Fecha as yyyyMMdd&gt;\&lt;Metodo&gt;.LOG, creating the folders
    ''' first. Fecha picks only the folder; the timestamp is always Now. Any failure is swallowed,
    ''' so logging never interrupts processing.
    ''' </summary>
    Public Sub GuardarLog(ByVal Fecha As DateTime, ByVal Metodo As String, ByVal Mensaje As String)
        Dim strLOG As String
        Dim strDoc As String
        Dim Registro As System.IO.StreamWriter
        Dim str_Texto As String = Format(Now, "dd/MM/yyyy HH:mm:ss") & Chr(9) + Mensaje

        Try
            strLOG = "C:\Facturacion\DOCTOS\" & Format(Fecha, "yyyyMMdd")
            VerificarDirectorios(strLOG)
            strDoc = strLOG & "\" & Metodo & ".LOG"
            ' True opens the file in append mode and creates it if it is absent.
            Registro = New System.IO.StreamWriter(strDoc, True)
            Registro.WriteLine(str_Texto)
            Registro.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates each missing level of the path below its root in turn. For example, "C:\A\B"
    ''' checks "C:\A", then "C:\A\B".
    ''' </summary>
    Public Sub VerificarDirectorios(ByVal str_Directorio As String)
        Dim var_Sub As Integer
        Dim var_Dir As String
        Try
            var_Dir = ""
            If Not System.IO.Directory.Exists(str_Directorio) Then
                For var_Sub = 0 To str_Directorio.Split("\").Length - 1
                    var_Dir = var_Dir + str_Directorio.Split("\")(var_Sub)
                    ' The root is skipped by length: for "C:\A\B" the first segment "C:" has
                    ' length 2, not more than the 3 of the root "C:\", so no attempt is made to
                    ' create the drive.
                    If var_Dir.Length > System.IO.Path.GetPathRoot(str_Directorio).Length AndAlso Not System.IO.Directory.Exists(var_Dir) Then
                        System.IO.Directory.CreateDirectory(var_Dir)
                    End If
                    ' The separator is added after the check, so each level is tested without one.
                    var_Dir = var_Dir + "\"
                    'Concatena    
                Next
            End If
        Catch e As Exception
            ' The directory is named in the rethrown message; GuardarLog swallows it anyway.
            Throw New Exception("Error al verificar Directorio " + str_Directorio + "." & vbCrLf & vbCrLf + e.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the command text for Fact_Actualiza_Estado_EnvioDTEWS with the new state, the
    ''' response XML and the track ID, and runs it through Conexion. A non-empty getError becomes an
    ''' exception prefixed with the send-state message.
    ''' </summary>
    Public Function Actualiza_Estado_EnvioDTE(ByVal trackId As String, ByVal estado As String, ByVal xmlstr As String, ByVal xmlEstado As String) As Integer
        Dim numero As Integer = 0
        Dim tr As String = trackId.ToString()
        Try
            Dim ctlConexion As Conexion
            Dim StrCmd As String = "Fact_Actualiza_Estado_EnvioDTEWS"
            ctlConexion = New Conexion()
            ctlConexion.Str_Conexion = _strConexion
            ' estado and xmlEstado go in unquoted, so they must be numeric; callers pass the
            ' Integer STD_ codes, which convert implicitly to String.
            StrCmd = StrCmd & " @Estado=" & estado
            ' The sequences =0A= and 3D are removed, then single quotes are doubled so the text
            ' stays inside its quoted literal; for example a'b is sent as 'a''b'.
            StrCmd = StrCmd & ", @Respuesta='" & xmlstr.ToString().Replace("=0A=", "").Replace("3D", "").Replace("'", "''") & "'"
            StrCmd = StrCmd & ", @TrackID='" & trackId.Replace("'", "''") & "'"
            StrCmd = StrCmd & ", @XMLEstado=" & xmlEstado

            ctlConexion.Execute(StrCmd, "", _strConexion)
            If ctlConexion.getError <> "" Then
                Throw New Exception(ctlConexion.getError)
            End If
            Return numero
        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de envio: " + ex.Message.ToString())
        End Try
    End Function

    Public Sub Actualiza_EstadoDTE(ByVal trackID As String, ByVal estado As String, ByVal XmlEstado As String)
        Try
            Dim Conn As Conexion
            Dim strCmd As String = "Fact_Actualiza_EstadoDTE "
            Conn = New Conexion
            Conn.Str_Conexion = _strConexion
            strCmd = strCmd & "@Estado=" & estado
            strCmd = strCmd & ", @NroEnvio='" & trackID.ToString().Replace("'", "''") & "'"
            strCmd = strCmd & ", @XMLEstado=" & XmlEstado
            Conn.Execute(strCmd, "", _strConexion)
            If Conn.getError <> "" Then
                Throw New Exception(Conn.getError)
            End If
            Throw New Exception("Actualizacion de xmldte Exitosa, Condición. TrackID: " & trackID & " XMLD_Estado: " & XmlEstado)
        Catch ex As Exception
            Throw New Exception("Error al actualizar estado de DTE: " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the contents of dsDocumentos with the rows Fact_Buscar_Doctos_EnviadosSII returns
    ''' for the given state, opening and closing the connection around the fill. On failure the
    ''' connection kept in _Conn is closed before the exception is rethrown.
    ''' </summary>
    Public Sub Buscar(ByVal estado As String)
        Dim Da As OleDb.OleDbDataAdapter
        Dim Cn As Conexion

        Try
            ' Clear removes the rows of the previous search, so the loop never handles them again.
            dsDocumentos.Clear()
            Cn = New Conexion()
            Cn.Str_Conexion = _strConexion

            _Conn = Cn.AbrirConexion()


            Da = New System.Data.OleDb.OleDbDataAdapter("Fact_Buscar_Doctos_EnviadosSII @Estado=" & estado, _Conn)
            Da.Fill(dsDocumentos)
            Cn.CerrarConexion(_Conn)
            Da.Dispose()
            dsDocumentos.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
