''' <summary>
''' Event data holding one public flag, set by the constructor, that requests clearing history.
''' </summary>
Public Class LayerSettingCompleteEventArgs
    Public flgClearHistory As Boolean = False
    Public Sub New(ByVal setClearHistory As Boolean)
        flgClearHistory = setClearHistory
    End Sub
End Class
