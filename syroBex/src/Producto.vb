''' <summary>
''' Loads product rows into the public dsProducto through the Fact_Buscar_Producto stored procedure,
''' using the connection string and search fields set beforehand on the instance. BuscarMasivo
''' passes the product ID, search text, order and form, while Buscar requires a non-empty product ID
''' and passes it with a price-list ID. Both set Existe from whether the first result table has
''' rows, close the connection, and rethrow failures as a new Exception holding only the message.
''' </summary>
Public Class Producto

    Private _IdProducto As String = Nothing
    Private _IDLPrecio As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    Private _Existe As Boolean = False
    Private _Error As String = Nothing

    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing

    ''' <summary>
    ''' Shared target of both searches; each call clears it first, so it holds only the latest
    ''' result.
    ''' </summary>
    Public dsProducto As New DataSet

    Private _dtDatos As New DataTable
    Private _docxml As New System.Xml.XmlDocument


#Region "Propiedades"

    Public Property IdProducto() As String
        Get
            Return _IdProducto
        End Get
        Set(ByVal Value As String)
            _IdProducto = Value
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

    Public Property IDLPrecio() As String
        Get
            Return _IDLPrecio
        End Get
        Set(ByVal Value As String)
            _IDLPrecio = Value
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
#End Region

#Region "Procedimientos y Funciones"
    ''' <summary>
    ''' Failures here are rethrown, unlike ListaPrecio.BuscarMasivo, which stores them in a field.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsProducto.Clear()

        Try
            ' Conectamos
            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion
            ' Instanciamos DataAdapter
            Dim daDatos As New OleDb.OleDbDataAdapter("Fact_Buscar_Producto @IDProducto='" & Replace(_IdProducto, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            ' Cleared again just before Fill so the rows come only from this call.
            dsProducto.Clear()
            daDatos.Fill(dsProducto)
            If dsProducto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            bd.CerrarConexion(_Conn)
            ' Limpiamos
            daDatos.Dispose()
            dsProducto.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The empty check runs before the Try, so its message reaches the caller unwrapped. A Nothing
    ''' IdProducto also fails it, because VB's = treats Nothing as equal to "".
    ''' </summary>
    Public Sub Buscar()
        dsProducto.Clear()
        If _IdProducto = "" Then
            Throw New Exception("Debe ingresar código del Producto.")
        End If

        Try
            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion
            ' Sends only @IDProducto and @IDLPrec, a different parameter set from BuscarMasivo's
            ' call to the same procedure.
            Dim daDatos As New OleDb.OleDbDataAdapter("Fact_Buscar_Producto  @IDProducto='" & Replace(_IdProducto, "'", "''") & "', @IDLPrec='" & Replace(_IDLPrecio, "'", "''") & "'", _Conn)
            daDatos.Fill(dsProducto)
            ' Existe is True only when the first result set has at least one row.
            If dsProducto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            bd.CerrarConexion(_Conn)
            daDatos.Dispose()
            dsProducto.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region
End Class
