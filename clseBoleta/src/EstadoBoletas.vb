' Fills a Telerik RadComboBox with the status rows that the stored procedure
' Fact_Buscar_Estados_Boletas returns. Llenar_cboEstadoRadWeb resets the sort fields and calls
' BuscarEstados. BuscarEstados fills the shared dsEstados and sets _Existe and _Error, and the
' combo then binds to the first table of dsEstados. strConexion must be set before either method
' runs, because each search opens and closes its own connection.
Imports System.Data.OleDb
Imports Telerik.Web.UI

Public Class EstadoBoletas
    '-Par conexion a Base de datos
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing

    '-para los Dataset que se utilizan 
    Public dsTipoDocto As New DataSet()
    Public dsEstados As New DataSet()

    '-Para los Filtros de Busqueda
    Private FiltroIn As String
    ''' <summary>
    ''' Sort field and sort direction sent to the procedure. Both start as "A" and are forced back
    ''' to "A" whenever the combo is filled.
    ''' </summary>
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    '-Para controlar error y existencia
    Private _Existe As Boolean = False
    Private _Error As String = Nothing


    '(Provedor Emp) Trae los datos propios->Para manejar conexiones desde otras clases
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    'Obliga ordenar por A=codigo 
    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property

    'Ordena A=Ascendente y D=Descendente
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


    Public Sub Llenar_cboEstadoRadWeb(ByRef cbo As RadComboBox, ByRef ds As DataSet, Optional ByVal Todos As String = "")
        '-Llena un RAD conboBox con todas las BOLETAS 
        'Si Todos = T Pone en la primera opcion todos
        dsEstados.Clear()
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            ' BuscarEstados records failures in _Error instead of throwing. A failed search
            ' therefore reaches the binding with whatever table dsEstados already holds, or with
            ' none.
            Call BuscarEstados(ds)

            ' The binding expects the columns EST_DESCRIPCION and EST_ID_ESTADO in the first
            ' result set.
            cbo.DataSource = dsEstados.Tables(0)
            cbo.DataTextField = "EST_DESCRIPCION"
            cbo.DataValueField = "EST_ID_ESTADO"
            cbo.DataBind()

        Catch ex As Exception
        Finally
            Dim rcbItem As New RadComboBoxItem
            rcbItem.Text = ""
            If Todos = "T" Then
                rcbItem.Text = "Todos"
                cbo.Items.Insert(0, rcbItem)
                cbo.Items(0).Value = 0
            Else
                rcbItem.Text = "-- vacio --"
                cbo.Items.Insert(0, rcbItem)
                cbo.Items(0).Value = 0
            End If
        End Try

    End Sub

    Public Sub BuscarEstados(ByRef ds As DataSet)

        Dim Cmd As OleDbDataAdapter

        dsEstados.Clear()
        _Error = ""

        Try
            Dim ConecSQL As New Conection.Conexion
            ConecSQL.Str_Conexion = _strConexion
            _Conn = ConecSQL.AbrirConexion

            ' The ? marks are OLE DB positional parameters. Values are matched by the order in
            ' which they are added, not by the names given to AddWithValue, so Orden must be added
            ' before Forma.
            Dim SelCmd As New OleDbCommand("EXEC Fact_Buscar_Estados_Boletas @Orden=?, @Forma=?", _Conn)
            ' If(value, "") sends an empty string whenever a property was set to Nothing.
            SelCmd.Parameters.AddWithValue("@Orden", If(_BOrden, ""))
            SelCmd.Parameters.AddWithValue("@Forma", If(_BForma, ""))
            Cmd = New OleDbDataAdapter(SelCmd)
            dsEstados.Clear()
            Cmd.Fill(dsEstados)

            If dsEstados.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            ConecSQL.CerrarConexion(_Conn)


            'Libero los recursos
            Cmd.Dispose()
            dsEstados.Dispose()

        Catch ex As Exception

            ' The exception is not raised again, so callers see no error. The connection is closed
            ' if it had been opened.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try

    End Sub
End Class
