' Provides three payment searches, each a class that keeps search filters in properties and runs
' one stored procedure through OleDb when BuscarMasivo is called. A caller sets strConexion and
' the filters (a document number range, a date range, RUT text, a document type and, in one class,
' an invoice amount), then calls BuscarMasivo. BuscarMasivo fills the class's public DataSet, sets
' Existe from the row count of its first table, and puts any exception text in msgError instead of
' throwing. Option Compare Text makes the equality tests on RUT text case-insensitive. Each
' constructor also builds an empty nine-column DataTable, which TablaDDatos exposes and lets a
' caller replace.
Option Compare Text
Imports Conection
Imports System.Data
Imports System.Data.OleDb
Imports System.Xml
Imports System.Web.UI.Page
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI
Imports clsValviria
''' <summary>
''' Filters live in private fields behind plain properties. BuscarMasivo reads them, calls
''' Fact_Buscar_PagosPorPagar with six positional parameters and stores the rows in
''' dsConPagosPorPagar. An unset RUT is sent here as an empty string, not rewritten to 0.
''' </summary>
Public Class ConPagosPorPagar

    ''' <summary>
    ''' Document number range. When only the lower bound is set, BuscarMasivo writes 999999999 into
    ''' _NroHas, so NroHas reads back 999999999 after the call and keeps that value for later
    ''' searches.
    ''' </summary>
    Private _NroDes As Integer = 0
    Private _NroHas As Integer = 0
    ''' <summary>
    ''' Date bounds are passed as text exactly as set, and Nothing is sent as an empty string.
    ''' </summary>
    Private _FchaDes As String = Nothing
    Private _FchaHas As String = Nothing
    Private _RUTCliente As RUT = New RUT()
    ''' <summary>
    ''' RUT filter as plain text, separate from the RUT object in _RUTCliente. Only this string
    ''' reaches the stored procedure.
    ''' </summary>
    Private _RutClte As String
    Private _CodCliente As Integer
    Private _NombreCliente As String
    Private _NroComprobante As String = Nothing
    Private _TipoDocumento As Integer
    Private _IdTipoDoctoPago As Integer
    ''' <summary>
    ''' Held as text although the IdBanco property is Integer, so every get and set goes through
    ''' VB's implicit String/Integer conversion.
    ''' </summary>
    Private _IdBanco As String
    Private _FchPago As String
    Private _FchCobro As String
    Private _NroDoctoPago As String
    Private _MontoPago As Double = 0
    Private _TipoBusqueda As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Changed only after a successful Fill. A failed search leaves it at its previous value, so
    ''' check msgError before trusting it.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Nothing until the first BuscarMasivo call. After that it is an empty string on success or
    ''' the exception message on failure.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Kept as a field so the Catch block in BuscarMasivo can close the connection if the adapter
    ''' or Fill throws.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing

    ''' <summary>
    ''' Holds the result of the last BuscarMasivo call. It is cleared at the start of each call, so
    ''' rows never pile up across searches.
    ''' </summary>
    Public dsConPagosPorPagar As New DataSet
   
    Private _dtDatos As New DataTable
    Private _docxml As New XmlDocument
    Private StrXML As String
    Private docElemento As XmlElement

    ''' <summary>
    ''' Defines only the columns of _dtDatos: a selection flag, document type, description and
    ''' number, due date, RUT, client description and two Double amounts. No rows are added.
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

    ''' <summary>
    ''' The setter swaps in the caller's table whole, so after a set the columns need not match the
    ''' ones the constructor built.
    ''' </summary>
    Public Property TablaDDatos() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal dtDatos As DataTable)
            _dtDatos = dtDatos
        End Set
    End Property
    Public Property NroDes() As Integer
        Get
            Return _NroDes
        End Get
        Set(ByVal Valor As Integer)
            _NroDes = Valor
        End Set
    End Property
    Public Property NroHas() As Integer
        Get
            Return _NroHas
        End Get
        Set(ByVal Valor As Integer)
            _NroHas = Valor
        End Set
    End Property
    Public Property FchaDes() As String
        Get
            Return _FchaDes
        End Get
        Set(ByVal Valor As String)
            _FchaDes = Valor
        End Set
    End Property
    Public Property FchaHas() As String
        Get
            Return _FchaHas
        End Get
        Set(ByVal Valor As String)
            _FchaHas = Valor
        End Set
    End Property
    Public Property RUTCliente() As RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal Valor As RUT)
            _RUTCliente = Valor
        End Set
    End Property
  
    Public Property RutClte() As String
        Get
            Return _RutClte
        End Get
        Set(ByVal Valor As String)
            _RutClte = Valor
        End Set
    End Property
    Public Property CodCliente() As Integer
        Get
            Return _CodCliente
        End Get
        Set(ByVal Valor As Integer)
            _CodCliente = Valor
        End Set
    End Property
    Public Property Nombre_Cliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal Valor As String)
            _NombreCliente = Valor
        End Set
    End Property
    Public Property NroComprobante() As String
        Get
            Return _NroComprobante
        End Get
        Set(ByVal Valor As String)
            _NroComprobante = Valor
        End Set
    End Property
    Public Property TipoDocumento() As Integer
        Get
            Return _TipoDocumento
        End Get
        Set(ByVal Valor As Integer)
            _TipoDocumento = Valor
        End Set
    End Property

    Public Property IdTipoDoctoPago() As Integer
        Get
            Return _IdTipoDoctoPago
        End Get
        Set(ByVal Valor As Integer)
            _IdTipoDoctoPago = Valor
        End Set
    End Property
    ''' <summary>
    ''' Reading converts the stored text back to Integer. The field receives text only from this
    ''' setter, so a read returns the last value set, or 0 while the field is still Nothing.
    ''' </summary>
    Public Property IdBanco() As Integer
        Get
            Return _IdBanco
        End Get
        Set(ByVal Valor As Integer)
            _IdBanco = Valor
        End Set
    End Property
    Public Property FchPago() As String
        Get
            Return _FchPago
        End Get
        Set(ByVal Valor As String)
            _FchPago = Valor
        End Set
    End Property
    Public Property FchCobro() As String
        Get
            Return _FchCobro
        End Get
        Set(ByVal Valor As String)
            _FchCobro = Valor
        End Set
    End Property
    Public Property NroDoctoPago() As String
        Get
            Return _NroDoctoPago
        End Get
        Set(ByVal Valor As String)
            _NroDoctoPago = Valor
        End Set
    End Property

    Public Property MontoPago() As Double
        Get
            Return _MontoPago
        End Get
        Set(ByVal Valor As Double)
            _MontoPago = Valor
        End Set
    End Property
    Public Property TipoBusqueda() As String
        Get
            Return _TipoBusqueda
        End Get
        Set(ByVal Valor As String)
            _TipoBusqueda = Valor
        End Set
    End Property
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Valor As String)
            _strConexion = Valor
        End Set
    End Property
    ''' <summary>
    ''' True when the last successful search returned at least one row in Tables(0).
    ''' </summary>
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
        Set(ByVal Valor As String)
            _BOrden = Valor
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Valor As String)
            _BForma = Valor
        End Set
    End Property
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Valor As String)
            _BBuscarTXT = Valor
        End Set
    End Property

    ''' <summary>
    ''' Normalizes the number range, opens a connection with _strConexion, binds six positional
    ''' parameters, fills dsConPagosPorPagar and sets _Existe. Exceptions are caught and reported
    ''' through msgError.
    ''' </summary>
    Public Sub BuscarMasivo()
        Dim objADOConsultaMasivo As OleDbDataAdapter
        ' Clearing before the Try means a failed search leaves the DataSet empty rather than still
        ' showing the previous rows.
        dsConPagosPorPagar.Clear()
        _Error = ""

        ' Open upper bound: with NroDes=150 and NroHas=0 the procedure receives the range 150 to
        ' 999999999. If NroDes is 0, NroHas is sent unchanged.
        If _NroDes <> 0 Then
            If _NroHas = 0 Then
                _NroHas = 999999999
            End If
        Else
            _NroDes = 0
        End If


        Try
     
            Dim c As New Conection.Conexion
            c.Str_Conexion = _strConexion
            _Conn = c.AbrirConexion()
            ' OleDb binds ? placeholders by position, not by the @ names in the text, so the
            ' AddWithValue calls below must stay in the same order as this list.
            objADOConsultaMasivo = New OleDbDataAdapter("Fact_Buscar_PagosPorPagar @NroDes=?, @NroHas=?, @FchaDes=?, @FchaHas=?, @RutClte=?, @TipoDocumento=?", _Conn)
            With objADOConsultaMasivo.SelectCommand.Parameters
                ' Numbers are sent as text, such as "150" and "999999999". If(x, "") turns a
                ' Nothing filter into an empty string.
                .AddWithValue("@NroDes", CStr(_NroDes))
                .AddWithValue("@NroHas", CStr(_NroHas))
                .AddWithValue("@FchaDes", If(_FchaDes, ""))
                .AddWithValue("@FchaHas", If(_FchaHas, ""))
                .AddWithValue("@RutClte", If(_RutClte, ""))
                .AddWithValue("@TipoDocumento", CStr(_TipoDocumento))
            End With
            dsConPagosPorPagar.Clear()
            ' If the procedure returns no result set, no table is created, so Tables(0) below
            ' throws and the Catch block records the message.
            objADOConsultaMasivo.Fill(dsConPagosPorPagar)
      
            If dsConPagosPorPagar.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            
            ' The connection is released through the same Conexion object that opened it. This
            ' runs only when every step above succeeded.
            c.CerrarConexion(_Conn)
            objADOConsultaMasivo.Dispose()
            dsConPagosPorPagar.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            ' The guard skips Close when _Conn was never assigned, for example when the first call
            ' fails while opening the connection.
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub
  
End Class

''' <summary>
''' Same filter-and-search shape as ConPagosPorPagar, plus an invoice amount filter sent as a
''' seventh parameter to Fact_Buscar_PagosRegistrados. An empty RUT is replaced by 0 before the
''' call.
''' </summary>
Public Class ConPagosRegistrados

    Private _NroDes As Integer = 0
    Private _NroHas As Integer = 0
    Private _FchaDes As String = Nothing
    Private _FchaHas As String = Nothing
    Private _RUTCliente As RUT = New RUT()
    Private _RutClte As String
    Private _CodCliente As Integer
    Private _NombreCliente As String
    Private _NroComprobante As String = Nothing
    Private _TipoDocumento As Integer
    ''' <summary>
    ''' Amount filter, default 0. It goes to the procedure through CStr, which formats with the
    ''' current culture, so 1234.5 can arrive as "1234,5" under a comma-decimal culture.
    ''' </summary>
    Private _MontoFact As Double = 0
    Private _IdTipoDoctoPago As Integer
    Private _IdBanco As String
    Private _FchPago As String
    Private _FchCobro As String
    Private _NroDoctoPago As String
    Private _MontoPago As Double = 0
    Private _TipoBusqueda As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Kept as a field so the Catch block in BuscarMasivo can close it after a failure.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing

    ''' <summary>
    ''' Filled by BuscarMasivo and cleared at the start of each call, before the Try.
    ''' </summary>
    Public dsConPagosRegistrados As New DataSet

    Private _dtDatos As New DataTable
    Private _docxml As New XmlDocument
    Private StrXML As String
    Private docElemento As XmlElement

    ''' <summary>
    ''' Same nine empty columns as the other two classes. Only the layout is set up; no rows are
    ''' added.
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

    Public Property TablaDDatos() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal dtDatos As DataTable)
            _dtDatos = dtDatos
        End Set
    End Property
    Public Property NroDes() As Integer
        Get
            Return _NroDes
        End Get
        Set(ByVal Valor As Integer)
            _NroDes = Valor
        End Set
    End Property
    Public Property NroHas() As Integer
        Get
            Return _NroHas
        End Get
        Set(ByVal Valor As Integer)
            _NroHas = Valor
        End Set
    End Property
    Public Property FchaDes() As String
        Get
            Return _FchaDes
        End Get
        Set(ByVal Valor As String)
            _FchaDes = Valor
        End Set
    End Property
    Public Property FchaHas() As String
        Get
            Return _FchaHas
        End Get
        Set(ByVal Valor As String)
            _FchaHas = Valor
        End Set
    End Property
    Public Property RUTCliente() As RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal Valor As RUT)
            _RUTCliente = Valor
        End Set
    End Property

    Public Property RutClte() As String
        Get
            Return _RutClte
        End Get
        Set(ByVal Valor As String)
            _RutClte = Valor
        End Set
    End Property
    Public Property CodCliente() As Integer
        Get
            Return _CodCliente
        End Get
        Set(ByVal Valor As Integer)
            _CodCliente = Valor
        End Set
    End Property
    Public Property Nombre_Cliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal Valor As String)
            _NombreCliente = Valor
        End Set
    End Property
    Public Property NroComprobante() As String
        Get
            Return _NroComprobante
        End Get
        Set(ByVal Valor As String)
            _NroComprobante = Valor
        End Set
    End Property
    Public Property TipoDocumento() As Integer
        Get
            Return _TipoDocumento
        End Get
        Set(ByVal Valor As Integer)
            _TipoDocumento = Valor
        End Set
    End Property
    Public Property MontoFact() As Double
        Get
            Return _MontoFact
        End Get
        Set(ByVal Valor As Double)
            _MontoFact = Valor
        End Set
    End Property
    Public Property IdTipoDoctoPago() As Integer
        Get
            Return _IdTipoDoctoPago
        End Get
        Set(ByVal Valor As Integer)
            _IdTipoDoctoPago = Valor
        End Set
    End Property
    ''' <summary>
    ''' Same Integer-over-String conversion as the pending-payments class: reads return the last
    ''' value set, or 0 before any set.
    ''' </summary>
    Public Property IdBanco() As Integer
        Get
            Return _IdBanco
        End Get
        Set(ByVal Valor As Integer)
            _IdBanco = Valor
        End Set
    End Property
    Public Property FchPago() As String
        Get
            Return _FchPago
        End Get
        Set(ByVal Valor As String)
            _FchPago = Valor
        End Set
    End Property
    Public Property FchCobro() As String
        Get
            Return _FchCobro
        End Get
        Set(ByVal Valor As String)
            _FchCobro = Valor
        End Set
    End Property
    Public Property NroDoctoPago() As String
        Get
            Return _NroDoctoPago
        End Get
        Set(ByVal Valor As String)
            _NroDoctoPago = Valor
        End Set
    End Property

    Public Property MontoPago() As Double
        Get
            Return _MontoPago
        End Get
        Set(ByVal Valor As Double)
            _MontoPago = Valor
        End Set
    End Property
    Public Property TipoBusqueda() As String
        Get
            Return _TipoBusqueda
        End Get
        Set(ByVal Valor As String)
            _TipoBusqueda = Valor
        End Set
    End Property
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Valor As String)
            _strConexion = Valor
        End Set
    End Property
    ''' <summary>
    ''' Updated only when Fill succeeds, so a stale True can remain after a failed call.
    ''' </summary>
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
        Set(ByVal Valor As String)
            _BOrden = Valor
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Valor As String)
            _BForma = Valor
        End Set
    End Property
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Valor As String)
            _BBuscarTXT = Valor
        End Set
    End Property

    ''' <summary>
    ''' Works like the first class's BuscarMasivo but with seven positional parameters. It also
    ''' rewrites _RutClte, so RutClte reads back "0" after a search made with no RUT.
    ''' </summary>
    Public Sub BuscarMasivo()
        Dim objADOConsultaMasivo As OleDbDataAdapter
        dsConPagosRegistrados.Clear()
        _Error = ""

        ' Example: NroDes=10 with NroHas=0 searches 10 to 999999999, while NroDes=0 leaves both
        ' bounds as given.
        If _NroDes <> 0 Then
            If _NroHas = 0 Then
                _NroHas = 999999999
            End If
        Else
            _NroDes = 0
        End If

        ' Under VB string equality Nothing equals "", so both an unset and an empty RUT become "0"
        ' through implicit Integer-to-String conversion. The If(_RutClte, "") below then never
        ' receives Nothing.
        If _RutClte = "" Then
            _RutClte = 0
        End If


        Try
            Dim d As New Conection.Conexion
            d.Str_Conexion = _strConexion
            _Conn = d.AbrirConexion()
            ' Parameter order must match this ? list exactly, with @MontoFact seventh and last.
            objADOConsultaMasivo = New OleDbDataAdapter("Fact_Buscar_PagosRegistrados @NroDes=?, @NroHas=?, @FchaDes=?, @FchaHas=?, @RutClte=?, @TipoDocumento=?, @MontoFact=?", _Conn)
            With objADOConsultaMasivo.SelectCommand.Parameters
                .AddWithValue("@NroDes", CStr(_NroDes))
                .AddWithValue("@NroHas", CStr(_NroHas))
                .AddWithValue("@FchaDes", If(_FchaDes, ""))
                .AddWithValue("@FchaHas", If(_FchaHas, ""))
                .AddWithValue("@RutClte", If(_RutClte, ""))
                .AddWithValue("@TipoDocumento", CStr(_TipoDocumento))
                .AddWithValue("@MontoFact", CStr(_MontoFact))
            End With
            dsConPagosRegistrados.Clear()
            objADOConsultaMasivo.Fill(dsConPagosRegistrados)

            ' A search that matches nothing leaves Existe False and msgError empty, which
            ' separates "no rows" from a failure.
            If dsConPagosRegistrados.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            d.CerrarConexion(_Conn)
            objADOConsultaMasivo.Dispose()
            dsConPagosRegistrados.Dispose()
        Catch ex As Exception
            ' Only the message is kept; the exception is not rethrown, so callers must test
            ' msgError.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

End Class


''' <summary>
''' Same members as the other classes plus FchaComprobante. BuscarMasivo calls
''' Fact_Buscar_PagosRegistradosProv with six parameters, no amount filter, and the same RUT-to-0
''' rule as ConPagosRegistrados.
''' </summary>
Public Class ConPagosRegistradosProv

    Private _NroDes As Integer = 0
    Private _NroHas As Integer = 0
    Private _FchaDes As String = Nothing
    Private _FchaHas As String = Nothing
    Private _RUTCliente As RUT = New RUT()
    Private _RutClte As String
    Private _CodCliente As Integer
    Private _NombreCliente As String
    Private _FchaComprobante As String = Nothing
    Private _NroComprobante As String = Nothing
    Private _TipoDocumento As Integer
    Private _IdTipoDoctoPago As Integer
    Private _IdBanco As String
    Private _FchPago As String
    Private _FchCobro As String
    Private _NroDoctoPago As String
    Private _MontoPago As Double = 0
    Private _TipoBusqueda As String = Nothing
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Kept as a field so BuscarMasivo's Catch block can close whatever connection was opened.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing

    ''' <summary>
    ''' Result of the last search, emptied at the start of every BuscarMasivo call.
    ''' </summary>
    Public dsConPagosRegistradosProv As New DataSet

    Private _dtDatos As New DataTable
    Private _docxml As New XmlDocument
    Private StrXML As String
    Private docElemento As XmlElement

    ''' <summary>
    ''' Builds the same nine-column layout as the other classes; TablaDDatos can replace it
    ''' afterwards.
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

    Public Property TablaDDatos() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal dtDatos As DataTable)
            _dtDatos = dtDatos
        End Set
    End Property
    Public Property NroDes() As Integer
        Get
            Return _NroDes
        End Get
        Set(ByVal Valor As Integer)
            _NroDes = Valor
        End Set
    End Property
    Public Property NroHas() As Integer
        Get
            Return _NroHas
        End Get
        Set(ByVal Valor As Integer)
            _NroHas = Valor
        End Set
    End Property
    Public Property FchaDes() As String
        Get
            Return _FchaDes
        End Get
        Set(ByVal Valor As String)
            _FchaDes = Valor
        End Set
    End Property
    Public Property FchaHas() As String
        Get
            Return _FchaHas
        End Get
        Set(ByVal Valor As String)
            _FchaHas = Valor
        End Set
    End Property
    Public Property FchaComprobante() As String
        Get
            Return _FchaComprobante
        End Get
        Set(ByVal Valor As String)
            _FchaComprobante = Valor
        End Set
    End Property
    Public Property RUTCliente() As RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal Valor As RUT)
            _RUTCliente = Valor
        End Set
    End Property

    Public Property RutClte() As String
        Get
            Return _RutClte
        End Get
        Set(ByVal Valor As String)
            _RutClte = Valor
        End Set
    End Property
    Public Property CodCliente() As Integer
        Get
            Return _CodCliente
        End Get
        Set(ByVal Valor As Integer)
            _CodCliente = Valor
        End Set
    End Property
    Public Property Nombre_Cliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal Valor As String)
            _NombreCliente = Valor
        End Set
    End Property
    Public Property NroComprobante() As String
        Get
            Return _NroComprobante
        End Get
        Set(ByVal Valor As String)
            _NroComprobante = Valor
        End Set
    End Property
    Public Property TipoDocumento() As Integer
        Get
            Return _TipoDocumento
        End Get
        Set(ByVal Valor As Integer)
            _TipoDocumento = Valor
        End Set
    End Property

    Public Property IdTipoDoctoPago() As Integer
        Get
            Return _IdTipoDoctoPago
        End Get
        Set(ByVal Valor As Integer)
            _IdTipoDoctoPago = Valor
        End Set
    End Property
    ''' <summary>
    ''' Reads convert the stored text back to Integer, giving the last value set or 0 before any
    ''' set.
    ''' </summary>
    Public Property IdBanco() As Integer
        Get
            Return _IdBanco
        End Get
        Set(ByVal Valor As Integer)
            _IdBanco = Valor
        End Set
    End Property
    Public Property FchPago() As String
        Get
            Return _FchPago
        End Get
        Set(ByVal Valor As String)
            _FchPago = Valor
        End Set
    End Property
    Public Property FchCobro() As String
        Get
            Return _FchCobro
        End Get
        Set(ByVal Valor As String)
            _FchCobro = Valor
        End Set
    End Property
    Public Property NroDoctoPago() As String
        Get
            Return _NroDoctoPago
        End Get
        Set(ByVal Valor As String)
            _NroDoctoPago = Valor
        End Set
    End Property

    Public Property MontoPago() As Double
        Get
            Return _MontoPago
        End Get
        Set(ByVal Valor As Double)
            _MontoPago = Valor
        End Set
    End Property
    Public Property TipoBusqueda() As String
        Get
            Return _TipoBusqueda
        End Get
        Set(ByVal Valor As String)
            _TipoBusqueda = Valor
        End Set
    End Property
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Valor As String)
            _strConexion = Valor
        End Set
    End Property
    ''' <summary>
    ''' Reflects only the last successful Fill. Read it together with msgError.
    ''' </summary>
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
        Set(ByVal Valor As String)
            _BOrden = Valor
        End Set
    End Property

    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Valor As String)
            _BForma = Valor
        End Set
    End Property
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Valor As String)
            _BBuscarTXT = Valor
        End Set
    End Property

    ''' <summary>
    ''' Runs Fact_Buscar_PagosRegistradosProv with the normalized filters. Like the other searches,
    ''' it reports failures through msgError and leaves the rows in dsConPagosRegistradosProv.
    ''' </summary>
    Public Sub BuscarMasivo()
        Dim objADOConsultaMasivo As OleDbDataAdapter
        dsConPagosRegistradosProv.Clear()
        _Error = ""

        ' Example: NroDes=2000 with NroHas=2500 is sent unchanged, while NroDes=2000 with NroHas=0
        ' becomes 2000 to 999999999 and stays so in the field.
        If _NroDes <> 0 Then
            If _NroHas = 0 Then
                _NroHas = 999999999
            End If
        Else
            _NroDes = 0
        End If

        ' Nothing and "" both compare equal to "" here, so either becomes the text "0" before the
        ' parameters are built.
        If _RutClte = "" Then
            _RutClte = 0
        End If

        Try
            Dim d As New Conection.Conexion
            d.Str_Conexion = _strConexion
            _Conn = d.AbrirConexion()
            ' Six ? placeholders bound by position. Adding a filter means adding it both here and
            ' in the same slot of the AddWithValue list.
            objADOConsultaMasivo = New OleDbDataAdapter("Fact_Buscar_PagosRegistradosProv @NroDes=?, @NroHas=?, @FchaDes=?, @FchaHas=?, @RutClte=?, @TipoDocumento=?", _Conn)
            With objADOConsultaMasivo.SelectCommand.Parameters
                .AddWithValue("@NroDes", CStr(_NroDes))
                .AddWithValue("@NroHas", CStr(_NroHas))
                .AddWithValue("@FchaDes", If(_FchaDes, ""))
                .AddWithValue("@FchaHas", If(_FchaHas, ""))
                .AddWithValue("@RutClte", If(_RutClte, ""))
                .AddWithValue("@TipoDocumento", CStr(_TipoDocumento))
            End With
            dsConPagosRegistradosProv.Clear()
            ' The procedure must return at least one result set, or the Tables(0) check below
            ' throws into the Catch block.
            objADOConsultaMasivo.Fill(dsConPagosRegistradosProv)

            If dsConPagosRegistradosProv.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            ' Runs only on the success path. The Catch block closes the connection directly
            ' instead.
            d.CerrarConexion(_Conn)
            objADOConsultaMasivo.Dispose()
            dsConPagosRegistradosProv.Dispose()
        Catch ex As Exception
            ' The message replaces the empty string set at the start, so a non-empty msgError
            ' marks this call as failed.
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

End Class
