''' <summary>
''' Converts saved command text for the class named in ClassName to command version 1. Text already
''' tagged "[cmdv1]" passes through unchanged. Any other text gets that tag and a line holding "0"
''' added in front.
''' </summary>
Public Class ConvItem_StageEvent_ObjectPositionFromConnectPoint
    Implements IFileVerManageItem
    'コマンドバージョン1
    Public Const CMDVER_1 As String = "[cmdv1]"

    Public ReadOnly Property ClassName() As String Implements IFileVerManageItem.ClassName
        Get
            Return "RunEng.StageEvent_ObjectPositionFromConnectPoint"
        End Get
    End Property

    Public Function ConvertVersion(ByVal cmdVer As String, ByVal cmd As String) As String Implements IFileVerManageItem.ConvertVersion
        Dim convStr As String = ""
        Select Case cmdVer
            Case CMDVER_1
                ' Already current, so the text is returned as is.
                convStr = cmd
            Case Else
                convStr = ConvFirst_Ver1(cmd)
        End Select
        Return convStr
    End Function

    Private Function ConvFirst_Ver1(ByVal cmd As String) As String
        ' Example: cmd "X" becomes the three lines "[cmdv1]", "0", "X".
        Dim str As String = CMDVER_1 & vbCrLf & "0" & vbCrLf & cmd
        Return str
    End Function
End Class
