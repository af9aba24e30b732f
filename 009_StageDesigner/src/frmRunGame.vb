' Runs a project as a test play in its own window. The constructor loads the project, falls back
' to 320×240 when the display size is unset, clamps zoom to 1–5 and sizes the client area, then
' shows the window and an optional debug window. GameStart refuses a second run through the Shared
' flgRun, checks the startup map, wires the error and stop callbacks, and runs RunLoop on a
' background thread. The engine reports stats and stop requests through callbacks that Invoke onto
' the UI thread. Disposal is the one teardown path: it stops the loop, ends the thread, disposes
' the project and calls the end-game callback.
Imports RunEng
Imports System.Threading

<Global.System.Serializable()> _
Partial Public Class frmRunGame
    Dim playGameProject As RunEng.Projects
    Private frmDebugTool As frmDebugWindow
    ''' <summary>
    ''' Becomes True only when the constructor finishes; until then SetRunMapID and the thread start
    ''' do nothing.
    ''' </summary>
    Private flgPlayEn As Boolean = False

    Public Delegate Sub setStatusMsg(ByVal Msg As String)
    Public Delegate Sub SetStop()
    Public Delegate Sub EndGame()
    Private setEndGame As EndGame

    Dim setThread As System.Threading.Thread

    ''' <summary>
    ''' Shared so that only one test play can run in the process at a time.
    ''' </summary>
    Private Shared flgRun As Boolean = False

    Public Sub New(ProjectFileName As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Call Me.InitializeComponent()

        playGameProject = New Projects(ProjectFileName, True, False)

        ' If either dimension equals Nothing, both dimensions fall back to 320×240.
        If RunEng.Projects.DisplaySizeWidth = Nothing Or RunEng.Projects.DisplaySizeHeight = Nothing Then
            MessageBox.Show("画面サイズが設定されていません。" & vbCrLf & "320×240にて実行します。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            RunEng.Projects.DisplaySizeHeight = 240
            RunEng.Projects.DisplaySizeWidth = 320
        End If


        ' With zoom, 320×240 at ZoomValue 2 gives a 640×480 client area; a value of 7 is first
        ' clamped to 5, giving 1600×1200.
        If RunEng.Projects.ZoomEnable = True Then
            '拡大機能有効時
            If RunEng.Projects.ZoomValue < 1 Then
                MessageBox.Show("画面拡大機能の拡大率が小さすぎます。拡大率を1に設定しなおします。" & vbCrLf & _
                                "最小拡大率は" & 1 & "です。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                RunEng.Projects.ZoomValue = 1
            ElseIf RunEng.Projects.ZoomValue > 5 Then
                MessageBox.Show("画面拡大機能の拡大率が大きすぎます。拡大率を5に設定しなおします。" & vbCrLf & _
                                "最大拡大率は" & 5 & "です。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                RunEng.Projects.ZoomValue = 5
            End If

            Me.ClientSize = New Size(CInt(RunEng.Projects.DisplaySizeWidth * RunEng.Projects.ZoomValue), CInt(RunEng.Projects.DisplaySizeHeight * RunEng.Projects.ZoomValue))

        Else
            '非拡大時
            Me.ClientSize = New Size(RunEng.Projects.DisplaySizeWidth, RunEng.Projects.DisplaySizeHeight)

        End If


        Me.StartPosition = FormStartPosition.CenterScreen
        ' Showing first lets the debug window be placed just below the form's on-screen position.
        Me.Show()

        playGameProject.SendDebugMsgEnable = EditInformation.SendDebugMsgEnable
        playGameProject.SetSendInfo(AddressOf ShowRunInfo)

        If EditInformation.ShowDebugWindow = True Then
            frmDebugTool = New frmDebugWindow(playGameProject, Me)
            With frmDebugTool
                .Left = Me.Left
                .Top = Me.Bottom
                .Show()
            End With
        End If


        flgPlayEn = True
    End Sub

    Private Sub GetDebugMsg(ByVal Msg As String)
        Me.Text = Msg
    End Sub
    Private Sub ShowRunInfo()
        Dim txt As New System.Text.StringBuilder

        txt.Append("FPS:")
        txt.Append(playGameProject.RunFPS)
        txt.Append(" 実行イベント数:")
        txt.Append(RunEng.Projects.RunEventEngine.EventCount)

        Try
            ' Invoke moves the title update to the UI thread; it fails once the window is being
            ' torn down, and that failure is dropped.
            Me.Invoke(New setStatusMsg(AddressOf Me.GetDebugMsg), txt.ToString)
        Catch
        End Try
    End Sub

    Public Sub SetRunMapID(MapID As Integer)
        If flgPlayEn = True Then
            playGameProject.AddRunMap(MapID)

        Else
            Exit Sub
        End If
    End Sub
    Public Sub GameStart(EndGameMethod As EndGame)
        ' The Shared flag blocks a second test play, and this instance disposes itself without
        ' starting.
        If flgRun = True Then
            MessageBox.Show("テストプレイの二重起動はできません", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            Me.Dispose()
            Exit Sub
        End If

        ' Running requires the startup map ID to be present in the project's map list.
        If playGameProject.MapFileList.SearchIDItem(playGameProject.StartupMapID) Is Nothing Then
            MessageBox.Show("開始するマップが設定されていないため、実行を開始できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            Exit Sub
        End If
        playGameProject.setErrorMethod = AddressOf RaiseError

        Me.Focus()

        'スレッド生成
        setThread = New Thread(New ParameterizedThreadStart(AddressOf playGameProject.RunLoop))
        setThread.Priority = ThreadPriority.Normal
        ' A background thread does not keep the process alive if the editor exits.
        setThread.IsBackground = True 'バックグラウンドスレッド
        If frmDebugTool Is Nothing = False Then
            frmDebugTool.SetRunningThread(setThread)
        End If
        playGameProject.GameStopMethod = AddressOf GetStop

        ' A Nothing argument keeps any callback already stored.
        If EndGameMethod Is Nothing = False Then
            setEndGame = EndGameMethod
        End If

        If flgPlayEn = True Then
            flgRun = True
            ' The window handle is passed to RunLoop as its thread parameter; flgRun is cleared
            ' only when this instance is disposed.
            setThread.Start(Me.Handle)
        Else
            Exit Sub
        End If
    End Sub

    Public Sub RaiseError(setErrorItem As ErrBaseItem, setEventList As EventList)
        ' The dialog is modal and is disposed when it closes.
        Using frm As New RunEng.frmErrorInformation(setErrorItem, setEventList)
            frm.ShowDialog()
        End Using

    End Sub

    Private Sub GetStop()
        'スレッド内をディスパッチ（操作）

        Me.Invoke(New SetStop(AddressOf Me.GameStop))

    End Sub
    Public Sub GameStop()
        'スレッド内をディスパッチ（操作）


        If flgPlayEn = True Then
            playGameProject.LoopStop()
        End If

        ' Disposing raises the Disposed handler, which does the rest of the teardown.
        Me.Dispose()

    End Sub

    Private Sub frmRunGame_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If flgPlayEn = True Then
            ' This covers a window closed directly as well as one closed through GameStop.
            playGameProject.LoopStop()
        End If

        If setThread Is Nothing = False Then
            setThread.Abort()
            ' Join waits until the thread has ended before the project it used is exited and
            ' disposed.
            setThread.Join()

            If frmDebugTool Is Nothing = False Then
                frmDebugTool.StopDebug()
                frmDebugTool.Dispose()
            End If

            playGameProject.ExitGame()

            playGameProject.Dispose()

            If setEndGame Is Nothing = False Then
                ' The end-game callback runs only after the thread and project are shut down.
                setEndGame.Invoke()
            End If

            GC.Collect()

            ' Reset only by the instance that created a thread, so a new test play can start.
            flgRun = False
        Else
            ' Reached when GameStart never created a thread.
            If frmDebugTool Is Nothing = False Then
                frmDebugTool.Dispose()
            End If

            ' Disposing runs ExitGame, which clears Shared running state, so it is skipped while
            ' another test play runs.
            If playGameProject Is Nothing = False AndAlso flgRun = False Then
                playGameProject.Dispose()
            End If
        End If
    End Sub


End Class
