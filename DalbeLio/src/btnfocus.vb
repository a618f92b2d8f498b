''' <summary>
''' Declares an empty friend class with no members of its own.
''' </summary>
Friend Class btnfocus

End Class
