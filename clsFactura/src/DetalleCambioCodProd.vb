''' <summary>
''' Plain holder for one line whose product code changes. Every value is kept as text, with no
''' checks.
''' </summary>
Public Class DetalleCambioCodProd
    Private _Rut As String
    Private _NewIdProducto As String
    Private _IDLinea As String

    Property Rut() As String
        Get
            Return _Rut
        End Get
        Set(ByVal Value As String)
            _Rut = Value
        End Set
    End Property

    Property NewIdProducto() As String
        Get
            Return _NewIdProducto
        End Get
        Set(ByVal Value As String)
            _NewIdProducto = Value
        End Set
    End Property
    Property IdLinea() As String
        Get
            Return _IDLinea
        End Get
        Set(ByVal Value As String)
            _IDLinea = Value
        End Set
    End Property
End Class
