''' <summary>
''' Abstract base whose subclasses each turn themselves into a command string through ConvertCmd.
''' </summary>
Public MustInherit Class ConvItem
    Public MustOverride Function ConvertCmd() As String
End Class
