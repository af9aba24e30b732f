''' <summary>
''' Holds the single RunEng.MapObjects passed to the constructor, Nothing included, and exposes it
''' read-only, so it can't be replaced afterward.
''' </summary>
Public Class EditObjInfoEventArgs
    Private lEditObj As RunEng.MapObjects
    Public ReadOnly Property EditObject() As RunEng.MapObjects
        Get
            Return lEditObj
        End Get
    End Property
    Public Sub New(ByVal setObj As RunEng.MapObjects)
        lEditObj = setObj
    End Sub
End Class
