' Runs three operations against the point-of-sale database over OLE DB. Each one opens a
' connection through Conection.Conexion using strConexion and closes it in a Finally block. The
' two searches fill the shared public dsDatos and set Existe to whether the first returned table
' has rows, so both values describe only the most recent search. The delete removes one pending
' DTE record by its ID. Callers set strConexion, and RUT for the customer search, before calling,
' and every failure surfaces as a plain Exception that carries the inner message.
Option Compare Text


Public Class Sincronizar

    Private _Rut As Long
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Both search methods share this connection and replace it on each call, while the delete
    ''' method uses its own local connection.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
    Public dsDatos As New DataSet

    Public Property RUT As Long
        Get
            Return _Rut
        End Get
        Set(ByVal value As Long)
            _Rut = value
        End Set
    End Property

    Public Property strConexion As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    Public Sub BuscarDTESincronizar()

        Try
            Dim Conexion As Conection.Conexion = New Conection.Conexion()

            Conexion.Str_Conexion = strConexion
            _Conn = Conexion.AbrirConexion()

            Try

                ' The command text is a bare procedure name, so the adapter runs it as a text
                ' batch, and Fill adds one table for each result set.
                Dim dtAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter("POS_Buscar_SincronizarDTE ", _Conn)

                ' Resetting first drops the tables and columns of an earlier search, DTE or
                ' customer, so they do not mix into this result.
                dsDatos.Reset()
                dtAdapter.Fill(dsDatos)

                'Sompruevo si hay datos
                If dsDatos.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If

                dtAdapter.Dispose()
                dsDatos.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                Conexion.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    Public Sub BuscarClientesSincronizar()

        Try
            Dim Conexion As Conection.Conexion = New Conection.Conexion()

            Conexion.Str_Conexion = strConexion
            _Conn = Conexion.AbrirConexion()

            Try

                ' The RUT is concatenated into the text, and as a Long it adds only digits, so
                ' 12345678 gives Fact_Buscar_Cliente  @RutCLiente=12345678.
                Dim dtAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter("Fact_Buscar_Cliente  @RutCLiente=" & _Rut, _Conn)

                dsDatos.Reset()
                dtAdapter.Fill(dsDatos)

                'Sompruevo si hay datos
                If dsDatos.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If

                dtAdapter.Dispose()
                dsDatos.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                Conexion.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    Public Sub EliminarDTESinc(ByVal Id As String)
        Try
            Try
                Dim Conexion As Conection.Conexion = New Conection.Conexion()
                Conexion.Str_Conexion = _strConexion
                Dim Conn As OleDb.OleDbConnection = Conexion.AbrirConexion()

                Try
                    ' The connection is opened here only when AbrirConexion returns one that is
                    ' not already open.
                    If Conn.State <> ConnectionState.Open Then
                        Conn.Open()
                    End If

                    Using cmd As New OleDb.OleDbCommand("POS_Elimina_SincronizarDTE", Conn)
                        cmd.CommandType = CommandType.StoredProcedure
                        ' OLE DB binds parameters by position, so this value goes to the
                        ' procedure's first parameter whatever its name.
                        cmd.Parameters.AddWithValue("@ID", Id)
                        cmd.ExecuteNonQuery()
                    End Using
                Finally
                    Conexion.CerrarConexion(Conn)
                End Try

            Catch ex As Exception
                ' The outer catch wraps this exception again with the same message, so callers see
                ' this prefix followed by the provider's text.
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
