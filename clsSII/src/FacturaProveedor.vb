' Holds one supplier document: its header amounts, its detail lines and the tax entries for each
' line. It can check the document and save it, delete it, or load it back, all through stored
' procedures. Callers fill the header properties and add lines with AgregarDetalle and
' AgregarDetalleImpuesto, then call Grabar. Grabar runs Validar_Datos, which rebuilds the amounts
' from the lines through Calcular_DTE. It then writes the result into the shared _docxml under an
' ENVIOSQL root and passes that XML as one quoted string parameter. Eliminar sends only the
' document key, and Buscar_Factura fills the header fields and the TablaDetalle table from three
' result tables. Database errors are caught and left as text in msgError.
Option Compare Text
Imports Conection
Imports ClsValviria
Public Class FacturaProveedor
    'Encabezado
    Private _TipoDocto As Integer = 0 : Private _NroDocto As Integer = 0 : Private _FechaEmision As Date = Nothing
    Private _FechaVcto As Date = Nothing
    Private _FechaDeclaracion As Date = Nothing : Private _RutReceptor As New RUT
    Private _NroReferencia As String = "" : Private _TipoDoctoReferencia As String = ""
    Private _FecReferencia As Date = Nothing
    Private _TipoDoctoDescripcion As String = ""
    Private _Direccion_Despacho As String = "" : Private _DescDoctoReferencia As String = Nothing
    ''' <summary>
    ''' Both start as Nothing and go into the XML unchanged. Buscar_Factura reads them back from
    ''' DTEP_NUM_ORDEN and DTEP_IND_IVA_RECUPERABLE.
    ''' </summary>
    Private _Num_Orden, _Proporcionalidad As String
    Private _ActivoFijo As Boolean
    ''' <summary>
    ''' Only Buscar_Factura sets this, from DTEP_SALDO_DOCTO.
    ''' </summary>
    Private _SaldoDocto As Double
    ''' <summary>
    ''' _Afecto, _Exento and _TotalDocto hold the caller's expected totals until Validar_Datos
    ''' replaces them with values rebuilt from the detail lines.
    ''' </summary>
    Private _SubTotal As Double = 0.0 : Private _Afecto As Double = 0.0
    Private _Exento As Double = 0.0 : Private _PorDescto As Double = 0.0
    ''' <summary>
    ''' These are Long because Calcular_DTE rounds every discount to whole units before storing it.
    ''' </summary>
    Private _MtoDesctoAfecto As Long = 0 : Private _MtoDesctoExento As Long = 0
    Private _TotalDescto As Double = 0.0 : Private _Neto As Double = 0.0
    Private _PorIva As Double = 0.0 : Private _MontoIVA As Double = 0.0
    ''' <summary>
    ''' Validar_Datos fills _TotImpto with the sum of every line amount, exempt or not, and Grabar
    ''' sends it as XML_TotImptoCarne. _MontoImpto is added into the document total.
    ''' </summary>
    Private _TotImpto As Double = 0.0 : Private _PorImpto As Double = 0.0
    Private _MontoImpto As Double = 0.0 : Private _TotalDocto As Double = 0.0
    Private _EstadoDocto As Integer = 0
    Private _RazSocial As String = "" : Private _DirEmisor As String = ""
    Private _Ciudad As String = "" : Private _Comuna As String = ""
    Private _Giro As String = "" : Private _Telefono As String = ""
    ''' <summary>
    ''' Both lists are untyped ArrayLists, so the indexers and Validar_Datos cast each element to
    ''' DetalleDTE or DetalleImpto when reading it.
    ''' </summary>
    Private _detalle As New ArrayList : Private _detalleImpto As New ArrayList
    Private _FechaDesde As String = "" : Private _FechaHasta As String = "" : Private _Estado As String = ""
    ''' <summary>
    ''' Both start at "A", and Clear sets them back to "A".
    ''' </summary>
    Private _BOrden As String = "A" : Private _BForma As String = "A"
    Private _Usuario As String = Nothing
    ''' <summary>
    ''' _Error is "" after a validation that passes or at the start of a search. Otherwise it holds
    ''' the messages collected by the last operation.
    ''' </summary>
    Private _Existe As Boolean = False : Private _Error As String = Nothing
    ''' <summary>
    ''' The connection string must be set before Grabar, Eliminar or Buscar_Factura. Grabar and
    ''' Buscar_Factura each open _Conn for a single call and close it on both the success path and
    ''' the error path.
    ''' </summary>
    Private _strConexion As String = Nothing : Private _Conn As OleDb.OleDbConnection = Nothing


    ''' <summary>
    ''' Clear and Grabar both clear dsFacturador. dsDocto receives the Buscar_Factura result: table
    ''' 0 is the header, table 1 the lines and table 2 the line taxes.
    ''' </summary>
    Public dsFacturador As New DataSet
    Public dsNroDocto As New DataSet
    Public dsDocto As New DataSet
    Public dsVerFactura As New DataSet
    Public dsVerGuia As New DataSet

    ''' <summary>
    ''' Grabar and Eliminar share this document. Each reloads it with a bare ENVIOSQL root before
    ''' adding nodes, so nodes from an earlier call are not sent again.
    ''' </summary>
    Private _docxml As New Xml.XmlDocument

    ''' <summary>
    ''' Defines the columns that Buscar_Factura fills. _dtDatos is declared further down, but its
    ''' initializer runs before this body, so the table already exists here. A table assigned
    ''' through TablaDetalle needs these same columns for Buscar_Factura to work.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Codigo", GetType(System.String))
        _dtDatos.Columns.Add("Descripcion", GetType(System.String))
        _dtDatos.Columns.Add("Observacion", GetType(System.String))
        _dtDatos.Columns.Add("Cantidad", GetType(System.Double))
        _dtDatos.Columns.Add("UnidMedida", GetType(System.String))
        _dtDatos.Columns.Add("CodUnidMedida", GetType(System.String))
        _dtDatos.Columns.Add("PUnitario", GetType(System.Double))
        _dtDatos.Columns.Add("MtoDcto", GetType(System.Double))
        _dtDatos.Columns.Add("TotalLinea", GetType(System.Double))
        _dtDatos.Columns.Add("Exento", GetType(System.Boolean))
        _dtDatos.Columns.Add("UnMeDocto", GetType(System.String))
        _dtDatos.Columns.Add("IdUnMeDocto", GetType(System.String))
        _dtDatos.Columns.Add("PorcImpto", GetType(System.Double))
        _dtDatos.Columns.Add("OtrosImpto", GetType(System.String))
    End Sub

    ''' <summary>
    ''' Set from DTEP_Estado by Buscar_Factura, and only when that state is not 1.
    ''' </summary>
    Public ReadOnly Property EstadoDocto() As Integer
        Get
            Return _EstadoDocto
        End Get
    End Property

    ''' <summary>
    ''' The Double balance is converted to Integer by VB's rounding, which sends halves to the even
    ''' number, so 2.5 becomes 2.
    ''' </summary>
    Public ReadOnly Property SaldoDocto() As Integer
        Get
            Return _SaldoDocto
        End Get
    End Property

    Private _NroPedido As Integer
    Public Property NroPedido() As Integer
        Get
            Return _NroPedido
        End Get
        Set(ByVal value As Integer)
            _NroPedido = value
        End Set
    End Property

    Private _NombreCliente As String
    Public Property NombreCliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal value As String)
            _NombreCliente = value
        End Set
    End Property

    Private _RUTCliente As New RUT
    Public Property RUTCliente() As RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal value As RUT)
            _RUTCliente = value
        End Set
    End Property

    Private _NroOc As String = Nothing
    Public Property NroOc() As String
        Get
            Return _NroOc
        End Get
        Set(ByVal value As String)
            _NroOc = value
        End Set
    End Property

    Public Property Proporcionalidad() As String
        Get
            Return _Proporcionalidad
        End Get
        Set(ByVal value As String)
            _Proporcionalidad = value
        End Set
    End Property

    Public Property ActivoFijo() As Boolean
        Get
            Return _ActivoFijo
        End Get
        Set(ByVal value As Boolean)
            _ActivoFijo = value
        End Set
    End Property

    Public Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(ByVal value As String)
            _Estado = value
        End Set
    End Property

    Public Property FechaHasta() As String
        Get
            Return _FechaHasta
        End Get
        Set(ByVal value As String)
            _FechaHasta = value
        End Set
    End Property

    Public Property FechaDesde() As String
        Get
            Return _FechaDesde
        End Get
        Set(ByVal value As String)
            _FechaDesde = value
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

    ''' <summary>
    ''' True only after Buscar_Factura finds a header whose DTEP_Estado is not 1.
    ''' </summary>
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' Validation messages each start with "- " and end with CrLf. Database failures start with a
    ''' fixed text that ends in "&lt;BR&gt;", followed by the exception message.
    ''' </summary>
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

    ''' <summary>
    ''' The type picks the Calcular_DTE branch (50 and 52 skip discount and IVA) and which amount
    ''' rules Validar_Datos applies.
    ''' </summary>
    Public Property TipoDocto() As Integer
        Get
            Return _TipoDocto
        End Get
        Set(ByVal Value As Integer)
            _TipoDocto = Value
        End Set
    End Property

    Public Property DescDoctoReferencia() As String
        Get
            Return _DescDoctoReferencia
        End Get
        Set(ByVal Value As String)
            _DescDoctoReferencia = Value
        End Set
    End Property

    Public Property NroDocto() As Integer
        Get
            Return _NroDocto
        End Get
        Set(ByVal Value As Integer)
            _NroDocto = Value
        End Set
    End Property

    Public Property FechaEmision() As Date
        Get
            Return _FechaEmision
        End Get
        Set(ByVal Value As Date)
            _FechaEmision = Value
        End Set
    End Property

    Public Property FechaVcto() As Date
        Get
            Return _FechaVcto
        End Get
        Set(ByVal Value As Date)
            _FechaVcto = Value
        End Set
    End Property

    Public Property FechaDeclaracion() As Date
        Get
            Return _FechaDeclaracion
        End Get
        Set(ByVal Value As Date)
            _FechaDeclaracion = Value
        End Set
    End Property


    ''' <summary>
    ''' Validar_Datos rejects a RUT number of 0. Buscar_Factura uses this object as a search key and
    ''' writes the found RUT and check digit back into it. Clear calls Clear on this same instance,
    ''' so an object passed in through the setter is cleared as well.
    ''' </summary>
    Public Property RutReceptor() As RUT
        Get
            Return _RutReceptor
        End Get
        Set(ByVal Value As RUT)
            _RutReceptor = Value
        End Set
    End Property

    Public Property NroReferencia() As String
        Get
            Return _NroReferencia
        End Get
        Set(ByVal Value As String)
            _NroReferencia = Value
        End Set
    End Property

    Public Property TipoDoctoDescripcion() As String
        Get
            Return _TipoDoctoDescripcion
        End Get
        Set(ByVal Value As String)
            _TipoDoctoDescripcion = Value
        End Set
    End Property

    Public Property TipoDoctoReferencia() As String
        Get
            Return _TipoDoctoReferencia
        End Get
        Set(ByVal Value As String)
            _TipoDoctoReferencia = Value
        End Set
    End Property

    Public Property FecReferencia() As Date
        Get
            Return _FecReferencia
        End Get
        Set(ByVal Value As Date)
            _FecReferencia = Value
        End Set
    End Property

    Public ReadOnly Property SubTotal() As Double
        Get
            Return _SubTotal
        End Get
    End Property

    ''' <summary>
    ''' Holds the sum of all line amounts after validation, or DTEP_TOTAL_IMPTO_CARNES after a
    ''' search.
    ''' </summary>
    Public ReadOnly Property TotalImpto() As Double
        Get
            Return _TotImpto
        End Get
    End Property

    ''' <summary>
    ''' The caller sets the expected taxable total. Validar_Datos compares it with the sum of the
    ''' non-exempt lines and keeps the sum.
    ''' </summary>
    Public Property Afecto() As Double
        Get
            Return _Afecto
        End Get
        Set(ByVal Value As Double)
            _Afecto = Value
        End Set
    End Property

    ''' <summary>
    ''' The caller sets the expected exempt total. Validar_Datos compares it with the sum of the
    ''' lines flagged exempt and keeps the sum.
    ''' </summary>
    Public Property Exento() As Double
        Get
            Return _Exento
        End Get
        Set(ByVal Value As Double)
            _Exento = Value
        End Set
    End Property

    Public Property PorDescto() As Double
        Get
            Return _PorDescto
        End Get
        Set(ByVal Value As Double)
            _PorDescto = Value
        End Set
    End Property

    Public ReadOnly Property MtoDesctoAfecto() As Long
        Get
            Return _MtoDesctoAfecto
        End Get
    End Property

    Public ReadOnly Property MtoDesctoExento() As Long
        Get
            Return _MtoDesctoExento
        End Get
    End Property

    ''' <summary>
    ''' The Double field is converted to Long on return.
    ''' </summary>
    Public ReadOnly Property TotalDescto() As Long
        Get
            Return _TotalDescto
        End Get
    End Property

    Public ReadOnly Property Neto() As Double
        Get
            Return _Neto
        End Get
    End Property

    Public ReadOnly Property MontoIva() As Double
        Get
            Return _MontoIVA
        End Get
    End Property

    Public Property PorIva() As Double
        Get
            Return _PorIva
        End Get
        Set(ByVal Value As Double)
            _PorIva = Value
        End Set
    End Property

    ''' <summary>
    ''' Calcular_DTE adds this amount unchanged to TotalDocto, except for types 50 and 52.
    ''' </summary>
    Public Property MontoImpto() As Double
        Get
            Return _MontoImpto
        End Get
        Set(ByVal Value As Double)
            _MontoImpto = Value
        End Set
    End Property

    Public Property PorImpto() As Double
        Get
            Return _PorImpto
        End Get
        Set(ByVal Value As Double)
            _PorImpto = Value
        End Set
    End Property

    ''' <summary>
    ''' The caller's expected grand total. It must be non-zero, and the total rebuilt from the lines
    ''' must equal it exactly.
    ''' </summary>
    Public Property TotalDocto() As Double
        Get
            Return _TotalDocto
        End Get
        Set(ByVal Value As Double)
            _TotalDocto = Value
        End Set
    End Property

    Public Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal value As String)
            _Usuario = value
        End Set
    End Property

    Public Property Direccion_Despacho() As String
        Get
            Return _Direccion_Despacho
        End Get
        Set(ByVal value As String)
            _Direccion_Despacho = value
        End Set
    End Property

    Public Property Num_Orden() As String
        Get
            Return _Num_Orden
        End Get
        Set(ByVal value As String)
            _Num_Orden = value
        End Set
    End Property

    ''' <summary>
    ''' Default indexer over the detail lines. With three lines only 0 to 2 are valid, and 3 or -1
    ''' throws. The catch rethrows a plain Exception that keeps only the message, so callers never
    ''' see the original exception type.
    ''' </summary>
    Default Public ReadOnly Property LineaDetalle(ByVal i As Integer) As DetalleDTE
        Get
            Try
                If i > _detalle.Count - 1 Or i < 0 Then
                    Throw New System.Exception("El indice esta fuera de rango.")
                Else
                    Return CType(_detalle(i), DetalleDTE)
                End If
            Catch ex As Exception
                Throw New System.Exception(ex.Message)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Same bounds rule as LineaDetalle, applied to the tax entries. No count property is exposed
    ''' for this list.
    ''' </summary>
    Public ReadOnly Property LineaDetalleImpto(ByVal i As Integer) As DetalleImpto
        Get
            Try
                If i > _detalleImpto.Count - 1 Or i < 0 Then
                    Throw New System.Exception("El indice esta fuera de rango.")
                Else
                    Return CType(_detalleImpto(i), DetalleImpto)
                End If
            Catch ex As Exception
                Throw New System.Exception(ex.Message)
            End Try
        End Get
    End Property

    Public ReadOnly Property DetalleCount() As Integer
        Get
            Return _detalle.Count
        End Get
    End Property
    ''' <summary>
    ''' A display table filled by Buscar_Factura. It is separate from _detalle, which is the list
    ''' Grabar and Validar_Datos read.
    ''' </summary>
    Private _dtDatos As New DataTable
    Public Property TablaDetalle() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal value As DataTable)
            _dtDatos = value
        End Set
    End Property
    ''' <summary>
    ''' Stores the line as given and computes nothing. TotalLinea must equal what Validar_Datos
    ''' derives from quantity, price and discount, or Grabar is refused. An empty short description
    ''' takes the first 80 characters of the long one, and the long one is cut to 1000. Mid returns
    ''' shorter strings whole.
    ''' </summary>
    Public Sub AgregarDetalle(ByVal CodigoProducto As String, ByVal DescripcionCorta As String, ByVal DescripcionLarga As String, ByVal Cantidad As Double, ByVal UnidadMedida As String, ByVal PrecioUnitario As Double, ByVal PorcentajeDescto As Double, ByVal TotalDescto As Long, ByVal TotalLinea As Double, Optional ByVal LineaExenta As Boolean = False, Optional ByVal ImptoLinea As Double = 0.0)
        Dim MiDetalle As New DetalleDTE
        If DescripcionCorta = "" Then
            DescripcionCorta = Mid(DescripcionLarga, 1, 80)
        End If
        MiDetalle.DescripcionLarga = Mid(DescripcionLarga, 1, 1000)
        MiDetalle.DescripcionCorta = DescripcionCorta
        MiDetalle.Cantidad = Cantidad
        MiDetalle.PrecioUnitario = PrecioUnitario
        MiDetalle.PorcentajeDescto = PorcentajeDescto
        MiDetalle.TotalDescto = TotalDescto
        MiDetalle.TotalLinea = TotalLinea
        ' LineaExenta decides whether validation adds the line to Exento or to Afecto. ImptoLinea
        ' only sets XML_ImptoCarne to "1" when it is non-zero.
        MiDetalle.ExentoImpto = LineaExenta
        MiDetalle.Impto = ImptoLinea
        MiDetalle.CodigoProducto = CodigoProducto
        MiDetalle.UnidadMedida = UnidadMedida
        _detalle.Add(MiDetalle)
    End Sub
    ''' <summary>
    ''' Only CodPorc_Impto and LineaDetalle are read back in this class. CodPorc_Impto must hold
    ''' "code;percent;value" entries joined by "|", the same form Buscar_Factura builds in
    ''' OtrosImpto, and LineaDetalle is sent as XML_LineaDetalle.
    ''' </summary>
    Public Sub AgregarDetalleImpuesto(ByVal _TipDoctoImpto As String, ByVal _RutProveedorImpto As String, ByVal _NroDoctoImpto As String, ByVal _TotalLinea As Double, ByVal _CodPorc_Impto As String, ByVal _LineaDetalle As String)
        Dim MiDetalle As New DetalleImpto
        MiDetalle.TipDoctoImpto = _TipDoctoImpto
        MiDetalle.RutProveedorImpto = _RutProveedorImpto
        MiDetalle.NroDoctoImpto = _NroDoctoImpto
        MiDetalle.LineaDetalle = _LineaDetalle
        MiDetalle.TotalLinea = _TotalLinea
        MiDetalle.CodPorc_Impto = _CodPorc_Impto
        _detalleImpto.Add(MiDetalle)
    End Sub
    ''' <summary>
    ''' Resets the header, the amounts, both lists, the flags and dsFacturador. It leaves several
    ''' fields unchanged: _dtDatos, _TipoDoctoReferencia, _DescDoctoReferencia, _ActivoFijo,
    ''' _Num_Orden, _Proporcionalidad, _Direccion_Despacho, _TotImpto, _Usuario and the connection
    ''' string.
    ''' </summary>
    Public Sub Clear()
        _TipoDocto = 0
        _NroDocto = 0
        _FechaEmision = Nothing
        _FechaVcto = Nothing
        _FechaDeclaracion = Nothing
        _RutReceptor.Clear()
        _NroReferencia = ""
        _FecReferencia = Nothing
        _SubTotal = 0
        _Exento = 0
        _PorDescto = 0
        _MtoDesctoAfecto = 0
        _MtoDesctoExento = 0
        _MontoIVA = 0
        _PorImpto = 0
        _MontoImpto = 0
        _TotalDescto = 0
        _Neto = 0
        _PorIva = 0
        _TotalDocto = 0
        _RazSocial = ""
        _DirEmisor = ""
        _Ciudad = ""
        _Comuna = ""
        _Giro = ""
        _Telefono = ""
        _detalle.Clear()
        _detalleImpto.Clear()
        _Afecto = 0
        _BOrden = "A"
        _BForma = "A"
        _Existe = False
        _Error = Nothing
        dsFacturador.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the derived amounts from the current _Afecto, _Exento, _PorDescto, _PorIva and
    ''' _MontoImpto. Validar_Datos calls it after summing the lines. For types 50 and 52 the total
    ''' is just Afecto plus Exento. Elsewhere the +0.0001 makes halves round up: a 10% discount on
    ''' 25 is 2.5, and Math.Round(2.5001) gives 3 where Math.Round(2.5) would give 2.
    ''' </summary>
    Public Sub Calcular_DTE()
        If _TipoDocto = 52 Or _TipoDocto = 50 Then
            _MtoDesctoAfecto = 0 : _MtoDesctoExento = 0
            _TotalDescto = 0 : _SubTotal = _Afecto + _Exento
            _Neto = 0 : _MontoIVA = 0 : _TotalDocto = _SubTotal
        Else
            _MtoDesctoAfecto = Math.Round(((_Afecto * _PorDescto) / 100) + 0.0001)
            _MtoDesctoExento = Math.Round(((_Exento * _PorDescto) / 100) + 0.0001)
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _SubTotal = _Afecto + _Exento
            ' Subtracting _Exento again leaves Afecto minus the taxable discount. With Afecto
            ' 8000, Exento 1000, 10% discount and 19% IVA: discounts are 800 and 100, Neto is
            ' 9000-800-1000 = 7200, IVA is 1368, and the total is 7200+1000-100+1368 = 9468 plus
            ' _MontoImpto.
            _Neto = _SubTotal - _MtoDesctoAfecto - _Exento
            _MontoIVA = Math.Round((_Neto * _PorIva) / 100 + 0.0001, 0)
            _TotalDocto = (_Neto + _Exento) - _MtoDesctoExento + _MontoIVA + _MontoImpto
        End If
    End Sub

    ''' <summary>
    ''' Stores the given amounts and percentages so that Grabar sends them. TotImpto is kept as
    ''' _MontoImpto in this branch and enters the total. For example,
    ''' 10000 affected, 2000 exempt, 5%, 19% and a TotImpto of 0 give 13205.
    ''' </summary>
    Public Sub Calcular_DTE(ByVal MontoAfecto As Double, ByVal MontoExento As Double, ByVal PorcentajeDescto As Double, ByVal PorcentajeIVA As Double, ByVal TotImpto As Double, ByVal PorImpto As Double)
        ' For types 50 and 52 only SubTotal and TotalDocto keep a value. Afecto, Exento, the
        ' percentages, the discounts, IVA and _MontoImpto are zeroed, while _PorImpto keeps its
        ' earlier value.
        If _TipoDocto = 52 Or _TipoDocto = 50 Then
            _SubTotal = MontoAfecto + MontoExento
            _Afecto = 0 : _Exento = 0 : _PorDescto = 0 : _PorIva = 0
            _MtoDesctoAfecto = 0 : _MtoDesctoExento = 0
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _Neto = 0 : _MontoIVA = 0 : _MontoImpto = 0 : _TotalDocto = _SubTotal
        Else
            _SubTotal = MontoAfecto + MontoExento
            _Afecto = MontoAfecto : _Exento = MontoExento
            _PorDescto = PorcentajeDescto : _PorIva = PorcentajeIVA
            _PorImpto = PorImpto
            _MtoDesctoAfecto = Math.Round(((_Afecto * _PorDescto) / 100) + 0.0001)
            _MtoDesctoExento = Math.Round(((_Exento * _PorDescto) / 100) + 0.0001)
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _Neto = _SubTotal - _MtoDesctoAfecto - MontoExento
            _MontoIVA = Math.Round((_Neto * _PorIva) / 100 + 0.0001, 0)
            _MontoImpto = TotImpto
            _TotalDocto = (_Neto + _Exento) - _MtoDesctoExento + _MontoIVA + _MontoImpto
        End If
    End Sub

    ''' <summary>
    ''' Nothing reaches the database unless Validar_Datos passes, and in that case _Error lists
    ''' every problem found. Validation replaces the header amounts with values rebuilt from the
    ''' lines, so the XML carries those recomputed values.
    ''' </summary>
    Public Sub Grabar()
        Dim resultado As Boolean = Validar_Datos()
        If resultado = True Then
            Try
                Dim ds As New DataSet
                Dim sConn As New Conection.Conexion
                sConn.Str_Conexion = _strConexion
                _Conn = sConn.AbrirConexion
                Dim _StrSql As String = ""
                _StrSql = "<?xml version='1.0'?>"
                _StrSql += "<ENVIOSQL></ENVIOSQL>"

                _docxml.LoadXml(_StrSql)
                Armar_XML_GrabacionFacturador()

                Dim cmd As String = ""
                ' Every type Validar_Datos accepts builds the save command.
                resultado = (_TipoDocto = 33 Or _TipoDocto = 30 Or _TipoDocto = 34 Or _TipoDocto = 32 Or _TipoDocto = 45 Or _TipoDocto = 46 Or _TipoDocto = 50 Or _TipoDocto = 52 Or _TipoDocto = 55 Or _TipoDocto = 56 Or _TipoDocto = 60 Or _TipoDocto = 61)
                If resultado = True Then
                    ' Doubling single quotes lets the whole XML travel inside one quoted SQL
                    ' string literal. Fill runs the procedure, and any rows it returns go into the
                    ' local ds, which is then disposed.
                    cmd = "Fact_Actualiza_Facturador_Proveedor '" & Replace(_docxml.InnerXml, "'", "''") & "'"
                End If
                Dim Ad As New OleDb.OleDbDataAdapter(cmd, _Conn)
                dsFacturador.Clear()
                Ad.Fill(ds)
                sConn.CerrarConexion(_Conn)
                Ad.Dispose()
                ds.Dispose()
            Catch ex As Exception
                If Not _Conn Is Nothing Then _Conn.Close()
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs without validation and sends the type, number, RUT and user. Conexion reports failures
    ''' through getError, which is turned into an exception here and then stored in _Error. It
    ''' passes the connection string directly and does not use _Conn.
    ''' </summary>
    Public Sub Eliminar()
        Try
            Dim sConn As New Conection.Conexion
            Dim _StrSql As String = ""
            _StrSql = "<?xml version='1.0'?>"
            _StrSql += "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(_StrSql)
            Armar_XML_EliminacionFacturador()

            sConn.Execute("Fact_Elimina_Facturador_Proveedor", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)
            If sConn.getError <> "" Then
                Throw New Exception(sConn.getError)
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Collects every problem instead of stopping at the first one, and returns True only when
    ''' _Error is still "". It has a side effect: the header amounts are left holding the values
    ''' rebuilt from the lines.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If _NroDocto = 0 Then
            _Error += "- Debe especificar el Nro de documento." & vbCrLf
        End If
        If _TipoDocto = 0 Then
            _Error += "- Debe especificar el tipo de documento." & vbCrLf
        End If
        If Not (_TipoDocto = 30 Or _TipoDocto = 32 Or _TipoDocto = 33 Or _TipoDocto = 34 Or _TipoDocto = 45 Or _TipoDocto = 46 Or _TipoDocto = 50 Or _TipoDocto = 52 Or _TipoDocto = 55 Or _TipoDocto = 56 Or _TipoDocto = 60 Or _TipoDocto = 61) Then
            _Error += "- Tipo de documento no corresponde (30, 32, 33, 34, 45, 46, 50, 52, 55, 56, 60, 61), contactese con su administrador,." & vbCrLf
        End If
        If _TipoDocto = 30 Or _TipoDocto = 32 Or _TipoDocto = 45 Or _TipoDocto = 50 Or _TipoDocto = 55 Or _TipoDocto = 60 Then
            If _NroDocto = 0 Then _Error += "- Debe ingresar el Numero de Documento." & vbCrLf
        End If
        If _RutReceptor.RUT = 0 Then
            _Error += "- Debe ingresar el Rut del Emisor." & vbCrLf
        End If
        If _FechaEmision = Date.MinValue Then
            _Error += "- Debe ingresar la fecha de emisión del documento." & vbCrLf
        End If
        If IsNothing(_FechaVcto) Then
            _Error += "- Debe ingresar la fecha de vencimiento del documento." & vbCrLf
        End If
        ' Types 50, 52, 55, 56, 60 and 61 skip the amount rules. Types 30, 33, 45 and 46 need
        ' Afecto of at least 1 or a non-zero Exento. Any other type, such as 32 or 34, needs
        ' Afecto 0 and Exento of at least 1.
        If (Not _TipoDocto = 50) And (Not _TipoDocto = 52) And (Not _TipoDocto = 60) And (Not _TipoDocto = 61) And (Not _TipoDocto = 55) And (Not _TipoDocto = 56) Then
            If _TipoDocto = 30 Or _TipoDocto = 33 Or _TipoDocto = 46 Or _TipoDocto = 45 Then
                If (_Afecto < 1 And _Exento = 0) Then
                    _Error += "- Este tipo de documentos debe contener un monto afecto." & vbCrLf
                End If
            Else
                If (Not _Afecto = 0) Then
                    _Error += "- Este tipo de documentos debe contener un monto afecto." & vbCrLf
                End If
                If (_Exento < 1) Then
                    _Error += "- Este tipo de documentos debe contener un monto exento." & vbCrLf
                End If
            End If
        End If
        ' This checks the caller's total before it is recomputed below.
        If _TotalDocto = 0 Then
            _Error += "- Debe especificar el monto total del documento." & vbCrLf
        End If
        ' The caller's totals are saved and then zeroed, so the line sums and Calcular_DTE rebuild
        ' them. _PorDescto, _PorIva and _MontoImpto keep the values the caller set.
        Dim _MAfecto, _MExento, _MTotal As Double
        _MAfecto = _Afecto
        _MExento = _Exento
        _MTotal = _TotalDocto
        Dim i As Integer = 0
        _Afecto = 0
        _Exento = 0
        _TotalDocto = 0
        _SubTotal = 0
        _MtoDesctoAfecto = 0
        _MtoDesctoExento = 0
        _TotalDescto = 0
        _Neto = 0
        _MontoIVA = 0
        _TotImpto = 0
        Dim x As Double
        Dim obj As DetalleDTE
        For i = 0 To _detalle.Count - 1
            obj = _detalle(i)
            ' Example: quantity 3 at price 1500 gives 4500. With no fixed discount and 10% off,
            ' 450 is taken away, so TotalLinea must be exactly 4050. A non-zero TotalDescto is
            ' subtracted as given and the percentage is then ignored.
            x = Math.Round((obj.Cantidad * obj.PrecioUnitario) + 0.0001)
            If obj.TotalDescto = 0 Then
                x -= Math.Round(((x * obj.PorcentajeDescto) / 100) + 0.0001)
            Else
                x -= obj.TotalDescto
            End If
            If Not x = obj.TotalLinea Then
                _Error &= "- Monto total de la linea " & (i + 1).ToString & " no cuadra con lo calculado." & vbCrLf
            End If
            ' The flag on each line decides which sum it joins. _TotImpto takes every line either
            ' way.
            If obj.ExentoImpto = True Then
                _Exento += x
            Else
                _Afecto += x
            End If

            _TotImpto += x
        Next
        Calcular_DTE()

        ' Comparisons are exact Double equality. For example, non-exempt lines of 4050 and exempt
        ' lines of 1000 need Afecto 4050 and Exento 1000 set by the caller.
        If Not _Afecto = _MAfecto Then
            _Error &= "- Sumatoria afecta a impuesto no cuadra con detalle del documento." & vbCrLf
        End If
        If Not _Exento = _MExento Then
            _Error &= "- Sumatoria extento de impuesto no cuadra con detalle del documento." & vbCrLf
        End If
        If Not _TotalDocto = _MTotal Then
            _Error &= "- Monto Total del Documento no cuadra." & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Appends one CreacionCabeceraDocto node, one CreacionDetalleDocto node per line and one
    ''' CreacionDTEImpto node per tax entry to the ENVIOSQL root. Every value becomes a string
    ''' attribute through Agregar_Atributo.
    ''' </summary>
    Private Sub Armar_XML_GrabacionFacturador()
        Dim nodo As Xml.XmlElement
        Dim xIdImpto As Integer = 1
        Dim xIdLinea As Integer = 1
        nodo = _docxml.CreateElement("CreacionCabeceraDocto")
        nodo.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        nodo.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
        nodo.Attributes.Append(Agregar_Atributo("XML_FechaEmision", Format(_FechaEmision, "dd/MM/yyyy")))
        nodo.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutReceptor.RUT))
        nodo.Attributes.Append(Agregar_Atributo("XML_DigCli", _RutReceptor.DV_Rut))
        nodo.Attributes.Append(Agregar_Atributo("XML_FechaVcto", Format(_FechaVcto, "dd/MM/yyyy")))
        nodo.Attributes.Append(Agregar_Atributo("XML_FechaDeclaracion", Format(_FechaDeclaracion, "dd/MM/yyyy")))
        nodo.Attributes.Append(Agregar_Atributo("XML_NroReferencia", _NroReferencia))
        nodo.Attributes.Append(Agregar_Atributo("XML_TipoDoctoReferencia", _TipoDoctoReferencia))
        ' The reference date is sent only when a reference number is present.
        If Not _NroReferencia = "" Then
            nodo.Attributes.Append(Agregar_Atributo("XML_FecReferencia", IIf(_NroReferencia = "", "NULL", Format(_FecReferencia, "dd/MM/yyyy"))))
        End If
        ' "###0" rounds to whole units and adds no thousands separator. The Replace turns a
        ' decimal comma into a dot, so under a comma culture 12.5 formatted as "###0.00" goes from
        ' "12,50" to "12.50".
        nodo.Attributes.Append(Agregar_Atributo("XML_SubTotal", Replace(Format(_SubTotal, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_Afecto", Replace(Format(_Afecto, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_Exento", Replace(Format(_Exento, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_PorDescto", Replace(Format(_PorDescto, "###0.00"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_MtoDesctoAfecto", Replace(Format(_MtoDesctoAfecto, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_MtoDesctoExento", Replace(Format(_MtoDesctoExento, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_TotalDescto", Replace(Format(_TotalDescto, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_Neto", Replace(Format(_Neto, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_PorIva", Replace(Format(_PorIva, "###0.00"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_MontoIVA", Replace(Format(_MontoIVA, "###0"), ",", ".")))
        ' The exempt amount after its discount, for example 2000 - 100 = 1900.
        nodo.Attributes.Append(Agregar_Atributo("XML_MontoExento", Replace(Format(_Exento - _MtoDesctoExento, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_TotImptoCarne", Replace(Format(_TotImpto, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_PorImptoCarne", Replace(Format(_PorImpto, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_MontoImptoCarne", Replace(Format(_MontoImpto, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_TotalDocto", Replace(Format(_TotalDocto, "###0"), ",", ".")))
        nodo.Attributes.Append(Agregar_Atributo("XML_DIRECCION_DESPACHO", _Direccion_Despacho))
        nodo.Attributes.Append(Agregar_Atributo("XML_NUM_ORDEN", _Num_Orden))
        nodo.Attributes.Append(Agregar_Atributo("XML_Proporcional", _Proporcionalidad))
        ' Uses "A" or "N". Buscar_Factura reads "A" back as True.
        nodo.Attributes.Append(Agregar_Atributo("XML_ActivoFijo", IIf(_ActivoFijo, "A", "N")))
        _docxml.DocumentElement.AppendChild(nodo)

        Dim Det As DetalleDTE
        For Each Det In _detalle
            nodo = _docxml.CreateElement("CreacionDetalleDocto")

            nodo.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
            nodo.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
            ' Line ids are 1-based and follow the order of the AgregarDetalle calls.
            nodo.Attributes.Append(Agregar_Atributo("XML_IDLinea", xIdLinea))

            nodo.Attributes.Append(Agregar_Atributo("XML_CodigoProducto", Det.CodigoProducto))
            nodo.Attributes.Append(Agregar_Atributo("XML_Descripcion", Det.DescripcionLarga))
            nodo.Attributes.Append(Agregar_Atributo("XML_Cantidad", Replace(Format(Det.Cantidad, "###0.00"), ",", ".")))
            nodo.Attributes.Append(Agregar_Atributo("XML_PrecUnit", Replace(Format(Det.PrecioUnitario, "###0.00"), ",", ".")))
            nodo.Attributes.Append(Agregar_Atributo("XML_MontDesc", Replace(Format(Det.TotalDescto, "###0.00"), ",", ".")))
            nodo.Attributes.Append(Agregar_Atributo("XML_PorcDesc", Replace(Format(Det.PorcentajeDescto, "###0.00"), ",", ".")))
            nodo.Attributes.Append(Agregar_Atributo("XML_Total", Replace(Format(Det.TotalLinea, "###0.00"), ",", ".")))
            nodo.Attributes.Append(Agregar_Atributo("XML_Exento", IIf(Det.ExentoImpto, "1", "0")))
            nodo.Attributes.Append(Agregar_Atributo("XML_ImptoCarne", IIf(Det.Impto = 0, "0", "1")))

            xIdLinea += 1
            _docxml.DocumentElement.AppendChild(nodo)
        Next
        Dim ImptoD As DetalleImpto
        ' Each DetalleImpto may carry several tax entries inside its CodPorc_Impto string.
        For Each ImptoD In _detalleImpto
            Dim pos As Integer = 0
            Dim cod As String
            ' Example: "15;10;500|" splits into "15;10;500" and an empty trailing piece. The empty
            ' code skips the second piece, so one node is made with code 15, PorcImpto 10.00 and
            ' ValImpto 500.00. CDbl reads the numbers in the current culture. An entry with a code
            ' but fewer than three fields throws, and Grabar's catch turns that into _Error.
            For pos = 0 To ImptoD.CodPorc_Impto.Split("|").Length - 1
                cod = ImptoD.CodPorc_Impto.Split("|")(pos)
                If Not cod.Split(";")(0) = "" Then
                    nodo = _docxml.CreateElement("CreacionDTEImpto")

                    nodo.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
                    nodo.Attributes.Append(Agregar_Atributo("XML_RutReceptor", _RutReceptor.RUT))
                    nodo.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
                    nodo.Attributes.Append(Agregar_Atributo("XML_CodImpto", cod.Split(";")(0)))
                    nodo.Attributes.Append(Agregar_Atributo("XML_LineaDetalle", ImptoD.LineaDetalle))
                    nodo.Attributes.Append(Agregar_Atributo("XML_PorcImpto", Replace(Format(CDbl(cod.Split(";")(1)), "###0.00"), ",", ".")))
                    nodo.Attributes.Append(Agregar_Atributo("XML_ValImpto", Replace(Format(CDbl(cod.Split(";")(2)), "###0.00"), ",", ".")))
                    nodo.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
                    ' This counter runs across the entries of all DetalleImpto objects and is not
                    ' restarted for each one.
                    nodo.Attributes.Append(Agregar_Atributo("XML_IDLinea", xIdImpto))
                    xIdImpto += 1
                    _docxml.DocumentElement.AppendChild(nodo)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds a single EliminacionFacturaProveedor node holding the key fields and the user.
    ''' </summary>
    Private Sub Armar_XML_EliminacionFacturador()
        Dim nodo As Xml.XmlElement
        Dim xIdLinea As Integer = 0

        nodo = _docxml.CreateElement("EliminacionFacturaProveedor")
        nodo.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        nodo.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
        nodo.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutReceptor.RUT))
        nodo.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
        _docxml.DocumentElement.AppendChild(nodo)

    End Sub

    ''' <summary>
    ''' Values arrive as String, so numbers and dates are converted implicitly with the current
    ''' culture. The attribute is created by _docxml because XmlDocument only accepts nodes made by
    ''' the same document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As Xml.XmlAttribute
        Dim atributo As Xml.XmlAttribute
        atributo = _docxml.CreateAttribute(nombre)
        atributo.Value = valor
        Return atributo
    End Function

    ''' <summary>
    ''' Searches by RutReceptor, TipoDocto and NroDocto, concatenating these numeric values into the
    ''' procedure call.
    ''' </summary>
    Public Sub Buscar_Factura()
        _Error = ""
        ' A number of 0 stops the search before the database is touched and leaves Existe
        ' unchanged.
        If Val(_NroDocto) = 0 Then
            _Error = "Debe ingresar el Nro del Documento."
        Else
            Try
                Dim sConn As New Conection.Conexion
                sConn.Str_Conexion = _strConexion
                _Conn = sConn.AbrirConexion
                Dim Ad As New OleDb.OleDbDataAdapter("Fact_Buscar_FacturaProveedor @Rut=" & _RutReceptor.RUT & " , " & _
                                                "@TipoDocto=" & _TipoDocto & ",@NroDocto=" & _NroDocto, _
                                                _Conn)

                dsDocto.Clear()
                Ad.Fill(dsDocto)
                ' When no header is found, or its state is 1, Existe is set False and the header
                ' fields keep their earlier values.
                If dsDocto.Tables(0).Rows.Count > 0 Then
                    If Not dsDocto.Tables(0).Rows(0).Item("DTEP_Estado") = 1 Then
                        ' A DBNull in any of these columns makes the conversion throw. The catch
                        ' then sets _Error and Existe keeps its earlier value.
                        _FechaEmision = dsDocto.Tables(0).Rows(0).Item("DTEP_Fecha_dte")
                        _FechaVcto = dsDocto.Tables(0).Rows(0).Item("DTEP_FECHA_VCTO")
                        _FechaDeclaracion = dsDocto.Tables(0).Rows(0).Item("DTEP_FECHA_DECLARACION")
                        _RutReceptor.RUT = dsDocto.Tables(0).Rows(0).Item("DTEP_RUT")
                        _RutReceptor.DV_Rut = dsDocto.Tables(0).Rows(0).Item("CLTE_DV")
                        _ActivoFijo = IIf(dsDocto.Tables(0).Rows(0).Item("DTEP_IND_FACTURA_ACTIVO") = "A", True, False)
                        _Proporcionalidad = dsDocto.Tables(0).Rows(0).Item("DTEP_IND_IVA_RECUPERABLE")
                        _Num_Orden = dsDocto.Tables(0).Rows(0).Item("DTEP_NUM_ORDEN")
                        ' The delivery address is blanked rather than read from the result.
                        _Direccion_Despacho = ""
                        _EstadoDocto = dsDocto.Tables(0).Rows(0).Item("DTEP_Estado")
                        _SubTotal = dsDocto.Tables(0).Rows(0).Item("DTEP_SUBTOTAL")
                        _PorDescto = dsDocto.Tables(0).Rows(0).Item("DTEP_POR_DESCTO")
                        _PorIva = dsDocto.Tables(0).Rows(0).Item("DTEP_PORIVA")
                        _MontoIVA = dsDocto.Tables(0).Rows(0).Item("DTEP_IVA")
                        _TotImpto = dsDocto.Tables(0).Rows(0).Item("DTEP_TOTAL_IMPTO_CARNES")
                        _PorImpto = dsDocto.Tables(0).Rows(0).Item("DTEP_POR_IMPTO_CARNES")
                        _MontoImpto = dsDocto.Tables(0).Rows(0).Item("DTEP_MONTO_IMPTO_CARNES")
                        _Afecto = dsDocto.Tables(0).Rows(0).Item("DTEP_MONTO_AFECTO")
                        _Exento = dsDocto.Tables(0).Rows(0).Item("DTEP_MONTO_EXENTO")
                        _MtoDesctoAfecto = dsDocto.Tables(0).Rows(0).Item("DTEP_DESCTO_AFECTO")
                        _MtoDesctoExento = dsDocto.Tables(0).Rows(0).Item("DTEP_DESCTO_EXENTO")
                        _Neto = dsDocto.Tables(0).Rows(0).Item("DTEP_NETO")
                        _TotalDocto = dsDocto.Tables(0).Rows(0).Item("DTEP_TOTAL_DOCTO")
                        _SaldoDocto = dsDocto.Tables(0).Rows(0).Item("DTEP_SALDO_DOCTO")

                        _TipoDoctoReferencia = dsDocto.Tables(0).Rows(0).Item("DTEP_TIP_DOCTO_REFERENCIA")
                        _DescDoctoReferencia = dsDocto.Tables(0).Rows(0).Item("DTET_DESCRIPCION")
                        _NroReferencia = dsDocto.Tables(0).Rows(0).Item("DTEP_NRO_REFERENCIA")
                        Dim row As DataRow
                        Dim rowDT As DataRow
                        ' Rows are appended to _dtDatos, which neither this method nor Clear
                        ' empties, so a second search adds to the earlier rows. _detalle is not
                        ' filled here.
                        For Each row In dsDocto.Tables(1).Rows
                            rowDT = _dtDatos.NewRow()
                            rowDT("Codigo") = row.Item("PROD_ID_CODIGO")
                            rowDT("Descripcion") = row.Item("DETD_Descripcion")
                            rowDT("Cantidad") = row.Item("DETD_Cantidad")
                            rowDT("UnidMedida") = ""
                            rowDT("CodUnidMedida") = ""
                            rowDT("PUnitario") = row.Item("DETD_Precio")
                            rowDT("MtoDcto") = row.Item("DETD_Monto_Descto")
                            ' Rebuilt as quantity times price, rounded, with no discount taken
                            ' off. For example, 3 × 1500.4 = 4501.2 gives 4501.
                            rowDT("TotalLinea") = Math.Round((row.Item("DETD_Cantidad") * row.Item("DETD_Precio")) + 0.0001, 0)
                            rowDT("Exento") = IIf(row.Item("DETD_Indicador_Exento") = 1, True, False)
                            rowDT("UnMeDocto") = ""
                            rowDT("IdUnMeDocto") = ""
                            'Seteo Impuesto
                            Dim rowImp As DataRow
                            ' Tax rows are matched to the line by its id. OtrosImpto is built in
                            ' the "code;percent;value|" form that AgregarDetalleImpuesto expects,
                            ' and PorcImpto keeps the percentage of the last matching row.
                            For Each rowImp In dsDocto.Tables(2).Rows
                                If row.Item("DETD_ID_Linea") = rowImp.Item("DETD_LINEA_DETALLE") Then
                                    rowDT("OtrosImpto") = rowDT("OtrosImpto") & rowImp.Item("TIMP_ID_CODIGO") & ";" & rowImp.Item("PDIM_PORCENTAJE_IMPTO") & ";" & rowImp.Item("PDIM_VALOR_IMPTO") & "|"
                                    rowDT("PorcImpto") = rowImp.Item("PDIM_PORCENTAJE_IMPTO")
                                End If
                            Next
                            _dtDatos.Rows.Add(rowDT)

                        Next
                        _Existe = True
                    Else
                        _Existe = False
                    End If
                Else
                    _Existe = False
                End If
                sConn.CerrarConexion(_Conn)
                dsDocto.Dispose()
            Catch ex As Exception
                If Not _Conn Is Nothing Then _Conn.Close()
                _Error = ex.Message
            End Try
        End If
    End Sub
End Class
