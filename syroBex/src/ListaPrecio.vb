' Loads price lists and their products from the database into public DataSets, and writes product
' and header changes back, all through stored procedures whose call text is built from the
' instance's fields. Callers set strConexion and the search fields (IDLPrecio, CodProducto,
' Cant_Fleje, Orden, Forma, BuscarTXT) first. Each Buscar method then opens a connection, fills
' dsLPrecio or dsAgProdLP, sets Existe from whether the first table has rows, and closes the
' connection. The Llenar_cbo methods reset the search fields, call a Masivo search and bind its
' first table to a ComboBox. The Grabar methods serialize DTOLP and send it as one string
' argument.
Imports System.Windows.Forms

Public Class ListaPrecio

    Private _IDLPrecio As String = Nothing
    Private _CodProducto As String = Nothing
    Private _DescLPrecio As String = Nothing
    Private _CantFleje As Integer = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    ''' <summary>
    ''' Shared by every search method, so it reflects only the most recent search, including the one
    ''' that fills dsAgProdLP.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Holds the last failure message for the Masivo searches, Grabar_ProductoEncabezadoLP and
    ''' Eliminar_Producto; inside the class only the Llenar_cbo methods read it.
    ''' </summary>
    Private _Error As String = Nothing

    Private _strConexion As String = Nothing
    ''' <summary>
    ''' The connection opened by the current call, kept in a field so the Catch block can close it.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing

    ''' <summary>
    ''' Target of every price-list search; the Llenar_cbo methods hand this same instance back to
    ''' the caller through their ds argument.
    ''' </summary>
    Public dsLPrecio As New DataSet
    ''' <summary>
    ''' Filled only by BuscarAgProdLPPOS.
    ''' </summary>
    Public dsAgProdLP As New DataSet
    Private _dtDatos As New DataTable

    Private _dtoLP As New dtoListaPrecio

    Public Property DTOLP() As dtoListaPrecio
        Get
            Return _dtoLP
        End Get
        Set(ByVal Value As dtoListaPrecio)
            _dtoLP = Value
        End Set
    End Property

    Public Property CodProducto() As String
        Get
            Return _CodProducto
        End Get
        Set(ByVal Value As String)
            _CodProducto = Value
        End Set
    End Property

    Public Property IDLPrecio() As String
        Get
            Return _IDLPrecio
        End Get
        Set(ByVal Value As String)
            _IDLPrecio = Value
        End Set
    End Property

    Public Property Cant_Fleje() As Integer
        Get
            Return _CantFleje
        End Get
        Set(ByVal Value As Integer)
            _CantFleje = Value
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

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return (_Existe)
        End Get
    End Property

    Public Sub BuscarMasivo()
        dsLPrecio.Clear()

        ' Reset so a failure from an earlier call isn't mistaken for one from this call; on
        ' failure the Catch below stores the message here instead of throwing.
        _Error = ""
        Dim daDatos As OleDb.OleDbDataAdapter

        Try
            ' Conectamos
            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion
            ' Instanciamos DataAdapter
            daDatos = New OleDb.OleDbDataAdapter("Fact_Buscar_ListaPrecio_Masivo @IDLPrecio='" & Replace(_IDLPrecio, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)

            ' The command above doubles each single quote in the parameters so a value stays
            ' inside its literal, e.g. BuscarTXT O'Higgins is sent as @Buscar='O''Higgins'. The
            ' DataSet is cleared right before Fill so Fill starts from empty tables.
            dsLPrecio.Clear()
            daDatos.Fill(dsLPrecio)
            ' Tables(0) is the procedure's first result set; Existe is True only when it returned
            ' at least one row.
            If dsLPrecio.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            bd.CerrarConexion(_Conn)
            ' Limpiamos
            daDatos.Dispose()
            dsLPrecio.Dispose()
        Catch ex As Exception
            ' Closes only if a connection was assigned; the exception is not rethrown, so callers
            ' must check _Error.
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same steps and parameters as BuscarMasivo against a different procedure; failures are
    ''' reported through _Error.
    ''' </summary>
    Public Sub BuscarMasivoGral()
        dsLPrecio.Clear()

        _Error = ""
        Dim daDatos As OleDb.OleDbDataAdapter

        Try
            ' Conectamos
            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion
            ' Instanciamos DataAdapter
            daDatos = New OleDb.OleDbDataAdapter("EVRETIX_Buscar_ListaPrecio_Masivo @IDLPrecio='" & Replace(_IDLPrecio, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)

            dsLPrecio.Clear()
            daDatos.Fill(dsLPrecio)
            If dsLPrecio.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            bd.CerrarConexion(_Conn)
            ' Limpiamos
            daDatos.Dispose()
            dsLPrecio.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Resets Orden, Forma and BuscarTXT so the combo shows every list for the current IDLPrecio
    ''' whatever earlier searches set. It turns a stored _Error into an exception and points ds at
    ''' dsLPrecio, so the caller and the combo share the same DataSet.
    ''' </summary>
    Public Sub Llenar_cboListaPrecio(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)

        dsLPrecio.Clear()

        Try
            _BOrden = "A"
            _BForma="A"
            _BBuscarTXT = ""

            Buscarmasivo()
            If _Error <> "" Then Throw New Exception(_Error)
            ds = dsLPrecio
            ' The blank choice is appended as the last row with ID 0, so selecting it gives
            ' SelectedValue 0. The table must have the LPCA_DESCRIPCION and LPCA_ID_LISTA columns.
            If AgregaVacio Then
                Dim _Fila As DataRow
                _Fila = ds.Tables(0).NewRow
                _Fila.Item("LPCA_DESCRIPCION") = "-- vacio --"
                _Fila.Item("LPCA_ID_LISTA") = 0
                ds.Tables(0).Rows.Add(_Fila)
            End If
            ' Binds only when there is a row; with no rows and AgregaVacio False, the combo keeps
            ' whatever it was bound to before.
            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "LPCA_DESCRIPCION"
                cbo.ValueMember = "LPCA_ID_LISTA"
            End If

        Catch ex As Exception
            ' Rethrows as a plain Exception that carries only the message.
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as Llenar_cboListaPrecio, but the rows come from BuscarMasivoGral.
    ''' </summary>
    Public Sub Llenar_cboListaPrecioGral(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)

        dsLPrecio.Clear()

        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            BuscarmasivoGral()
            If _Error <> "" Then Throw New Exception(_Error)
            ds = dsLPrecio
            If AgregaVacio Then
                Dim _Fila As DataRow
                _Fila = ds.Tables(0).NewRow
                _Fila.Item("LPCA_DESCRIPCION") = "-- vacio --"
                _Fila.Item("LPCA_ID_LISTA") = 0
                ds.Tables(0).Rows.Add(_Fila)
            End If
            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "LPCA_DESCRIPCION"
                cbo.ValueMember = "LPCA_ID_LISTA"
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up one product (CodProducto) in one price list (IDLPrecio). Unlike the Masivo
    ''' searches, a failure is rethrown rather than stored in _Error.
    ''' </summary>
    Public Sub BuscarPOS()
        dsLPrecio.Clear()

        _Error = ""
        Dim daDatos As OleDb.OleDbDataAdapter

        Try
            ' Conectamos
            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion
            ' Instanciamos DataAdapter
            daDatos = New OleDb.OleDbDataAdapter("Fact_Buscar_ListaPrecio_POS @IDLPrecio='" & Replace(_IDLPrecio, "'", "''") & "', @IDCodProducto='" & Replace(_CodProducto, "'", "''") & "'", _Conn)

            dsLPrecio.Clear()
            daDatos.Fill(dsLPrecio)
            If dsLPrecio.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            bd.CerrarConexion(_Conn)
            ' Limpiamos
            daDatos.Dispose()
            dsLPrecio.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    Public Sub BuscarPOS_Fleje()
        dsLPrecio.Clear()

        _Error = ""
        Dim daDatos As OleDb.OleDbDataAdapter

        Try
            ' Conectamos
            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion
            ' Instanciamos DataAdapter
            daDatos = New OleDb.OleDbDataAdapter("Fact_Buscar_ListaPrecio_POS_Fleje @IDLPrecio='" & Replace(_IDLPrecio, "'", "''") & "', @IDCodProducto='" & Replace(_CodProducto, "'", "''") & "', @Cant=" & _CantFleje, _Conn)

            dsLPrecio.Clear()
            daDatos.Fill(dsLPrecio)
            If dsLPrecio.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            bd.CerrarConexion(_Conn)
            ' Limpiamos
            daDatos.Dispose()
            dsLPrecio.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fills dsAgProdLP rather than dsLPrecio using the same two keys as BuscarPOS. It leaves
    ''' _Error untouched but overwrites the shared Existe.
    ''' </summary>
    Public Sub BuscarAgProdLPPOS()
        dsAgProdLP.Clear()

        Dim daDatos As OleDb.OleDbDataAdapter
        Try
            ' Conectamos
            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion
            ' Instanciamos DataAdapter
            daDatos = New OleDb.OleDbDataAdapter("Fact_Buscar_AgProductoListaPrecio_POS @IDLPrecio='" & Replace(_IDLPrecio, "'", "''") & "', @IDCodProducto='" & Replace(_CodProducto, "'", "''") & "'", _Conn)

            dsAgProdLP.Clear()
            daDatos.Fill(dsAgProdLP)
            If dsAgProdLP.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            bd.CerrarConexion(_Conn)
            ' Limpiamos
            daDatos.Dispose()
            dsAgProdLP.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Serializes DTOLP through Conection.Serializar and passes it as the only positional argument,
    ''' quoted with its quotes doubled; the connection string goes to Execute directly. A non-empty
    ''' getError becomes an exception, and every failure is rethrown with a fixed message ending in
    ''' &lt;BR&gt; followed by the detail.
    ''' </summary>
    Public Sub Grabar_ProductoLP()

        Try
            Dim Valores As String
            Dim Bd As New Conection.Conexion

            Valores = Conection.Serializar.SerializeObjeto(_dtoLP)
            Bd.Execute("Fact_Actualiza_Producto_ListaPrecio_POS", "'" & Replace(Valores, "'", "''") & "'", _strConexion)
            If Bd.getError <> "" Then
                Throw New Exception(Bd.getError)
            End If

        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    Public Sub Grabar_ProductoEncabezadoLP()

        Try
            Dim Valores As String
            Dim Bd As New Conection.Conexion

            Valores = Conection.Serializar.SerializeObjeto(_dtoLP)
            Bd.Execute("Fact_Actualiza_Encabezado_ListaPrecioPOS", " @xml='" & Replace(Valores, "'", "''") & "'", _strConexion)
            If Bd.getError <> "" Then
                Throw New Exception(Bd.getError)
            End If

        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    Public Sub Eliminar_Producto()

        Try
            Dim Bd As New Conection.Conexion

            Bd.Execute("Fact_Elimina_Producto_ListaPrecio", " @IDLista='" & Replace(IDLPrecio, "'", "''") & "' , @CodPro='" & Replace(CodProducto, "'", "''") & "'", _strConexion)
            If Bd.getError <> "" Then
                Throw New Exception(Bd.getError)
            End If

        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

End Class
