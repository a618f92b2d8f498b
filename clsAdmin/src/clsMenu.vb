' Loads the menu for a system and user by running admi_Presentar_Menu_ASP through the Conexion
' helper and returns the rows as a DataSet; the caller must set strConexion first.
Imports System.Data.OleDb
Imports Conection


Public Class Menu

#Region "Atributos y Propiedades"

    Dim _Error As String = Nothing
    Dim _strConexion As String = Nothing

    Dim _Conn As OleDbConnection = Nothing

    Dim dsMenu As New DataSet

    Public Property strConexion() As String
        Get
            strConexion = _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property
#End Region

#Region "Metodos"

    Function Buscar_Menu_Usuario(ByVal Sistema As String, ByVal Usuario As String, ByVal Empresa As String, ByVal Sucursal As Integer) As DataSet
        Dim appConn As New Conexion

        appConn.Str_Conexion = _strConexion

        _Conn = appConn.AbrirConexion

        ' Sistema and Usuario are passed positionally, each with apostrophes doubled so it stays
        ' inside its quoted literal.
        Dim Adp As New OleDbDataAdapter("admi_Presentar_Menu_ASP '" & Replace(Sistema, "'", "''") & "','" & Replace(Usuario, "'", "''") & "'", _Conn)
        dsMenu = New DataSet
        Try
            Adp.Fill(dsMenu)
        Catch ex As Exception

            _Error = ex.Message
        Finally
            ' Set in Finally, so a failed fill still returns the DataSet, empty or partly filled,
            ' with the exception text kept in _Error.
            Buscar_Menu_Usuario = dsMenu

            Adp.Dispose()
            dsMenu.Dispose()

            appConn.CerrarConexion(_Conn)
        End Try

    End Function

#End Region

End Class
