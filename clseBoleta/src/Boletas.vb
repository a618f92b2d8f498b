Imports Conection
''' <summary>
''' Holds search filters as properties and runs stored-procedure calls built as text, filling the
''' public DataSets for callers to read afterwards. strConexion must be set before any search,
''' export or cancel call. Each search opens its own connection through Conexion, fills a DataSet,
''' sets Existe from the first table's row count and closes the connection.
''' </summary>
Public Class Boletas


    ''' <summary>
    ''' Assigning Nothing to a DateTime gives DateTime.MinValue, so an unset date is still formatted
    ''' and sent as the first day of year 1.
    ''' </summary>
    Private _FecDesde As DateTime = Nothing
    Private _FecHasta As DateTime = Nothing
    Private _TipoDocto As Integer
    Private _Estado As Integer = 0
    Private _Folio As Integer
    Private _Receptor As String = ""
    Private _BBuscarTXT As String = ""
    Private _RutCliente As String = ""
    Private _Sucursal As Integer
    Private _RUT As Long
    Private _DV As String
    Private _BOrden As String = ""
    Private _BForma As String = "A"
    ''' <summary>
    ''' Set after each successful fill by every search and export method; if a call throws first,
    ''' the value from the previous call remains.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' The four search methods reset this to an empty string at start; failures reach the caller as
    ''' exceptions instead.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by all methods and reassigned on each call, so the Catch blocks can close whichever
    ''' connection the failing call opened.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Result of BuscarMasivo and both Buscar_Ver_Boletas methods; each of them clears it first, so
    ''' it holds only the latest search.
    ''' </summary>
    Public dsBoletas As New DataSet
    ''' <summary>
    ''' Kept apart from dsBoletas so that BuscarBoleta does not wipe a list search the caller is
    ''' still showing.
    ''' </summary>
    Public dsBol As New DataSet

    Private _docxml As New Xml.XmlDocument

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property

    Public Property Sucursal() As Integer
        Get
            Return _Sucursal
        End Get
        Set(ByVal value As Integer)
            _Sucursal = value
        End Set
    End Property

    Public Property NombreReceptor() As String
        Get
            Return _Receptor
        End Get
        Set(ByVal value As String)
            _Receptor = value
        End Set
    End Property

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal value As String)
            _BBuscarTXT = value
        End Set
    End Property

    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal value As String)
            _BOrden = value
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal value As String)
            _BForma = value
        End Set
    End Property

    Public Property RutCliente() As String
        Get
            Return _RutCliente
        End Get
        Set(ByVal value As String)
            _RutCliente = value

            ' An empty RUT skips validation and leaves _RUT and _DV with their previous values.
            If Not _RutCliente = "" Then
                Dim objValidaRut As New clsValviria.RUT

                ' validar el rut consultado
                objValidaRut.RutValidar(_RutCliente)

                ' Assigned before the error check, so after a thrown exception the property still
                ' returns whatever Rut_Con_Formato produced.
                _RutCliente = objValidaRut.Rut_Con_Formato

                If Not objValidaRut.RutException = "" Then
                    ' "<BR>" is appended to the validator's message before it is thrown.
                    Throw New Exception(objValidaRut.RutException & "<BR>")
                End If
                ' The numeric part is what the searches send, not the formatted text kept in
                ' _RutCliente.
                _RUT = objValidaRut.RUT
                _DV = objValidaRut.DV_Rut
                _RutCliente = objValidaRut.Rut_Con_Formato
            End If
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

    Public Property FecDesde() As DateTime
        Get
            Return _FecDesde
        End Get
        Set(ByVal value As DateTime)
            _FecDesde = value
        End Set
    End Property

    Public Property FecHasta() As DateTime
        Get
            Return _FecHasta
        End Get
        Set(ByVal value As DateTime)
            _FecHasta = value
        End Set
    End Property

    Public Property TipoDocto() As Integer
        Get
            Return _TipoDocto
        End Get
        Set(ByVal value As Integer)
            _TipoDocto = value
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
    Public Property Folio() As Integer
        Get
            Return _Folio
        End Get
        Set(ByVal value As Integer)
            _Folio = value
        End Set
    End Property

    ''' <summary>
    ''' Filters by the date range only; every other property is ignored here.
    ''' </summary>
    Public Sub BuscarMasivo()
        Me.dsBoletas.Clear()
        _Error = ""

        Try
            Dim sqlCon As New Conexion
            sqlCon.Str_Conexion = _strConexion

            _Conn = sqlCon.AbrirConexion
            Dim strSQL As String = ""

            ' In a .NET custom format "/" becomes the current culture's date separator, so the
            ' text sent depends on the server culture. The other searches use the fixed yyyy-MM-dd
            ' form.
            strSQL = "Fact_Buscar_Consulta_Boletas " & _
                "@FchInicio='" & Format(_FecDesde, "dd/MM/yyyy") & "'" & _
                ", @FchFinal='" & Format(_FecHasta, "dd/MM/yyyy") & "'"

            'DAtosCLientes
            Dim DACliente As New OleDb.OleDbDataAdapter(strSQL, _Conn)

            dsBoletas.Clear()
            DACliente.Fill(dsBoletas)

            ' Tables(0) requires the procedure to return at least one result set; otherwise the
            ' index fails and the Catch rethrows it as a plain Exception.
            If dsBoletas.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            'Cerrar Conexcion
            sqlCon.CerrarConexion(_Conn)
            DACliente.Dispose()
            dsBoletas.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            ' Only the message is kept, so callers lose the original exception type and stack.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub Buscar_Ver_Boletas()
        Me.dsBoletas.Clear()
        _Error = ""

        Try
            Dim sqlCon As New Conexion
            sqlCon.Str_Conexion = _strConexion

            _Conn = sqlCon.AbrirConexion
            Dim strSQL As String = ""

            ' Each quote in a quoted value is doubled so the literal cannot end early. Numeric
            ' values go through Replace only as text, and @TipoDoc is quoted while @NroDocto is
            ' not. @Buscar turns each quote into four: input D'A becomes 'D''''A', which the
            ' server reads as D''A.
            strSQL = "Fact_Buscar_VerBoletas_NewGRD " & _
                "@TipoDoc='" & Replace(_TipoDocto, "'", "''") & "'" & _
                ", @NroDocto=" & Replace(_Folio, "'", "''") & "" & _
                ", @Sucursal=" & _Sucursal & _
                ", @Receptor='" & Replace(_Receptor, "'", "''") & "'" & _
                ", @FechaD='" & Format(_FecDesde, "yyyy-MM-dd") & "'" & _
                ", @FechaH='" & Format(_FecHasta, "yyyy-MM-dd") & "'" & _
                ", @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & "'" & _
                ", @RutCLiente='" & Replace(_RUT, "'", "''") & "'" & _
                ", @Orden='" & Replace(_BOrden, "'", "''") & "'" & _
                ", @Forma='" & Replace(_BForma, "'", "''") & "'" & _
                ", @Estado=" & _Estado

            'DAtosCLientes
            Dim DACliente As New OleDb.OleDbDataAdapter(strSQL, _Conn)

            dsBoletas.Clear()
            DACliente.Fill(dsBoletas)

            If dsBoletas.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            'Cerrar Conexcion
            sqlCon.CerrarConexion(_Conn)
            DACliente.Dispose()
            dsBoletas.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends only the dates and Estado to the same procedure as Buscar_Ver_Boletas; Folio,
    ''' Receptor, RUT, Orden and Forma are not passed.
    ''' </summary>
    Public Sub Buscar_Ver_Boletas_RadGrid()
        Me.dsBoletas.Clear()
        _Error = ""

        Try
            Dim sqlCon As New Conexion
            sqlCon.Str_Conexion = _strConexion

            _Conn = sqlCon.AbrirConexion
            Dim strSQL As String = ""

            strSQL = "Fact_Buscar_VerBoletas_NewGRD " & _
                "@FechaD='" & Format(_FecDesde, "yyyy-MM-dd") & "'" & _
                ", @FechaH='" & Format(_FecHasta, "yyyy-MM-dd") & "'" & _
                ", @Estado=" & _Estado

            'DAtosCLientes
            Dim DACliente As New OleDb.OleDbDataAdapter(strSQL, _Conn)

            dsBoletas.Clear()
            DACliente.Fill(dsBoletas)

            If dsBoletas.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            'Cerrar Conexcion
            sqlCon.CerrarConexion(_Conn)
            DACliente.Dispose()
            dsBoletas.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    
    ''' <summary>
    ''' Looks up a single document by TipoDocto and Folio; set both before calling.
    ''' </summary>
    Public Sub BuscarBoleta()
        Me.dsBol.Clear()
        _Error = ""

        Try
            Dim sqlCon As New Conexion
            sqlCon.Str_Conexion = _strConexion

            _Conn = sqlCon.AbrirConexion
            Dim strSQL As String = ""

            ' Both values are integers and are appended without quotes.
            strSQL = "Fact_Buscar_Boletas_Electronica " & _
                "@TipoDocto=" & _TipoDocto & _
                ", @Folio=" & _Folio

            'DAtosCLientes
            Dim DACliente As New OleDb.OleDbDataAdapter(strSQL, _Conn)

            dsBol.Clear()
            DACliente.Fill(dsBol)

            If dsBol.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            'Cerrar Conexcion
            sqlCon.CerrarConexion(_Conn)
            DACliente.Dispose()
            dsBol.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Works on the caller's DataSet rather than dsBoletas, clearing it first and filling it in
    ''' place. The dates are passed through as the caller wrote them, with quotes doubled but no
    ''' formatting, so the caller chooses the date text format.
    ''' </summary>
    Public Sub ExportarExcel(ByRef ds As DataSet, ByVal DesdeEl As String, ByVal HastaEl As String, ByVal TipoDocto As Integer, ByVal Sucursal As Integer)
        Try
            Dim sqlCon As New Conexion
            sqlCon.Str_Conexion = _strConexion

            _Conn = sqlCon.AbrirConexion

            'Traer Los datos del Copia
            Dim DACliente As New OleDb.OleDbDataAdapter("Fact_Buscar_VerBoletas_Excel " & _
            "@TipoDoc=" & TipoDocto & _
            ", @Sucursal=" & Sucursal & _
            ", @FechaD='" & Replace(DesdeEl, "'", "''") & "'" & _
            ", @FechaH='" & Replace(HastaEl, "'", "''") & "'", _Conn)

            ds.Clear()
            DACliente.Fill(ds)

            ' The same first-table check as the searches, so an empty export leaves Existe False.
            If ds.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            'cerrar Conexiones
            sqlCon.CerrarConexion(_Conn)
            DACliente.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as ExportarExcel, but it calls the detail-level procedure.
    ''' </summary>
    Public Sub ExportarExcelDetalle(ByRef ds As DataSet, ByVal DesdeEl As String, ByVal HastaEl As String, ByVal TipoDocto As Integer, ByVal Sucursal As Integer)
        Try
            Dim sqlCon As New Conexion
            sqlCon.Str_Conexion = _strConexion

            _Conn = sqlCon.AbrirConexion

            'Traer Los datos del Copia
            Dim DACliente As New OleDb.OleDbDataAdapter("Fact_Buscar_VerBoletasDetalle_Excel " & _
            "@TipoDoc=" & TipoDocto & _
            ", @Sucursal=" & Sucursal & _
            ", @FechaD='" & Replace(DesdeEl, "'", "''") & "'" & _
            ", @FechaH='" & Replace(HastaEl, "'", "''") & "'", _Conn)

            ds.Clear()
            DACliente.Fill(ds)

            If ds.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            'cerrar Conexiones
            sqlCon.CerrarConexion(_Conn)
            DACliente.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Does not use _Conn; Conexion.Execute receives the connection string directly on each call.
    ''' af_fecha is sent as given, with quotes doubled.
    ''' </summary>
    Public Sub AnularFolio(ByVal af_TpoDocto As Integer, ByVal af_Folio As Integer, ByVal af_fecha As String)
        Try
            Dim af_sqlCon As New Conection.Conexion

            Dim af_strSql As String = "Fact_Anular_Folio_Boleta"
            af_strSql += " @TpoDocto=" & af_TpoDocto
            af_strSql += ", @Folio=" & af_Folio
            af_strSql += ", @FechaEmision='" & Replace(af_fecha, "'", "''") & "'"

            af_sqlCon.Execute(af_strSql, "", _strConexion)

            ' Execute reports failure through getError, so the error text is turned into an
            ' exception here to reach the Catch.
            If af_sqlCon.getError <> "" Then
                Throw New Exception(af_sqlCon.getError)
            End If

        Catch ex As Exception
            ' Every failure, including the getError case, is rethrown with a fixed Spanish user
            ' message and an HTML line break ahead of the original text.
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub

End Class
