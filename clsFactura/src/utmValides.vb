Option Compare Text
Imports System.Data.OleDb
Imports Conection
Imports clsSII

''' <summary>
''' Same operations as Utm, but every failure is thrown to the caller, and save and delete send the
''' serialized UTM_VALOR instead of Anno and ValoresMeses.
''' </summary>
Public Class UtmValides
    ''' <summary>
    ''' Zero means no year has been set, and Buscar, Eliminar and Validar_Datos each throw while it
    ''' stays zero.
    ''' </summary>
    Private _Anno As Int32 = 0
    ''' <summary>
    ''' Stays Nothing until assigned; Validar_Datos calls Split on it, so Grabar throws if it was
    ''' never set.
    ''' </summary>
    Private _ValoresMeses As String
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Public so callers can read the rows Buscar fills; each Buscar clears it first.
    ''' </summary>
    Public dsUtm As New DataSet
    ''' <summary>
    ''' Grabar and Eliminar serialize and send this object. It starts as a new instance, so unless
    ''' UTM_VALOR is assigned, a default DTO is what gets sent.
    ''' </summary>
    Private _dtoUTM_VALOR As New DTOUTM_VALOR
    ''' <summary>
    ''' Assigning replaces the reference, so later changes the caller makes to its object are what
    ''' gets serialized.
    ''' </summary>
    Public Property UTM_VALOR() As DTOUTM_VALOR
        Set(ByVal Value As DTOUTM_VALOR)
            _dtoUTM_VALOR = Value
        End Set
        Get
            Return _dtoUTM_VALOR
        End Get
    End Property
    Public Property strConexion() As String
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
        Get
            Return _strConexion
        End Get
    End Property
    ''' <summary>
    ''' Only a successful Buscar changes this; after a failed search it keeps the value from the
    ''' previous call.
    ''' </summary>
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    Public Property Anno() As Int32
        Get
            Return _Anno
        End Get
        Set(ByVal value As Int32)
            _Anno = value
        End Set
    End Property
    Public Property ValoresMeses() As String
        Get
            Return _ValoresMeses
        End Get
        Set(ByVal value As String)
            _ValoresMeses = value
        End Set
    End Property
    
    ''' <summary>
    ''' Errors from the inner block and the year check are rethrown as a new Exception carrying only
    ''' the message, losing the original type and stack.
    ''' </summary>
    Public Sub Buscar()
        Try
            Dim _Adaptador As OleDbDataAdapter
        Dim _sSQL As String
        Dim _Conexion As Conexion
        ' Clearing happens before the year check, so even a rejected call empties earlier results.
        dsUtm.Clear()
        ' Unlike Utm, a missing year is thrown, not stored.
        If _Anno = 0 Then
            Throw New Exception("Debe ingresar el año.")
            
        End If
        Try
            _Conexion = New Conexion

            _Conexion.Str_Conexion = _strConexion
            _Conn = _Conexion.AbrirConexion
            ' The parameter is named @ano here, not @Anno as in Utm.
            _sSQL = "Fact_Buscar_UTM_VALOR @ano = " & _Anno
            _Adaptador = New OleDbDataAdapter(_sSQL, _Conn)
            _Adaptador.Fill(dsUtm)
            If dsUtm.Tables(0).Rows.Count > 0 Then
                Me._Existe = True
            Else
                Me._Existe = False
            End If
            ' The wrapper's close runs only on success; the catch below closes the raw connection
            ' instead.
            _Conexion.CerrarConexion(_Conn)
            _Adaptador.Dispose()
            dsUtm.Dispose()

            Catch ex As Exception
                ' If AbrirConexion throws, _Conn still holds whatever an earlier call left in it.
                If _Conn IsNot Nothing Then _Conn.Close()
                Throw New Exception(ex.Message)
            End Try
        Catch Exa As Exception
            ' Callers receive a new Exception that carries only the message text.
            Throw New Exception(Exa.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A missing year is thrown outside the inner Try, so it reaches the caller without the
    ''' administrator prefix.
    ''' </summary>
    Public Sub Eliminar()
        Try
            If _Anno = 0 Then
                Throw New Exception("Debe ingresar el año.")

            End If

            Try

                Dim _Conexion As New Conection.Conexion
            
                ' Anno only gates the call. The year actually deleted is whatever UTM_VALOR holds.
                Dim _XMLTexto As String = Conection.Serializar.SerializeObjeto(Of DTOUTM_VALOR)((Me._dtoUTM_VALOR))

                ' The serialized XML is sent as a quoted SQL literal, so single quotes are
                ' doubled, e.g. a'b becomes a''b.
                _Conexion.Execute("Fact_Elimina_Utm", "'" & Replace(_XMLTexto, "'", "''") & "'", _strConexion)
                If _Conexion.getError <> "" Then
                    Throw New Exception(_Conexion.getError)
                End If

            Catch ex As Exception
                ' Callers see the administrator prefix followed by the message from Execute or the
                ' serializer.
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)

            End Try
        Catch Exa As Exception
            Throw New Exception(Exa.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Anno and ValoresMeses are only checked here; the data written comes from UTM_VALOR, which is
    ''' not validated.
    ''' </summary>
    Public Sub Grabar()
        ' Validar_Datos either returns True or throws, so a validation failure leaves Grabar as an
        ' exception before anything is sent.
        If Validar_Datos() = True Then
            Try

                Dim _Conexion As New Conection.Conexion
                
                Dim _XMLTexto As String = Conection.Serializar.SerializeObjeto(Of DTOUTM_VALOR)((Me._dtoUTM_VALOR))
                ' Uses the same procedure name as Utm.Grabar, but the payload is the serialized
                ' DTO, not the CreacionUtm element.
                _Conexion.Execute("Fact_Actualiza_Utm", "'" & Replace(_XMLTexto, "'", "''") & "'", _strConexion)
                If _Conexion.getError <> "" Then
                    Throw New Exception(_Conexion.getError)
                End If

            Catch ex As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Stops at the first problem found, unlike Utm, which collects all messages.
    ''' </summary>
    Public Function Validar_Datos() As Boolean
        ' The catch turns any failure, including the NullReferenceException from splitting an
        ' unset ValoresMeses, into a plain Exception with the same message.
        Try
            If _Anno = 0 Then Throw New Exception("- Debe ingresar un Año Valido<BR>")
            ' "1|2" gives two parts and an empty string gives one, so both are rejected; only
            ' exactly twelve parts pass.
            If _ValoresMeses.Split("|").Length = 12 Then
                Dim vIndMes As Integer
                Dim vIndValid As Integer
                For vIndMes = 0 To _ValoresMeses.Split("|").Length - 1
                    Dim vMes As String = _ValoresMeses.Split("|")(vIndMes)
                    For vIndValid = 0 To vMes.Split("|").Length - 1
                        ' Any value IsNumeric accepts passes, including text with a sign or
                        ' separators.
                        If Not IsNumeric(vMes.Split("|")(vIndValid)) Then
                            Throw New Exception("- Los valores de la UTM deben ser numericos.<BR>")
                        
                        End If
                    Next
                Next
            Else
                Throw New Exception("- Se deben definir los valores de todos los meses (Error interno 2).<BR>")


            End If


            ' The function never returns False; every failure path throws.
            Return True
        Catch exa As Exception
            Throw New Exception(exa.Message)
        End Try
       
    End Function


End Class
