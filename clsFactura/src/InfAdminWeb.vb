' Runs lookup stored procedures for web reports and leaves each result in the shared public
' DataSet dsInf. Each of the five methods opens a connection from strConexion, clears and fills
' dsInf, sets Existe from the first table's row count, and closes the connection. Failures are not
' thrown: the message is stored for msgError, so callers check msgError and Existe after each
' call. Because every method reuses dsInf, _Existe and _Error, a later call replaces the results
' of an earlier one.
Option Compare Text
Imports Conection.Conexion

Public Class InfAdminWeb
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing
    Public dsInf As New DataSet
    Private _docxml As New Xml.XmlDocument()

    'CONJUNTO DE PROPIEDADES(SET - GET)
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
    ''' <summary>
    ''' Closes the connection in Finally, so it is released on success and on failure alike.
    ''' Resetting _Conn first means a connection left from an earlier call is not touched here if
    ''' opening fails.
    ''' </summary>
    Public Sub comPagoProveedores(ByVal correlativo As Int32)

        Dim cnn As Conection.Conexion = Nothing
        _Conn = Nothing
        _Error = Nothing
        Try
            cnn = New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion
            Dim dsA As OleDb.OleDbDataAdapter

            ' The integer is sent inside quotes, e.g. correlativo 15 becomes @correlativo='15'.
            dsA = New OleDb.OleDbDataAdapter("Fact_Buscar_Comprobante_Pago_Proveedores @correlativo='" + Replace(correlativo, "'", "''") + "'", _Conn)

            ' Clearing first drops the rows an earlier lookup on this instance left, so Existe
            ' counts only this lookup's rows.
            dsInf.Clear()
            dsA.Fill(dsInf)
            If dsInf.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            dsA.Dispose()
            dsInf.Dispose()
        Catch ex As Exception
            ' _Existe is left unchanged on failure, so it keeps the previous call's value;
            ' msgError is what tells the two cases apart.
            _Error = ex.Message
        Finally
            If _Conn IsNot Nothing Then cnn.CerrarConexion(_Conn)
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same flow for its own procedure. The difference is that on an exception the
    ''' connection is closed directly on _Conn in the Catch, and _Conn is not reset first.
    ''' </summary>
    Public Sub comPagoCliente(ByVal correlativo As Int32)

        _Error = Nothing
        Try
            Dim cnn As Conection.Conexion
            cnn = New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion
            Dim dsA As OleDb.OleDbDataAdapter

            dsA = New OleDb.OleDbDataAdapter("Fact_Buscar_Comprobante_Pago_Cliente @correlativo='" + Replace(correlativo, "'", "''") + "'", _Conn)

            dsInf.Clear()
            dsA.Fill(dsInf)
            If dsInf.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dsA.Dispose()
            dsInf.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Calls a procedure with no parameters; its rows replace whatever an earlier call left in
    ''' dsInf.
    ''' </summary>
    Public Sub Clientes()

        _Error = Nothing
        Try
            Dim cnn As Conection.Conexion
            cnn = New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion
            Dim dsA As OleDb.OleDbDataAdapter

            dsA = New OleDb.OleDbDataAdapter("Fact_Buscar_Clientes", _Conn)

            dsInf.Clear()
            dsA.Fill(dsInf)
            If dsInf.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dsA.Dispose()
            dsInf.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Calls a procedure with no parameters into dsInf; a failure leaves Existe at its earlier
    ''' value.
    ''' </summary>
    Public Sub ACTECO()

        _Error = Nothing
        Try
            Dim cnn As Conection.Conexion
            cnn = New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion
            Dim dsA As OleDb.OleDbDataAdapter

            dsA = New OleDb.OleDbDataAdapter("Fact_Buscar_Actividad_Economica", _Conn)

            dsInf.Clear()
            dsA.Fill(dsInf)
            If dsInf.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dsA.Dispose()
            dsInf.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Calls a procedure with no parameters into dsInf; a failure leaves Existe at its earlier
    ''' value.
    ''' </summary>
    Public Sub Proveedores()

        _Error = Nothing
        Try
            Dim cnn As Conection.Conexion
            cnn = New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion
            Dim dsA As OleDb.OleDbDataAdapter

            dsA = New OleDb.OleDbDataAdapter("Fact_Buscar_Proveedores", _Conn)

            dsInf.Clear()
            dsA.Fill(dsInf)
            If dsInf.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dsA.Dispose()
            dsInf.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub
End Class
