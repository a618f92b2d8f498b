''' <summary>
''' Runs stored procedures for vehicle records: lookups by plate, by record id, by plate with a date
''' range, by rut with a date range, and by plate for the next-maintenance procedure, plus save and
''' delete. Each lookup opens its own OleDb connection from strConexion, clears and refills the
''' public dsDataSet, and sets Existe from whether a result table has rows. Each lookup then closes
''' the connection in a Finally block. Grabar and Eliminar send the whole DTO as one XML string.
''' strConexion must be set before any call, and callers read dsDataSet and Existe after the call
''' returns.
''' </summary>
Public Class FichaVehiculo

    ''' <summary>
    ''' Grabar and Eliminar serialize this whole to XML; the lookups never copy rows back into it,
    ''' so search results live only in dsDataSet.
    ''' </summary>
    Private _DTO As New dtoFichaVehiculo
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BVigencia As String = ""
    Private _BBuscarTXT As String = ""

    Private _Error As String = Nothing
    ''' <summary>
    ''' Every lookup and Grabar set this from the row count of a result table, so it describes only
    ''' the most recent such call; it stays False until one has run.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Holds a connection only for the length of one call; each method that uses it reopens it and
    ''' closes it in Finally, so nothing stays open between calls.
    ''' </summary>
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Shared result holder; every lookup clears its rows before filling, so each call replaces the
    ''' previous results instead of adding to them.
    ''' </summary>
    Public dsDataSet As New DataSet

    Public Property DTO() As dtoFichaVehiculo
        Get
            Return _DTO
        End Get
        Set(ByVal Value As dtoFichaVehiculo)
            _DTO = Value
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
            Return _Existe
        End Get
    End Property

    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property

    Public Property BuscarVigencia() As String
        Get
            Return _BVigencia
        End Get
        Set(ByVal Value As String)
            _BVigencia = Value
        End Set
    End Property

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

  

    ''' <summary>
    ''' Looks up a vehicle by plate. The plate is embedded in the command text with each single
    ''' quote doubled, so AB'12 is sent as 'AB''12' and stays one string literal. Existe becomes
    ''' True when the first returned table has at least one row.
    ''' </summary>
    Public Sub BuscarVehiculo(ByVal patente As String)
        Try
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = strConexion
            _Conn = cnn.AbrirConexion
            Try
                dsDataSet.Clear()
                Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("Courier_Buscar_VehiculoFicha @Patente ='" & Replace(patente, "'", "''") & "'", _Conn)
                DataAdapter.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                DataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                ' Rethrowing a new Exception keeps only the message, so callers get a plain
                ' Exception without the original type; the outer handler wraps it again the same
                ' way.
                Throw New Exception(ex.Message)
            Finally
                ' Runs on success and on failure, so once the inner block is entered the
                ' connection is always handed back to CerrarConexion.
                cnn.CerrarConexion(_Conn)
            End Try
        Catch exs As Exception
            Throw New Exception(exs.Message)
        End Try
    End Sub

    Public Sub Buscar(ByVal ID As Integer)
        Try
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = strConexion
            _Conn = cnn.AbrirConexion
            Try
                dsDataSet.Clear()
                ' ID is an Integer, so it goes in unquoted: 42 produces @FIVE_ID= 42. Zero or a
                ' negative id is sent unchanged and simply leaves Existe False when no row
                ' matches.
                Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("Courier_Buscar_FichaVehiculo  @FIVE_ID= " & ID, _Conn)
                DataAdapter.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                DataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                cnn.CerrarConexion(_Conn)
            End Try
        Catch exs As Exception
            Throw New Exception(exs.Message)
        End Try
    End Sub

    Public Sub Grabar()
        ' Created outside the Try so the Finally block can reach it to close the connection.
        Dim cnn As New Conection.Conexion
        Try
            dsDataSet.Clear()
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Dim DtoXMl As String = Conection.Serializar.SerializeObjeto(Of dtoFichaVehiculo)(_DTO)
            Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("Courier_Actualiza_FichaVehiculo  " & "'" & Replace(DtoXMl, "'", "''") & "'", _Conn)
            DataAdapter.Fill(dsDataSet)
            ' Existe comes from the second result set, Tables(1), not the first. The procedure
            ' must return at least two result sets, or the index lookup throws and is reported
            ' through the Catch below.
            If dsDataSet.Tables(1).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            DataAdapter.Dispose()
            dsDataSet.Dispose()
        Catch ex As Exception
            ' The <BR> puts the database message on its own line when the text is shown as HTML.
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        Finally
            cnn.CerrarConexion(_Conn)
        End Try
    End Sub

    Public Sub Eliminar()
        Try
            Dim _Conexion As New Conection.Conexion
            Dim DtoXMl As String = Conection.Serializar.SerializeObjeto(Of dtoFichaVehiculo)(_DTO)
            ' No connection is opened here; Execute gets the procedure name, the quoted XML and
            ' the connection string, and any failure it records in getError is turned into an
            ' exception.
            _Conexion.Execute("Courier_Elimina_FichaVehiculo", "'" & Replace(DtoXMl, "'", "''") & "'", _strConexion)
            If _Conexion.getError <> "" Then
                Throw New Exception(_Conexion.getError)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub BuscarFicha(ByVal patente As String, ByVal fechI As String, ByVal fechT As String)
        Try
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = strConexion
            _Conn = cnn.AbrirConexion
            Try
                dsDataSet.Clear()
                ' The two dates are passed as text and not parsed here, so their format must be
                ' one the procedure accepts; each value has its quotes doubled like the plate.
                Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("Courier_Buscar_INFFICHA  @PATENTE= '" & Replace(patente, "'", "''") & "' , @FECHI = '" & Replace(fechI, "'", "''") & "' , @FECHT = '" & Replace(fechT, "'", "''") & "'", _Conn)
                DataAdapter.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                DataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                cnn.CerrarConexion(_Conn)
            End Try
        Catch exs As Exception
            Throw New Exception(exs.Message)
        End Try
    End Sub

    Public Sub BuscarReparacionesTaller(ByVal rut As String, ByVal fechI As String, ByVal fechT As String)
        Try
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = strConexion
            _Conn = cnn.AbrirConexion
            Try
                dsDataSet.Clear()
                ' Same shape as BuscarFicha, but keyed by rut instead of plate.
                Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("Courier_Buscar_INF_REPARACIONES_TALLER  @RUT= '" & Replace(rut, "'", "''") & "' , @FECHI = '" & Replace(fechI, "'", "''") & "' , @FECHT = '" & Replace(fechT, "'", "''") & "'", _Conn)
                DataAdapter.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                DataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                cnn.CerrarConexion(_Conn)
            End Try
        Catch exs As Exception
            Throw New Exception(exs.Message)
        End Try
    End Sub

    Public Sub BuscarProximaMantencion(ByVal patente As String)
        Try
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = strConexion
            _Conn = cnn.AbrirConexion
            Try
                dsDataSet.Clear()
                ' Only the plate is sent; Existe shows whether the procedure returned any row for
                ' it.
                Dim DataAdapter As New System.Data.OleDb.OleDbDataAdapter("Courier_Buscar_INF_ProximaMantencion  @Patente= '" & Replace(patente, "'", "''") & "'", _Conn)
                DataAdapter.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                DataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                cnn.CerrarConexion(_Conn)
            End Try
        Catch exs As Exception
            Throw New Exception(exs.Message)
        End Try
    End Sub
End Class
