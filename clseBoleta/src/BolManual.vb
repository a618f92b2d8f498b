' Runs a few stored-procedure calls over OLE DB for manual receipts and keeps an in-memory detail
' table. Buscar opens a connection from strConexion through Conection.Conexion, sends the Periodo
' filter, fills the public dsBolMan and sets Existe from the first result table. Grabar serializes
' the DTO and sends it as one quoted text argument, and modificar sends a date range and a
' sequence. strConexion has to be set before these calls, and each of the three rethrows any
' failure as a plain Exception holding only a message.
Imports System.Data.OleDb

Public Class BolManual
    ''' <summary>
    ''' Starts as a new instance, so Grabar always has an object to serialize even if DTO was never
    ''' assigned.
    ''' </summary>
    Private _dto As New dtoBolManual
    Private _periodo As String = ""
    Private _BBuscarTXT As String = ""
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Kept as a field so the catch block in Buscar can close the connection that was opened inside
    ''' the try.
    ''' </summary>
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    Public dsBolMan As New DataSet
    Private _dtDatos As New DataTable


    ''' <summary>
    ''' Defines the twelve-column schema once. Inicializar_Tabla_Items clears only the rows, so the
    ''' columns survive, while assigning TablaDetalle replaces the whole table, schema included.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Periodo", GetType(String))
        _dtDatos.Columns.Add("Secuencia", GetType(Integer))
        _dtDatos.Columns.Add("TipoDocto", GetType(String))
        _dtDatos.Columns.Add("Sucursal", GetType(String))
        _dtDatos.Columns.Add("FolioD", GetType(Decimal))
        _dtDatos.Columns.Add("FolioH", GetType(Decimal))
        _dtDatos.Columns.Add("Nulos", GetType(Integer))
        _dtDatos.Columns.Add("Total", GetType(Decimal))
        _dtDatos.Columns.Add("UserCuenta", GetType(String))
        _dtDatos.Columns.Add("Fecha", GetType(Date))
        _dtDatos.Columns.Add("TipoDoctoNR", GetType(Integer))
        _dtDatos.Columns.Add("SucursalCodigo", GetType(String))
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal: a'b becomes
    ''' a''b. Every text value these methods put between quotes goes through it.
    ''' </summary>
    Private Function SqlTexto(ByVal valor As String) As String
        Return Replace(valor, "'", "''")
    End Function
    Public Sub Inicializar_Tabla_Items()
        _dtDatos.Rows.Clear()
    End Sub
    Public Property TablaDetalle() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal vTabla As DataTable)
            _dtDatos = vTabla
        End Set
    End Property
    Public Property DTO() As dtoBolManual
        Get
            Return _dto
        End Get
        Set(ByVal vDTO As dtoBolManual)
            _dto = vDTO
        End Set
    End Property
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
    Public Property Periodo() As String
        Get
            Return _periodo
        End Get
        Set(ByVal value As String)
            _periodo = value
        End Set
    End Property
    Public Sub Buscar()
        ' Cleared before the try so that a failed search leaves dsBolMan empty instead of holding
        ' the previous results.
        dsBolMan.Clear()
        Try
            Dim _Sql As String = Nothing
            Dim cnn As New Conection.Conexion
            cnn.Str_Conexion = _strConexion
            _Conn = cnn.AbrirConexion()
            Dim _myDtAdapter As OleDbDataAdapter
            ' Characters 1-2 of Periodo become the month and characters 4-7 the year, giving
            ' 'YYYY-MM'. An empty Periodo sends SQL null instead. The field keeps the text that
            ' was set.
            Dim _perSql As String
            If _periodo <> "" Then
                ' Each part is quote-doubled separately. A Periodo shorter than seven characters
                ' gives shorter parts rather than an error, because Mid returns only what is
                ' there.
                _perSql = "'" & SqlTexto(Mid(_periodo, 4, 4)) & "-" & SqlTexto(Mid(_periodo, 1, 2)) & "'"
            Else
                _perSql = "null"
            End If
            _Sql = ""
            _Sql = "Fact_Buscar_Boleta_Manual_Sucursal @Periodo=" & _perSql

            _myDtAdapter = New OleDbDataAdapter(_Sql, _Conn)
            dsBolMan.Clear()
            _myDtAdapter.Fill(dsBolMan)
            ' Only the first result table decides Existe. A query that returns no result set makes
            ' Tables(0) fail, and that is rethrown like any other error.
            If dsBolMan.Tables(0).Rows.Count > 0 Then _Existe = True Else _Existe = False
            cnn.CerrarConexion(_Conn)
            _myDtAdapter.Dispose()
            dsBolMan.Dispose()
        Catch ex As Exception
            ' The close inside the try was skipped, so the connection is closed here. The new
            ' exception keeps only the message, not the original type or stack.
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub
    Public Sub Grabar()
        Try
            Dim cnn As New Conection.Conexion
            Dim _Str As String = Conection.Serializar.SerializeObjeto(_dto)
            ' The serialized DTO travels as a single quoted text argument after its quotes are
            ' doubled.
            cnn.Execute("Fact_Actualiza_Boleta_Manual_Sucursal", "'" & SqlTexto(_Str) & "'", strConexion)
            ' Execute reports failure through getError rather than by throwing, so a non-empty
            ' text is turned into an exception that reaches the wrapping below.
            If cnn.getError <> "" Then Throw New Exception(cnn.getError)
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    Public Sub modificar(ByVal FecIni As String, ByVal FecFin As String, ByVal Secuencia As Integer)
        Try
            Dim cnn As New Conection.Conexion
            Dim consulta As String = "Fact_Elimina_Consumo_Folio "
            consulta += "@FecIni='" & SqlTexto(FecIni) & "'"
            consulta += ", @FecFin='" & SqlTexto(FecFin) & "'"
            ' Secuencia goes in unquoted as a number. This runs the same procedure with the same
            ' arguments as ConsumoFolios.Eliminar.
            consulta += ", @Sec=" & Secuencia


            cnn.Execute(consulta, "", _strConexion)
            If cnn.getError <> "" Then Throw New Exception(cnn.getError)
        Catch ex As Exception
            Throw New Exception("Existen problemas en la BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
End Class
