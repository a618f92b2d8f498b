' Runs the Fact_Buscar_EstadisticaProducto stored procedure for a client RUT text and a product
' id, and leaves its result tables in the public dsConEstProductos. Callers set strConexion,
' RutClte and IdProducto before calling BuscarMasivo, which reads only those three. Afterwards
' Existe tells whether the first table has rows and msgError carries any exception message.
Imports System.Data.OleDb
Public Class ConEstProductos


    Private docElemento As Xml.XmlElement
    Private StrXML As String
    Private _RUTCliente As New clsValviria.RUT
    Private _RutClte As String
    Private _CodCliente As Integer
    Private _NombreCliente As String
    Private _IdProducto As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _docxml As New System.Xml.XmlDocument
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public dsConEstProductos As New DataSet

#Region "PROPIEDADES"
    Public Property RUTCliente() As clsValviria.RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal Value As clsValviria.RUT)
            _RUTCliente = Value
        End Set
    End Property
    Public Property RutClte() As String
        Get
            Return _RutClte
        End Get
        Set(ByVal Value As String)
            _RutClte = Value
        End Set
    End Property
    Public Property CodCliente() As Integer
        Get
            Return _CodCliente
        End Get
        Set(ByVal Value As Integer)
            _CodCliente = Value
        End Set
    End Property
    Public Property Nombre_Cliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal Value As String)
            _NombreCliente = Value
        End Set
    End Property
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
#End Region

#Region "METODOS"

    ''' <summary>
    ''' The returned statistics are left in dsConEstProductos for the caller to read. _Existe is set
    ''' only when Fill succeeds, so after an exception it keeps the previous call's value.
    ''' </summary>
    Public Sub BuscarMasivo()
        Dim objData As Conection.Conexion
        Dim adpDatos As OleDbDataAdapter
        dsConEstProductos.Clear()
        _Error = ""

        Try

            objData = New Conection.Conexion
            objData.Str_Conexion = _strConexion
            _Conn = objData.AbrirConexion()
            ' RutClte is sent as the caller wrote it, without the RUT check that ConEstCompras
            ' applies. Single quotes are doubled inside each quoted literal.
            adpDatos = New OleDbDataAdapter("Fact_Buscar_EstadisticaProducto @RutClte='" & Replace(_RutClte, "'", "''") & "', " & _
                                                                                      "@IdProducto='" & Replace(_IdProducto, "'", "''") & "'", _Conn)
            dsConEstProductos.Clear()
            adpDatos.Fill(dsConEstProductos)
            ' Success depends only on the first result table having at least one row.
            If dsConEstProductos.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            objData.CerrarConexion(_Conn)
            adpDatos.Dispose()
            dsConEstProductos.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            ' Closing is attempted only when a helper exists and the connection is still open. For
            ' example, if adpDatos.Dispose throws after CerrarConexion, the state is Closed and
            ' the close is skipped.
            If objData IsNot Nothing AndAlso _Conn IsNot Nothing AndAlso _Conn.State <> ConnectionState.Closed Then
                objData.CerrarConexion(_Conn)
            End If
        End Try
    End Sub
#End Region
End Class
