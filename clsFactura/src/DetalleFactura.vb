Imports Conection.Conexion
Imports clsValviria.clsValidador

''' <summary>
''' Holds the data of one invoice line. Properties store values as given, with no checks or derived
''' totals.
''' </summary>
Public Class DetalleFactura

    ''' <summary>
    ''' Every unset string here starts as Nothing, and none starts as "", unlike _CodImpto and
    ''' _Moneda in DetalleDTE.
    ''' </summary>
    Private _Codigo As String = Nothing
    Private _TpoCodigo As String = Nothing
    Private _DescCorta As String = Nothing
    Private _DescLarga As String = Nothing
    ''' <summary>
    ''' Cantidad and PrecioUnitario stay Double here as well, so only TotalDescto and TotalLinea are
    ''' whole numbers.
    ''' </summary>
    Private _Cantidad As Double = 0
    Private _UniMed As String = Nothing
    Private _PrecioUnitario As Double = 0
    ''' <summary>
    ''' Nothing assigned to a Double is 0.
    ''' </summary>
    Private _PorDescto As Double = Nothing
    ''' <summary>
    ''' Without an initializer, _TotalDescto starts at 0 and _Exento below starts False.
    ''' </summary>
    Private _TotalDescto As Long
    ''' <summary>
    ''' TotalLinea is a Long here, unlike the Double in DetalleDTE. A fractional total converted
    ''' into it is rounded half to even, so 10.5 becomes 10.
    ''' </summary>
    Private _TotalLinea As Long
    Private _Exento As Boolean

    Public Property CodigoProducto() As String
        Get
            Return _Codigo
        End Get
        Set(ByVal Value As String)
            _Codigo = Value
        End Set
    End Property
    Public Property TipoCodigo() As String
        Get
            Return _TpoCodigo
        End Get
        Set(ByVal Value As String)
            _TpoCodigo = Value
        End Set
    End Property
    Public Property DescripcionCorta() As String
        Get
            Return _DescCorta
        End Get
        Set(ByVal Value As String)
            _DescCorta = Value
        End Set
    End Property
    Public Property DescripcionLarga() As String
        Get
            Return _DescLarga
        End Get
        Set(ByVal Value As String)
            _DescLarga = Value
        End Set
    End Property
    Public Property Cantidad() As Double
        Get
            Return _Cantidad
        End Get
        Set(ByVal Value As Double)
            _Cantidad = Value
        End Set
    End Property

    Public Property UnidadMedida() As String
        Get
            Return _UniMed
        End Get
        Set(ByVal Value As String)
            _UniMed = Value
        End Set
    End Property

    Public Property PrecioUnitario() As Double
        Get
            Return _PrecioUnitario
        End Get
        Set(ByVal Value As Double)
            _PrecioUnitario = Value
        End Set
    End Property
    ''' <summary>
    ''' Any Double is accepted, and the percentage is not checked against TotalDescto. The two
    ''' values can disagree unless the caller keeps them in step.
    ''' </summary>
    Public Property PorcentajeDescto() As Double
        Get
            Return _PorDescto
        End Get
        Set(ByVal Value As Double)
            _PorDescto = Value
        End Set
    End Property
    Public Property TotalDescto() As Long
        Get
            Return _TotalDescto
        End Get
        Set(ByVal Value As Long)
            _TotalDescto = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning this Long to DetalleDTE.TotalLinea widens it to Double without loss. Going the
    ''' other way rounds instead, so 99.99 becomes 100.
    ''' </summary>
    Public Property TotalLinea() As Long
        Get
            Return _TotalLinea
        End Get
        Set(ByVal Value As Long)
            _TotalLinea = Value
        End Set
    End Property
    ''' <summary>
    ''' This class has no tax code or tax amount fields, so ExentoImpto is the only tax data a
    ''' DetalleFactura line carries, unlike DetalleDTE.
    ''' </summary>
    Public Property ExentoImpto() As Boolean
        Get
            Return _Exento
        End Get
        Set(ByVal Value As Boolean)
            _Exento = Value
        End Set
    End Property
End Class
