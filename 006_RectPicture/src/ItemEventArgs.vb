''' <summary>
''' Carries the RectangleItem that a RectPicture event concerns; the parameterless constructor
''' leaves Item as Nothing.
''' </summary>
Public Class ItemEventArgs
    Public Item As RectangleItem

    Public Sub New()

    End Sub

    Public Sub New(setItem As RectangleItem)
        Item = setItem
    End Sub
End Class
