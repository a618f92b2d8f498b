' Holds one tax entry for a document line: four string keys (TipDoctoImpto, RutProveedorImpto,
' NroDoctoImpto, LineaDetalle), a tax code in CodPorc_Impto, and three Double amounts. The class
' computes nothing. ValImpto is stored exactly as given, so keeping it consistent with PorcImpto
' and TotalLinea is left to whoever fills the object.
Imports Conection.Conexion
Imports clsValviria.clsValidador

Public Class DetalleImpto

    'Detalle de los impeustos de los documentos
    Private _TipDoctoImpto As String = Nothing
    Private _RutProveedorImpto As String = Nothing
    Private _NroDoctoImpto As String = Nothing
    Private _LineaDetalle As String = Nothing
    Private _CodPorc_Impto As String = Nothing
    ''' <summary>
    ''' The three Double amounts start at 0 rather than Nothing, so an amount that was never set
    ''' reads as zero instead of failing. The string keys, by contrast, stay Nothing until assigned.
    ''' </summary>
    Private _PorcImpto As Double = 0
    Private _TotalLinea As Double = 0
    Private _ValImpto As Double = 0

    Public Property TipDoctoImpto() As String
        Get
            Return _TipDoctoImpto
        End Get
        Set(ByVal Value As String)
            _TipDoctoImpto = Value
        End Set
    End Property
    Public Property RutProveedorImpto() As String
        Get
            Return _RutProveedorImpto
        End Get
        Set(ByVal Value As String)
            _RutProveedorImpto = Value
        End Set
    End Property
    Public Property NroDoctoImpto() As String
        Get
            Return _NroDoctoImpto
        End Get
        Set(ByVal Value As String)
            _NroDoctoImpto = Value
        End Set
    End Property
    Public Property LineaDetalle() As String
        Get
            Return _LineaDetalle
        End Get
        Set(ByVal Value As String)
            _LineaDetalle = Value
        End Set
    End Property

    Public Property TotalLinea() As Double
        Get
            Return _TotalLinea
        End Get
        Set(ByVal Value As Double)
            _TotalLinea = Value
        End Set
    End Property

    Public Property CodPorc_Impto() As String
        Get
            Return _CodPorc_Impto
        End Get
        Set(ByVal Value As String)
            _CodPorc_Impto = Value
        End Set
    End Property
    Public Property PorcImpto() As Double
        Get
            Return _PorcImpto
        End Get
        Set(ByVal Value As Double)
            _PorcImpto = Value
        End Set
    End Property
    ''' <summary>
    ''' Plain storage with no check against PorcImpto or TotalLinea, so a value that disagrees with
    ''' them is kept unchanged.
    ''' </summary>
    Public Property ValImpto() As Double
        Get
            Return _ValImpto
        End Get
        Set(ByVal Value As Double)
            _ValImpto = Value
        End Set
    End Property
End Class
