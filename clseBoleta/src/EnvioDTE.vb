' Loads into the public dataset _dsEnvioDTE the rows that the stored procedure
' Fact_Buscar_Envio_DTE returns. It opens and closes the connection through Conection.Conexion, so
' strConexion must be set before Buscar_Envios is called.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Conection

Public Class EnvioDTE
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public _dsEnvioDTE As New DataSet

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    Public Sub Buscar_Envios()
        Dim Cmd As OleDbDataAdapter

        _dsEnvioDTE.Clear()

        Try
            Dim ConecSQL As New Conection.Conexion
            ConecSQL.Str_Conexion = _strConexion
            _Conn = ConecSQL.AbrirConexion

            ' The command text is fixed, so the procedure is always asked for state 1 and no
            ' parameters are bound.
            Cmd = New OleDbDataAdapter("Fact_Buscar_Envio_DTE @Estado=1", _Conn)
            _dsEnvioDTE.Clear()
            Cmd.Fill(_dsEnvioDTE)

            ConecSQL.CerrarConexion(_Conn)


            'Libero los recursos
            Cmd.Dispose()
            _dsEnvioDTE.Dispose()

        Catch ex As Exception

            ' If the connection was opened before the failure, it is closed here. The error is
            ' then raised again as a new Exception that carries only the original message.
            If _Conn IsNot Nothing Then _Conn.Close()

            Throw New Exception(ex.Message)

        End Try


    End Sub
End Class
