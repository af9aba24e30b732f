''' <summary>
''' Holds one map object in a public field, to pass with a selection.
''' </summary>
Public Class ObjectListEventArgs
    Public SelectedObject As RunEng.MapObjects
End Class
