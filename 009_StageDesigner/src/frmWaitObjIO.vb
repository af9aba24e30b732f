''' <summary>
''' Top-most wait dialog with no close box. Only the caller can close it.
''' </summary>
Public Class frmWaitObjIO

End Class
