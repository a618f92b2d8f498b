''' <summary>
''' Loads main-screen figures, indicators and credits into three public DataSets. Existe is shared,
''' so it describes whichever search ran last.
''' </summary>
Public Class panPrincipal

#Region "Declaración Variables"

    ''' <summary>
    ''' An unset date is DateTime's default value, which Buscar formats and sends as 01/01/0001.
    ''' </summary>
    Private _FIVentas As DateTime
    Private _FFVentas As DateTime
    Private _FICompras As DateTime
    Private _FFCompras As DateTime

    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Each search overwrites _Conn with the connection it opens, so it only ever refers to the
    ''' latest call's connection.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing

    ''' <summary>
    ''' Each DataSet is filled by one method: dsDatos by Buscar, dsIndicador by Buscar_Indicadores
    ''' and dsCreditos by Buscar_Creditos. Each is cleared before its fill, so rows from earlier
    ''' calls do not pile up.
    ''' </summary>
    Public dsDatos As New DataSet
    Public dsIndicador As New DataSet
    Public dsCreditos As New DataSet
#End Region

#Region "Propiedades"
    Public Property Fecha_Inicio_Ventas() As DateTime
        Get
            Return _FIVentas
        End Get
        Set(ByVal Value As DateTime)
            _FIVentas = Value
        End Set
    End Property

    Public Property Fecha_Fin_Ventas() As DateTime
        Get
            Return _FFVentas
        End Get
        Set(ByVal Value As DateTime)
            _FFVentas = Value
        End Set
    End Property

    Public Property Fecha_Inicio_Compras() As DateTime
        Get
            Return _FICompras
        End Get
        Set(ByVal Value As DateTime)
            _FICompras = Value
        End Set
    End Property


    Public Property Fecha_Fin_Compras() As DateTime
        Get
            Return _FFCompras
        End Get
        Set(ByVal Value As DateTime)
            _FFCompras = Value
        End Set
    End Property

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
            Return (_Existe)
        End Get
    End Property
#End Region

#Region "Procedimientos y Funciones"
    ''' <summary>
    ''' The four dates bound the sales and purchase periods; the Finally below closes the connection
    ''' whether or not the fill succeeds.
    ''' </summary>
    Public Sub Buscar()
        ' The outer Try covers opening the connection. Any failure reaches the caller as a plain
        ' Exception that carries only the original message.
        Try
            Dim conn As New Conection.Conexion
            conn.Str_Conexion = strConexion
            _Conn = conn.AbrirConexion()
            Try
                ' Dates go as dd/MM/yyyy text, so the time of day is dropped and the server must
                ' read day first. In a .NET format string "/" is the current culture's date
                ' separator, so the text follows the machine's regional settings.
                Dim da As New OleDb.OleDbDataAdapter("EVRETIX_Buscar_Pantalla_Principal @FI_Ventas='" & Format(_FIVentas, "dd/MM/yyyy") & "', @FF_Ventas='" & Format(_FFVentas, "dd/MM/yyyy") & "', @FI_Compras='" & Format(_FICompras, "dd/MM/yyyy") & "', @FF_Compras='" & Format(_FFCompras, "dd/MM/yyyy") & "'", _Conn)

                dsDatos.Clear()
                da.Fill(dsDatos)
                ' Tables(0) needs the procedure to return at least one result set. If it returns
                ' none, the exception is rethrown through both Catch blocks.
                If dsDatos.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If

                da.Dispose()
                ' Disposing a DataSet does not remove its tables, so the filled rows stay in
                ' dsDatos after this call.
                dsDatos.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                ' This runs after the inner Catch rethrows, so the connection is closed before the
                ' exception reaches the outer Catch.
                conn.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Public Sub Buscar_Indicadores(ByVal _Agno As Integer, ByVal _Codigo As String)
        ' Declared outside the Try so the Finally can reach it. It stays Nothing if the
        ' constructor fails, and the Finally checks for that.
        Dim objcon As Conection.Conexion = Nothing
        Try
            objcon = New Conection.Conexion
            ' The clear happens before the connection opens, so a failed open leaves dsIndicador
            ' empty rather than holding the previous results.
            dsIndicador.Clear()

            objcon.Str_Conexion = _strConexion
            _Conn = objcon.AbrirConexion()

            Dim daDatos As New OleDb.OleDbDataAdapter("Evretix_Buscar_Indicadores @Codigo='" & Replace(_Codigo, "'", "''") & "', @Agno=" & _Agno & ", @Fecha=''", _Conn)

            daDatos.Fill(dsIndicador)
            If dsIndicador.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            daDatos.Dispose()
            dsIndicador.Dispose()
        Catch ex As Exception
            ' The prefix text is "panPrincipal.Buscar", then a CrLf line break, then the original
            ' message.
            Throw New Exception("panPrincipal.Buscar" & ControlChars.CrLf & ex.Message)
        Finally
            If objcon IsNot Nothing Then objcon.CerrarConexion(_Conn)
        End Try
    End Sub
    ''' <summary>
    ''' Takes no parameters; the procedure alone decides which credits are returned.
    ''' </summary>
    Public Sub Buscar_Creditos()
        Try
            Dim conn As New Conection.Conexion
            conn.Str_Conexion = strConexion
            _Conn = conn.AbrirConexion()
            Try
                ' The command text is only the procedure name, so no parameters are sent.
                Dim da As New OleDb.OleDbDataAdapter("EVRETIX_Buscar_Creditos", _Conn)

                dsCreditos.Clear()
                da.Fill(dsCreditos)
                If dsCreditos.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If

                da.Dispose()
                dsCreditos.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                conn.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub
#End Region

End Class
