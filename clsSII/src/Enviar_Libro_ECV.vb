' Uploads every record that the database returns for a given state and book type, then writes the
' returned track ID back to the database. A caller first sets the connection string, the two state
' codes, the book type, the certificate and its key, the three URLs, Pto and the two RUTs. It then
' calls Enviar and reads LOG for a per-record report. Enviar loads the rows with
' Fact_Buscar_Libros, and for each row it authenticates through ConexionSII, posts the signed XML
' with GetSocket.EnviarDocumento and calls Fact_Actualiza_TrackID_Libro. A failure on one row is
' logged and the loop goes on to the next.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.OleDb
Imports Conection
Imports clsDTOs

Public Class Enviar_Libro_ECV
    Private _TipoLibro As String
    Private _Periodo As String
    Private _STD_LIBRO_ENVIADO_SII As Int32
    Private _STD_LIBRO_GENERADO As Int32
    Private _ClaveCertificado As String = ""
    Private _Certificado As String = ""
    Private _urlSemilla As String = ""
    Private _LOG As String = ""
    Private _urlToken As String = ""
    Private _urlUPLOAD As String = ""
    Private _Pto As String = ""
    Private _RUTEnvia As String = ""
    Private _RutEmpresa As String = ""
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Private dsLibro As New DataSet

    WriteOnly Property Tipo_Libro() As String
        Set(ByVal value As String)
            _TipoLibro = value
        End Set
    End Property

    WriteOnly Property ClaveCertificado() As String
        Set(ByVal value As String)
            _ClaveCertificado = value
        End Set
    End Property

    Property Certificado() As String
        Get
            Return _Certificado
        End Get
        Set(ByVal value As String)
            _Certificado = value
        End Set
    End Property

    WriteOnly Property strConexion() As String
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property

    WriteOnly Property STD_LIBRO_ENVIADO_SII() As Int32
        Set(ByVal value As Int32)
            _STD_LIBRO_ENVIADO_SII = value
        End Set
    End Property

    WriteOnly Property STD_LIBRO_GENERADO() As Int32
        Set(ByVal value As Int32)
            _STD_LIBRO_GENERADO = value
        End Set
    End Property
    WriteOnly Property urlToken() As String
        Set(ByVal value As String)
            _urlToken = value
        End Set
    End Property
    WriteOnly Property urlSemilla() As String
        Set(ByVal value As String)
            _urlSemilla = value
        End Set
    End Property

    WriteOnly Property urlUPLOAD() As String
        Set(ByVal value As String)
            _urlUPLOAD = value
        End Set
    End Property
    ''' <summary>
    ''' Set as Int32 but kept in a String field; with Option Strict Off the number becomes its text,
    ''' so 10 is stored and passed on as "10".
    ''' </summary>
    WriteOnly Property Pto() As Int32
        Set(ByVal value As Int32)
            _Pto = value
        End Set
    End Property
    WriteOnly Property RUTEnvia() As String
        Set(ByVal value As String)
            _RUTEnvia = value
        End Set
    End Property
    WriteOnly Property RutEmpresa() As String
        Set(ByVal value As String)
            _RutEmpresa = value
        End Set
    End Property
    ''' <summary>
    ''' Enviar only appends to LOG and never clears it, so repeated calls on one instance accumulate
    ''' their messages.
    ''' </summary>
    Property LOG() As String
        Get
            Return (_LOG)
        End Get
        Set(ByVal value As String)
            _LOG = value
        End Set
    End Property

    Public Sub Enviar()
        Try
            Dim objConn As New Conexion

            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion

            ' The book type is embedded in the command text with each single quote doubled so the
            ' literal stays closed: a type of O'X becomes @LipoLibro='O''X'. The state code is
            ' numeric and is added unquoted.
            Dim daLibro As OleDbDataAdapter = _
            New OleDbDataAdapter("Fact_Buscar_Libros @Estado=" & _STD_LIBRO_GENERADO & ", @LipoLibro='" & Replace(_TipoLibro, "'", "''") & "'", _Conn)

            dsLibro.Clear()
            ' The connection is closed right after Fill, even if Fill throws; rows are then worked
            ' from the in-memory DataSet, and the later update is given the connection string
            ' rather than _Conn.
            Try
                daLibro.Fill(dsLibro)
            Finally
                objConn.CerrarConexion(_Conn)
            End Try

            Dim drLibro As DataRow

            ' If the query returns no rows, the loop does nothing and LOG is left unchanged.
            For Each drLibro In dsLibro.Tables(0).Rows
                Try
                    Dim Token As String = ""
                    Dim IdEnvio As Long = 0

                    Dim objSII As New ConexionSII

                    ' A new token is requested for every row rather than once per call, and a
                    ' failed authentication only marks that row as not sent.
                    Token = objSII.AutentificaSII(_urlSemilla, _urlToken, _ClaveCertificado, _Certificado)

                    ' The signed XML column is passed as is, with False as the last argument,
                    ' while the LCE sender passes True.
                    IdEnvio = GetSocket.EnviarDocumento(_urlUPLOAD, _Pto, Token, _RUTEnvia, _RutEmpresa, drLibro("LXML_XML_Firmado"), False)

                    Dim msn As String = " enviado "

                    ' The update has its own Try so that a database failure after a successful
                    ' upload still logs the row as sent, with the problem text appended, instead
                    ' of as not sent.
                    Try
                        'Actuaizar Libro con el TrackID de Envio
                        Dim str As String = ""

                        ' For correlativo 7, track ID 12345 and state codes 2 and 3 this builds
                        ' Fact_Actualiza_TrackID_Libro  @Correlativo=7, @TrackID='12345',
                        ' @Estado=2, @Estado_Envio=3; only the track ID is quoted.
                        str = "Fact_Actualiza_TrackID_Libro "
                        str = str & " @Correlativo=" & drLibro("LIBR_Correlativo")
                        str = str & ", @TrackID='" & IdEnvio & "'"
                        str = str & ", @Estado=" & _STD_LIBRO_GENERADO
                        str = str & ", @Estado_Envio=" & _STD_LIBRO_ENVIADO_SII

                        objConn.Execute(str, "", _strConexion)


                        ' Text left in getError is turned into an exception so that it reaches the
                        ' same Catch as a thrown error.
                        If objConn.getError <> "" Then
                            Throw New Exception(objConn.getError)
                        End If

                    Catch exc As Exception
                        msn = msn & "." & vbCrLf & "Sin embargo se encontro el siguiente problema al actualizar la Base de Datos." & vbCrLf & exc.Message
                    End Try


                    LOG = LOG & vbCrLf & "Libro de " & drLibro("LIBR_Tipo_Operacion") & msn & vbCrLf & "(TRACK-ID Envio: " & IdEnvio & ")"

                Catch ex As Exception
                    LOG = LOG & vbCrLf & "Libro de " & drLibro("LIBR_Tipo_Operacion") & " NO enviado " & vbCrLf & ex.Message
                End Try
            Next

            daLibro.Dispose()
            dsLibro.Dispose()
        Catch exp As Exception
            Throw New Exception(exp.Message)
        End Try
    End Sub
End Class
