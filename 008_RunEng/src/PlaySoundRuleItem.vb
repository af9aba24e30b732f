''' <summary>
''' A named, numbered list of PlaySoundRuleItemValue entries that round-trips through a line-based
''' text block. OutputSaveStr writes the ID line and the name line, then each value wrapped in
''' [valstart]/[valend], and closes with [citemend]. InputLoadStr reads the same layout back and
''' appends each parsed value to this list. PlaySoundRules embeds this block inside its own item
''' markers.
''' </summary>
Public Class PlaySoundRuleItem
    Inherits CounterList(Of PlaySoundRuleItemValue)
    Implements IManageListItem


    Private lName As String
    Private lId As Integer
    Public Property ID As Integer Implements IManageListItem.ID
        Get
            Return lId
        End Get
        Set(value As Integer)
            lId = value
        End Set
    End Property
    Public Property Name As String
        Get
            Return lName
        End Get
        Set(value As String)
            lName = value
        End Set
    End Property

    Private Const CMD_END As String = "[citemend]"
    Private Const CMD_ITEMSTART As String = "[valstart]"
    Private Const CMD_ITEMEND As String = "[valend]"
    ''' <summary>
    ''' The first two lines must be the ID and the name. In the outer loop, the line read is only
    ''' compared with the end marker, so the [valstart] line is consumed without checking its text.
    ''' The inner loop then gathers lines up to [valend] and hands them to a new value.
    ''' </summary>
    Public Sub InputLoadStr(setStr As String)
        Dim sr As New IO.StringReader(setStr)
        lId = CInt(sr.ReadLine)
        lName = sr.ReadLine()

        Dim strBuf As String
        Dim mLine As String
        Do
            strBuf = ""
            mLine = sr.ReadLine()
            If mLine = CMD_END Then
                Exit Do
            End If
            Do
                mLine = sr.ReadLine()
                If mLine = CMD_ITEMEND Then
                    Dim mTar As New PlaySoundRuleItemValue
                    mTar.InputLoadStr(strBuf)
                    Me.Add(mTar)
                    Exit Do
                End If
                ' Each gathered line gets its newline back, so the value's own reader sees the
                ' same lines that its OutputSaveStr produced.
                strBuf &= mLine & vbNewLine
            Loop
        Loop
    End Sub

    ''' <summary>
    ''' AppendLine supplies the newline after each value's block, because the value's own output
    ''' ends without one.
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine(lId)
        sb.AppendLine(lName)
        For Each mItem As PlaySoundRuleItemValue In Me
            sb.AppendLine(CMD_ITEMSTART)
            sb.AppendLine(mItem.OutputSaveStr)
            sb.AppendLine(CMD_ITEMEND)
        Next
        sb.AppendLine(CMD_END)

        Return sb.ToString
    End Function
End Class
