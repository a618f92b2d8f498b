''' <summary>
''' Plain data classes that mirror a JSON status reply for a submission: track id, sender
''' identifiers, reception date and state. Estadistica holds counts for each document type, and
''' DetalleRepRech holds the repair or rejection detail for each document along with its Errores
''' list. The lowercase property names match the JSON keys by name.
''' </summary>
Public Class Json_RespuestaSII
    Public Property rut_emisor As String
    Public Property rut_envia As String
    Public Property trackid As String
    Public Property fecha_recepcion As String
    Public Property estado As String
    Public Property estadistica As Estadistica()
    Public Property detalle_rep_rech As DetalleRepRech()
End Class

Public Class Estadistica
    Public Property tipo As Integer
    Public Property informados As Integer
    Public Property aceptados As Integer
    Public Property rechazados As Integer
    Public Property reparos As Integer
End Class

Public Class DetalleRepRech
    Public Property tipo As Integer
    Public Property folio As Integer
    Public Property estado As String
    Public Property descripcion As String
    Public Property errores As Errores()
End Class

Public Class Errores
    Public Property seccion As String
    Public Property linea As Integer
    Public Property nivel As Integer
    Public Property codigo As Integer
    Public Property descripcion As String
    Public Property detalle As String
End Class
