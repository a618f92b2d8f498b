' Uploads every record that the database returns for a given state and book type, then stores the
' returned track ID. It works like the ECV sender, but reads rows with LCE_Buscar_Libros and takes
' the XML from the Base64 column LXML_XML. That column is decoded to bytes and read as ISO-8859-1
' text before upload, and EnviarDocumento gets True as its last argument. A caller sets the
' properties, calls Enviar, then reads LOG; a failure on one row is logged and the loop goes on.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.OleDb
Imports Conection
Imports System.Text
Imports System.IO
Imports clsDTOs
Imports System.Linq

Public Class Enviar_Libro_LCE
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
    ''' Stored in a String field, so with Option Strict Off a value of 10 is kept and passed on as
    ''' "10".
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
    ''' Enviar only appends to LOG and never resets it, so messages from repeated calls on one
    ''' instance pile up.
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

            ' Single quotes in the book type are doubled to keep the literal closed, so O'X is
            ' sent as 'O''X'; the state code is added unquoted.
            Dim daLibro As OleDbDataAdapter = _
            New OleDbDataAdapter("LCE_Buscar_Libros @Estado=" & _STD_LIBRO_GENERADO & ", @LipoLibro='" & Replace(_TipoLibro, "'", "''") & "'", _Conn)

            dsLibro.Clear()
            ' The connection is closed as soon as Fill ends, whether it succeeds or throws, and
            ' the rows are then processed from memory.
            Try
                daLibro.Fill(dsLibro)
            Finally
                objConn.CerrarConexion(_Conn)
            End Try

            Dim drLibro As DataRow

            For Each drLibro In dsLibro.Tables(0).Rows
                Try
                    Dim Token As String = ""
                    Dim IdEnvio As Long = 0

                    Dim objSII As New ConexionSII

                    ' A token is fetched for every row, and if authentication fails only this row
                    ' is logged as not sent.
                    Token = objSII.AutentificaSII(_urlSemilla, _urlToken, _ClaveCertificado, _Certificado)

                    Dim stream As New MemoryStream
                    ' An invalid Base64 value throws FormatException here, which logs this row as
                    ' not sent; an empty value gives zero bytes and an empty XML string.
                    Dim arrImage As Byte() = Convert.FromBase64String(drLibro("LXML_XML"))
                    ' Count here is the LINQ extension on the array and equals its length, so the
                    ' whole decoded buffer is written.
                    Dim result As Integer = arrImage.Count
                    stream.Write(arrImage, 0, result)
                    Dim xmlData As String
                    stream.Position = 0
                    ' Position is reset first so that the reader starts at byte 0. ISO-8859-1 maps
                    ' each byte to one character, so byte 0xE1 reads as á; the same bytes read as
                    ' UTF-8 would give different text.
                    Using reader As New StreamReader(stream, System.Text.Encoding.GetEncoding("ISO-8859-1"))
                        xmlData = reader.ReadToEnd()
                    End Using

                    ' The decoded text is uploaded with True as the last argument, where the ECV
                    ' sender passes the signed column with False.
                    IdEnvio = GetSocket.EnviarDocumento(_urlUPLOAD, _Pto, Token, _RUTEnvia, _RutEmpresa, xmlData, True)

                    Dim msn As String = " enviado "

                    ' A database failure after a successful upload keeps the row logged as sent,
                    ' with the error appended, because this Try is separate from the row's outer
                    ' one.
                    Try
                        'Actuaizar Libro con el TrackID de Envio
                        Dim str As String = ""

                        ' For correlativo 7 and track ID 12345 the command ends with
                        ' @Correlativo=7, @TrackID='12345' followed by both state codes; only the
                        ' track ID is quoted.
                        str = "LCE_Actualiza_TrackID_Libro "
                        str = str & " @Correlativo=" & drLibro("LIBR_Correlativo")
                        str = str & ", @TrackID='" & IdEnvio & "'"
                        str = str & ", @Estado=" & _STD_LIBRO_GENERADO
                        str = str & ", @Estado_Envio=" & _STD_LIBRO_ENVIADO_SII

                        objConn.Execute(str, "", _strConexion)


                        ' Text left in getError becomes an exception so that it is reported by the
                        ' Catch below.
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
