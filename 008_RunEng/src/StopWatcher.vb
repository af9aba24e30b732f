' Measures elapsed milliseconds with the Windows multimedia timer and can block for a given time.
' Start records the start tick, Pause records the stop tick, and Time returns the running or
' frozen difference. Wait loops on the timer while pumping window messages.
Imports System.Windows.Forms

<Serializable()> _
Public Class StopWatcher
    Public Declare Function timeGetTime Lib "WINMM.dll" () As Integer

    ''' <summary>
    ''' These are ticks from timeGetTime. TrigStart decides whether Time reads the live timer or the
    ''' stored StopTime.
    ''' </summary>
    Private StartTime As Integer = 0
    Private StopTime As Integer = 0
    Private TrigStart As Boolean = False

    '------------------------------------------------------------------------------
    '時間待ち(1/1000秒)
    '------------------------------------------------------------------------------
    Public Sub Wait(ByVal ms As Integer)

        Dim st As Integer = timeGetTime()

        While True
            Dim et As Integer = timeGetTime() - st

            If et >= ms Then
                Exit While
            End If
            ' DoEvents keeps the window responsive while the loop spins; a ms of zero or less
            ' returns on the first check.
            Application.DoEvents()
        End While
    End Sub

    '------------------------------------------------------------------------------
    'タイムリセット
    '------------------------------------------------------------------------------
    Public Sub Reset()
        ' Stops the running state and clears StartTime and StopTime, so Time then returns
        ' zero.
        TrigStart = False
        StartTime = 0
        StopTime = 0
    End Sub
    '------------------------------------------------------------------------------
    'スタート
    '------------------------------------------------------------------------------
    Public Sub Start()
        StopTime = 0
        StartTime = timeGetTime()
        TrigStart = True
    End Sub

    '------------------------------------------------------------------------------
    'ウェイト(リセットしない)
    '------------------------------------------------------------------------------
    Public Sub Pause()
        ' Pausing freezes Time at StopTime minus StartTime. Example: started at tick 1000 and
        ' paused at 1500, Time reads 500. A later Start counts from zero again rather than
        ' resuming.
        StopTime = timeGetTime()
        TrigStart = False
    End Sub

    '------------------------------------------------------------------------------
    'スタート中'
    '------------------------------------------------------------------------------
    Public ReadOnly Property Started() As Boolean
        Get
            Return TrigStart
        End Get
    End Property

    '------------------------------------------------------------------------------
    '取得時間(1/1000秒)
    '------------------------------------------------------------------------------
    Public ReadOnly Property Time() As Integer
        Get
            If TrigStart Then
                Return timeGetTime() - StartTime
            Else
                Return StopTime - StartTime
            End If
        End Get
    End Property
End Class
