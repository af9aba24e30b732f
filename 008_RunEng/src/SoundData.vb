''' <summary>
''' プロジェクトのサウンド(SoundDataItem)の一覧です。IDで引くと SoundDataItem を返します。
''' 再生ルール(PlaySoundRules)に従って、サウンド同士の再生・停止を調停します。
''' </summary>
Public Class SoundData
    Inherits ItemManageList(Of SoundDataItem)

    ''' <summary>
    ''' サウンドの再生開始を伝えます
    ''' </summary>
    Public Delegate Sub PlayStart(ByVal sender As SoundDataItem)
    ''' <summary>
    ''' サウンドの停止を伝えます
    ''' </summary>
    Public Delegate Sub StopSound(ByVal sender As SoundDataItem)

    ''' <summary>
    ''' First line of the sound file. Load reads past it without checking.
    ''' </summary>
    Private Const HEADER_STR As String = "StageDesigner/SoundList/"
    ''' <summary>
    ''' Each sound's saved text sits between these markers, so it can span several lines.
    ''' </summary>
    Private Const CMD_SOUNDSTART As String = "[sndstart]"
    Private Const CMD_SOUNDEND As String = "[sndend]"
    Private Const CMD_EOF As String = "[eof]"

    Private lRootSoundDir As String
    ''' <summary>
    ''' Rules are saved after the [eof] marker and read back from the rest of the file.
    ''' </summary>
    Private lPlaySoundRuleList As New PlaySoundRules
    ''' <summary>
    ''' 再生中のサウンド
    ''' </summary>
    Private lPlayingSounds As New CounterList(Of SoundDataItem)

    Public Sub New(ByVal setRootSoundDir As String)
        ' This folder is passed to each sound that MakeSoundItem creates while loading.
        lRootSoundDir = setRootSoundDir
    End Sub

    ''' <summary>
    ''' オーディオデバイスの初期化に成功していればTrue
    ''' </summary>
    Public Shared ReadOnly Property IsAudioDeviceEnable() As Boolean
        Get
            Return Not Projects.IsAudioError
        End Get
    End Property

    ''' <summary>
    ''' サウンドファイルのあるフォルダ。読み込むサウンドはこのフォルダから開きます
    ''' </summary>
    Public Property RootSoundDir() As String
        Get
            Return lRootSoundDir
        End Get
        Set(ByVal value As String)
            lRootSoundDir = value
        End Set
    End Property

    Public ReadOnly Property PlaySoundRuleList() As PlaySoundRules
        Get
            Return lPlaySoundRuleList
        End Get
    End Property

#Region "再生の調停"
    ''' <summary>
    ''' setItem に適用されたルールに「対象サウンドが再生している間停止」があり、その対象が再生中なら False を返します
    ''' </summary>
    Public Function ChkCanPlay(ByVal setItem As SoundDataItem) As Boolean
        ' The rule is found by the item's RuleId. A sound with no matching rule can always play.
        Dim rule As PlaySoundRuleItem = lPlaySoundRuleList.SearchIDItem(setItem.RuleId)
        If rule Is Nothing Then Return True
        For Each ruleVal As PlaySoundRuleItemValue In rule
            ' Only StopSound_WhilePlay entries block playback. For example, if the rule says stop
            ' while sound 5 plays and sound 5 is in the playing list, the sound is refused.
            If ruleVal.SetSoundRule = PlaySoundRuleItemValue.SoundRule.StopSound_WhilePlay AndAlso IsPlaying(ruleVal.SoundId) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' 再生開始を記録し、setItem を対象とするルールが適用された再生中のサウンドを停止します
    ''' </summary>
    Public Sub GetPlaySound(ByVal setItem As SoundDataItem)
        ' The Contains check keeps a restarted sound from appearing twice in the playing list.
        If lPlayingSounds.Contains(setItem) = False Then lPlayingSounds.Add(setItem)
        ' A copy is iterated, so removals from lPlayingSounds while sounds are being stopped
        ' cannot break the loop.
        For Each playItem As SoundDataItem In lPlayingSounds.ToArray
            If playItem IsNot setItem Then
                Dim rule As PlaySoundRuleItem = lPlaySoundRuleList.SearchIDItem(playItem.RuleId)
                ' Works the other way from ChkCanPlay: it stops other playing sounds whose own
                ' rule names the new sound, whatever that entry's rule kind is.
                If rule IsNot Nothing AndAlso rule.Exists(Function(v) v.SoundId = setItem.ID) Then
                    playItem.StopSound()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 停止を記録します
    ''' </summary>
    Public Sub GetStopSound(ByVal setItem As SoundDataItem)
        ' Removing a sound that is not in the list does nothing.
        lPlayingSounds.Remove(setItem)
    End Sub

    Private Function IsPlaying(ByVal soundID As Integer) As Boolean
        For Each playItem As SoundDataItem In lPlayingSounds
            ' Matches by ID, not by instance, so any playing item with that ID counts.
            If playItem.ID = soundID Then Return True
        Next
        Return False
    End Function
#End Region

#Region "ファイル入出力"
    ''' <summary>
    ''' 書式: 見出し、各サウンド([sndstart]、種類ID、SoundDataItem の文字列、[sndend])、[eof]、再生ルール
    ''' </summary>
    Public Sub Save(ByVal FileName As String)
        Dim sw As New IO.StreamWriter(FileName)
        sw.WriteLine(HEADER_STR)
        For Each sItem As SoundDataItem In Me
            sw.WriteLine(CMD_SOUNDSTART)
            ' The type ID is written first, so Load can build the right sound kind before it reads
            ' the item text.
            sw.WriteLine(sItem.TypeID)
            sw.WriteLine(sItem.OutputSaveStr)
            sw.WriteLine(CMD_SOUNDEND)
        Next
        sw.WriteLine(CMD_EOF)
        ' Write rather than WriteLine: the rule text follows [eof] exactly as the rule list
        ' produced it.
        sw.Write(lPlaySoundRuleList.OutputSaveStr)
        sw.Close()
        sw.Dispose()
    End Sub

    ''' <summary>
    ''' ファイルが無い時は何もしません。ある時はサウンドと再生ルールを置き換えます。IDは保存されたものを使います
    ''' </summary>
    Public Sub Load(ByVal FileName As String)
        If IO.File.Exists(FileName) = False Then Exit Sub
        Clear()
        lPlaySoundRuleList.Clear()
        Dim sr As New IO.StreamReader(FileName)
        sr.ReadLine() '見出し
        Do
            Dim line As String = sr.ReadLine
            ' Lines outside [sndstart] blocks are ignored.
            If line Is Nothing OrElse line = CMD_EOF Then Exit Do
            If line = CMD_SOUNDSTART Then
                ' An unknown type ID makes MakeSoundItem return Nothing.
                Dim sItem As SoundDataItem = MakeSoundItem(CInt(sr.ReadLine))
                Dim itemStr As New System.Text.StringBuilder
                Do
                    line = sr.ReadLine
                    If line Is Nothing OrElse line = CMD_SOUNDEND Then Exit Do
                    ' AppendLine rejoins the lines, so InputLoadStr receives the item text with a
                    ' trailing line break.
                    itemStr.AppendLine(line)
                Loop
                sItem.InputLoadStr(itemStr.ToString)
                MyBase.Add(sItem, True)
            End If
        Loop
        ' Everything after [eof] goes to the rules, even when it is empty.
        lPlaySoundRuleList.InputLoadStr(sr.ReadToEnd)
        sr.Close()
        sr.Dispose()
    End Sub

    ''' <summary>
    ''' 種類ID(SoundDataItem.TypeID)のサウンドを作ります
    ''' </summary>
    Private Function MakeSoundItem(ByVal typeID As Integer) As SoundDataItem
        ' Each call creates fresh Wave and Ogg instances bound to the current root folder and this
        ' list. The matching one becomes the new item and the other is discarded.
        For Each sType As SoundDataItem In New SoundDataItem() {New SoundDataItem_Wave(lRootSoundDir, Me), New SoundDataItem_Ogg(lRootSoundDir, Me)}
            If sType.TypeID = typeID Then Return sType
        Next
        Return Nothing
    End Function
#End Region
End Class
