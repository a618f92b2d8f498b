''' <summary>
''' The settings cipher of Conection, under the name clsValviria.Criptografia that most parts use.
''' </summary>
Public Class Criptografia
    Inherits Conection.Criptografia
End Class
