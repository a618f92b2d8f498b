Imports Conection
Public Class IEconomicovb
    ''' <summary>
    ''' _Codigo, _Agno and _Fecha are the search keys that Buscar splices into its query text, and
    ''' _Codigo and _XML are the two arguments Grabar sends.
    ''' </summary>
    Private _Codigo As String = "", _XML As String = "", _Agno As Integer = 0, _Fecha As String = ""
    ''' <summary>
    ''' _Conn holds the connection most recently opened by a Buscar method so its Catch can close
    ''' it; _Existe records whether that method's first result table had rows.
    ''' </summary>
    Private _Error, _strConexion As String, _Conn As OleDb.OleDbConnection = Nothing, _Existe As Boolean = False
    ''' <summary>
    ''' dsDatos is refilled by both Buscar and Buscar_Ultimos, so after either call it holds only
    ''' that call's rows; dsIEconomico is filled only by Buscar_IEconomicos.
    ''' </summary>
    Public dsDatos As New DataSet, dsIEconomico As New DataSet
#Region "Propiedades"
    Public Property Codigo() As String
        Get
            Return _Codigo
        End Get
        Set(value As String)
            _Codigo = value
        End Set
    End Property
    Public Property XML() As String
        Get
            Return _XML
        End Get
        Set(value As String)
            _XML = value
        End Set
    End Property
    Public Property Agno() As Integer
        Get
            Return _Agno
        End Get
        Set(value As Integer)
            _Agno = value
        End Set
    End Property
    Public Property Fecha() As String
        Get
            Return _Fecha
        End Get
        Set(value As String)
            _Fecha = value
        End Set
    End Property
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Saves the XML payload for the current code. Callers learn of failure only through the thrown
    ''' exception, whose message carries the method tag, a fixed notice and the underlying text.
    ''' </summary>
    Public Sub Grabar()
        Try
            Dim oCn As New Conection.Conexion
            ' Single quotes are doubled so each value stays inside its quoted literal, e.g. a code
            ' of A'B is sent as @Codigo='A''B'.
            oCn.Execute("admi_Actualiza_Indicadores", "@Codigo='" & Replace(_Codigo, "'", "''") & "', " _
                        & "@xml='" & Replace(_XML, "'", "''") & "'", _strConexion)
            ' Conexion.Execute reports trouble through getError rather than by raising, so a
            ' non-empty value is turned into an exception here and then wrapped by the Catch
            ' below.
            If oCn.getError <> "" Then Throw New Exception(oCn.getError)
        Catch ex As Exception
            Throw New Exception("IEconomicovb.Grabar" & vbCrLf & "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & ex.Message)
        End Try
    End Sub
    Public Sub Buscar_IEconomicos()
        Try
            Dim oCn As New Conection.Conexion
            Dim adpDatos As OleDb.OleDbDataAdapter

            ' Fill appends into existing tables, so clearing first keeps an earlier call's rows
            ' from mixing with the new ones.
            dsIEconomico.Clear()
            oCn.Str_Conexion = _strConexion
            _Conn = oCn.AbrirConexion
            adpDatos = New OleDb.OleDbDataAdapter("admi_Buscar_Indicadores_Economicos", _Conn)
            adpDatos.Fill(dsIEconomico)
            ' With zero rows Existe is set back to false, so a true left from an earlier search is
            ' not carried over.
            If dsIEconomico.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            oCn.CerrarConexion(_Conn)
            adpDatos.Dispose()
            dsIEconomico.Dispose()
        Catch Ex As Exception
            ' The connection is closed here only if _Conn was assigned; the exception is then
            ' rethrown with a method tag prefixed.
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception("IEconomicovb.Buscar" & vbCrLf & Ex.Message)
        End Try
    End Sub
    Public Sub Buscar()
        Try
            Dim oCn As Conection.Conexion = New Conection.Conexion
            Dim adpDatos As System.Data.OleDb.OleDbDataAdapter

            dsDatos.Clear()
            oCn.Str_Conexion = _strConexion
            _Conn = oCn.AbrirConexion
            'EJecutar el procedimiento almacenado
            adpDatos = New OleDb.OleDbDataAdapter("admi_Buscar_Indicadores @Codigo='" & Replace(_Codigo, "'", "''") & "', @Agno=" & _Agno & ", @Fecha='" & Replace(_Fecha, "'", "''") & "'", _Conn)
            ' The adapter's command text names the procedure followed by its arguments: Codigo and
            ' Fecha are quoted with single quotes doubled, while Agno is inserted unquoted, so the
            ' default of 0 is sent as @Agno=0.
            adpDatos.Fill(dsDatos)
            If dsDatos.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            oCn.CerrarConexion(_Conn)
            adpDatos.Dispose()
            dsDatos.Dispose()
        Catch Ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception("IEconomicovb.Buscar" & vbCrLf & Ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as Buscar but with no arguments, filling the shared dsDatos with whatever
    ''' admi_Buscar_Ultimos_Indicadores returns.
    ''' </summary>
    Public Sub Buscar_Ultimos()
        Try
            Dim oCn As Conection.Conexion = New Conection.Conexion
            Dim adpDatos As OleDb.OleDbDataAdapter

            dsDatos.Clear()
            oCn.Str_Conexion = _strConexion
            _Conn = oCn.AbrirConexion
            'EJecutar el procedimiento almacenado
            adpDatos = New OleDb.OleDbDataAdapter("admi_Buscar_Ultimos_Indicadores", _Conn)
            adpDatos.Fill(dsDatos)
            If dsDatos.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            oCn.CerrarConexion(_Conn)
            adpDatos.Dispose()
            dsDatos.Dispose()
        Catch Ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception("IEconomicovb.Buscar" & vbCrLf & Ex.Message)
        End Try
    End Sub
End Class
