' Builds and runs OLE DB stored-procedure calls for folio-consumption records, each addressed by a
' start date, an end date and a sequence number. Callers set strConexion and the filter or issuer
' properties first. BuscarMasivo, BuscarUnConsumo and GenerarConsumoFolios read those fields and
' fill the shared public dsConFolios, while BuscarDetalle takes its keys as arguments and returns
' its own DataSet. GenerarConsumoFolios copies the Secuencia of its first returned row into the
' Secuencia property, and Eliminar, Actualiza_FirmaDigital and Actualiza_TrackID take such a key
' as arguments to act on one record. Each database method rethrows failures as a new Exception
' carrying the message.
Imports System.Data
Imports System.Data.OleDb
Imports System.Xml

Public Class ConsumoFolios
    Private _TipoDoc As Integer = 0
    Private _Estado As Integer = 0
    Private _Receptor As String = ""
    Private _FechaD As String = Nothing
    Private _FechaH As String = Nothing
    Private _Secuencia As Integer = 0
    ''' <summary>
    ''' These have no initializer, so they stay Nothing until set, and GenerarConsumoFolios is their
    ''' only reader.
    ''' </summary>
    Private _RUTEmisor, _RUTEnvia, _FechaResolucion As String
    Private _NroResolucion As Integer = 0
    Private _TasaIVA As Double = 0
    Private _BBuscarTXT As String = ""
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Each search sets this to an empty string at its start, and only the two Actualiza methods
    ''' put a message in it. The other methods report failure only by throwing.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Each method that opens a connection overwrites this field with its own connection so that
    ''' its catch block can close it.
    ''' </summary>
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    Public dsConFolios As New DataSet
    Private _docxml As New XmlDocument


    Private Function SqlTexto(ByVal valor As String) As String
        Return Replace(valor, "'", "''")
    End Function
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal vStr As String)
            _strConexion = vStr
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
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal value As String)
            _BBuscarTXT = value
        End Set
    End Property
    ''' <summary>
    ''' The property is a String over an Integer field. The setter converts the text, so a
    ''' non-numeric value throws InvalidCastException, and the getter returns the number as text, so
    ''' 5 comes back as "5".
    ''' </summary>
    Public Property TipoDocto() As String
        Get
            Return _TipoDoc
        End Get
        Set(ByVal vNum As String)
            _TipoDoc = vNum
        End Set
    End Property
    Public Property Estado() As Integer
        Get
            Return _Estado
        End Get
        Set(ByVal value As Integer)
            _Estado = value
        End Set
    End Property
    Public Property FechaDesde() As String
        Get
            Return _FechaD
        End Get
        Set(ByVal value As String)
            _FechaD = value
        End Set
    End Property
    Public Property FechaHasta() As String
        Get
            Return _FechaH
        End Get
        Set(ByVal value As String)
            _FechaH = value
        End Set
    End Property
    Public Property RUTEmisor() As String
        Get
            Return _RUTEmisor
        End Get
        Set(ByVal value As String)
            _RUTEmisor = value
        End Set
    End Property
    Public Property RUTEnvia() As String
        Get
            Return _RUTEnvia
        End Get
        Set(ByVal value As String)
            _RUTEnvia = value
        End Set
    End Property
    Public Property FechaResolucion() As String
        Get
            Return _FechaResolucion
        End Get
        Set(ByVal value As String)
            _FechaResolucion = value
        End Set
    End Property
    Public Property NroResolucion() As Integer
        Get
            Return _NroResolucion
        End Get
        Set(ByVal value As Integer)
            _NroResolucion = value
        End Set
    End Property
    Public Property TasaIVA() As Double
        Get
            Return _TasaIVA
        End Get
        Set(ByVal value As Double)
            _TasaIVA = value
        End Set
    End Property
    Public Property Secuencia() As Integer
        Get
            Return _Secuencia
        End Get
        Set(ByVal value As Integer)
            _Secuencia = value
        End Set
    End Property


    ''' <summary>
    ''' Sends the date range quoted, and the sequence and state as bare numbers. The default 0 for
    ''' Secuencia and Estado is sent as it is, and the procedure decides what 0 selects.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsConFolios.Clear()
        _Error = ""
        Try
            Dim _Sql As String = Nothing
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Dim _myDtAdapter As OleDbDataAdapter
            _Sql = ""
            ' Dates go in exactly as the caller wrote them, quoted after quote doubling, so their
            ' format must be one the procedure accepts.
            _Sql = "Fact_Buscar_Consumo_Folios @FchInicio='" & SqlTexto(_FechaD) & "'" & _
                                            ", @FchFinal='" & SqlTexto(_FechaH) & "'" & _
                                            ", @SecEnvio=" & _Secuencia & _
                                            ", @Estado=" & _Estado
            _myDtAdapter = New OleDbDataAdapter(_Sql, _Conn)
            dsConFolios.Clear()
            _myDtAdapter.Fill(dsConFolios)
            ' Existe becomes False when the first table has no rows. If Fill throws, Existe keeps
            ' the value from the previous call.
            If dsConFolios.Tables(0).Rows.Count > 0 Then _Existe = True Else _Existe = False
            cnn.CerrarConexion(_Conn)
            _myDtAdapter.Dispose()
            dsConFolios.Dispose()
        Catch ex As Exception
            ' Closes only a connection that was opened and is still open, since the failure may
            ' come before or after CerrarConexion.
            If _Conn IsNot Nothing AndAlso _Conn.State <> ConnectionState.Closed Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Takes the same arguments and fills the same shared result set as BuscarMasivo but calls a
    ''' different procedure, so calling one replaces the results of the other.
    ''' </summary>
    Public Sub BuscarUnConsumo()
        dsConFolios.Clear()
        _Error = ""
        Try
            Dim _Sql As String = Nothing
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Dim _myDtAdapter As OleDbDataAdapter
            _Sql = ""
            _Sql = "Fact_Buscar_Un_Consumo_Folio @FchInicio='" & SqlTexto(_FechaD) & "'" & _
                                            ", @FchFinal='" & SqlTexto(_FechaH) & "'" & _
                                            ", @SecEnvio=" & _Secuencia & _
                                            ", @Estado=" & _Estado
            _myDtAdapter = New OleDbDataAdapter(_Sql, _Conn)
            dsConFolios.Clear()
            _myDtAdapter.Fill(dsConFolios)
            If dsConFolios.Tables(0).Rows.Count > 0 Then _Existe = True Else _Existe = False
            cnn.CerrarConexion(_Conn)
            _myDtAdapter.Dispose()
            dsConFolios.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing AndAlso _Conn.State <> ConnectionState.Closed Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Keys come from the arguments, not the properties, and the results go to a new DataSet rather
    ''' than dsConFolios. Existe and _Conn are still shared with the other searches.
    ''' </summary>
    Public Function BuscarDetalle(ByVal _FInicio As String, ByVal _FFinal As String, ByVal _Secuencia As Integer) As DataSet
        Dim dsConFoliosDetalle As New DataSet
        dsConFoliosDetalle.Clear()
        _Error = ""
        Try
            Dim _Sql As String = Nothing
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Dim _myDtAdapter As OleDbDataAdapter
            _Sql = ""
            _Sql = "Fact_Buscar_Consumo_Folios_Detalle @FchInicio='" & SqlTexto(_FInicio) & "'" & _
                                            ", @FchFinal='" & SqlTexto(_FFinal) & "'" & _
                                            ", @SecEnvio=" & _Secuencia
            _myDtAdapter = New OleDbDataAdapter(_Sql, _Conn)
            dsConFoliosDetalle.Clear()
            _myDtAdapter.Fill(dsConFoliosDetalle)
            If dsConFoliosDetalle.Tables(0).Rows.Count > 0 Then _Existe = True Else _Existe = False
            cnn.CerrarConexion(_Conn)
            _myDtAdapter.Dispose()
            dsConFoliosDetalle.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing AndAlso _Conn.State <> ConnectionState.Closed Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
        ' Reached only when no exception occurred. On failure the caller gets the exception, not
        ' an empty DataSet.
        Return dsConFoliosDetalle
    End Function
    ''' <summary>
    ''' Reads the issuer, resolution, date range and tax rate from the properties. Unlike the
    ''' searches, it does not update Existe.
    ''' </summary>
    Public Sub GenerarConsumoFolios()
        dsConFolios.Clear()
        _Error = ""
        Try
            Dim _Sql As String = Nothing
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Dim _myDtAdapter As OleDbDataAdapter
            _Sql = ""
            ' @SecEnvio is always sent as 0 here, and the sequence is taken from the result
            ' instead.
            _Sql = "Fact_Consumo_Folios @RutEmisor='" & SqlTexto(_RUTEmisor) & "'" & _
                                            ", @RutEnvia='" & SqlTexto(_RUTEnvia) & "'" & _
                                            ", @FchResol='" & SqlTexto(_FechaResolucion) & "'" & _
                                            ", @NroResol=" & _NroResolucion & _
                                            ", @FchInicio='" & SqlTexto(_FechaD) & "'" & _
                                            ", @FchFinal='" & SqlTexto(_FechaH) & "'" & _
                                            ", @SecEnvio=0" & _
                                            ", @TasaIVA=" & _TasaIVA.ToString(System.Globalization.CultureInfo.InvariantCulture)
            _myDtAdapter = New OleDbDataAdapter(_Sql, _Conn)
            dsConFolios.Clear()
            _myDtAdapter.Fill(dsConFolios)
            ' The first row's Secuencia replaces the property value. With no rows the old value
            ' stays, and a null Secuencia fails the conversion to Integer and is rethrown.
            If dsConFolios.Tables(0).Rows.Count > 0 Then _Secuencia = dsConFolios.Tables(0).Rows(0).Item("Secuencia")
            cnn.CerrarConexion(_Conn)
            _myDtAdapter.Dispose()
            dsConFolios.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing AndAlso _Conn.State <> ConnectionState.Closed Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same procedure and argument layout as BolManual.modificar: FecIni and FecFin as
    ''' quoted text and Secuencia as an unquoted number.
    ''' </summary>
    Public Sub Eliminar(ByVal FecIni As String, ByVal FecFin As String, ByVal Secuencia As Integer)
        Try
            Dim cnn As New Conection.Conexion
            Dim consulta As String = "Fact_Elimina_Consumo_Folio "
            consulta += "@FecIni='" & SqlTexto(FecIni) & "'"
            consulta += ", @FecFin='" & SqlTexto(FecFin) & "'"
            consulta += ", @Sec=" & Secuencia


            cnn.Execute(consulta, "", _strConexion)
            If cnn.getError <> "" Then Throw New Exception(cnn.getError)
        Catch ex As Exception
            Throw New Exception("Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub

    Public Sub Actualiza_FirmaDigital(ByVal FecIni As String, ByVal FecFin As String, ByVal Secuencia As Integer, ByVal XMLFirmado As String)
        Try
            Dim cnn As New Conection.Conexion
            Dim consulta As String = "Fact_Actualiza_Firma_Consumo_Folio "
            consulta += "@FecIni='" & SqlTexto(FecIni) & "'"
            consulta += ", @FecFin='" & SqlTexto(FecFin) & "'"
            consulta += ", @Sec=" & Secuencia
            ' The signed XML is embedded as one quoted literal with every apostrophe doubled, so
            ' the procedure receives the original text unchanged.
            consulta += ", @XML='" & SqlTexto(XMLFirmado) & "'"

            ' With an empty second argument, the whole call is in consulta. Failures come back
            ' through getError and are turned into an exception.
            cnn.Execute(consulta, "", _strConexion)
            If cnn.getError <> "" Then Throw New Exception(cnn.getError)
        Catch ex As Exception
            ' The message is kept in msgError before rethrowing, so it can still be read from this
            ' object after the exception is handled.
            _Error$ = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub

    Public Sub Actualiza_TrackID(ByVal FecIni As String, ByVal FecFin As String, ByVal Secuencia As Integer, ByVal TrackID As String)
        Try
            Dim cnn As New Conection.Conexion
            Dim consulta As String = "Fact_Actualiza_TrackID_Consumo_Folio "
            consulta += "@FecIni='" & SqlTexto(FecIni) & "'"
            consulta += ", @FecFin='" & SqlTexto(FecFin) & "'"
            consulta += ", @Sec=" & Secuencia
            ' The TrackID is stored against the record chosen by the same date and sequence key
            ' that the signature update uses.
            consulta += ", @TrackID='" & SqlTexto(TrackID) & "'"

            cnn.Execute(consulta, "", _strConexion)
            If cnn.getError <> "" Then Throw New Exception(cnn.getError)
        Catch ex As Exception
            _Error$ = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            ' The TrackID is appended, after a line break, only to the thrown message and not to
            ' msgError, so the identifier reaches the caller when the update fails.
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message & vbCrLf & "TRACKID=" & TrackID)
        End Try
    End Sub


End Class
