' Reads and writes movement records through stored procedures. It fills an accounts combo box,
' saves and deletes the record held in DtoRegMovto by sending it as XML, and queries movements
' into the public dsConsulta. strConexion must be set first. ConsultaMov and BuscarMov both clear
' and refill dsConsulta, so each call replaces what the previous one left for the caller to read.
Imports System.Windows.Forms

Public Class RegMovto
    Private _strConexion As String = Nothing
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    Public dsDatos As New DataSet
    Public dsConsulta  As New DataSet
    ''' <summary>
    ''' Grabar and Eliminar serialize this whole; nothing here reads query results back into it.
    ''' </summary>
    Private _dtoRegMovto As New dtoMovimientosCargosAbonos
 
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    Public Property DtoRegMovto() As dtoMovimientosCargosAbonos
        Get
            Return _dtoRegMovto
        End Get
        Set(ByVal Value As dtoMovimientosCargosAbonos)
            _dtoRegMovto = Value
        End Set
    End Property

    ''' <summary>
    ''' The optional placeholder row is appended at the end with CTAC_CODIGO 0, so it is listed last
    ''' and selecting it gives the value 0.
    ''' </summary>
    Public Sub Llenar_cboCuentas(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = strConexion
            _Conn = cnn.AbrirConexion
            Try
                cbo.DataSource = Nothing
                cbo.Items.Clear()

                ds.Clear()
                Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("EVRETIX_Buscar_Cuentas", _Conn)
                DataAdapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim vRow As DataRow
                    vRow = ds.Tables(0).NewRow
                    vRow("CTAC_DESCRIPCION") = "-- vacio --"
                    vRow("CTAC_CODIGO") = 0
                    ds.Tables(0).Rows.Add(vRow)
                End If
                ' With AgregaVacio True the count is at least one, so the combo is always bound in
                ' that case.
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "CTAC_DESCRIPCION"
                    cbo.ValueMember = "CTAC_CODIGO"
                End If
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnn.CerrarConexion(_Conn)
            End Try
        Catch exs As Exception
            Throw New Exception(exs.Message)
        End Try
    End Sub

    Public Sub Grabar()
        Try
            ' The inner handler adds the advice prefix, and the outer one rethrows only that
            ' message, so the final exception text still carries the prefix.
            Try
                Dim _Conexion As New Conection.Conexion
                Dim DtoXMl As String = Conection.Serializar.SerializeObjeto(Of dtoMovimientosCargosAbonos)(_dtoRegMovto)
                _Conexion.Execute("EVRETIX_Actualiza_RegMovto ", "'" & Replace(DtoXMl, "'", "''") & "'", _strConexion)
                If _Conexion.getError <> "" Then
                    Throw New Exception(_Conexion.getError)
                End If
            Catch exs As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & exs.Message)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    Public Sub Eliminar()
        Try
            Try
                Dim _Conexion As New Conection.Conexion
                Dim DtoXMl As String = Conection.Serializar.SerializeObjeto(Of dtoMovimientosCargosAbonos)(_dtoRegMovto)
                _Conexion.Execute("EVRETIX_Elimina_RegMovto ", "'" & Replace(DtoXMl, "'", "''") & "'", _strConexion)
                If _Conexion.getError <> "" Then
                    Throw New Exception(_Conexion.getError)
                End If
            Catch exs As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & exs.Message)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub ConsultaMov(ByVal FecDes As String, ByVal FecHas As String, ByVal CODCuenta As Integer, ByVal CodCargo As Integer)

        ' Cleared before the Try, so a failure to connect leaves dsConsulta empty instead of
        ' holding an earlier query's rows.
        dsConsulta.Clear()

        Try
            Dim _Conexion As New Conection.Conexion
            _Conexion.Str_Conexion = _strConexion
            _Conn = _Conexion.AbrirConexion
            ' The account and charge codes are Integers and go in unquoted, while the dates are
            ' text with doubled quotes; CODCuenta 5 and CodCargo 0 give @CODCuenta=5 and
            ' @CodCargo=0.
            Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("EVRETIX_Consulta_Movimientos @CODCuenta=" & CODCuenta & " , @FecDes='" & Replace(FecDes, "'", "''") & "' ,@FecHas='" & Replace(FecHas, "'", "''") & "',@CodCargo=" & CodCargo, _Conn)
            dsConsulta.Clear()
            DataAdapter.Fill(dsConsulta)
            ' On success the connection is closed through CerrarConexion; with no Finally here,
            ' the Catch closes _Conn directly on failure.
            _Conexion.CerrarConexion(_Conn)
            DataAdapter.Dispose()
            dsConsulta.Dispose()
        Catch ex As Exception
            ' The IsNot Nothing check covers the case where no connection was ever assigned.
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)

        End Try

    End Sub

    Public Sub BuscarMov(ByVal IDMOV As String)

        dsConsulta.Clear()

        Try
            Dim _Conexion As New Conection.Conexion
            _Conexion.Str_Conexion = _strConexion
            _Conn = _Conexion.AbrirConexion
            ' IDMOV is a String, so it is quoted, with single quotes doubled, even when it holds a
            ' number.
            Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("EVRETIX_Buscar_Movimiento @IDMOV='" & Replace(IDMOV, "'", "''") & "'", _Conn)
            dsConsulta.Clear()
            DataAdapter.Fill(dsConsulta)
            _Conexion.CerrarConexion(_Conn)
            DataAdapter.Dispose()
            dsConsulta.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)

        End Try

    End Sub
End Class
