' A wave sound entry that plays through XAudio2pack.DxAudioPack. Assigning a FileName that exists
' creates a player, and play becomes possible only if SoundData reports an audio device. Play asks
' the parent for approval, applies the loop flag and initial volume, and starts a playback thread.
' When playback ends, the player's StopEvent leads to StopSound, which clears flgPlaying and
' informs the parent. Volumes are kept as Singles from 0 to 1 but exposed as integer percentages.
Option Strict On
Option Explicit On
Option Compare Binary
Imports System.Threading

Public Class SoundDataItem_Wave
    Inherits SoundDataItem
    Implements ISoundDataType
    Private Const TYPE_ID As Integer = 1
    Private Const TYPE_EXT As String = ".wav"

    ''' <summary>
    ''' WithEvents ties PlayObj_StopEvent to whichever player is currently assigned, including those
    ''' replaced in OnSetFileName.
    ''' </summary>
    Protected WithEvents PlayObj As XAudio2pack.DxAudioPack

    ''' <summary>
    ''' flgCanPlay is True only while the file exists and an audio device is enabled. flgPlaying
    ''' keeps a sound from starting twice.
    ''' </summary>
    Protected flgCanPlay As Boolean = False
    Protected flgPlaying As Boolean = False

    Public Sub New(setSoundDir As String, setParent As SoundData)
        MyBase.New(setSoundDir, setParent)

    End Sub

    Public Overrides Property TypeID As Integer
        Get
            Return TYPE_ID
        End Get
        Set(value As Integer)
            'NOP
        End Set
    End Property


    ''' <summary>
    ''' Setting 50 stores 0.5, and the getter returns CInt(0.5 * 100) = 50. The zero branch gives
    ''' the same result that division would.
    ''' </summary>
    Public Overrides Property InitialVolume As Integer
        Get
            Return CInt(lInitialVolume * 100.0F)
        End Get
        Set(value As Integer)
            If value = 0 Then
                '0ならば0を入れる
                lInitialVolume = 0
            Else
                '1なら0.01を入れる
                lInitialVolume = CSng((value) / 100.0F)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same percent scale and applies the new level to the player at once if one exists.
    ''' </summary>
    Public Overrides Property Volume As Integer
        Get
            Return CInt(lVolume * 100.0F)
        End Get
        Set(value As Integer)
            If value = 0 Then
                '0ならば0を入れる
                lVolume = 0
            Else
                '1なら0.01を入れる
                lVolume = CSng((value) / 100.0F)
            End If
            If PlayObj IsNot Nothing Then PlayObj.SetVolume(lVolume)
        End Set
    End Property

    Public Overrides ReadOnly Property Playing() As Boolean
        Get
            If PlayObj Is Nothing Then Return False
            Return PlayObj.Playing
        End Get
    End Property

    Public Overridable ReadOnly Property FileExt As String Implements ISoundDataType.FileExt
        Get
            Return TYPE_EXT
        End Get
    End Property


    ''' <summary>
    ''' Changes reach an existing player immediately. Play also reapplies the flag at each start.
    ''' </summary>
    Public Overrides Sub OnSetLoopPlay()
        If PlayObj IsNot Nothing Then PlayObj.LoopPlayEn = lLoopPlay
    End Sub

    ''' <summary>
    ''' Each assignment of an existing file creates a new player. A missing file disables play but
    ''' leaves any earlier player in place.
    ''' </summary>
    Public Overrides Sub OnSetFileName()
        If IO.File.Exists(lFullFileName) = True Then
            PlayObj = New XAudio2pack.DxAudioPack()
            PlayObj.SetFileName(lFullFileName)
            If SoundData.IsAudioDeviceEnable = True Then
                flgCanPlay = True
            Else
                flgCanPlay = False
            End If
        Else
            flgCanPlay = False
        End If
    End Sub

    ''' <summary>
    ''' Lines are read in this order: id, raw 0..1 initial volume, name, file name, loop flag, rule
    ''' id. A blank or missing loop or rule line keeps the default, False or -1.
    ''' </summary>
    Public Overrides Sub InputLoadStr(str As String)
        Dim mSr As New IO.StringReader(str)
        lID = CInt(mSr.ReadLine)
        lInitialVolume = CSng(mSr.ReadLine)
        lName = mSr.ReadLine()
        ' Assigning through the property builds the full path and runs OnSetFileName.
        Me.FileName = mSr.ReadLine()

        Dim strBuf As String
        strBuf = mSr.ReadLine()
        If strBuf <> "" Then
            lLoopPlay = CBool(strBuf)
        End If

        Dim strBufRuleId As String = mSr.ReadLine
        If strBufRuleId <> "" Then
            lRuleId = CInt(strBufRuleId)
        End If

        OnSetFileName()
        mSr.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the same six lines in the same order. The initial volume is stored raw, so 0.5 is
    ''' written as 0.5, not as 50.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim strTmp As String = ""

        strTmp &= CStr(lID) & vbNewLine
        strTmp &= CStr(lInitialVolume) & vbNewLine
        strTmp &= lName & vbNewLine
        strTmp &= lFileName & vbNewLine
        strTmp &= CStr(lLoopPlay) & vbNewLine
        strTmp &= CStr(lRuleId)

        Return strTmp
    End Function


    Public Overridable Function MakeInstance() As SoundDataItem Implements ISoundDataType.MakeInstance
        Return New SoundDataItem_Wave(lSoundDir, ParentSoundList)
    End Function

    ''' <summary>
    ''' Starts only when the item is ready and not already playing. The parent can refuse through
    ''' PlayInvoke. The volume is reset to the initial level at every start.
    ''' </summary>
    Public Overrides Sub Play()

        If flgCanPlay = True And flgPlaying = False Then

            If PlayInvoke() = False Then
                Exit Sub
            End If


            flgPlaying = True

            PlayObj.LoopPlayEn = Me.lLoopPlay

            lVolume = lInitialVolume
            PlayObj.SetVolume(lVolume)


            PlayObj.MakePlayThread_Wav(ThreadPriority.Lowest)

            Console.WriteLine("PlayStart:" & Name)
        End If
    End Sub

    ''' <summary>
    ''' Halts the player only when the item is flagged as playing, and does not change flgPlaying
    ''' itself.
    ''' </summary>
    Public Overrides Sub Pause()
        MyBase.Pause()
        If flgPlaying = True Then
            PlayObj.Stop()
        End If
    End Sub

    ''' <summary>
    ''' The player signals the end of playback here, and StopSound then clears the flag and informs
    ''' the parent.
    ''' </summary>
    Private Sub PlayObj_StopEvent() Handles PlayObj.StopEvent
        '再生が終わった場合
        StopSound()
    End Sub

    ''' <summary>
    ''' The parent is told of the stop whenever the item can play, even when it is not playing. The
    ''' player is stopped only when flgPlaying is set.
    ''' </summary>
    Public Overrides Sub StopSound()
        If flgCanPlay = True Then
            StopInvoke()
            If flgPlaying = True Then
                flgPlaying = False
                Console.WriteLine("PlayStop:" & Name)
                PlayObj.Stop()

            Else
                Console.WriteLine("PlayStopFailed:" & Name)
            End If
        End If
    End Sub

#Region " IDisposable Support "
    ' IDisposable
    Private disposedValue As Boolean = False
    ''' <summary>
    ''' Stops a playing player. This override does not call the base Dispose or notify the parent.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            '再生中なら停止する
            If Me.flgPlaying = True Then
                PlayObj.Stop()
            End If
        End If
        Me.disposedValue = True
    End Sub
#End Region
End Class
