''' <summary>
''' Declares an empty class named frmError, with no members here.
''' </summary>
Public Class frmError

End Class
