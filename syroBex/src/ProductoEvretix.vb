' Runs product and price-list lookups and a price-list update against a database through OleDb
' stored-procedure calls. A caller sets strConexion and any lookup properties, calls one search
' method, then reads dsProducto and Existe. Each search clears dsProducto and opens a connection
' through Conection.Conexion. It then builds an adapter whose text names a procedure with
' positional ? placeholders, binds string values in that order, fills the dataset and sets Existe
' from the first table's row count. Grabar_ListaEvretix instead serializes an object to XML and
' passes it through Conexion.Execute.
Imports System.Data.OleDb
Imports System.Xml

Public Class ProductoEvretix

    Private _IdProducto As String = Nothing
    Private _IDLPrecio As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Changed only by a search that reaches Fill; after an exception it keeps the previous
    ''' search's value.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Holds the connection of the latest search so the Catch block can close it.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Public result holder, emptied at the start of each search and refilled by it.
    ''' </summary>
    Public dsProducto As New DataSet
    Private _dtDatos As New DataTable
    Dim _docxml As XmlDocument = New XmlDocument()

#Region "Propiedades"

    Public Property IdProducto() As String
        Get
            IdProducto = _IdProducto
        End Get

        Set(ByVal value As String)
            _IdProducto = value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            strConexion = _strConexion
        End Get

        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property

    Public Property IDLPrecio() As String
        Get
            IDLPrecio = _IDLPrecio
        End Get

        Set(ByVal value As String)
            _IDLPrecio = value
        End Set
    End Property

    Public Property Orden() As String
        Get
            Orden = _BOrden
        End Get

        Set(ByVal value As String)
            _BOrden = value
        End Set
    End Property

    Public Property Forma() As String
        Get
            Forma = _BForma
        End Get

        Set(ByVal value As String)
            _BForma = value
        End Set
    End Property

    Public Property BuscarTXT() As String
        Get
            BuscarTXT = _BBuscarTXT
        End Get

        Set(ByVal value As String)
            _BBuscarTXT = value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Existe = _Existe
        End Get
    End Property

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Lists products filtered by search text, sort order and direction, and by IdProducto if set.
    ''' Unlike Buscar, it accepts an empty IdProducto.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsProducto.Clear()
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            ' OleDb binds parameters by position, not name, so the AgregarParametro calls below
            ' must follow the order of the ? marks.
            Dim da As New OleDbDataAdapter("Fact_Buscar_Producto @IDProducto=?, " & _
                                           "@Buscar=?, @Orden=?, " & _
                                           "@Forma=?", _Conn)
            AgregarParametro(da.SelectCommand, "@IDProducto", _IdProducto)
            ' A Nothing search text becomes an empty string before Replace, so Replace is never
            ' called on Nothing; a'b is sent as a''b.
            AgregarParametro(da.SelectCommand, "@Buscar", If(_BBuscarTXT, "").Replace("'", "''"))
            AgregarParametro(da.SelectCommand, "@Orden", _BOrden)
            AgregarParametro(da.SelectCommand, "@Forma", _BForma)
            dsProducto.Clear()
            da.Fill(dsProducto)
            ' Existe looks only at the first result set; rows in any later table do not count.
            If dsProducto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            objConn.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()
        Catch ex As Exception
            ' The original exception is replaced by a new one carrying only its message, so
            ' callers see neither its type nor its stack trace.
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub Buscar()
        dsProducto.Clear()
        ' In VB a Nothing string equals "", so both unset and empty ids are rejected here. This
        ' check sits outside Try, so its message reaches the caller directly.
        If _IdProducto = "" Then Throw New Exception("Debe ingresar código del Producto.")
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            ' Binds the product id first, then the price list, matching the placeholder order.
            Dim da As New OleDbDataAdapter("Fact_Buscar_Producto  @IDProducto=?, @IDLPrec=?", _Conn)
            AgregarParametro(da.SelectCommand, "@IDProducto", _IdProducto)
            AgregarParametro(da.SelectCommand, "@IDLPrec", _IDLPrecio)
            da.Fill(dsProducto)
            If dsProducto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            objConn.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub Buscar_Huevos_Evretix(ByVal rut As String)
        dsProducto.Clear()
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            Dim da As New OleDbDataAdapter("EVRETIX_BuscarHuevos  @RUT=?", _Conn)
            AgregarParametro(da.SelectCommand, "@RUT", rut)
            da.Fill(dsProducto)
            If dsProducto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            objConn.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub Buscar_Lista_Precio_Evretix(ByVal IdLista As String)
        dsProducto.Clear()
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            Dim da As New OleDbDataAdapter("EVRETIX_Buscar_ListaPrecio  @IDLPrecio=?", _Conn)
            AgregarParametro(da.SelectCommand, "@IDLPrecio", IdLista)
            da.Fill(dsProducto)
            If dsProducto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            objConn.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as Buscar_Lista_Precio_Evretix but calls a different procedure.
    ''' </summary>
    Public Sub Buscar_LPrecio_Evretix(ByVal IdLista As String)
        dsProducto.Clear()
        Try
            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion
            Dim da As New OleDbDataAdapter("EVRETIX_Buscar_LPrecio  @IDLPrecio=?", _Conn)
            AgregarParametro(da.SelectCommand, "@IDLPrecio", IdLista)
            da.Fill(dsProducto)
            If dsProducto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            objConn.CerrarConexion(_Conn)
            da.Dispose()
            dsProducto.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Sends every value as VarChar and turns Nothing into "", so no parameter is ever sent as
    ''' NULL.
    ''' </summary>
    Private Shared Sub AgregarParametro(ByVal cmd As OleDbCommand, ByVal nombre As String, ByVal valor As String)
        cmd.Parameters.Add(nombre, OleDbType.VarChar).Value = If(valor, "")
    End Sub

    ''' <summary>
    ''' Sends the whole price-list object as one XML string to an update procedure.
    ''' </summary>
    Public Sub Grabar_ListaEvretix(dtoLP As dtoListaPrecio)
        Try
            Dim _Con As New Conection.Conexion
            Dim xml As String = Conection.Serializar.SerializeObjeto(dtoLP)
            ' The XML goes into the argument text as a quoted literal, with each single quote
            ' doubled so it cannot end the literal early.
            _Con.Execute("EVRETIX_Actualiza_ListaPrecioPOS", " @xml='" + Replace(xml, "'", "''") + "'", _strConexion)

            ' Execute reports failure through getError rather than by throwing, so this check
            ' turns it into an exception.
            If _Con.getError <> "" Then
                Throw New Exception(_Con.getError)
            End If
        Catch ex As Exception
            ' Every failure, including the one raised just above, is rethrown with a fixed prefix
            ' ending in an HTML <BR>, followed by the original message.
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub

#End Region

End Class
