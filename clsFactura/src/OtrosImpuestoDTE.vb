' Holds one tax entry of an order line as a code, a rate and an amount, each a field behind a
' plain read-write property with no checks.
Imports Conection
Imports System.Data.OleDb

Public Class OtrosImpuestoDTE
    '== De la Linea del pedido
    Private _Codigo As String = Nothing
    Private _Tasa As Double = 0
    Private _Monto As Decimal = 0

    Public Property CodigoImpto() As String
        Get
            Return _Codigo
        End Get
        Set(ByVal value As String)
            _Codigo = value
        End Set
    End Property

    Public Property TasaImpto() As Double
        Get
            Return _Tasa
        End Get
        Set(ByVal value As Double)
            _Tasa = value
        End Set
    End Property
    Public Property MontoImpto() As Decimal
        Get
            Return _Monto
        End Get
        Set(ByVal value As Decimal)
            _Monto = value
        End Set
    End Property

End Class
