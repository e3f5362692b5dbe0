''' <summary>
''' Declares the class with no members, so it adds no behavior of its own.
''' </summary>
Public Class SvGlavna

End Class
