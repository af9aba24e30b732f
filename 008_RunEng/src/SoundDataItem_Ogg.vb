' The Ogg variant of the wave item. It reuses the wave item's file checks, percent volume scaling,
' stop handling, pause and save format. It changes the type id to 2, the extension to ".ogg", the
' factory, and the thread used for playback. A parent list can therefore treat both kinds alike
' through ISoundDataType.
Option Strict On
Option Explicit On
Option Compare Binary
Imports System.Threading
Public Class SoundDataItem_Ogg
    Inherits SoundDataItem_Wave

    Private Const TYPE_ID As Integer = 2
    Private Const TYPE_EXT As String = ".ogg"

    Public Sub New(setSoundDir As String, setParent As SoundData)
        MyBase.New(setSoundDir, setParent)
        ' Starts lVolume at 1.0, which is full scale on the wave item's 0..1 range. Play later
        ' overwrites it from lInitialVolume.
        lVolume = 1.0F
    End Sub

    Public Overrides ReadOnly Property FileExt As String
        Get
            Return TYPE_EXT
        End Get
    End Property

    ''' <summary>
    ''' The new item shares the same sound directory and parent list.
    ''' </summary>
    Public Overrides Function MakeInstance() As SoundDataItem
        Return New SoundDataItem_Ogg(lSoundDir, ParentSoundList)
    End Function

    ''' <summary>
    ''' Follows the wave Play step for step: the parent must approve first, then the loop flag and
    ''' initial volume are applied, and only the decoding thread differs.
    ''' </summary>
    Public Overrides Sub Play()
        If flgCanPlay = True And flgPlaying = False Then
            '再生中ではないなら

            If PlayInvoke() = False Then
                Exit Sub
            End If


            flgPlaying = True

            '再生
            PlayObj.LoopPlayEn = Me.lLoopPlay

            lVolume = lInitialVolume
            PlayObj.SetVolume(lVolume)
            PlayObj.MakePlayThread_Ogg(ThreadPriority.Lowest)
            Console.WriteLine("PlayStart:" & Name)
        End If
    End Sub

    ''' <summary>
    ''' タイプID
    ''' </summary>
    Public Overrides Property TypeID As Integer
        Get
            Return TYPE_ID
        End Get
        Set(value As Integer)
            'NOP
        End Set
    End Property

End Class
