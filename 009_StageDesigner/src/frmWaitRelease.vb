''' <summary>
''' Wait dialog with no close box. Only the caller can close it.
''' </summary>
Public Class frmWaitRelease


End Class
