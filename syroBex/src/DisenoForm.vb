' Loads and saves one XML string for a button panel through two stored procedures over OLE DB.
' Buscar opens a connection from strConexion, fills dsBotonera with the search procedure's result
' and copies the first row's strXML value into xmlStr. Grabar sends xmlStr back to the update
' procedure as a quoted literal argument. strConexion must be set before either call, and xmlStr
' is the state the two calls share.
Imports System.Data
Imports System.Data.OleDb
Imports Conection.Conexion

Public Class DisenoForm

    Private _Existe As Boolean = False
    Private _xmlStr As String = ""
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public dsBotonera As New DataSet

#Region "Propiedades"

    Public Property xmlStr() As String
        Set(ByVal Value As String)
            _xmlStr = Value
        End Set
        Get
            xmlStr = _xmlStr
        End Get
    End Property

    Public Property strConexion() As String
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
        Get
            strConexion = _strConexion
        End Get
    End Property

#End Region

    Public Sub Buscar(Optional ByVal Vigencia As String = "")

        Dim strSQL As String
        Dim dp As OleDbDataAdapter = Nothing
        ' Clearing first keeps a repeated search from piling new rows onto the previous result.
        dsBotonera.Clear()

        Try
            Dim cx As New Conection.Conexion
            cx.Str_Conexion = _strConexion
            _Conn = cx.AbrirConexion()

            strSQL = "EVRETIX_Buscar_Botonera_POS"

            'Adaptador con .SelectCommand
            dp = New OleDbDataAdapter(strSQL, _Conn)
            dp.Fill(dsBotonera)

            ' When no row comes back, _xmlStr keeps whatever value it held before; only _Existe
            ' records the miss.
            If dsBotonera.Tables(0).Rows.Count > 0 Then
                ' Only the first row's strXML value is used; any further rows are ignored.
                _xmlStr = dsBotonera.Tables(0).Rows(0).Item("strXML")
                _Existe = True
            Else
                _Existe = False
            End If

            cx.CerrarConexion(_Conn)
            dp.Dispose()
            dsBotonera.Dispose()

        Catch ex As Exception
            If dp IsNot Nothing Then dp.Dispose()
            If _Conn IsNot Nothing Then _Conn.Close()
            ' The caller gets a plain Exception carrying only the original message, after the
            ' adapter and connection have been released.
            Throw New Exception(ex.Message)
        End Try

    End Sub


    Public Sub Grabar()

        Try
            Dim cx As New Conection.Conexion
            ' Single quotes are doubled so the XML can sit inside a SQL string literal; for
            ' example, it's is sent as 'it''s'.
            cx.Execute("EVRETIX_Actualiza_Botonera_POS", "'" & Replace(_xmlStr, "'", "''") & "'", _strConexion)
            ' A non-empty getError after Execute counts as a failure and is raised here, so the
            ' Catch below wraps it.
            If cx.getError <> "" Then
                Throw New Exception(cx.getError)
            End If
        Catch ex As Exception
            ' Every failure, including the one raised above, is prefixed with a user-facing notice
            ' joined to the original text by an HTML line break.
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try

    End Sub

End Class
