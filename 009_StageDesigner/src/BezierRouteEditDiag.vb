''' <summary>
''' Declares the class with no members here, so it adds no behavior of its own.
''' </summary>
Public Class BezierRouteEditDiag

End Class
