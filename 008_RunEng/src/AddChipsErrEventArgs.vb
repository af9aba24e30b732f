''' <summary>
''' Event data that carries one public field, the destination file name.
''' </summary>
Public Class AddChipsErrEventArgs
    Inherits EventArgs
    Public destFileName As String

End Class
