' Provides a debug panel for a running Projects instance. It pushes the target FPS and
' hit-rectangle drawing settings into the project, shows the project's debug messages, and lets
' the user pause, resume, inspect data or edit object values. Debug messages and breakpoint
' callbacks arrive on the project's run thread and are passed to the UI thread with Invoke before
' any control is touched. A one-second timer polls the project's maps for map and placed-object
' counts. Closing the form or calling StopDebug stops the timer and clears the project reference,
' after which the Play/Stop handlers do nothing.
Option Explicit On
Option Strict On

Imports RunEng.Common
Imports RunEng
Imports System.Text
Imports Commonproc.GraphProc

Public Class frmDebugWindow
    Private WithEvents lCtrlProject As Projects
    ''' <summary>
    ''' Frames per second for one trackbar step, fixed in the constructor; the trackbar value times
    ''' this is the target FPS.
    ''' </summary>
    Private MeasureFPS As Integer
    Private Const FPS_MAX As Integer = 60
    Private WithEvents GetInfoTimer As New Timer
    Private ParentWnd As Form

    Public Delegate Sub SetDebugMsg(ByVal Msg As String)
    Public Delegate Sub SetBreakPoint(ByVal e As ProjectSendBreakMsgEventArgs)

    Private lRunThread As System.Threading.Thread

    Private diagEditObjVal As frmEditRunningObjValue

    'データをセットする
    Public Property ControlProject() As Projects
        Get
            Return lCtrlProject
        End Get

        Set(ByVal value As Projects)
            lCtrlProject = value
            SetupForm()
        End Set
    End Property

    Public Sub New(ByVal setProj As Projects, ByVal setParentForm As Form)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' CInt rounds the quotient, so a trackbar Maximum of 6 gives 10 FPS per step and a value
        ' of 3 gives 30; a Maximum of 7 gives a step of 9, so the top position is 63 rather than
        ' 60.
        MeasureFPS = CInt(FPS_MAX / tcbFPSBar.Maximum)
        lCtrlProject = setProj
        txtDebugMsg.ReadOnly = True
        btnDataView.Enabled = False

        ' The project holds a single break callback rather than an event, so the run thread calls
        ' this form's handler directly when a breakpoint is hit.
        setProj.SendBreakPoint = AddressOf lCtrlProject_SendBreakPoint

        GetInfoTimer.Interval = 1000
        ' Once started, each tick reads lCtrlProject, so the project must stay set while the timer
        ' runs.
        GetInfoTimer.Enabled = True

        ParentWnd = setParentForm
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        SetupForm()
    End Sub

    ''' <summary>
    ''' Pushes the trackbar's FPS and the hit-rectangle checkbox into the current project. It is
    ''' called from the constructor and whenever ControlProject is replaced, so a new project
    ''' matches the controls; it requires lCtrlProject to be set.
    ''' </summary>
    Private Sub SetupForm()
        Dim setupFPS As Integer = tcbFPSBar.Value * MeasureFPS
        lblFPS.Text = CStr(setupFPS)
        lCtrlProject.TargetFPS = setupFPS

        lCtrlProject.DrawHitRectEnable = chkShowHitRectEn.Checked
    End Sub

    Private Sub tcbFPSBar_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles tcbFPSBar.Scroll
        Dim setupFPS As Integer = tcbFPSBar.Value * MeasureFPS
        lblFPS.Text = CStr(setupFPS)
        lCtrlProject.TargetFPS = setupFPS
    End Sub

    Private Sub bthDelMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bthDelMsg.Click
        txtDebugMsg.Text = ""
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' VB compares a string with Nothing as an empty string, so an empty log is not copied.
        If txtDebugMsg.Text <> Nothing Then
            Clipboard.SetText(txtDebugMsg.Text)
        End If
    End Sub

    Private Sub ShowDebugMsg(ByVal Msg As String)
        txtDebugMsg.AppendText(Msg)
    End Sub

    ''' <summary>
    ''' Runs on the project's thread; the line is built as timestamp, three spaces, message and
    ''' newline, and Invoke waits while the UI thread appends it.
    ''' </summary>
    Private Sub lCtrlProject_SendDebugMsg(ByVal sender As RunEng.Projects, ByVal e As RunEng.ProjectSendDebugMsgEventArgs) Handles lCtrlProject.SendDebugMsg
        Try 'スレッドをまたぐので存在しないウインドウをコントロールする可能性がある
            Dim strSB As New StringBuilder
            strSB.Append(Now)
            strSB.Append("   ")
            strSB.Append(e.Message)
            strSB.Append(ControlChars.NewLine)
            Me.Invoke(New SetDebugMsg(AddressOf ShowDebugMsg), strSB.ToString())
        Catch
        End Try
    End Sub

    Private Sub chkShowHitRectEn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowHitRectEn.CheckedChanged
        If lCtrlProject IsNot Nothing Then
            lCtrlProject.DrawHitRectEnable = chkShowHitRectEn.Checked
        End If
    End Sub

    ''' <summary>
    ''' Disposes the edit dialog kept in diagEditObjVal, which this form creates and holds.
    ''' </summary>
    Private Sub frmDebugWindow_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If diagEditObjVal IsNot Nothing Then
            diagEditObjVal.Dispose()
        End If
    End Sub

    Private Sub frmDebugWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        GetInfoTimer.Enabled = False
        ' The break callback is a delegate, so it is detached here by hand.
        If lCtrlProject IsNot Nothing Then lCtrlProject.SendBreakPoint = Nothing
        lCtrlProject = Nothing
    End Sub

    Private Sub frmDebugWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DoubleEventStartMessageEnable is shared, so this checkbox affects every Projects
        ' instance, not only the one shown.
        Projects.DoubleEventStartMessageEnable = chkDebugMessageEn.Checked

    End Sub

    Private Sub chkDebugMessageEn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDebugMessageEn.CheckedChanged
        Projects.DoubleEventStartMessageEnable = chkDebugMessageEn.Checked
    End Sub

    Private Sub btnShowDebugWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub lCtrlProject_SendBreakPoint(ByVal sender As Projects, ByVal e As ProjectSendBreakMsgEventArgs)
        'Sleepはスレッドを休眠させる為、使えない。
        'Sleepは同スレッドの全ての処理に影響を及ぼす
        '全く同じスレッドはブレークポイントをセットしても反映されない
        Try 'スレッドをまたぐので存在しないウインドウをコントロールする可能性がある
            ' Invoke is synchronous, so the run thread stays blocked until GetBreakPoint returns,
            ' including the whole time the viewer dialog is open.
            Me.Invoke(New SetBreakPoint(AddressOf GetBreakPoint), e)
        Catch
        End Try
    End Sub

    Private Sub GetBreakPoint(ByVal e As ProjectSendBreakMsgEventArgs)
        ' Does nothing unless the viewer's shared breakpoint flag is on. Setting the radio buttons
        ' also fires their CheckStateChanged handlers, which repeat Pause or UnlockPause and set
        ' btnDataView.
        If DataItemViewer.BreakPointEnable Then
            lCtrlProject.Pause()
            rdoPlay.Checked = False
            rdoStop.Checked = True
            Using DlgProjData As New DataItemViewer(lCtrlProject)
                ' Passes the run list and position where execution stopped before the viewer opens
                ' modally; this window stays hidden until the viewer closes.
                DlgProjData.SendBreakPoint(e.RunList, e.Position)

                Me.Hide()
                DlgProjData.ShowDialog()
            End Using
            rdoPlay.Checked = True
            rdoStop.Checked = False
            Me.Show()
            lCtrlProject.UnlockPause()
        End If
    End Sub

    Public Sub SetRunningThread(ByVal setThread As System.Threading.Thread)
        lRunThread = setThread
    End Sub

    Public Sub StopDebug()
        ' The timer is stopped before the project is cleared because the Tick handler reads
        ' lCtrlProject without a Nothing check.
        GetInfoTimer.Enabled = False
        lCtrlProject = Nothing
    End Sub

    Private Sub GetInfoTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GetInfoTimer.Tick
        'ゲームの様々な情報を取得し、ラベルに表示
        Dim PutObjCount As Integer = 0
        Dim MapCount As Integer = 0
        Dim tMap As Maps
        ' Nothing entries in RunMaps are skipped. For example, three entries, one Nothing and two
        ' holding 4 and 2 placed objects, show 2 maps and 6 objects.
        For Each tMap In lCtrlProject.RunMaps
            If tMap IsNot Nothing Then
                MapCount += 1
                PutObjCount += tMap.PutObjects.Count
            End If
        Next
        lblMapCount.Text = CStr(MapCount)
        lblPutObjCount.Text = CStr(PutObjCount)
    End Sub

    Private Sub rdoPlay_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoPlay.CheckStateChanged
        ' Both radio handlers fire when either button changes. The Nothing guard covers changes
        ' after StopDebug or closing, and Data View is enabled only while stopped.
        If lCtrlProject Is Nothing Then Exit Sub

        If rdoPlay.Checked Then
            lCtrlProject.UnlockPause()
        End If
        btnDataView.Enabled = rdoStop.Checked
    End Sub

    Private Sub rdoStop_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoStop.CheckStateChanged
        If lCtrlProject Is Nothing Then Exit Sub

        If rdoStop.Checked Then
            lCtrlProject.Pause()
        End If
        btnDataView.Enabled = rdoStop.Checked
    End Sub
    Private Sub btnDataView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataView.Click
        Using DlgProjData As New DataItemViewer(lCtrlProject)
            Me.Hide()
            ' Esc is disabled in the project while the modal viewer is open and restored
            ' afterward, and this window is hidden for the same span.
            lCtrlProject.EscEnable = False
            DlgProjData.ShowDialog()
            Me.Show()
            lCtrlProject.EscEnable = True
        End Using
    End Sub

    'ゲーム中オブジェクト値変更
    Private Sub btnEditObjValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditObjValue.Click
        ' The edit dialog is created once and reused until it is disposed. The button toggles it;
        ' each time it is shown, its object list and maps are refreshed from the project and it is
        ' placed just below this window.
        If diagEditObjVal Is Nothing OrElse diagEditObjVal.IsDisposed Then
            diagEditObjVal = New frmEditRunningObjValue(lCtrlProject.ObjectFileList, lCtrlProject.RunMaps, Projects.ChipPictures)
        End If
        If diagEditObjVal.Visible = False Then
            diagEditObjVal.InitializeEditObjMoveVal(lCtrlProject.ObjectFileList, lCtrlProject.RunMaps)
            diagEditObjVal.Left = Me.Left
            diagEditObjVal.Top = Me.Bounds.Bottom
            diagEditObjVal.Show()
        Else
            diagEditObjVal.Visible = False
        End If
    End Sub

    Private Sub tcbFPSBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcbFPSBar.ValueChanged

    End Sub
End Class
