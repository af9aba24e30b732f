' Abstract base for one sound entry in a SoundData list. It holds the ID, name, file path,
' volumes, loop flag and rule id, and leaves serialization, the playing state and the loop hook to
' subclasses. Playback subclasses route their starts and stops through the parent list with
' PlayInvoke and StopInvoke, so the parent can refuse a start and track what is playing. Setting
' FileName builds the full path from the sound directory and then calls OnSetFileName. Setting
' LoopPlay calls OnSetLoopPlay. Both hooks let subclasses react to the new values.
Option Strict On
Option Explicit On
Option Compare Binary
Public MustInherit Class SoundDataItem
    Implements IManageListItem, IDisposable

    Public PlaySoundSender As SoundData.PlayStart
    Public StopSoundSender As SoundData.StopSound

    Protected lID As Integer


    '音量
    Protected lVolume As Single
    ''' <summary>
    ''' lVolume is the current level. lInitialVolume is the level that subclass Play methods copy
    ''' into lVolume at each start.
    ''' </summary>
    Protected lInitialVolume As Single

    Protected lName As String

    Protected lFileName As String
    ''' <summary>
    ''' lSoundDir is fixed at construction, and lFullFileName is recomputed from it each time
    ''' FileName is set.
    ''' </summary>
    Protected lSoundDir As String
    Protected lFullFileName As String

    '繰り返し再生
    Protected lLoopPlay As Boolean = False

    'ルールId
    Protected lRuleId As Integer = -1

    '親のサウンドリストを示す
    Protected ParentSoundList As SoundData

    MustOverride Function OutputSaveStr() As String
    MustOverride Sub InputLoadStr(str As String)


    ''' <summary>
    ''' A parent list is needed, because PlayInvoke and StopInvoke call into it without a null
    ''' check.
    ''' </summary>
    Public Sub New(setSoundDir As String, parentList As SoundData)
        lSoundDir = setSoundDir
        ParentSoundList = parentList
    End Sub

    Public Overridable Sub Play()

    End Sub

    Public Overridable Sub StopSound()

    End Sub

    Public Overridable Sub Pause()
        'NOP
    End Sub

    ''' <summary>
    ''' Returns True only when the parent's ChkCanPlay allows this item, and in that case first
    ''' reports the start with GetPlaySound. Callers exit their Play method on False.
    ''' </summary>
    Public Function PlayInvoke() As Boolean
        Dim flgAbort As Boolean = False
        If ParentSoundList.ChkCanPlay(Me) = True Then
            ParentSoundList.GetPlaySound(Me)
            flgAbort = True
        End If
        Return flgAbort
    End Function

    ''' <summary>
    ''' Reports the stop to the parent whatever the current state is.
    ''' </summary>
    Public Sub StopInvoke()
        ParentSoundList.GetStopSound(Me)
    End Sub

    Public Overridable Sub OnSetFileName()
    End Sub

    Public Property RuleId As Integer
        Get
            Return lRuleId
        End Get
        Set(value As Integer)
            lRuleId = value
        End Set
    End Property

    Public MustOverride Sub OnSetLoopPlay()
    Public Property LoopPlay As Boolean
        Get
            Return lLoopPlay
        End Get
        Set(value As Boolean)
            lLoopPlay = value
            ' The hook runs after the field is set, so overrides read the new value.
            OnSetLoopPlay()
        End Set
    End Property

    ''' <summary>
    ''' The base reports 0 and ignores assignments; subclasses override this with their own
    ''' constants.
    ''' </summary>
    Public Overridable Property TypeID As Integer
        Get
            Return 0
        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Property FileName As String
        Get
            Return lFileName
        End Get
        Set(value As String)
            lFileName = value
            ' With directory "sounds" and "a.wav", Path.Combine gives "sounds\a.wav" on Windows.
            ' OnSetFileName runs after this, so overrides see the new path.
            lFullFileName = IO.Path.Combine(lSoundDir, lFileName)
            OnSetFileName()
        End Set
    End Property

    Public ReadOnly Property FullFileName As String
        Get
            Return lFullFileName
        End Get
    End Property

    Public Property Name As String
        Get
            Return lName
        End Get
        Set(value As String)
            lName = value
        End Set
    End Property
    ''' <summary>
    ''' The base stores the integer as a Single unchanged. CInt rounds it back, using banker's
    ''' rounding for halves.
    ''' </summary>
    Public Overridable Property Volume As Integer
        Get
            Return CInt(lVolume)
        End Get
        Set(value As Integer)
            lVolume = value
        End Set
    End Property

    Public Overridable Property InitialVolume As Integer
        Get
            Return CInt(lInitialVolume)
        End Get
        Set(value As Integer)
            lInitialVolume = value
        End Set
    End Property

    Public Property ID As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(value As Integer)
            lID = value
        End Set
    End Property

    Public MustOverride ReadOnly Property Playing() As Boolean

    ''' <summary>
    ''' The base holds nothing to release, so Dispose only marks this flag.
    ''' </summary>
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
