Imports Conection.Conexion
Imports clsValviria.clsValidador

''' <summary>
''' Holds the data of one electronic tax document line. Properties store values as given, with no
''' checks. TotalLinea is not computed here from Cantidad, PrecioUnitario or the discount.
''' </summary>
Public Class DetalleDTE
    ''' <summary>
    ''' Unset string fields stay Nothing until assigned, so their getters can return Nothing. VB =
    ''' comparisons treat that as "", but calling a String method on it throws a
    ''' NullReferenceException.
    ''' </summary>
    Private _Codigo As String = Nothing
    Private _TpoCodigo As String = Nothing
    Private _DescCorta As String = Nothing
    Private _DescLarga As String = Nothing
    ''' <summary>
    ''' Quantities and prices are Double, so fractional values such as 1.5 units or a price of 2.75
    ''' are kept exactly as given. Only the Long fields drop the fraction.
    ''' </summary>
    Private _Cantidad As Double = 0
    Private _UniMed As String = Nothing
    Private _IdUniMed As String = Nothing
    Private _PrecioUnitario As Double = 0
    ''' <summary>
    ''' Nothing assigned to a Double is 0, so the discount starts at 0 like the other numbers.
    ''' </summary>
    Private _PorDescto As Double = Nothing
    ''' <summary>
    ''' TotalDescto and Monto_Impto are Long while TotalLinea is Double. Converting a Double into
    ''' them rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private _TotalDescto As Long
    ''' <summary>
    ''' Because TotalLinea is never recalculated, a caller that changes Cantidad, PrecioUnitario or
    ''' PorcentajeDescto must set it again, or it keeps the earlier total.
    ''' </summary>
    Private _TotalLinea As Double = 0
    ''' <summary>
    ''' With no initializer, _Exento starts False, so a new line reads as not exempt until
    ''' ExentoImpto is set.
    ''' </summary>
    Private _Exento As Boolean
    ''' <summary>
    ''' _CodImpto and _Moneda start as "", while the other strings start as Nothing.
    ''' </summary>
    Private _CodImpto As String = ""
    ''' <summary>
    ''' Impto and Monto_Impto are stored independently, and setting one never updates the other.
    ''' </summary>
    Private _Impto As Double = 0
    Private _MontoImpto As Long = 0
    ''' <summary>
    ''' Document number and type are strings, so a number such as "007" keeps its leading zeros.
    ''' </summary>
    Private _NroDocto As String = Nothing
    Private _TipoDocto As String = Nothing
    ''' <summary>
    ''' Starting at 0 makes an unset value look the same as one explicitly set to 0.
    ''' </summary>
    Private _PrcOtrMon As Double = 0
    Private _Moneda As String = ""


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
    Public Property IdUnidadMedida() As String
        Get
            Return _IdUniMed
        End Get
        Set(ByVal Value As String)
            _IdUniMed = Value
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
    ''' Any Double is accepted, including negative values or values above 100. The setter does not
    ''' touch TotalDescto, so both must be set separately.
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
    ''' The stored Double is returned as is, so a total of 1234.56 keeps its cents, while
    ''' DetalleFactura.TotalLinea would hold 1235.
    ''' </summary>
    Public Property TotalLinea() As Double
        Get
            Return _TotalLinea
        End Get
        Set(ByVal Value As Double)
            _TotalLinea = Value
        End Set
    End Property
    ''' <summary>
    ''' The flag does not change Impto or Monto_Impto, so an exempt line still reports whatever tax
    ''' values were set on it.
    ''' </summary>
    Public Property ExentoImpto() As Boolean
        Get
            Return _Exento
        End Get
        Set(ByVal Value As Boolean)
            _Exento = Value
        End Set
    End Property
    ''' <summary>
    ''' Until set, this returns "" rather than Nothing, but assigning Nothing makes later reads
    ''' return Nothing.
    ''' </summary>
    Public Property Cod_Impto() As String
        Get
            Return _CodImpto
        End Get
        Set(ByVal Value As String)
            _CodImpto = Value
        End Set
    End Property
    Public Property Impto() As Double
        Get
            Return _Impto
        End Get
        Set(ByVal Value As Double)
            _Impto = Value
        End Set
    End Property
    Public Property Monto_Impto() As Long
        Get
            Return _MontoImpto
        End Get
        Set(ByVal Value As Long)
            _MontoImpto = Value
        End Set
    End Property
    Public Property NroDocto() As String
        Get
            Return _NroDocto
        End Get
        Set(ByVal Value As String)
            _NroDocto = Value
        End Set
    End Property
    Public Property TipoDocto() As String
        Get
            Return _TipoDocto
        End Get
        Set(ByVal Value As String)
            _TipoDocto = Value
        End Set
    End Property
    Public Property PrcOtrMon() As Double
        Get
            Return _PrcOtrMon
        End Get
        Set(ByVal Value As Double)
            _PrcOtrMon = Value
        End Set
    End Property
    Public Property Moneda() As String
        Get
            Return _Moneda
        End Get
        Set(ByVal Value As String)
            _Moneda = Value
        End Set
    End Property
End Class
