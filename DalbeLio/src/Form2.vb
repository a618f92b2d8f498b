''' <summary>
''' Declares an empty class that adds no fields or methods itself.
''' </summary>
Public Class Form2

End Class
