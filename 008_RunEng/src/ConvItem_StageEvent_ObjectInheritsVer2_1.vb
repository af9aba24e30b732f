''' <summary>
''' Converts saved command text for the class named in ClassName to command version 1. It uses the
''' same header layout as ConvItem_StageEvent_ObjectInherits, and FileVerManage selects it by that
''' class name.
''' </summary>
Public Class ConvItem_StageEvent_ObjectInheritsVer2_1
    Implements IFileVerManageItem
    'コマンドバージョン1
    Public Const CMDVER_1 As String = "[cmdv1]"

    Public ReadOnly Property ClassName() As String Implements IFileVerManageItem.ClassName
        Get
            Return "RunEng.StageEvent_ObjectInheritsVer2_1"
        End Get
    End Property
    Public Function ConvertVersion(ByVal cmdVer As String, ByVal cmd As String) As String Implements IFileVerManageItem.ConvertVersion
        Dim convStr As String = ""
        Select Case cmdVer
            ' Every cmdVer value, CMDVER_1 included, gets the version 1 header added.
            Case Else
                convStr = ConvFirst_Ver1(cmd)
        End Select
        Return convStr
    End Function
    Private Function ConvFirst_Ver1(ByVal cmd As String) As String
        ' Example: cmd "B" becomes the lines "[cmdv1]", "[ccinfo]", "-1", "-1", "[eccinfo]", "1",
        ' "B".
        Dim str As String = CMDVER_1 & vbCrLf & "[ccinfo]" & vbCrLf & CStr(-1) & vbCrLf & CStr(-1) & vbCrLf & "[eccinfo]" & vbCrLf & CStr(1) & vbCrLf & cmd
        Return str
    End Function

End Class
