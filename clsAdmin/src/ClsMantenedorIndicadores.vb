''' <summary>
''' Looks up which actions are allowed for a given date and exposes the result as four Boolean
''' flags. Acciones_Opcion opens a connection from strConexion, runs admi_Buscar_Indicadores, and
''' copies the first row's Grabar, Eliminar, Buscar and Cancelar columns into private text fields.
''' The properties read those fields back as True only when the text is "S". strConexion must be set
''' before Acciones_Opcion is called.
''' </summary>
Public Class ClsMantenedorIndicadores

    Private _opcGrabar As String
    Private _opcEliminar As String
    Private _opcBuscar As String
    Private _opcCancelar As String
    Private _Error As String = Nothing

    Private _strConexion As String = Nothing
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing

    Dim dsIndicadores As New DataSet

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    ''' <summary>
    ''' True only for an exact "S". Before Acciones_Opcion runs, the field is Nothing, so the getter
    ''' returns False. The setter stores "S" or "N", and a later load overwrites it; the other three
    ''' flags follow the same rule.
    ''' </summary>
    Public Property opcGrabar() As Boolean
        Get
            If _opcGrabar = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                _opcGrabar = "S"
            Else
                _opcGrabar = "N"
            End If
        End Set
    End Property

    Public Property opcEliminar() As Boolean
        Get
            If _opcEliminar = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                _opcEliminar = "S"
            Else
                _opcEliminar = "N"
            End If
        End Set
    End Property

    Public Property opcBuscar() As Boolean
        Get
            If _opcBuscar = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                _opcBuscar = "S"
            Else
                _opcBuscar = "N"
            End If
        End Set
    End Property

    Public Property opcCancelar() As Boolean
        Get
            If _opcCancelar = "S" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                _opcCancelar = "S"
            Else
                _opcCancelar = "N"
            End If
        End Set
    End Property

    Public Sub Acciones_Opcion(ByVal Fecha As String)

        Dim Conexion As New Conection.Conexion

        Conexion.Str_Conexion = _strConexion
        _Conn = Conexion.AbrirConexion

        ' Single quotes inside Fecha are doubled, so a value such as 01'05 is sent as '01''05' and
        ' stays one string argument to the procedure.
        Dim sql As String = "admi_Buscar_Indicadores '" & Replace(Fecha, "'", "''") & "'"
        Dim adapter As New OleDb.OleDbDataAdapter(sql, _Conn)

        Try
            ' Clearing before Fill keeps rows from an earlier call out of Tables(0), so Rows(0)
            ' belongs to this date's query.
            dsIndicadores.Clear()
            adapter.Fill(dsIndicadores)

            If dsIndicadores.Tables(0).Rows.Count > 0 Then
                ' Each column must hold text. A DBNull cannot convert to String and lands in the
                ' Catch, which denies every action.
                _opcGrabar = dsIndicadores.Tables(0).Rows(0)("Grabar")
                _opcEliminar = dsIndicadores.Tables(0).Rows(0)("Eliminar")
                _opcBuscar = dsIndicadores.Tables(0).Rows(0)("Buscar")
                _opcCancelar = dsIndicadores.Tables(0).Rows(0)("Cancelar")
            Else
                ' When the date has no row, all four actions are denied.
                _opcGrabar = "N"
                _opcEliminar = "N"
                _opcBuscar = "N"
                _opcCancelar = "N"
            End If

        Catch ex As Exception
            ' Any failure, including a failed connection or a missing column, also denies all four
            ' actions; only the exception message is kept in _Error.
            _opcGrabar = "N"
            _opcEliminar = "N"
            _opcBuscar = "N"
            _opcCancelar = "N"
            _Error = ex.Message
        Finally
            adapter.Dispose()
            dsIndicadores.Dispose()
            ' This runs on success and on failure, so the connection opened above is always handed
            ' back to Conexion to be closed.
            Conexion.CerrarConexion(_Conn)
        End Try

    End Sub

End Class
