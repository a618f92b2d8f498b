' Loads reference document types into web drop-down lists. BuscarDatos runs one stored procedure
' with the order and form settings and fills a DataSet supplied by the caller. Llenar_cboRefWeb
' resets those settings to their defaults, calls BuscarDatos, and binds the first result table to
' one list and the second to the other. Errors are kept in _Error rather than thrown.
Imports Conection.Conexion

Public Class DoctosReferencia
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    ''' <summary>
    ''' Reset by Llenar_cboRefWeb but not passed to the stored procedure by BuscarDatos.
    ''' </summary>
    Private _BBuscarTXT As String = ""
    Private _Elect As String = "1"
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing
    Public dsTipoDocto As New DataSet
    Public dsEstados As New DataSet

    Private FiltroIn As String
    'CONJUNTO DE PROPIEDADES(SET - GET)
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

 
    ''' <summary>
    ''' Clears the caller's DataSet before filling it, so its tables hold only this call's results,
    ''' and Existe reflects only the first table. On failure the message goes to _Error and the
    ''' connection is closed, with no exception raised to the caller.
    ''' </summary>
    Public Sub BuscarDatos(ByRef ds As DataSet)
        dsEstados.Clear()
        _Error = ""
        Try
            Dim cnn As Conection.Conexion
            cnn = New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion
            Dim dsA As OleDb.OleDbDataAdapter

            dsA = New OleDb.OleDbDataAdapter("Fact_Buscar_Referencias " + "@Orden='" + Replace(_BOrden, "'", "''") + "', " + "@Forma='" + Replace(_BForma, "'", "''") + "'", _Conn)
            ds.Clear()
            dsA.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            cnn.CerrarConexion(_Conn)
            dsA.Dispose()
            ds.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    'llena los combobox con tipos de documentos y datos adicionales
    Public Sub Llenar_cboRefWeb(ByRef cboDoc As System.Web.UI.WebControls.DropDownList, ByRef cboDat As System.Web.UI.WebControls.DropDownList, ByRef dsDoc As DataSet)
        ' Needs the procedure to return at least two tables, both with TDRE_DESCRIPCION and
        ' TDRE_CODIGO columns. The empty Catch means a failed binding leaves the lists without
        ' data rows.
        dsEstados.Clear()
        Try

            Me._BOrden = "A"
            Me._BForma = "A"
            Me._BBuscarTXT = ""
            Me.BuscarDatos(dsDoc)
            cboDoc.DataSource = dsDoc.Tables(0)
            cboDoc.DataTextField = "TDRE_DESCRIPCION"
            cboDoc.DataValueField = "TDRE_CODIGO"
            cboDoc.DataBind()
            cboDat.DataSource = dsDoc.Tables(1)
            cboDat.DataTextField = "TDRE_DESCRIPCION"
            cboDat.DataValueField = "TDRE_CODIGO"
            cboDat.DataBind()

        Catch ex As Exception
        Finally
            ' The Finally block runs even when binding fails, so each list gets a blank-valued "--
            ' vacio --" item at index 0 ahead of any bound rows.
            cboDoc.Items.Insert(0, "-- vacio --")
            cboDoc.Items.Item(0).Value = ""
            cboDat.Items.Insert(0, "-- vacio --")
            cboDat.Items.Item(0).Value = ""
        End Try
    End Sub


End Class
