' Looks up a seller by code through the POS_Buscar_vendedor stored procedure and exposes the
' result through properties. Callers set strConexion and CodigoVendedor, call Buscar, then read
' NombreVendedor and Existe, while the raw rows stay in dsVendedor.
Imports System.Data
Imports System.Data.OleDb
Imports Conection.Conexion

Public Class Vendedor
    Private _codigo As String = ""
    Private _nombre As String = ""
    Private _Existe As Boolean = False              'Indica si el vendedor existe
    Private _strConexion As String = Nothing        'Conserva la cadena apra conectarse
    Private _Conn As OleDbConnection = Nothing      'Conserva la conexión con la BD
    Public dsVendedor As New DataSet                'Conserva los datos de la última consulta a la base de datos

    Public Property CodigoVendedor() As String
        Get
            Return _codigo
        End Get
        Set(ByVal value As String)
            _codigo = value
        End Set
    End Property

    Public Property NombreVendedor() As String
        Get
            Return _nombre
        End Get
        Set(ByVal value As String)
            _nombre = value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' Opens its own connection and releases it in Finally. A miss only clears Existe and leaves
    ''' any earlier name in place. The dtoCaja it returns is the one created at the start, which
    ''' this method never fills.
    ''' </summary>
    Public Function Buscar() As dtoCaja
        Dim d As New dtoCaja
        Try
            Dim Cn As New Conection.Conexion
            Cn.Str_Conexion = strConexion
            _Conn = Cn.AbrirConexion
            Try
                Dim miComando As OleDb.OleDbDataAdapter
                ' The code is sent as quoted text with single quotes doubled, so a code of A'1
                ' becomes @Codigo='A''1'.
                miComando = New OleDb.OleDbDataAdapter("POS_Buscar_vendedor  @Codigo='" & Replace(_codigo, "'", "''") & "'", _Conn)
                dsVendedor.Clear()
                miComando.Fill(dsVendedor)
                If dsVendedor.Tables(0).Rows.Count > 0 Then

                    ' ToString turns a DBNull name into an empty string instead of failing.
                    _nombre = dsVendedor.Tables(0).Rows(0).Item("VEND_NOMBRE").ToString
                    _Existe = True
                Else
                    _Existe = False
                End If
                miComando.Dispose()
                dsVendedor.Dispose()

            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                Cn.CerrarConexion(_Conn)
            End Try
            Return d
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
