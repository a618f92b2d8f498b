' Keeps one date's market indicators (Ipsa, Dolar, Euro) in string fields and moves them to and
' from the database through the Conexion helper and stored procedures. The caller sets strConexion
' and fecha, then calls Buscar to load the three values, BuscarMasivo to load the raw rows into
' dsManIndicador, Grabar to save, or Eliminar to delete. Each public operation reports through
' shared state instead of return values: msgError carries the failure text and Existe says whether
' a search found rows. Grabar runs Validar_Datos first, so all four fields must be set before
' saving.
Imports System.Data.OleDb
Imports Conection
Public Class MantIndicador

#Region "Atributos y Propiedades"

    Dim _Fecha As String = Nothing
    Dim _Ipsa As String = Nothing
    Dim _Dolar As String = Nothing
    Dim _Euro As String = Nothing
    ''' <summary>
    ''' Declared Boolean, so Nothing here means False until a search runs.
    ''' </summary>
    Dim _Existe As Boolean = Nothing
    Dim _Error As String = Nothing

    Dim _strConexion As String = Nothing
    Dim _Conn As OleDbConnection = Nothing

    ''' <summary>
    ''' Public so callers can read the rows of the last search; both searches clear it before
    ''' filling, so it only holds the current results.
    ''' </summary>
    Public dsManIndicador As New DataSet

    Public Property strConexion() As String
        Get
            strConexion = _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    Public ReadOnly Property msgError() As String
        Get
            msgError = _Error
        End Get
    End Property

    
    '@fecha                          	nvarchar
    Public Property fecha() As String
        Get
            fecha = _Fecha
        End Get
        Set(value As String)
            _Fecha = value
        End Set
    End Property

    '@Ipsa                           	numeric
    Public Property Ipsa() As String
        Get
            Ipsa = _Ipsa
        End Get
        Set(value As String)
            _Ipsa = value
        End Set
    End Property

    '@dolar                          	numeric
    Public Property Dolar() As String
        Get
            Dolar = _Dolar
        End Get
        Set(value As String)
            _Dolar = value
        End Set
    End Property

    '@Euro                           	numeric
    Public Property Euro() As String
        Get
            Euro = _Euro
        End Get
        Set(value As String)
            _Euro = value
        End Set
    End Property

#End Region

#Region "Funciones y Procedimientos Publicos"


    Public Sub Buscar()
        ' Reset at the start so msgError only describes this call; an empty _Fecha (Nothing also
        ' compares equal to "") stops before any database work and leaves Existe unchanged.
        _Error = ""
        If _Fecha = "" Then
            _Error = "Debe ingresar Fecha"
        Else

            Dim appConn As New Conexion
            Try
                appConn.Str_Conexion = _strConexion

                _Conn = appConn.AbrirConexion
                ' The date is spliced into the procedure call as a quoted literal; Replace doubles
                ' each apostrophe so it stays inside that literal, e.g. O'X becomes O''X.
                Dim Adp As New OleDbDataAdapter("admi_Buscar_Indicadores  @fecha='" & Replace(_Fecha, "'", "''") & "'", _Conn)
                dsManIndicador.Clear()
                Adp.Fill(dsManIndicador)


                ' Rows are matched by Id_Indicador: 1 fills Dolar, 2 fills Euro, 3 fills Ipsa, and
                ' any other id is ignored. Fields with no matching row keep whatever value they
                ' held before, and Existe becomes True as soon as any row arrives.
                If dsManIndicador.Tables(0).Rows.Count > 0 Then
                    For i As Integer = 0 To dsManIndicador.Tables(0).Rows.Count - 1
                        Select Case dsManIndicador.Tables(0).Rows(i).Item("Id_Indicador")
                            Case Is = 1
                                _Dolar = dsManIndicador.Tables(0).Rows(i).Item("Valor")
                            Case Is = 2
                                _Euro = dsManIndicador.Tables(0).Rows(i).Item("Valor")
                            Case Is = 3
                                _Ipsa = dsManIndicador.Tables(0).Rows(i).Item("Valor")
                        End Select
                    Next
                    _Existe = True
                Else
                    _Existe = False
                End If


                Adp.Dispose()
                dsManIndicador.Dispose()
            Catch ex As Exception
                _Error = ex.Message
            Finally
                ' Runs whether or not the query failed, so the connection opened above is handed
                ' back to CerrarConexion on every path.
                appConn.CerrarConexion(_Conn)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same query as Buscar, but with no empty-date check and no mapping into the indicator fields;
    ''' the caller reads the rows from dsManIndicador and checks Existe.
    ''' </summary>
    Public Sub BuscarMasivo()

        _Error = ""
        Dim appConn As New Conexion
        Try
            appConn.Str_Conexion = _strConexion

            _Conn = appConn.AbrirConexion
            Dim Adp As New OleDbDataAdapter("admi_Buscar_Indicadores  @fecha='" & Replace(_Fecha, "'", "''") & "'", _Conn)
            dsManIndicador.Clear()
            Adp.Fill(dsManIndicador)

            If dsManIndicador.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            Adp.Dispose()
            dsManIndicador.Dispose()
        Catch ex As Exception
            _Error = ex.Message
        Finally
            appConn.CerrarConexion(_Conn)
        End Try
    End Sub

    ''' <summary>
    ''' Collects one line per missing field rather than stopping at the first, each prefixed with "-
    ''' " and ended with vbCrLf. For example, with only fecha and Dolar set, _Error becomes "- Debe
    ''' ingresar Ipsa" and "- Debe ingresar Euro" on separate lines and the function returns False.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""

        If _Fecha = "" Then
            _Error = _Error & "- Debe ingresar La fecha." & vbCrLf
        End If

        If _Ipsa = "" Then
            _Error = _Error & "- Debe ingresar Ipsa" & vbCrLf
        End If

        If _Dolar = "" Then
            _Error = _Error & "- Debe ingresar Dolar" & vbCrLf
        End If

        If _Euro = "" Then
            _Error = _Error & "- Debe ingresar Euro" & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

 
    ''' <summary>
    ''' Saves only when Validar_Datos passes; otherwise msgError already holds the validation lines.
    ''' Validar_Datos also clears _Error, so after a successful save msgError is empty.
    ''' </summary>
    Public Sub Grabar()
        'Verifica que los datos ingresados sean correctos
        If Validar_Datos() Then
            'Enviar la data al SP para su actualizacion en la BD
            Try
                Dim appConn As New Conexion
                Dim Cmd As New OleDbCommand

                appConn.Str_Conexion = _strConexion

                Cmd.Connection = appConn.AbrirConexion

                ' When the connection did not open, the helper's own error text becomes msgError
                ' and no command runs.
                If appConn.Conexion_Exitosa = True Then
                    Try

                        Cmd.CommandType = CommandType.StoredProcedure
                        Cmd.CommandText = "admi_Actualiza_Indicador"

                        Cmd.Parameters.Add("@fecha", OleDbType.VarChar, 10).Value = _Fecha
                        Cmd.Parameters.Add("@Ipsa", OleDbType.Decimal, 14).Value = _Ipsa
                        Cmd.Parameters.Add("@dolar", OleDbType.Decimal, 14).Value = _Dolar
                        Cmd.Parameters.Add("@Euro", OleDbType.Decimal, 14).Value = _Euro

                        Cmd.Parameters.Add("@STR_ERROR", OleDbType.VarChar, 255).Direction = ParameterDirection.Output

                        Cmd.ExecuteNonQuery()

                        ' The procedure reports its outcome in @STR_ERROR: "OK" means success and
                        ' any other text is copied into msgError, so a save can fail without
                        ' raising an exception.
                        If Cmd.Parameters("@STR_ERROR").Value <> "OK" Then

                            _Error = Cmd.Parameters("@STR_ERROR").Value
                        End If
                    Catch ex1 As Exception
                        _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & ex1.Message
                    Finally
                        appConn.CerrarConexion(Cmd.Connection)
                        Cmd.Dispose()
                    End Try
                Else
                    _Error = appConn.getError
                End If
            Catch ex As Exception
                ' Reached for failures outside the inner block, such as opening the connection;
                ' this message separates the detail with <BR> rather than vbCrLf.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    Public Sub Eliminar()
        _Error = ""
        ' An empty date returns the message below without touching the database.
        If _Fecha = "" Then
            _Error = "Debe ingresar código del Perfil (campo numerico de dos digitos enteros)."
        Else
            Dim appConn As New Conexion
            Dim Cmd As New OleDbCommand

            Try
                appConn.Str_Conexion = _strConexion
                Cmd.Connection = appConn.AbrirConexion

                If appConn.Conexion_Exitosa = True Then

                    Cmd.CommandType = CommandType.StoredProcedure
                    Cmd.CommandText = "admi_Elimina_Indicador"

                    Cmd.Parameters.Add("@fecha", OleDbType.VarChar, 10).Value = _Fecha
                    Cmd.Parameters.Add("@STR_ERROR", OleDbType.VarChar, 255).Direction = ParameterDirection.Output

                    Cmd.ExecuteNonQuery()

                    ' Same @STR_ERROR convention as Grabar: anything but "OK" becomes msgError.
                    If Cmd.Parameters("@STR_ERROR").Value <> "OK" Then
                        _Error = Cmd.Parameters("@STR_ERROR").Value
                    End If
                Else
                    _Error = appConn.getError
                End If
            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & ex.Message
            Finally
                appConn.CerrarConexion(Cmd.Connection)
                Cmd.Dispose()
            End Try
        End If
    End Sub

#End Region

End Class
