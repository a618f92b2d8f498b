' Keeps one supplier purchase document in memory: its header, amounts, detail lines and per-line
' tax entries. It checks that the declared amounts match totals recomputed from the lines, then
' saves or deletes the document by passing an XML payload to a stored procedure. Buscar_Factura
' reads a stored document back into the same fields and into TablaDetalle. A caller sets
' strConexion and the header, adds lines with AgregarDetalle and AgregarDetalleImpuesto, sets
' Afecto, Exento and TotalDocto, and then calls Grabar, which runs Validar_Datos before writing
' anything. Failures are reported through msgError rather than thrown.
Option Compare Text

Imports System.Math

Imports Conection
Imports System.Data.OleDb
Imports System.Xml


''' <summary>
''' Option Compare Text makes every string = and &lt;&gt; in this class case-insensitive. That
''' includes the "A" flag test in Buscar_Factura and the empty-string checks.
''' </summary>
Public Class FacturaProveedor
    'FACTURA O BOLETA DE COMPRA 
    Private _TipoDocto As Integer = 0
    Private _NroDocto As Integer = 0
    ''' <summary>
    ''' The date fields start as Nothing, which for DateTime is DateTime.MinValue. Validar_Datos
    ''' treats that value as "not entered", and Armar_XML_GrabacionFacturador formats it like any
    ''' other date.
    ''' </summary>
    Private _FechaEmision As DateTime = Nothing
    Private _FechaVcto As DateTime = Nothing
    Private _FechaDeclaracion As DateTime = Nothing
    ''' <summary>
    ''' RUT of the supplier. Validar_Datos rejects RUT 0. Grabar, Eliminar and Buscar_Factura use it
    ''' with TipoDocto and NroDocto as the document key, and Buscar_Factura overwrites it with the
    ''' stored value.
    ''' </summary>
    Private _RutReceptor As New clsValviria.RUT
    Private _NroReferencia As String = ""
    Private _TipoDoctoReferencia As String = ""
    Private _FecReferencia As DateTime = Nothing
    Private _TipoDoctoDescripcion As String = ""
    Private _Direccion_Despacho As String = ""
    Private _DescDoctoReferencia As String = Nothing
    ''' <summary>
    ''' Afecto and Exento are the base amounts declared by the caller. SubTotal, the discounts,
    ''' Neto, MontoIVA and TotalDocto are derived by Calcular_DTE and must agree with the detail
    ''' lines when Validar_Datos runs.
    ''' </summary>
    Private _SubTotal As Double = 0
    Private _Afecto As Double = 0
    Private _Exento As Double = 0
    Private _PorDescto As Double = 0
    ''' <summary>
    ''' The discount amounts are Long, so the rounded results from Calcular_DTE are stored as whole
    ''' numbers.
    ''' </summary>
    Private _MtoDesctoAfecto As Long = 0
    Private _MtoDesctoExento As Long = 0
    Private _TotalDescto As Double = 0
    Private _Neto As Double = 0
    Private _PorIva As Double = 0
    Private _MontoIVA As Double = 0
    ''' <summary>
    ''' Validar_Datos sets this to the sum of every line total, exempt or not, and Buscar_Factura
    ''' sets it from the stored header. It is sent as XML_TotImptoCarne and exposed as TotalImpto.
    ''' </summary>
    Private _TotImpto As Double = 0
    Private _PorImpto As Double = 0
    ''' <summary>
    ''' Both Calcular_DTE overloads add _MontoImpto into TotalDocto. The overload without arguments
    ''' uses whatever value the caller left here.
    ''' </summary>
    Private _MontoImpto As Double = 0
    Private _TotalDocto As Double = 0
    ''' <summary>
    ''' Set only by Buscar_Factura from the stored header.
    ''' </summary>
    Private _EstadoDocto As Integer = 0

    Private _RazSocial As String = ""
    Private _DirEmisor As String = ""
    Private _Ciudad As String = ""
    Private _Comuna As String = ""
    Private _Giro As String = ""
    Private _Telefono As String = ""

    'DETALLE DE LA FACTURA O BOLETA
    Private _detalle As New ArrayList
    ''' <summary>
    ''' Both lists are untyped ArrayLists whose items are cast back to DetalleDTE and DetalleImpto
    ''' when read. A tax entry is tied to a detail line only through the LineaDetalle text it
    ''' carries.
    ''' </summary>
    Private _detalleImpto As New ArrayList
    'Datos para búsquedas
    Private _FechaDesde As String = ""
    Private _FechaHasta As String = ""
    Private _Estado As String = ""
    Private _BOrden As String = "A"  ' A = ASCENDENTE, D = DESCENDENTE
    Private _BForma As String = "A"  ' A = ALFABETICO, F = FECHA
    ''' <summary>
    ''' Written into each tax element and into the deletion element of the XML. Clear does not reset
    ''' it.
    ''' </summary>
    Private _Usuario As String = Nothing

    ''' <summary>
    ''' Set only by Buscar_Factura, true when the header query returns a row, and reset by Clear.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Holds the outcome message: after a call, an empty string or Nothing means success.
    ''' Validar_Datos joins several messages with line breaks.
    ''' </summary>
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Grabar and Buscar_Factura open this connection per call and close it at the end or in their
    ''' Catch blocks.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
    Public dsFacturador As DataSet = New DataSet
    Public dsNroDocto As DataSet = New DataSet
    ''' <summary>
    ''' Receives Buscar_Factura's result tables: the header in table 0, detail lines in table 1 and
    ''' tax entries in table 2.
    ''' </summary>
    Public dsDocto As DataSet = New DataSet
    Public dsVerFactura As DataSet = New DataSet
    Public dsVerGuia As DataSet = New DataSet
    ''' <summary>
    ''' Grabar and Eliminar reload this document with an empty ENVIOSQL root before the builders
    ''' append elements. Agregar_Atributo creates its attributes from this same document, which is
    ''' why they can be appended to its elements.
    ''' </summary>
    Private _docxml As XmlDocument = New XmlDocument
    ''' <summary>
    ''' Buscar_Factura writes to this table's columns by name. A table assigned through TablaDetalle
    ''' therefore needs the columns that the constructor creates.
    ''' </summary>
    Private _dtDatos As DataTable = New DataTable
    Public Property TablaDetalle() As DataTable
        Get
            Return _dtDatos
        End Get
        Set(ByVal value As DataTable)
            _dtDatos = value
        End Set
    End Property
    Private _RUTCliente As New clsValviria.RUT
    Private _NroOc As String = Nothing
    Private _NroPedido As Integer
    Private _NombreCliente As String

    ''' <summary>
    ''' Builds the TablaDetalle schema. OtrosImpto later holds tax entries as repeated
    ''' "code;percent;value|" text, the same shape that Armar_XML_GrabacionFacturador parses from
    ''' DetalleImpto.CodPorc_Impto.
    ''' </summary>
    Public Sub New()
        _dtDatos.Columns.Add("Codigo", GetType(String))
        _dtDatos.Columns.Add("Descripcion", GetType(String))
        _dtDatos.Columns.Add("Observacion", GetType(String))
        _dtDatos.Columns.Add("Cantidad", GetType(Double))
        _dtDatos.Columns.Add("UnidMedida", GetType(String))
        _dtDatos.Columns.Add("CodUnidMedida", GetType(String))
        _dtDatos.Columns.Add("PUnitario", GetType(Double))
        _dtDatos.Columns.Add("MtoDcto", GetType(Double))
        _dtDatos.Columns.Add("TotalLinea", GetType(Double))
        _dtDatos.Columns.Add("Exento", GetType(Boolean))
        _dtDatos.Columns.Add("UnMeDocto", GetType(String))
        _dtDatos.Columns.Add("IdUnMeDocto", GetType(String))
        _dtDatos.Columns.Add("PorcImpto", GetType(Double))
        _dtDatos.Columns.Add("OtrosImpto", GetType(String))
    End Sub

    ReadOnly Property EstadoDocto() As Integer
        Get
            Return _EstadoDocto
        End Get
    End Property

    ''' <summary>
    ''' The stored Double is narrowed to Integer on return, which VB rounds half to even.
    ''' </summary>
    ReadOnly Property SaldoDocto() As Integer
        Get
            Return _SaldoDocto
        End Get
    End Property

    Property NroPedido() As Integer
        Get
            Return _NroPedido
        End Get
        Set(ByVal value As Integer)
            _NroPedido = value
        End Set
    End Property

    Public Property NombreCliente() As String
        Get
            Return _NombreCliente
        End Get
        Set(ByVal Value As String)
            _NombreCliente = Value
        End Set
    End Property

    Public Property RUTCliente() As clsValviria.RUT
        Get
            Return _RUTCliente
        End Get
        Set(ByVal Value As clsValviria.RUT)
            _RUTCliente = Value
        End Set
    End Property

    Public Property NroOc() As String
        Get
            Return _NroOc
        End Get
        Set(ByVal Value As String)
            _NroOc = Value
        End Set
    End Property

    Public Property Proporcionalidad() As String
        Get
            Return _Proporcionalidad
        End Get
        Set(ByVal Value As String)
            _Proporcionalidad = Value
        End Set
    End Property

    Public Property ActivoFijo() As Boolean
        Get
            Return _ActivoFijo
        End Get
        Set(ByVal Value As Boolean)
            _ActivoFijo = Value
        End Set
    End Property

    Property Estado() As String
        Get
            Return _Estado
        End Get
        Set(ByVal Value As String)
            _Estado = Value
        End Set
    End Property

    Property FechaHasta() As String
        Get
            Return _FechaHasta
        End Get
        Set(ByVal Value As String)
            _FechaHasta = Value
        End Set
    End Property

    Property FechaDesde() As String
        Get
            Return _FechaDesde
        End Get
        Set(ByVal Value As String)
            _FechaDesde = Value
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

    ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property

    Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property

    ' PROPIEDADES DEL DOCUMENTO 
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

    Public Property FechaEmision() As DateTime
        Get
            Return _FechaEmision
        End Get
        Set(ByVal Value As DateTime)
            _FechaEmision = Value
        End Set
    End Property

    Public Property FechaVcto() As DateTime
        Get
            Return _FechaVcto
        End Get
        Set(ByVal Value As DateTime)
            _FechaVcto = Value
        End Set
    End Property

    Public Property FechaDeclaracion() As DateTime
        Get
            Return _FechaDeclaracion
        End Get
        Set(ByVal Value As DateTime)
            _FechaDeclaracion = Value
        End Set
    End Property
    'PROPIEDADES DEL RECEPTOR 
    Public Property RutReceptor() As clsValviria.RUT
        Get
            Return _RutReceptor
        End Get
        Set(ByVal Value As clsValviria.RUT)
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

    Public Property FecReferencia() As DateTime
        Get
            Return _FecReferencia
        End Get
        Set(ByVal Value As DateTime)
            _FecReferencia = Value
        End Set
    End Property


    ReadOnly Property SubTotal() As Double
        Get
            Return _SubTotal
        End Get
    End Property

    ReadOnly Property TotalImpto() As Double
        Get
            Return _TotImpto
        End Get
    End Property

    Public Property Afecto() As Double
        Get
            Return _Afecto
        End Get
        Set(ByVal Value As Double)
            _Afecto = Value
        End Set
    End Property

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

    ReadOnly Property MtoDesctoAfecto() As Long
        Get
            Return _MtoDesctoAfecto
        End Get
    End Property

    ReadOnly Property MtoDesctoExento() As Long
        Get
            Return _MtoDesctoExento
        End Get
    End Property

    ''' <summary>
    ''' The stored Double is narrowed to Long on return, rounding half to even.
    ''' </summary>
    ReadOnly Property TotalDescto() As Long
        Get
            Return _TotalDescto
        End Get
    End Property

    ReadOnly Property Neto() As Double
        Get
            Return _Neto
        End Get
    End Property

    ReadOnly Property MontoIva() As Double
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

    Public Property TotalDocto() As Double
        Get
            Return _TotalDocto
        End Get
        Set(ByVal Value As Double)
            _TotalDocto = Value
        End Set
    End Property

    Property Usuario() As String
        Get
            Return _Usuario
        End Get
        Set(ByVal Value As String)
            _Usuario = Value
        End Set
    End Property

    Public Property Direccion_Despacho() As String
        Get
            Return _Direccion_Despacho
        End Get
        Set(ByVal Value As String)
            _Direccion_Despacho = Value
        End Set
    End Property

    Public Property Num_Orden() As String
        Get
            Return _Num_Orden
        End Get
        Set(ByVal Value As String)
            _Num_Orden = Value
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property, so obj(i) returns the i-th line added with AgregarDetalle. An
    ''' out-of-range index or a failed cast is rethrown as a plain Exception that carries only the
    ''' original message.
    ''' </summary>
    Default ReadOnly Property LineaDetalle(ByVal i As Integer) As DetalleDTE
        Get
            Try
                If i > _detalle.Count - 1 Or i < 0 Then
                    Throw New Exception("El indice esta fuera de rango.")
                End If
                Return CType(_detalle(i), DetalleDTE)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Same range check and rethrow as LineaDetalle, but over the tax entries added with
    ''' AgregarDetalleImpuesto.
    ''' </summary>
    Public ReadOnly Property LineaDetalleImpto(ByVal i As Integer) As DetalleImpto
        Get
            Try
                If i > _detalleImpto.Count - 1 Or i < 0 Then
                    Throw New Exception("El indice esta fuera de rango.")
                End If
                Return CType(_detalleImpto(i), DetalleImpto)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Counts detail lines only, not tax entries.
    ''' </summary>
    ReadOnly Property DetalleCount() As Integer
        Get
            Return _detalle.Count
        End Get
    End Property

    ''' <summary>
    ''' Stores the figures as given. Validar_Datos later recomputes each line and requires
    ''' TotalLinea to equal quantity times price less the discount, rounded the same way it rounds.
    ''' </summary>
    Sub AgregarDetalle(ByVal CodigoProducto As String, ByVal DescripcionCorta As String, ByVal DescripcionLarga As String, ByVal Cantidad As Double, ByVal UnidadMedida As String, ByVal PrecioUnitario As Double, ByVal PorcentajeDescto As Double, ByVal TotalDescto As Long, ByVal TotalLinea As Double, Optional ByVal LineaExenta As Boolean = False, Optional ByVal ImptoLinea As Double = 0)
        Dim _item As New DetalleDTE

        ' An empty short description is filled with the first 80 characters of the long one. The
        ' long description itself is cut to 1000 characters.
        If DescripcionCorta = "" Then
            DescripcionCorta = Mid(DescripcionLarga, 1, 80)
        End If
        _item.DescripcionLarga = Mid(DescripcionLarga, 1, 1000)
        _item.DescripcionCorta = DescripcionCorta
        _item.Cantidad = Cantidad
        _item.PrecioUnitario = PrecioUnitario
        _item.PorcentajeDescto = PorcentajeDescto
        _item.TotalDescto = TotalDescto
        _item.TotalLinea = TotalLinea
        _item.ExentoImpto = LineaExenta
        _item.Impto = ImptoLinea
        _item.CodigoProducto = CodigoProducto
        _item.UnidadMedida = UnidadMedida
        _detalle.Add(_item)

    End Sub

    ''' <summary>
    ''' _CodPorc_Impto is expected to hold "code;percent;value" entries separated by "|".
    ''' Armar_XML_GrabacionFacturador emits one tax element per non-empty entry and copies
    ''' _LineaDetalle as given.
    ''' </summary>
    Sub AgregarDetalleImpuesto(ByVal _TipDoctoImpto As String, ByVal _RutProveedorImpto As String, ByVal _NroDoctoImpto As String, ByVal _TotalLinea As Double, ByVal _CodPorc_Impto As String, ByVal _LineaDetalle As String)

        Dim _ImptoDet As New DetalleImpto

        _ImptoDet.TipDoctoImpto = _TipDoctoImpto
        _ImptoDet.RutProveedorImpto = _RutProveedorImpto
        _ImptoDet.NroDoctoImpto = _NroDoctoImpto
        _ImptoDet.LineaDetalle = _LineaDetalle
        _ImptoDet.TotalLinea = _TotalLinea
        _ImptoDet.CodPorc_Impto = _CodPorc_Impto
        _detalleImpto.Add(_ImptoDet)

    End Sub

    ''' <summary>
    ''' Resets the document for reuse. It does not touch strConexion, Usuario, TablaDetalle,
    ''' _TotImpto, the reference type and description, the dispatch address, the order number,
    ''' ActivoFijo, Proporcionalidad or the search fields, so those carry over to the next document.
    ''' </summary>
    Sub Clear()

        _TipoDocto = 0
        _NroDocto = 0
        _FechaEmision = Nothing
        _FechaVcto = Nothing
        _FechaDeclaracion = Nothing
        _RutReceptor.Clear()
        _NroReferencia = ""
        _FecReferencia = Nothing
        _SubTotal = 0
        _Afecto = 0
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

        _BOrden = "A"
        _BForma = "A"

        _Existe = False
        _Error = Nothing
        dsFacturador.Clear()

    End Sub

    ''' <summary>
    ''' Derives the totals from Afecto, Exento, PorDescto, PorIva and the current _MontoImpto. For
    ''' example, Afecto 1000, Exento 500, PorDescto 10, PorIva 19 and MontoImpto 0 give discounts of
    ''' 100 and 50, SubTotal 1500, Neto 900, IVA 171 and a TotalDocto of 900 + 500 - 50 + 171 =
    ''' 1521.
    ''' </summary>
    Sub Calcular_DTE()
        ' Types 52 and 50 take no discount and no VAT: the total is simply Afecto plus Exento.
        If _TipoDocto = 52 Or _TipoDocto = 50 Then
            _MtoDesctoAfecto = 0
            _MtoDesctoExento = 0
            _TotalDescto = 0
            _SubTotal = _Afecto + _Exento
            _Neto = 0
            _MontoIVA = 0
            _TotalDocto = _SubTotal
        Else
            ' Math.Round rounds a midpoint to the even number. Adding 0.0001 moves a .5 result
            ' above the midpoint, so 12.5 becomes 13 instead of 12.
            _MtoDesctoAfecto = Round(_Afecto * _PorDescto / 100 + 0.0001, 0)
            _MtoDesctoExento = Round(_Exento * _PorDescto / 100 + 0.0001, 0)
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _SubTotal = _Afecto + _Exento
            ' Subtracting all of Exento leaves Afecto less its own discount; for example, 1000
            ' with 10% off gives 900.
            _Neto = _SubTotal - _MtoDesctoAfecto - _Exento
            _MontoIVA = Round(_Neto * _PorIva / 100 + 0.0001, 0)
            ' The exempt amount comes back in net of its own discount, and VAT and _MontoImpto are
            ' added on top.
            _TotalDocto = _Neto + _Exento - _MtoDesctoExento + _MontoIVA + _MontoImpto
        End If
    End Sub

    ''' <summary>
    ''' Same arithmetic as the version without arguments, but it first stores the given amounts
    ''' and percentages, and TotImpto is kept as _MontoImpto. For types 52 and 50 it
    ''' also sets Afecto, Exento and the percentages to zero, and only their sum is kept in
    ''' SubTotal.
    ''' </summary>
    Sub Calcular_DTE(ByVal MontoAfecto As Double, ByVal MontoExento As Double, ByVal PorcentajeDescto As Double, ByVal PorcentajeIVA As Double, ByVal TotImpto As Double, ByVal PorImpto As Double)
        ' Only the fields change here. No validation or database access takes place, and Grabar's
        ' validation later recomputes these values from the detail lines anyway.
        If _TipoDocto = 52 Or _TipoDocto = 50 Then
            _SubTotal = MontoAfecto + MontoExento
            _Afecto = 0
            _Exento = 0
            _PorDescto = 0
            _PorIva = 0
            _MtoDesctoAfecto = 0
            _MtoDesctoExento = 0
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _Neto = 0
            _MontoIVA = 0
            _MontoImpto = 0
            _TotalDocto = _SubTotal
        Else
            _SubTotal = MontoAfecto + MontoExento
            _Afecto = MontoAfecto
            _Exento = MontoExento
            _PorDescto = PorcentajeDescto
            _PorIva = PorcentajeIVA
            _PorImpto = PorImpto
            _MtoDesctoAfecto = Round(_Afecto * _PorDescto / 100 + 0.0001, 0)
            _MtoDesctoExento = Round(_Exento * _PorDescto / 100 + 0.0001, 0)
            _TotalDescto = _MtoDesctoAfecto + _MtoDesctoExento
            _Neto = _SubTotal - _MtoDesctoAfecto - MontoExento
            _MontoIVA = Round(_Neto * _PorIva / 100 + 0.0001, 0)
            _MontoImpto = TotImpto
            _TotalDocto = _Neto + _Exento - _MtoDesctoExento + _MontoIVA + _MontoImpto
        End If
    End Sub

    ''' <summary>
    ''' Writes nothing unless Validar_Datos passes. When it fails, msgError holds the validation
    ''' messages and no connection is opened.
    ''' </summary>
    Sub Grabar()
        If Validar_Datos() Then
            Try
                Dim dsdatos As DataSet = New DataSet
                Dim objcnx As Conexion = New Conexion
                Dim sSql As String
                Dim sXML As String
                Dim da As OleDbDataAdapter

                objcnx.Str_Conexion = _strConexion
                ' The connection is opened before the XML is built. Any exception from this point
                ' on is caught below, where the connection is closed.
                _Conn = objcnx.AbrirConexion
                sXML = "<?xml version='1.0'?>"
                sXML = sXML & "<ENVIOSQL></ENVIOSQL>"
                ' Resetting the root discards the elements left by an earlier Grabar or Eliminar
                ' on this object.
                _docxml.LoadXml(sXML)
                Armar_XML_GrabacionFacturador()

                sSql = ""
                ' Every type Validar_Datos accepts builds the command text.
                If _TipoDocto = 33 Or _TipoDocto = 30 Or _TipoDocto = 34 Or _TipoDocto = 32 Or _TipoDocto = 45 Or _TipoDocto = 46 Or _TipoDocto = 50 Or _TipoDocto = 52 Or _TipoDocto = 55 Or _TipoDocto = 56 Or _TipoDocto = 60 Or _TipoDocto = 61 Then
                    ' The whole XML is passed as one single-quoted string literal. Doubling each
                    ' apostrophe stops a quote inside a description or address from ending that
                    ' literal.
                    sSql = "Fact_Actualiza_Facturador_Proveedor '" & Replace(_docxml.InnerXml, "'", "''") & "'"
                End If
                ' Fill is used to run the procedure. Its result goes into the local dsdatos and is
                ' discarded; dsFacturador is only cleared.
                da = New OleDbDataAdapter(sSql, _Conn)
                dsFacturador.Clear()
                da.Fill(dsdatos)

                objcnx.CerrarConexion(_Conn)
                da.Dispose()
                dsdatos.Dispose()
            Catch ex As Exception
                ' After a failure the connection is closed directly, and the message is prefixed
                ' with a generic HTML-formatted notice.
                If Not _Conn Is Nothing Then _Conn.Close()
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Needs TipoDocto, NroDocto, RutReceptor and Usuario to be set, because only those four fields
    ''' go into the deletion XML. Unlike Grabar, it runs no validation first.
    ''' </summary>
    Sub Eliminar()
        _Error = ""
        Try
            Dim objcnx As Conexion = New Conexion
            Dim sXML As String

            sXML = "<?xml version='1.0'?>"
            sXML = sXML & "<ENVIOSQL></ENVIOSQL>"
            _docxml.LoadXml(sXML)
            Armar_XML_EliminacionFacturador()
            ' Conexion.Execute takes the procedure name and the already quoted argument, and
            ' reports failure through getError rather than by throwing.
            objcnx.Execute("Fact_Elimina_Facturador_Proveedor", "'" & Replace(_docxml.InnerXml, "'", "''") & "'", _strConexion)

            ' Turning the reported error into an exception sends it through the same Catch block,
            ' and so gives it the same message prefix as other failures.
            If objcnx.getError <> "" Then
                Throw New Exception(objcnx.getError)
            End If

        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Collects every problem found rather than stopping at the first. As a side effect it replaces
    ''' the caller's Afecto, Exento, TotalDocto and the derived amounts with values recomputed from
    ''' the detail lines, even when it returns False.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        Dim rc As Boolean
        Dim _Items As Integer = 0
        Dim _Total_Item As Double
        Dim AfectoAnt As Double
        Dim ExentoAnt As Double
        Dim TotalDoctoAnt As Double

        _Error = ""

        If _NroDocto = 0 Then
            _Error = _Error & "- Debe especificar el Nro de documento." & vbCrLf
        End If

        If _TipoDocto = 0 Then
            _Error = _Error & "- Debe especificar el tipo de documento." & vbCrLf
        End If

        If Not (_TipoDocto = 30 Or _TipoDocto = 32 Or _TipoDocto = 33 Or _TipoDocto = 34 Or _TipoDocto = 45 Or _TipoDocto = 46 Or _TipoDocto = 50 Or _TipoDocto = 52 Or _TipoDocto = 55 Or _TipoDocto = 56 Or _TipoDocto = 60 Or _TipoDocto = 61) Then
            _Error = _Error & "- Tipo de documento no corresponde (30, 32, 33, 34, 45, 46, 50, 52, 55, 56, 60, 61), contactese con su administrador,." & vbCrLf
        End If

        ' For these types this repeats the number check above, so a missing number here adds a
        ' second message.
        If _TipoDocto = 30 Or _TipoDocto = 32 Or _TipoDocto = 45 Or _TipoDocto = 50 Or _TipoDocto = 55 Or _TipoDocto = 60 Then
            If _NroDocto = 0 Then
                _Error = _Error & "- Debe ingresar el Numero de Documento." & vbCrLf
            End If
        End If

        If _RutReceptor.RUT = 0 Then
            _Error = _Error & "- Debe ingresar el Rut del Emisor." & vbCrLf
        End If

        ' Comparing a DateTime with Nothing compares it with DateTime.MinValue, the initial value
        ' of these fields.
        If _FechaEmision = Nothing Then
            _Error = _Error & "- Debe ingresar la fecha de emisión del documento." & vbCrLf
        End If

        If _FechaVcto = Nothing Then
            _Error = _Error & "- Debe ingresar la fecha de vencimiento del documento." & vbCrLf
        End If

        ' Types 50, 52, 55, 56, 60 and 61 skip the amount rules. Types 30, 33, 45 and 46 need
        ' Afecto of at least 1 unless Exento is nonzero. The other accepted types need Afecto to
        ' be zero and Exento to be at least 1.
        If Not _TipoDocto = 50 And Not _TipoDocto = 52 And Not _TipoDocto = 60 And Not _TipoDocto = 61 And Not _TipoDocto = 55 And Not _TipoDocto = 56 Then
            If _TipoDocto = 30 Or _TipoDocto = 33 Or _TipoDocto = 46 Or _TipoDocto = 45 Then
                If _Afecto < 1 And _Exento = 0 Then
                    _Error = _Error & "- Este tipo de documentos debe contener un monto afecto." & vbCrLf
                End If
            Else
                If _Afecto <> 0 Then
                    _Error = _Error & "- Este tipo de documentos debe contener un monto afecto." & vbCrLf
                End If

                If _Exento < 1 Then
                    _Error = _Error & "- Este tipo de documentos debe contener un monto exento." & vbCrLf
                End If
            End If
        End If

        ' Tests the caller's total before it is overwritten below.
        If _TotalDocto = 0 Then
            _Error = _Error & "- Debe especificar el monto total del documento." & vbCrLf
        End If

        ' The declared values are kept so that they can be compared with the recomputed ones after
        ' Calcular_DTE.
        AfectoAnt = _Afecto
        ExentoAnt = _Exento
        TotalDoctoAnt = _TotalDocto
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

        ' Recomputes each line. For example, quantity 3 at 333.5 gives 1000.5001, rounded to 1001.
        ' A 10% discount with no discount amount then takes Round(100.1001) = 100, leaving 901.
        ' With a discount amount of 50, the line would be 951 instead. With no lines, Afecto and
        ' Exento end up 0.
        For _Items = 0 To _detalle.Count - 1
            Dim _Lin As DetalleDTE = CType(_detalle(_Items), DetalleDTE)
            _Total_Item = Round(_Lin.Cantidad * _Lin.PrecioUnitario + 0.0001, 0)
            ' A nonzero discount amount on the line takes precedence over its percentage.
            If _Lin.TotalDescto = 0 Then
                _Total_Item = _Total_Item - Round(_Total_Item * _Lin.PorcentajeDescto / 100 + 0.0001, 0)
            Else
                _Total_Item = _Total_Item - Convert.ToDouble(Round(Convert.ToDecimal(_Lin.TotalDescto)))
            End If

            ' The comparison is exact, so TotalLinea must already be the rounded whole figure.
            If Not _Total_Item = _Lin.TotalLinea Then
                _Error = _Error & "- Monto total de la linea " & _Items + 1 & " no cuadra con lo calculado." & vbCrLf
            End If

            If _Lin.ExentoImpto = True Then
                _Exento += _Total_Item
            Else
                _Afecto += _Total_Item
            End If

            _TotImpto += _Total_Item
        Next

        ' Runs with the recomputed Afecto and Exento, but with the caller's PorDescto, PorIva and
        ' _MontoImpto.
        Calcular_DTE()

        If Not _Afecto = AfectoAnt Then
            _Error = _Error & "- Sumatoria afecta a impuesto no cuadra con detalle del documento." & vbCrLf
        End If

        If Not _Exento = ExentoAnt Then
            _Error = _Error & "- Sumatoria extento de impuesto no cuadra con detalle del documento." & vbCrLf
        End If

        ' A TotalDocto that differs by even 1 from the recomputed total is rejected.
        If Not _TotalDocto = TotalDoctoAnt Then
            _Error = _Error & "- Monto Total del Documento no cuadra." & vbCrLf
        End If

        ' Any message means failure, because _Error was emptied at the start.
        If _Error = "" Then
            rc = True
        Else
            rc = False
        End If

        Validar_Datos = rc
    End Function

    ''' <summary>
    ''' Appends one header element, then one element per detail line, then one element per tax
    ''' entry, all under the ENVIOSQL root. Values are written as attributes, so the stored
    ''' procedure receives flat, attribute-only XML.
    ''' </summary>
    Private Sub Armar_XML_GrabacionFacturador()
        Dim tagXML As XmlElement
        Dim i As Integer = 1
        Dim idx As Integer
        Dim reImptos As Integer
        Dim nro As Integer = 1

        tagXML = _docxml.CreateElement("CreacionCabeceraDocto")

        tagXML.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        tagXML.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
        ' Dates are written as dd/MM/yyyy; an unset date is written as DateTime.MinValue in that
        ' format.
        tagXML.Attributes.Append(Agregar_Atributo("XML_FechaEmision", Format(_FechaEmision, "dd/MM/yyyy")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutReceptor.RUT))
        tagXML.Attributes.Append(Agregar_Atributo("XML_DigCli", _RutReceptor.DV_Rut))
        tagXML.Attributes.Append(Agregar_Atributo("XML_FechaVcto", Format(_FechaVcto, "dd/MM/yyyy")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_FechaDeclaracion", Format(_FechaDeclaracion, "dd/MM/yyyy")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_NroReferencia", _NroReferencia))
        tagXML.Attributes.Append(Agregar_Atributo("XML_TipoDoctoReferencia", _TipoDoctoReferencia))
        ' The reference date attribute is added only when a reference number exists, so it is
        ' absent rather than empty otherwise.
        If _NroReferencia <> "" Then
            tagXML.Attributes.Append(Agregar_Atributo("XML_FecReferencia", (IIf(_NroReferencia = "", "NULL", Format(_FecReferencia, "dd/MM/yyyy")))))
        End If

        ' "###0" writes whole numbers with no grouping. Replacing "," with "." makes the "###0.00"
        ' values use a dot decimal under a culture whose decimal separator is a comma, so 19
        ' becomes "19.00" rather than "19,00".
        tagXML.Attributes.Append(Agregar_Atributo("XML_SubTotal", Replace(Format(_SubTotal, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_Afecto", Replace(Format(_Afecto, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_Exento", Replace(Format(_Exento, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_PorDescto", Replace(Format(_PorDescto, "###0.00"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_MtoDesctoAfecto", Replace(Format(_MtoDesctoAfecto, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_MtoDesctoExento", Replace(Format(_MtoDesctoExento, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_TotalDescto", Replace(Format(_TotalDescto, "###0"), ",", ".")))

        tagXML.Attributes.Append(Agregar_Atributo("XML_Neto", Replace(Format(_Neto, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_PorIva", Replace(Format(_PorIva, "###0.00"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_MontoIVA", Replace(Format(_MontoIVA, "###0"), ",", ".")))
        ' The exempt amount net of its discount; with Exento 500 and a 50 discount, it is 450.
        tagXML.Attributes.Append(Agregar_Atributo("XML_MontoExento", Replace(Format(_Exento - _MtoDesctoExento, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_TotImptoCarne", Replace(Format(_TotImpto, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_PorImptoCarne", Replace(Format(_PorImpto, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_MontoImptoCarne", Replace(Format(_MontoImpto, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_TotalDocto", Replace(Format(_TotalDocto, "###0"), ",", ".")))
        tagXML.Attributes.Append(Agregar_Atributo("XML_DIRECCION_DESPACHO", _Direccion_Despacho))
        tagXML.Attributes.Append(Agregar_Atributo("XML_NUM_ORDEN", _Num_Orden))
        tagXML.Attributes.Append(Agregar_Atributo("XML_Proporcional", _Proporcionalidad))
        ' The Boolean is sent as the letter "A" or "N". Buscar_Factura reads it back by testing
        ' for "A".
        tagXML.Attributes.Append(Agregar_Atributo("XML_ActivoFijo", IIf(_ActivoFijo, "A", "N")))

        _docxml.DocumentElement.AppendChild(tagXML)

        ' Lines are numbered from 1 in the order they were added, and XML_IDLinea carries that
        ' number.
        For Each _Item As DetalleDTE In _detalle
            tagXML = _docxml.CreateElement("CreacionDetalleDocto")
            tagXML.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
            tagXML.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
            tagXML.Attributes.Append(Agregar_Atributo("XML_IDLinea", nro))
            tagXML.Attributes.Append(Agregar_Atributo("XML_CodigoProducto", _Item.CodigoProducto))
            tagXML.Attributes.Append(Agregar_Atributo("XML_Descripcion", _Item.DescripcionLarga))
            tagXML.Attributes.Append(Agregar_Atributo("XML_Cantidad", Replace(Format(_Item.Cantidad, "###0.00"), ",", ".")))
            tagXML.Attributes.Append(Agregar_Atributo("XML_PrecUnit", Replace(Format(_Item.PrecioUnitario, "###0.00"), ",", ".")))
            tagXML.Attributes.Append(Agregar_Atributo("XML_MontDesc", Replace(Format(_Item.TotalDescto, "###0.00"), ",", ".")))
            tagXML.Attributes.Append(Agregar_Atributo("XML_PorcDesc", Replace(Format(_Item.PorcentajeDescto, "###0.00"), ",", ".")))
            tagXML.Attributes.Append(Agregar_Atributo("XML_Total", Replace(Format(_Item.TotalLinea, "###0.00"), ",", ".")))
            tagXML.Attributes.Append(Agregar_Atributo("XML_Exento", IIf(_Item.ExentoImpto, "1", "0")))
            ' Flags a line whose Impto value is nonzero; the amount itself is not sent on the
            ' line.
            tagXML.Attributes.Append(Agregar_Atributo("XML_ImptoCarne", IIf(Not _Item.Impto = 0, "1", "0")))
            nro += 1
            _docxml.DocumentElement.AppendChild(tagXML)
        Next

        For Each _ItemImpto As DetalleImpto In _detalleImpto

            ' A trailing "|" produces one extra empty segment. For example, "A;10;100|B;5;50|"
            ' splits into three parts, so idx runs from 0 to 2.
            reImptos = _ItemImpto.CodPorc_Impto.Split(New Char() {"|"c}).Length - 1

            For idx = 0 To reImptos
                Dim _Impuesto As String = _ItemImpto.CodPorc_Impto.Split(New Char() {"|"c})(idx)

                ' An empty segment has an empty code and is skipped, so the example yields two
                ' elements.
                If _Impuesto.Split(New Char() {";"c})(0) <> "" Then
                    tagXML = _docxml.CreateElement("CreacionDTEImpto")

                    tagXML.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
                    tagXML.Attributes.Append(Agregar_Atributo("XML_RutReceptor", _RutReceptor.RUT))
                    tagXML.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
                    tagXML.Attributes.Append(Agregar_Atributo("XML_CodImpto", _Impuesto.Split(New Char() {";"c})(0)))
                    tagXML.Attributes.Append(Agregar_Atributo("XML_LineaDetalle", _ItemImpto.LineaDetalle))
                    ' Percent and value are converted with CType to Double, so a missing or
                    ' non-numeric piece throws, and Grabar catches that into msgError.
                    tagXML.Attributes.Append(Agregar_Atributo("XML_PorcImpto", Replace(Format(CType(_Impuesto.Split(New Char() {";"c})(1), Double), "###0.00"), ",", ".")))
                    tagXML.Attributes.Append(Agregar_Atributo("XML_ValImpto", Replace(Format(CType(_Impuesto.Split(New Char() {";"c})(2), Double), "###0.00"), ",", ".")))
                    tagXML.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
                    ' The counter i runs across every tax entry of the document, not per line, so
                    ' the second DetalleImpto continues where the first stopped.
                    tagXML.Attributes.Append(Agregar_Atributo("XML_IDLinea", i))

                    i += 1
                    _docxml.DocumentElement.AppendChild(tagXML)
                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Builds the single element that Eliminar sends; the key is type, number and supplier RUT,
    ''' plus the user.
    ''' </summary>
    Private Sub Armar_XML_EliminacionFacturador()
        Dim tagXML As XmlElement
        Dim i As Integer = 0

        tagXML = _docxml.CreateElement("EliminacionFacturaProveedor")
        tagXML.Attributes.Append(Agregar_Atributo("XML_TipoDocto", _TipoDocto))
        tagXML.Attributes.Append(Agregar_Atributo("XML_NroDocto", _NroDocto))
        tagXML.Attributes.Append(Agregar_Atributo("XML_RutCliente", _RutReceptor.RUT))
        tagXML.Attributes.Append(Agregar_Atributo("XML_Usuario", _Usuario))
        _docxml.DocumentElement.AppendChild(tagXML)

    End Sub

    ''' <summary>
    ''' Integer and other arguments are converted to String implicitly when passed in. The attribute
    ''' is created by _docxml but not attached; callers append it to an element of that document.
    ''' </summary>
    Private Function Agregar_Atributo(ByVal nombre As String, ByVal valor As String) As XmlAttribute
        Dim li_Wrk As XmlAttribute

        li_Wrk = _docxml.CreateAttribute(nombre)
        li_Wrk.Value = valor
        Return li_Wrk
    End Function

    ''' <summary>
    ''' Loads one document by supplier RUT, type and number. On success, the header goes into the
    ''' fields, and each detail line with its tax entries goes into TablaDetalle. _detalle and
    ''' _detalleImpto are not filled.
    ''' </summary>
    Public Sub Buscar_Factura()
        Dim objcnx As Conexion

        Dim da As OleDbDataAdapter
        Dim _drDetalle As DataRow

        _Error = ""
        ' Stops with only a message when the number is 0, before any connection is made.
        If Val(_NroDocto) = 0 Then
            _Error = "Debe ingresar el Nro del Documento."
            Exit Sub
        End If

        Try
            Dim _DtEncabezado As DataRow

            objcnx = New Conexion
            objcnx.Str_Conexion = _strConexion
            _Conn = objcnx.AbrirConexion

            ' The numeric key fields are concatenated into the procedure call, so RutReceptor,
            ' TipoDocto and NroDocto must be set beforehand. The result is expected to hold at
            ' least the three tables read below.
            da = New OleDbDataAdapter("Fact_Buscar_FacturaProveedor @Rut=" & _RutReceptor.RUT & " , @TipoDocto=" & _TipoDocto & ",@NroDocto=" & _NroDocto, _Conn)
            dsDocto.Clear()
            ' Old rows are removed first, so a second search replaces rather than adds to the
            ' display table.
            _dtDatos.Rows.Clear()
            da.Fill(dsDocto)

            ' Each header value is assigned through implicit conversion. A DBNull column throws,
            ' and the Catch below reports it, leaving the fields already assigned changed and
            ' _Existe as it was.
            If dsDocto.Tables(0).Rows.Count > 0 Then
                _FechaEmision = dsDocto.Tables(0).Rows(0)("DTEP_Fecha_dte")
                _FechaVcto = dsDocto.Tables(0).Rows(0)("DTEP_FECHA_VCTO")
                _FechaDeclaracion = dsDocto.Tables(0).Rows(0)("DTEP_FECHA_DECLARACION")
                _RutReceptor.RUT = dsDocto.Tables(0).Rows(0)("DTEP_RUT")
                _RutReceptor.DV_Rut = dsDocto.Tables(0).Rows(0)("CLTE_DV")
                ' Because of Option Compare Text, a stored "a" also counts as a fixed-asset
                ' document.
                _ActivoFijo = IIf(dsDocto.Tables(0).Rows(0)("DTEP_IND_FACTURA_ACTIVO") = "A", True, False)
                _Proporcionalidad = dsDocto.Tables(0).Rows(0)("DTEP_IND_IVA_RECUPERABLE")
                _Num_Orden = dsDocto.Tables(0).Rows(0)("DTEP_NUM_ORDEN")
                _Direccion_Despacho = ""
                _EstadoDocto = dsDocto.Tables(0).Rows(0)("DTEP_Estado")
                _SubTotal = dsDocto.Tables(0).Rows(0)("DTEP_SUBTOTAL")
                _PorDescto = dsDocto.Tables(0).Rows(0)("DTEP_POR_DESCTO")

                _PorIva = dsDocto.Tables(0).Rows(0)("DTEP_PORIVA")
                _MontoIVA = dsDocto.Tables(0).Rows(0)("DTEP_IVA")
                _TotImpto = dsDocto.Tables(0).Rows(0)("DTEP_TOTAL_IMPTO_CARNES")
                _PorImpto = dsDocto.Tables(0).Rows(0)("DTEP_POR_IMPTO_CARNES")
                _MontoImpto = dsDocto.Tables(0).Rows(0)("DTEP_MONTO_IMPTO_CARNES")
                _Afecto = dsDocto.Tables(0).Rows(0)("DTEP_MONTO_AFECTO")
                _Exento = dsDocto.Tables(0).Rows(0)("DTEP_MONTO_EXENTO")
                _MtoDesctoAfecto = dsDocto.Tables(0).Rows(0)("DTEP_DESCTO_AFECTO")
                _MtoDesctoExento = dsDocto.Tables(0).Rows(0)("DTEP_DESCTO_EXENTO")
                _Neto = dsDocto.Tables(0).Rows(0)("DTEP_NETO")
                _TotalDocto = dsDocto.Tables(0).Rows(0)("DTEP_TOTAL_DOCTO")
                _SaldoDocto = dsDocto.Tables(0).Rows(0)("DTEP_SALDO_DOCTO")
                _TipoDoctoReferencia = dsDocto.Tables(0).Rows(0)("DTEP_TIP_DOCTO_REFERENCIA")
                _DescDoctoReferencia = dsDocto.Tables(0).Rows(0)("DTET_DESCRIPCION")
                _NroReferencia = dsDocto.Tables(0).Rows(0)("DTEP_NRO_REFERENCIA")

                For Each _drDetalle In dsDocto.Tables(1).Rows
                    _DtEncabezado = _dtDatos.NewRow

                    _DtEncabezado.Item("Codigo") = _drDetalle("PROD_ID_CODIGO")
                    _DtEncabezado.Item("Descripcion") = _drDetalle("DETD_Descripcion")
                    _DtEncabezado.Item("Cantidad") = _drDetalle("DETD_Cantidad")
                    _DtEncabezado.Item("UnidMedida") = ""
                    _DtEncabezado.Item("CodUnidMedida") = ""
                    _DtEncabezado.Item("PUnitario") = _drDetalle("DETD_Precio")
                    _DtEncabezado.Item("MtoDcto") = _drDetalle("DETD_Monto_Descto")
                    ' TotalLinea here is quantity times price rounded half up, without subtracting
                    ' MtoDcto.
                    _DtEncabezado.Item("TotalLinea") = Math.Round((_drDetalle("DETD_Cantidad") * _drDetalle("DETD_Precio")) + 0.0001, 0)
                    _DtEncabezado.Item("Exento") = IIf(_drDetalle("DETD_Indicador_Exento") = 1, True, False)
                    _DtEncabezado.Item("UnMeDocto") = ""
                    _DtEncabezado.Item("IdUnMeDocto") = ""

                    ' Scans every tax row for each detail line and matches it by line id.
                    For Each _drImpuesto As DataRow In dsDocto.Tables(2).Rows
                        If _drDetalle("DETD_ID_Linea") = _drImpuesto("DETD_LINEA_DETALLE") Then
                            ' Every matching tax row appends another "code;percent;value|" entry,
                            ' the same format that AgregarDetalleImpuesto expects.
                            _DtEncabezado.Item("OtrosImpto") = _DtEncabezado.Item("OtrosImpto") & _drImpuesto("TIMP_ID_CODIGO") & ";" & _drImpuesto("PDIM_PORCENTAJE_IMPTO") & ";" & _drImpuesto("PDIM_VALOR_IMPTO") & "|"
                            ' With several taxes on one line, PorcImpto keeps the percentage of
                            ' the last match.
                            _DtEncabezado.Item("PorcImpto") = _drImpuesto("PDIM_PORCENTAJE_IMPTO")
                        End If
                    Next

                    _dtDatos.Rows.Add(_DtEncabezado)

                Next

                _Existe = True

            Else
                _Existe = False
            End If

            ' The connection is closed only on this success path; the Catch blocks close it
            ' directly.
            objcnx.CerrarConexion(_Conn)
            dsDocto.Dispose()
        Catch SqlEx As OleDbException
            If Not _Conn Is Nothing Then _Conn.Close()
            _Error = SqlEx.Message
        Catch Ex As Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            _Error = Ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' These fields are class fields like the ones above and start at their defaults (False,
    ''' Nothing, 0). Buscar_Factura sets them from the stored header, and Clear does not reset them.
    ''' </summary>
    Private _ActivoFijo As Boolean
    Private _Proporcionalidad As String
    Private _SaldoDocto As Double
    Private _Num_Orden As String

End Class
