' Runs three stored-procedure searches, all driven by the same set of filter properties: a number
' range, a date range, a customer RUT, a document type and an amount. BuscarMasivo and
' CuentaCorrentistas both fill the public dsConPagosPorCobrar, so whichever runs last owns its
' rows, while BuscarFacturasCuentCorrentiestas fills dsFactCuenCorrentistas and can be held
' alongside either. Each method first widens an open number range, opens a connection from
' strConexion, fills its DataSet and sets Existe from the first table's row count. Existe and
' msgError are shared by all three and describe only the most recent call.
Option Compare Text
Option Strict Off
Imports System.Data.OleDb
Imports Conection.Conexion
Imports Microsoft.VisualBasic
Imports System.Xml
Imports System.Data.SqlClient
Public Class ConPagosPorCobrar
    'Propiedades
    '------------------
    Private _NroDes As Integer = 0
    Private _NroHas As Integer = 0
    Private _FchaDes As String = Nothing
    Private _FchaHas As String = Nothing
    Private _RUTCliente As New clsValviria.RUT
    Private _RutClte As String
    Private _CodCliente As Integer
    Private _NombreCliente As String
    Private _NroComprobante As String = Nothing
    Private _TipoDocumento As Integer
    ''' <summary>
    ''' Starts at 0.0, which is sent as '0' when no amount is set.
    ''' </summary>
    Private _MontoFact As Double = 0.0
    Private _IdTipoDoctoPago As Integer
    ''' <summary>
    ''' _IdBanco is a String behind an Integer property; Option Strict Off converts in both
    ''' directions.
    ''' </summary>
    Private _IdBanco As String
    Private _FchPago As String
    Private _FchCobro As String
    Private _NroDoctoPago As String
    Private _MontoPago As Double = 0.0
    Private _TipoBusqueda As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Nothing makes this False until a search finds rows.
    ''' </summary>
    Private _Existe As Boolean = Nothing
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Shared by BuscarMasivo and CuentaCorrentistas; the second one run replaces the first one's
    ''' rows.
    ''' </summary>
    Public dsConPagosPorCobrar As New DataSet
    ''' <summary>
    ''' Filled only by BuscarFacturasCuentCorrentiestas.
    ''' </summary>
    Public dsFactCuenCorrentistas As New DataSet
    Private _dtDatos As New DataTable
    Private _docxml As New XmlDocument
    Private StrXML As String
    Private docElemento As XmlElement

    ''' <summary>
    ''' Sets up the nine-column _dtDatos schema exposed through TablaDDatos; replacing the table
    ''' through that property discards these columns.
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
    Public Property NroDes() As Integer
        Get
            Return _NroDes
        End Get
        Set(ByVal value As Integer)
            _NroDes = value
        End Set
    End Property
    Public Property NroHas() As Integer
        Get
            Return _NroHas
        End Get
        Set(ByVal value As Integer)
            _NroHas = value
        End Set
    End Property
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
    Public Property MontoFact() As Double
        Get
            Return _MontoFact
        End Get
        Set(ByVal value As Double)
            _MontoFact = value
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
        ' Clears the result before anything can fail, so a failed search leaves no stale rows, and
        ' resets msgError to empty.
        Me.dsConPagosPorCobrar.Clear()
        _Error = ""
        ' An open-ended upper bound: with NroDes 500 and NroHas 0, the range sent is 500 to
        ' 999999999. The new value is written to the field, so NroHas reads 999999999 after the
        ' call and later searches reuse it. When NroDes is 0, NroHas is sent as set, so both zero
        ' send 0 and 0.
        If _NroDes <> 0 Then
            If _NroHas = 0 Then
                _NroHas = 999999999
            End If
        Else
            _NroDes = 0
        End If
        Try
            Dim SistemaDAO As New Conection.Conexion
            SistemaDAO.Str_Conexion = _strConexion
            _Conn = SistemaDAO.AbrirConexion
            ' The number fields hold only digits, so doubling quotes there changes nothing. Text
            ' fields have their quotes doubled, and unset ones go as ''. TipoDocumento and
            ' MontoFact are concatenated directly. The amount becomes text in the invariant
            ' number format, so 1234.5 is sent as 1234.5.
            Dim MasivoDAO As New OleDb.OleDbDataAdapter("Fact_Buscar_PagosPorCobrar @NroDes='" & Replace(Me._NroDes, "'", "''") & "', @NroHas='" & Replace(Me._NroHas, "'", "''") & "', @FchaDes='" & Replace(Me._FchaDes, "'", "''") & "', @FchaHas='" & Replace(Me._FchaHas, "'", "''") & "', @RutClte='" & Replace(Me._RutClte, "'", "''") & "', @TipoDocumento='" & Me._TipoDocumento & "', @MontoFact='" & Me._MontoFact.ToString(System.Globalization.CultureInfo.InvariantCulture) & "'", _Conn)
            ' Fill appends to tables already in the DataSet, so this Clear keeps repeated searches
            ' from stacking rows.
            Me.dsConPagosPorCobrar.Clear()
            MasivoDAO.Fill(Me.dsConPagosPorCobrar)
            ' Only the first result table sets Existe; a result with no table makes Tables(0)
            ' throw, which lands in the Catch.
            If Me.dsConPagosPorCobrar.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            ' On success the connection goes back through Conexion; the Catch closes _Conn
            ' directly because SistemaDAO is scoped to the Try.
            SistemaDAO.CerrarConexion(_Conn)
            MasivoDAO.Dispose()
            Me.dsConPagosPorCobrar.Dispose()
        Catch ex As Exception
            ' Existe keeps its previous value on failure, so check msgError first.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Same parameter handling and range widening as BuscarMasivo, but it runs
    ''' Fact_Buscar_Cientes_CuentaCorrentistas and overwrites dsConPagosPorCobrar, the DataSet
    ''' BuscarMasivo also fills.
    ''' </summary>
    Public Sub CuentaCorrentistas()
        Me.dsConPagosPorCobrar.Clear()
        _Error = ""
        If _NroDes <> 0 Then
            If _NroHas = 0 Then
                _NroHas = 999999999
            End If
        Else
            _NroDes = 0
        End If
        Try
            Dim SistemaDAO As New Conection.Conexion
            SistemaDAO.Str_Conexion = _strConexion
            _Conn = SistemaDAO.AbrirConexion
            ' The argument list is identical to BuscarMasivo's, so a filter added to one procedure
            ' call must be added to the others by hand.
            Dim MasivoDAO As New OleDb.OleDbDataAdapter("Fact_Buscar_Cientes_CuentaCorrentistas @NroDes='" & Replace(Me._NroDes, "'", "''") & "', @NroHas='" & Replace(Me._NroHas, "'", "''") & "', @FchaDes='" & Replace(Me._FchaDes, "'", "''") & "', @FchaHas='" & Replace(Me._FchaHas, "'", "''") & "', @RutClte='" & Replace(Me._RutClte, "'", "''") & "', @TipoDocumento='" & Me._TipoDocumento & "', @MontoFact='" & Me._MontoFact.ToString(System.Globalization.CultureInfo.InvariantCulture) & "'", _Conn)
            Me.dsConPagosPorCobrar.Clear()
            MasivoDAO.Fill(Me.dsConPagosPorCobrar)
            ' Sets the shared Existe, replacing whatever an earlier search left there.
            If Me.dsConPagosPorCobrar.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            SistemaDAO.CerrarConexion(_Conn)
            MasivoDAO.Dispose()
            Me.dsConPagosPorCobrar.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Runs Fact_Buscar_FacturasCuentaCorrentistas with the same filters and range widening,
    ''' filling the separate dsFactCuenCorrentistas so its rows survive a later BuscarMasivo or
    ''' CuentaCorrentistas call.
    ''' </summary>
    Public Sub BuscarFacturasCuentCorrentiestas()
        Me.dsFactCuenCorrentistas.Clear()
        _Error = ""
        ' If an earlier search already widened NroHas to 999999999, that value is reused here even
        ' if the caller never set it.
        If _NroDes <> 0 Then
            If _NroHas = 0 Then
                _NroHas = 999999999
            End If
        Else
            _NroDes = 0
        End If
        Try
            Dim SistemaDAO As New Conection.Conexion
            SistemaDAO.Str_Conexion = _strConexion
            _Conn = SistemaDAO.AbrirConexion
            Dim MasivoDAO As New OleDb.OleDbDataAdapter("Fact_Buscar_FacturasCuentaCorrentistas @NroDes='" & Replace(Me._NroDes, "'", "''") & "', @NroHas='" & Replace(Me._NroHas, "'", "''") & "', @FchaDes='" & Replace(Me._FchaDes, "'", "''") & "', @FchaHas='" & Replace(Me._FchaHas, "'", "''") & "', @RutClte='" & Replace(Me._RutClte, "'", "''") & "', @TipoDocumento='" & Me._TipoDocumento & "', @MontoFact='" & Me._MontoFact.ToString(System.Globalization.CultureInfo.InvariantCulture) & "'", _Conn)
            ' Cleared again before Fill because Fill appends to existing tables.
            Me.dsFactCuenCorrentistas.Clear()
            MasivoDAO.Fill(Me.dsFactCuenCorrentistas)
            ' Existe again reflects only the first result table of this procedure.
            If Me.dsFactCuenCorrentistas.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            ' After a successful close the adapter and DataSet are disposed; the
            ' dsFactCuenCorrentistas field still refers to the filled DataSet.
            SistemaDAO.CerrarConexion(_Conn)
            MasivoDAO.Dispose()
            Me.dsFactCuenCorrentistas.Dispose()
        Catch ex As Exception
            ' On failure only the connection is closed, and Existe is left from the previous call.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
End Class
