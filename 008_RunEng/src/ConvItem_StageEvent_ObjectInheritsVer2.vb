''' <summary>
''' Brings saved command text for the class named in ClassName up to command version 3 by chaining
''' single-step converters. Text with no known tag is first wrapped as version 1, then moved to
''' version 2, then to version 3. Each step after the first drops the old tag line before adding its
''' own, so the steps must run innermost first.
''' </summary>
Public Class ConvItem_StageEvent_ObjectInheritsVer2
    Implements IFileVerManageItem
    'コマンドバージョン1
    Public Const CMDVER_1 As String = "[cmdv1]"

    Public Const CMDVER_2 As String = "[cmdv2]"

    'Version3への変更点 パラメータ（1）　データベース　の新規追加
    Public Const CMDVER_3 As String = "[cmdv3]"

    Public ReadOnly Property ClassName() As String Implements IFileVerManageItem.ClassName
        Get
            Return "RunEng.StageEvent_ObjectInheritsVer2"
        End Get
    End Property

    Public Function ConvertVersion(ByVal cmdVer As String, ByVal cmd As String) As String Implements IFileVerManageItem.ConvertVersion
        Dim convStr As String = ""
        Select Case cmdVer
            Case CMDVER_2
                convStr = ConvVer2_Ver3(cmd)
            Case CMDVER_1
                ' Version 1 text needs both later steps, innermost first.
                convStr = ConvVer2_Ver3(ConvVer1_Ver2(cmd))
            Case Else
                ' Example: "A" becomes "[cmdv1]","0","1","A", then "[cmdv2]","0","1","A",database
                ' block, then "[cmdv3]","1","0","1","A",database block, ending in a line break.
                convStr = ConvVer2_Ver3(ConvVer1_Ver2(ConvFirst_Ver1(cmd)))
        End Select
        Return convStr
    End Function

    ''' <summary>
    ''' Replaces the first line with "[cmdv3]", inserts a line holding 1 after it and ends the text
    ''' with a line break.
    ''' </summary>
    Private Function ConvVer2_Ver3(ByVal cmd As String) As String
        Dim setR As New IO.StringReader(cmd)
        setR.ReadLine()
        cmd = setR.ReadToEnd
        Dim dataBase As New StageEventParam_DataBase(Nothing)
        Dim str As String = CMDVER_3 & vbCrLf & CStr(1) & vbCrLf & cmd & vbCrLf
        Return str
    End Function

    Private Function ConvVer1_Ver2(ByVal cmd As String) As String
        Dim setR As New IO.StringReader(cmd)
        setR.ReadLine()
        cmd = setR.ReadToEnd
        Dim dataBase As New StageEventParam_DataBase(Nothing)
        ' The save string of a new StageEventParam_DataBase built from Nothing goes after the
        ' remaining lines, so version 2 text ends with that parameter block.
        Dim str As String = CMDVER_2 & vbCrLf & cmd & vbCrLf & dataBase.OutputSaveStr
        Return str
    End Function

    Private Function ConvFirst_Ver1(ByVal cmd As String) As String
        ' Example: cmd "A" becomes the four lines "[cmdv1]", "0", "1", "A".
        Dim str As String = CMDVER_1 & vbCrLf & "0" & vbCrLf & CStr(1) & vbCrLf & cmd
        Return str
    End Function
End Class
