''' <summary>
''' A collection of PlaySoundRuleItem entries saved to and loaded from a text file. Save writes
''' OutputSaveStr to the file, and Load reads the whole file and passes it to InputLoadStr. The
''' format is [infostart], then each item's block between [itemstart]/[itemend], then [infoend].
''' After adding or loading, InitializeIdManages refreshes the inherited ID bookkeeping.
''' </summary>
Public Class PlaySoundRules
    Inherits ItemManageList(Of PlaySoundRuleItem)

    Private Const CMD_START As String = "[infostart]"
    Private Const CMD_END As String = "[infoend]"
    Private Const CMD_ITEMSTART As String = "[itemstart]"
    Private Const CMD_ITEMEND As String = "[itemend]"

    ''' <summary>
    ''' Caps how many lines are scanned for the start marker.
    ''' </summary>
    Private Const CNT_OUT As Integer = 50


    ''' <summary>
    ''' New items get a fresh ID from SetID before they are stored. Loading uses MyBase.Add instead,
    ''' so the IDs read from a file are kept.
    ''' </summary>
    Public Overloads Sub Add(ByVal setItem As PlaySoundRuleItem)
        setItem.ID = SetID()
        MyBase.Add(setItem)
        Me.InitializeIdManages()
    End Sub

    Public Sub Save(setFileName As String)
        Dim sw As New IO.StreamWriter(setFileName)
        sw.Write(OutputSaveStr())
        sw.Close()
        sw.Dispose()
    End Sub

    ''' <summary>
    ''' A missing file leaves the list as it is. Existing items are not cleared, so loaded items are
    ''' appended to them.
    ''' </summary>
    Public Sub Load(setFileName As String)
        If IO.File.Exists(setFileName) = False Then
            Exit Sub
        End If

        Dim loadStr As String
        Dim sr As IO.StreamReader
        sr = New IO.StreamReader(setFileName)
        loadStr = sr.ReadToEnd()
        sr.Close()
        sr.Dispose()

        Call Me.InputLoadStr(loadStr)
    End Sub

    Public Function OutputSaveStr() As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine(CMD_START)
        For Each mItem As PlaySoundRuleItem In Me
            sb.AppendLine(CMD_ITEMSTART)
            sb.AppendLine(mItem.OutputSaveStr)
            sb.AppendLine(CMD_ITEMEND)
        Next
        sb.AppendLine(CMD_END)

        Return sb.ToString
    End Function

    Public Sub InputLoadStr(setStr As String)
        Dim sr As New IO.StringReader(setStr)

        Dim cnt As Integer = 0
        Do
            Dim mLine As String
            mLine = sr.ReadLine()
            If mLine = CMD_START Then
                Exit Do
            End If
            cnt += 1
            If cnt = CNT_OUT Then
                Exit Sub
            End If
        Loop

        ' The outer loop consumes the [itemstart] line without checking it, and stops at [infoend]
        ' or at the end of the text. The inner loop collects an item body up to [itemend]. If the
        ' text is truncated, a body that has no [itemend] is dropped.
        Do
            Dim strBuf As String = ""
            Dim mLine As String
            mLine = sr.ReadLine()
            If mLine Is Nothing OrElse mLine = CMD_END Then
                Exit Do
            End If

            Do
                mLine = sr.ReadLine()
                If mLine Is Nothing Then
                    Exit Do
                End If
                If mLine = CMD_ITEMEND Then
                    Dim mTar As New PlaySoundRuleItem
                    mTar.InputLoadStr(strBuf)
                    MyBase.Add(mTar)
                    Exit Do
                End If
                strBuf &= mLine & vbNewLine
            Loop
        Loop
        ' ID bookkeeping is rebuilt once, after all loaded items are in place.
        Call Me.InitializeIdManages()
    End Sub


End Class
