''' <summary>
''' The XML serializer of Conection (SerializeObjeto, DesSerializeObjeto), under the name
''' clsSII.Serializar that this part and the parts above it use.
''' </summary>
Public Class Serializar
    Inherits Conection.Serializar
End Class
