''' <summary>
''' One playback rule entry: a sound id, how to react when that sound is already playing, a replay
''' flag and an entry id. OutputSaveStr writes these as four lines in a fixed order, and
''' InputLoadStr reads them back in that same order.
''' </summary>
Public Class PlaySoundRuleItemValue
    Implements IManageListItem


    Private lSoundId As Integer
    Public Property SoundId() As Integer
        Get
            Return lSoundId
        End Get
        Set(ByVal value As Integer)
            lSoundId = value
        End Set
    End Property

    Private lSetSoundRule As SoundRule
    Public Property SetSoundRule() As SoundRule
        Get
            Return lSetSoundRule
        End Get
        Set(ByVal value As SoundRule)
            lSetSoundRule = value
        End Set
    End Property

    ''' <summary>
    ''' The only path into or out of this flag is the save and load pair; no property exposes it.
    ''' </summary>
    Private flgReplay As Boolean

    Private lId As Integer
    Public Property ID As Integer Implements IManageListItem.ID
        Get
            Return lId

        End Get
        Set(ByVal value As Integer)
            lId = value
        End Set
    End Property

    Public Enum SoundRule As Integer
        '再生中は再生をやめて開始からやり直す(サウンド重複を許容しない)
        StopSound_PlayStart
        '再生中は何もしない(サウンド重複を許容する)
        StopSound_WhilePlay
    End Enum


    Public Function OutputSaveStr() As String
        Dim tmp As String = ""
        ' CStr of the enum writes its integer value, so StopSound_WhilePlay is saved as "1".
        tmp = CStr(lSetSoundRule) & vbNewLine
        tmp &= CStr(lSoundId) & vbNewLine
        tmp &= CStr(flgReplay) & vbNewLine
        ' No trailing newline; the enclosing list adds one with AppendLine.
        tmp &= CStr(lId)
        Return tmp
    End Function

    Public Sub InputLoadStr(setStr As String)
        Dim sr As New IO.StringReader(setStr)
        ' The read order must match OutputSaveStr exactly. The integer is converted implicitly
        ' back to the enum.
        lSetSoundRule = CInt(sr.ReadLine)
        lSoundId = CInt(sr.ReadLine)
        flgReplay = CBool(sr.ReadLine)
        lId = CInt(sr.ReadLine())
    End Sub
End Class
