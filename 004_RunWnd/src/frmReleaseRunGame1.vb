' Loads the project file from the startup folder, sizes the form to the configured display, and
' runs the project's RunLoop on a background thread given the window handle. GetStop is handed to
' the project as its stop method and marshals GameStop onto the UI thread, which stops the loop
' and disposes the form. The Disposed handler then stops the loop, aborts and joins the thread,
' and exits and disposes the project. flgPlayEn stays False until loading finishes, so earlier map
' requests and stops are ignored.
Partial Public Class frmReleaseRunGame1
    Private playGameProject As RunEng.Projects
    Private flgPlayEn As Boolean = False
    ''' <summary>
    ''' Shared, so every instance of the form sees one value: set just before the thread starts,
    ''' cleared on dispose.
    ''' </summary>
    Private Shared flgRun As Boolean = False
    Private setEndGame As EndGame
    Private setThread As System.Threading.Thread
    Private runFileName As String

    Public Sub New()
        ’この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ’InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Private Sub frmRunGame_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        runFileName = Application.StartupPath & "\RunGame.prj"
        playGameProject = New RunEng.Projects(runFileName, True, False)

        ' If either dimension is zero, both fall back to 320×240.
        If RunEng.Projects.DisplaySizeWidth = 0 Or RunEng.Projects.DisplaySizeHeight = 0 Then
            MessageBox.Show("画面サイズが設定されていません。" + vbCrLf + "320×240にて実行します。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            RunEng.Projects.DisplaySizeHeight = 240
            RunEng.Projects.DisplaySizeWidth = 320
        End If

        ' For example, 320×240 with ZoomValue 2 gives a 640×480 client area.
        If RunEng.Projects.ZoomEnable Then
            Me.ClientSize = New Size(RunEng.Projects.DisplaySizeWidth * RunEng.Projects.ZoomValue,
                                     RunEng.Projects.DisplaySizeHeight * RunEng.Projects.ZoomValue)
        Else
            Me.ClientSize = New Size(RunEng.Projects.DisplaySizeWidth, RunEng.Projects.DisplaySizeHeight)
        End If
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Show()
        playGameProject.SendDebugMsgEnable = False
        flgPlayEn = True

        Me.Show()

        GameStart()

    End Sub

    Public Sub SetRunMapID(ByVal MapID As Integer)
        If flgPlayEn Then
            playGameProject.AddRunMap(MapID)
        End If
    End Sub

    Public Sub GameStart()
        ' If StartupMapID is not in MapFileList, no thread is made and setThread stays Nothing, so
        ' dispose skips the thread teardown.
        If playGameProject.MapFileList.SearchIDItem(playGameProject.StartupMapID) Is Nothing Then
            MessageBox.Show("開始するマップが設定されていないため、実行を開始できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            setThread = New System.Threading.Thread(AddressOf playGameProject.RunLoop)
            setThread.Priority = System.Threading.ThreadPriority.Normal
            setThread.IsBackground = True
            playGameProject.GameStopMethod = AddressOf GetStop
            If flgPlayEn Then
                flgRun = True
                setThread.Start(Me.Handle)
            End If
        End If
    End Sub

    Public Delegate Sub SetStop()
    ''' <summary>
    ''' Invoke makes GameStop run on the UI thread, whichever thread calls GetStop.
    ''' </summary>
    Private Sub GetStop()
        Me.Invoke(New SetStop(AddressOf GameStop))
    End Sub

    Public Sub GameStop()
        If flgPlayEn Then
            playGameProject.LoopStop()
        End If
        Me.Dispose()
    End Sub

    Public Delegate Sub EndGame()
    Private Sub frmRunGame_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If flgPlayEn Then
            playGameProject.LoopStop()
        End If
        If setThread Is Nothing = False Then
            ' The thread is joined before ExitGame and Dispose, so the loop has ended before the
            ' project is torn down.
            setThread.Abort()
            setThread.Join()
            playGameProject.ExitGame()
            playGameProject.Dispose()
            If setEndGame Is Nothing = False Then
                setEndGame()
            End If
            GC.Collect()
        End If
        flgRun = False
    End Sub

    Public Delegate Sub setStatusMsg(ByVal Msg As String)

End Class
