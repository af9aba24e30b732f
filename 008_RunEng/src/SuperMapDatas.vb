' Keeps a list of named map groups and turns it into text and back. Each group writes its name and
' ID as two lines; the list wraps each body in [gstr] and [gend] lines and ends with [dend]. Load
' reads a whole file and hands it to InputLoadStr, which appends groups to those already held.
Imports DxLibPack
Public Class MapGroupDatas
    Inherits ItemManageList(Of MapGroupDataItem)
    Const CMD_START As String = "[gstr]"
    Const CMD_END As String = "[gend]"
    Const DATA_END As String = "[dend]"

    ''' <summary>
    ''' The caller's ID is replaced by the next one from SetID.
    ''' </summary>
    Public Sub Add(ByVal setItem As MapGroupDataItem)
        setItem.ID = SetID()
        MyBase.Add(setItem)
    End Sub

    Public Overloads Sub Load(ByVal FileName As String)
        ' A missing file returns before any wait message is shown.
        If System.IO.File.Exists(FileName) = False Then Exit Sub

        '読み込み実行開始
        WaitInfo.SetWaitMsg("マップグループ情報を読み込んでいます...")
        WaitInfo.SetVal(0)

        Dim sr As New System.IO.StreamReader(FileName)
        Dim loadstr As String = sr.ReadToEnd
        sr.Close()
        sr.Dispose()

        InputLoadStr(loadstr)
    End Sub

    Public Overloads Sub Save(ByVal FileName As String)
        Dim sw As New System.IO.StreamWriter(FileName)
        sw.Write(OutputSaveStr)
        sw.Close()
        sw.Dispose()
    End Sub


    Public Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New System.IO.StringReader(setStr)

        Dim Buffer As String = ""

        While True
            ' This line should be the [gstr] marker, but it is only compared with [dend] and the
            ' end of the text; any other text here is skipped unchecked.
            Buffer = sr.ReadLine
            If Buffer Is Nothing OrElse Buffer = DATA_END Then Exit While

            Dim vLoad As String = ""
            While True
                Buffer = sr.ReadLine
                ' Text ending inside a body returns without adding that group; groups read before
                ' it stay.
                If Buffer Is Nothing Then Exit Sub
                If Buffer = CMD_END Then Exit While
                vLoad &= Buffer & vbCrLf
            End While

            ' Added through MyBase.Add, so the ID read from the text is kept.
            Dim setData As New MapGroupDataItem
            setData.InputLoadStr(vLoad)
            '重複チェックは読み込み時にはしないこととします
            MyBase.Add(setData)

        End While
    End Sub

    Public Function OutputSaveStr() As String
        Dim rtnStr As String = ""

        For Each dxObj As MapGroupDataItem In Me
            '[str]行追加
            rtnStr &= CMD_START & vbCrLf
            'Bodyを格納する
            rtnStr &= dxObj.OutputSaveStr & vbCrLf
            '[end]行追加
            rtnStr &= CMD_END & vbCrLf
        Next

        rtnStr &= DATA_END

        Return rtnStr
    End Function

End Class

Public Class MapGroupDataItem
    Implements IManageListItem

    Private lID As Integer
    Property ID As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property

    Private lName As String
    Property Name As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property


    ''' <summary>
    ''' Expects the name line, then the ID line; a non-numeric ID line makes CInt throw, and a name
    ''' with a line break would push the ID off its line.
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New System.IO.StringReader(setStr)

        lName = sr.ReadLine
        lID = CInt(sr.ReadLine)
    End Sub

    Public Function OutputSaveStr() As String
        Dim rtnStr As String = ""

        rtnStr &= lName & vbCrLf
        rtnStr &= CStr(lID)

        Return rtnStr
    End Function

End Class
