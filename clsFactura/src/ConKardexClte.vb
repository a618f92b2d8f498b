' Looks up a customer's kardex movements by running the FACT_BUSCAR_KARDEX_CLTE stored procedure
' through an OLE DB adapter, leaving the rows in the public dsKardexClte DataSet. A caller sets
' strConexion and the filters FchaDes, FchaHas, RutClte and IdDirFacturacion, calls BuscarMasivo,
' then reads Existe and msgError. Only those four filters and the connection string reach the
' query; the other properties are just held for the caller. msgError is empty after a successful
' call and carries the exception text after a failed one, in which case Existe keeps its earlier
' value.
Option Compare Text
Option Strict Off
Imports System.Data.OleDb
Imports Conection.Conexion
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System.Data.SqlClient
Public Class ConKardexClte
    'Propiedades
    '------------------
    Private _FchaDes As String = Nothing
    Private _FchaHas As String = Nothing
    Private _RUTCliente As New clsValviria.RUT
    Private _RutClte As String
    Private _CodCliente As Integer
    Private _NombreCliente As String
    ''' <summary>
    ''' Stored as Integer though the IdDirFacturacion property is String; with Option Strict Off the
    ''' setter converts the text, so a non-numeric value throws there, and the default 0 is sent to
    ''' the procedure as '0'.
    ''' </summary>
    Private _IdDirFacturacion As Integer = 0
    Private _NroComprobante As String = Nothing
    Private _TipoDocumento As Integer
    Private _IdTipoDoctoPago As Integer
    ''' <summary>
    ''' Held as String behind an Integer property; Option Strict Off makes the getter and setter
    ''' convert implicitly.
    ''' </summary>
    Private _IdBanco As String
    Private _FchPago As String
    Private _FchCobro As String
    Private _NroDoctoPago As String
    ''' <summary>
    ''' Assigning Nothing to a Double gives 0, so MontoPago starts at zero.
    ''' </summary>
    Private _MontoPago As Double = Nothing
    Private _TipoBusqueda As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Nothing on a Boolean is False, so Existe reads False until a search finds rows.
    ''' </summary>
    Private _Existe As Boolean = Nothing
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Filled by BuscarMasivo and reused across calls, which is why the search clears it before
    ''' filling.
    ''' </summary>
    Public dsKardexClte As New DataSet
    Private _dtDatos As New DataTable
    Private _docxml As New XmlDocument
    Private StrXML As String
    Private docElemento As XmlElement

    ''' <summary>
    ''' Builds the nine-column schema of _dtDatos; assigning TablaDDatos replaces the whole table,
    ''' so the columns then depend on what the caller supplies.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Sel", GetType(String))
        _dtDatos.Columns.Add("TIPO_DOCTO", GetType(Int32))
        _dtDatos.Columns.Add("DESC_DOCTO", GetType(String))
        _dtDatos.Columns.Add("NRO_DOCTO", GetType(String))
        _dtDatos.Columns.Add("FACT_FECHA_VCTO", GetType(String))
        _dtDatos.Columns.Add("CLTE_RUT", GetType(String))
        _dtDatos.Columns.Add("DESC_CLTE", GetType(String))
        _dtDatos.Columns.Add("MONTO_DOCTO", GetType(Double))
        _dtDatos.Columns.Add("MontoAbono", GetType(Double))
    End Sub

    '--- Facturas Asociadas ---
#Region "Facturas asociadas al Abono"
    Property TablaDDatos() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal value As DataTable)
            _dtDatos = value
        End Set
    End Property
#End Region

    'Get y Set
    '------------------
    Public Property FchaDes() As String
        Get
            Return _FchaDes
        End Get
        Set(ByVal value As String)
            _FchaDes = value
        End Set
    End Property
    Public Property FchaHas() As String
        Get
            Return _FchaHas
        End Get
        Set(ByVal value As String)
            _FchaHas = value
        End Set
    End Property
    Public Property RUTCliente() As clsValviria.RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal value As clsValviria.RUT)
            _RUTCliente = value
        End Set
    End Property
    Public Property RutClte() As String
        Get
            Return _RutClte
        End Get
        Set(ByVal value As String)
            _RutClte = value
        End Set
    End Property
    Public Property IdDirFacturacion() As String
        Get
            Return _IdDirFacturacion
        End Get
        Set(ByVal value As String)
            _IdDirFacturacion = value
        End Set
    End Property
    Public Property CodCliente() As Integer
        Get
            Return _CodCliente
        End Get
        Set(ByVal value As Integer)
            _CodCliente = value
        End Set
    End Property
    Public Property Nombre_Cliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal value As String)
            _NombreCliente = value
        End Set
    End Property
    Public Property NroComprobante() As String
        Get
            Return _NroComprobante
        End Get
        Set(ByVal value As String)
            _NroComprobante = value
        End Set
    End Property
    Public Property TipoDocumento() As Integer
        Get
            Return _TipoDocumento
        End Get
        Set(ByVal value As Integer)
            _TipoDocumento = value
        End Set
    End Property
    Public Property IdTipoDoctoPago() As Integer
        Get
            Return _IdTipoDoctoPago
        End Get
        Set(ByVal value As Integer)
            _IdTipoDoctoPago = value
        End Set
    End Property
    Public Property IdBanco() As Integer
        Get
            Return _IdBanco
        End Get
        Set(ByVal value As Integer)
            _IdBanco = value
        End Set
    End Property
    Public Property FchPago() As String
        Get
            Return _FchPago
        End Get
        Set(ByVal value As String)
            _FchPago = value
        End Set
    End Property
    Public Property FchCobro() As String
        Get
            Return _FchCobro
        End Get
        Set(ByVal value As String)
            _FchCobro = value
        End Set
    End Property
    Public Property NroDoctoPago() As String
        Get
            Return _NroDoctoPago
        End Get
        Set(ByVal value As String)
            _NroDoctoPago = value
        End Set
    End Property
    Public Property MontoPago() As Double
        Get
            Return _MontoPago
        End Get
        Set(ByVal value As Double)
            _MontoPago = value
        End Set
    End Property
    Public Property TipoBusqueda() As String
        Get
            Return _TipoBusqueda
        End Get
        Set(ByVal value As String)
            _TipoBusqueda = value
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
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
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
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal value As String)
            _BBuscarTXT = value
        End Set
    End Property
    Public Sub BuscarMasivo()
        ' Emptying the DataSet first means a failure before Fill leaves no rows from an earlier
        ' search behind.
        Me.dsKardexClte.Clear()
        _Error = ""
        ' Declared outside the Try so the Catch block can dispose it.
        Dim MasivoDAO As OleDb.OleDbDataAdapter = Nothing
        Try
            Dim SistemaDAO As New Conection.Conexion
            SistemaDAO.Str_Conexion = _strConexion
            _Conn = SistemaDAO.AbrirConexion
            ' Builds an EXEC-style command text with named arguments; each text value has its
            ' single quotes doubled so a value like ab'c becomes ab''c and stays inside its
            ' literal, and the Integer IdDirFacturacion is concatenated as its digits.
            MasivoDAO = New OleDb.OleDbDataAdapter("FACT_BUSCAR_KARDEX_CLTE @FchaDes='" & Replace(Me._FchaDes, "'", "''") & "', @FchaHas='" & Replace(Me._FchaHas, "'", "''") & "', @RutClte='" & Replace(Me._RutClte, "'", "''") & "', @IdDirFacturacion='" & Me._IdDirFacturacion & "'", _Conn)
            ' Fill appends to tables the DataSet already holds, so clearing right before it keeps
            ' rows from accumulating across calls.
            Me.dsKardexClte.Clear()
            MasivoDAO.Fill(Me.dsKardexClte)
            ' Only the first result table decides Existe; if the procedure returns no table at
            ' all, Tables(0) throws and the Catch records the message.
            If Me.dsKardexClte.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            ' Closed through the same Conexion object that opened it; on the error path the
            ' connection is closed directly instead.
            SistemaDAO.CerrarConexion(_Conn)
            MasivoDAO.Dispose()
            Me.dsKardexClte.Dispose()
        Catch ex As Exception
            ' Existe is not touched here, so callers should check msgError before trusting it.
            _Error = ex.Message
            If MasivoDAO IsNot Nothing Then MasivoDAO.Dispose()
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
End Class
