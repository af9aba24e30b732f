' Immutable carrier for a grid's new width and height, set once by the constructor and read back
' through read-only properties; it does not inherit EventArgs.
Option Strict On
Public Class GridSizeChangeEventArgs
    Private lWidth As Integer
    Private lHeight As Integer
    Public ReadOnly Property Width As Integer
        Get
            Return lWidth
        End Get
    End Property
    Public ReadOnly Property Height As Integer
        Get
            Return lHeight
        End Get
    End Property
    Public Sub New(ByVal setWidth As Integer, ByVal setHeight As Integer)
        lWidth = setWidth
        lHeight = setHeight
    End Sub
End Class
