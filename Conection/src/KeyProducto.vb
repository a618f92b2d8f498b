''' <summary>
''' The product-key licence check. The algorithm that ties a key to a company RUT and a product
''' is not part of these sources, so no key is accepted: as with a licence server that refuses,
''' every caller stops at this check.
''' </summary>
Public Class KeyProducto
    Public Shared Function Validar_Key(ByVal Rut As String, ByVal Producto As String, ByVal Modo As String, ByVal Key As String) As Boolean
        Return False
    End Function
End Class
