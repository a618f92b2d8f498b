' Sends one database command named Ejecuta_Java over OLE DB. Its single quoted argument is built
' from the batch file path, optionally the CAF file path, and the issuer RUT. Callers set
' strConexion and these properties, then call Carga_CAF or EjecutarJAVA. Returned rows go into the
' public dsResultado, and every error is rethrown as a plain Exception.
Option Compare Text
Imports System.Data.OleDb
''' <summary>
''' Esta clase se utiliza para ejecutar programas JAVA desde acá.
''' </summary>
Public Class Ejecuta_JAVA
    Private _RutCliente As String = ""
    Private _ArchivoCAF As String = ""
    Private _ArchivoBAT As String = ""
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Holds only the latest connection: each call opens a fresh one through Conection.Conexion and
    ''' closes it before returning.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' It is never cleared here, so rows from repeated calls can accumulate in the same DataSet.
    ''' </summary>
    Public dsResultado As New DataSet
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    Public Property RutCliente() As String
        Get
            RutCliente = _RutCliente
        End Get
        Set(ByVal Value As String)
            _RutCliente = Value
        End Set
    End Property
    Public Property ArchivoCAF() As String
        Get
            ArchivoCAF = _ArchivoCAF
        End Get
        Set(ByVal Value As String)
            _ArchivoCAF = Value
        End Set
    End Property
    Public Property ArchivoBAT() As String
        Get
            ArchivoBAT = _ArchivoBAT
        End Get
        Set(ByVal Value As String)
            _ArchivoBAT = Value
        End Set
    End Property
    Public Sub Carga_CAF()
        Try
            Dim Error_Cap As String = ""
            ' Each missing value adds its own line, so the thrown message lists all problems at
            ' once; ArchivoBAT is not checked.
            If _RutCliente = "" Then Error_Cap += "- No se ha especificado el RUT del contribuyente Emisor." & vbCrLf
            If _ArchivoCAF = "" Then Error_Cap += "- No se ha especificado el archivo CAF." & vbCrLf
            If Error_Cap = "" Then
                Dim Conexion_BD As New Conection.Conexion
                Conexion_BD.Str_Conexion = _strConexion
                _Conn = Conexion_BD.AbrirConexion
                Dim stf_concat As String = ""
                ' The argument order is batch file, CAF file, RUT, separated by spaces; e.g.
                ' x.bat, c.xml, 11 gives Ejecuta_Java  'x.bat c.xml 11'. Embedded single quotes
                ' are doubled so the argument stays one literal.
                stf_concat = _ArchivoBAT & " " & _ArchivoCAF & " " & _RutCliente
                Dim dadPregunta As New OleDbDataAdapter("Ejecuta_Java  '" & Replace(stf_concat, "'", "''") & "'", _Conn)
                Try
                    dadPregunta.Fill(dsResultado)
                Finally
                    Conexion_BD.CerrarConexion(_Conn)
                End Try


                dadPregunta.Dispose()
                dsResultado.Dispose()
            Else
                Throw New Exception(Error_Cap)
            End If
        Catch ex As Exception
            ' Rewrapping keeps only the message, including the validation text, so the original
            ' exception type is lost to callers.
            Throw New Exception(ex.Message)
        End Try
    End Sub
    Public Sub EjecutarJAVA()
        Try
            Dim Error_Cap As String = ""
            If _RutCliente = "" Then Error_Cap += "- No se ha especificado el RUT del contribuyente Emisor." & vbCrLf
            If Error_Cap = "" Then
                Dim Conexion_BD As New Conection.Conexion
                Conexion_BD.Str_Conexion = _strConexion
                _Conn = Conexion_BD.AbrirConexion
                Dim stf_concat As String = ""
                ' This is the same command as Carga_CAF without the CAF path, e.g. 'x.bat 11'.
                stf_concat = _ArchivoBAT & " " & _RutCliente
                Dim dadPregunta As New OleDbDataAdapter("Ejecuta_Java  '" & Replace(stf_concat, "'", "''") & "'", _Conn)
                Try
                    dadPregunta.Fill(dsResultado)
                Finally
                    Conexion_BD.CerrarConexion(_Conn)
                End Try


                dadPregunta.Dispose()
                dsResultado.Dispose()
            Else
                Throw New Exception(Error_Cap)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
