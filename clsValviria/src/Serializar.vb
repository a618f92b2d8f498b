''' <summary>
''' The XML serializer of Conection (SerializeObjeto, DesSerializeObjeto), under the name
''' clsValviria.Serializar that most parts use.
''' </summary>
Public Class Serializar
    Inherits Conection.Serializar
End Class
