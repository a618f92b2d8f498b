Imports System.Data.OleDb

''' <summary>
''' Opens and closes the OLE DB connection to the suite's SQL Server database and runs stored
''' procedures. Failures are not thrown: they are kept in getError for the caller to check.
''' </summary>
Public Class Conexion
    Private _Str_Conexion As String = ""
    Private _Error As String = ""
    Private _Conexion_Exitosa As Boolean = False

    Public Property Str_Conexion() As String
        Get
            Return _Str_Conexion
        End Get
        Set(ByVal value As String)
            _Str_Conexion = value
        End Set
    End Property

    Public ReadOnly Property getError() As String
        Get
            Return _Error
        End Get
    End Property

    Public ReadOnly Property Conexion_Exitosa() As Boolean
        Get
            Return _Conexion_Exitosa
        End Get
    End Property

    Public Function AbrirConexion() As OleDbConnection
        Dim conn As OleDbConnection = Nothing
        _Error = ""
        _Conexion_Exitosa = False
        Try
            conn = New OleDbConnection(_Str_Conexion)
            conn.Open()
            _Conexion_Exitosa = True
        Catch ex As Exception
            _Error = "No es posible conectarse a la Base de Datos." & vbCrLf & ex.Message
        End Try
        Return conn
    End Function

    ' True when the connection ends up closed (or there was none).
    Public Function CerrarConexion(ByVal conn As OleDbConnection) As Boolean
        Try
            If conn IsNot Nothing AndAlso conn.State <> ConnectionState.Closed Then conn.Close()
            Return True
        Catch ex As Exception
            _Error = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs a stored procedure: its name, then its arguments as the callers write them
    ''' ("" when the name already holds them), on the given connection string.
    ''' </summary>
    Public Sub Execute(ByVal Procedimiento As String, ByVal Parametros As String, ByVal strConexion As String)
        _Str_Conexion = strConexion
        Dim conn As OleDbConnection = AbrirConexion()
        If Not _Conexion_Exitosa Then Exit Sub
        Try
            Using comando As New OleDbCommand(Trim(Procedimiento & " " & Parametros), conn)
                comando.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            _Error = ex.Message
        Finally
            CerrarConexion(conn)
        End Try
    End Sub

    ''' <summary>As Execute, filling Datos with the rows the command returns.</summary>
    Public Sub Execute(ByVal Procedimiento As String, ByVal Parametros As String, ByVal strConexion As String, ByRef Datos As System.Data.DataSet)
        _Str_Conexion = strConexion
        Dim conn As OleDbConnection = AbrirConexion()
        If Not _Conexion_Exitosa Then Exit Sub
        Try
            Using adaptador As New OleDbDataAdapter(Trim(Procedimiento & " " & Parametros), conn)
                adaptador.Fill(Datos)
            End Using
        Catch ex As Exception
            _Error = ex.Message
        Finally
            CerrarConexion(conn)
        End Try
    End Sub
End Class
