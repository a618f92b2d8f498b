''' <summary>
''' Holds one detail line made of a quantity, a unit, a description and a note. Cantidad is a
''' Decimal that starts at 0, while the three strings stay Nothing until set, and the UnidadMedida
''' property reads and writes the _UniMed field.
''' </summary>
Public Class Detalle_POS_TM_U220
    Private _Cantidad As Decimal = 0
    Private _UniMed As String
    Private _Descripcion As String
    Private _Observacion As String

    Public Property Cantidad() As Decimal
        Get
            Return _Cantidad
        End Get
        Set(value As Decimal)
            _Cantidad = value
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

    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Value As String)
            _Descripcion = Value
        End Set
    End Property

    Public Property Observacion() As String
        Get
            Return _Observacion
        End Get
        Set(ByVal Value As String)
            _Observacion = Value
        End Set
    End Property
End Class
