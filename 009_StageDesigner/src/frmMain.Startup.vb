' Startup and crash handling for the main editor form. The constructor installs global exception
' handlers, starts the position timer, assigns help files, loads edit settings and logging, then
' repeats an opening dialog until a project is created or opened, or the user quits. After a
' successful start, the loaded project's chip, key, picture and object data are handed to the
' editing controls and the form is shown maximized. Both exception handlers build the same message
' from the exception and its inner exception, show it, write debug_log.log and end the process.
' ShowWaitDiag polls the shared ival and imsg values, which GetWaitVal and GetWaitMsg set, until
' WaitDiagClose is true.
Imports [Define] = RunEng.Define
Imports RunEng
Imports CommonProc
Imports System.Threading


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' One shared error dialog, so the Shared exception handlers can reach it without a form
    ''' instance.
    ''' </summary>
    Private Shared frmErrorInfo As New frmRunningErrorInformation
    Private Shared PrjWaitInfo As New WaitDiagShowInfo
    ''' <summary>
    ''' The only exit condition of ShowWaitDiag's loop; until something sets it True, that loop
    ''' keeps running.
    ''' </summary>
    Private Shared WaitDiagClose As Boolean = False
    Private Shared flgLockResetMessage As Boolean = False


    Private Shared stpWatch As New StopWatcher

        ''' <summary>
        ''' Runs every UPDATEPOS_CYCLE milliseconds once the constructor enables it.
        ''' </summary>
        Private WithEvents getPosMsgTimer As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()

        ''' <summary>
        ''' Starts disabled and is enabled only when OpenProj returns AppClose, so closing happens
        ''' 600 ms later rather than inside the constructor.
        ''' </summary>
        Private WithEvents tmrCloseForm As System.Windows.Forms.Timer = New System.Windows.Forms.Timer() With {.Enabled = False, .Interval = 600}
        Private WithEvents picCambus As PictureBoxEx = New PictureBoxEx() With {.Enabled = False}




    Public Sub New()
        InitializeComponent()

        ' Registered before any dialog opens, so exceptions thrown by the opening or new-project
        ' dialogs already reach the error dialog.
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException
        AddHandler Thread.GetDomain.UnhandledException, AddressOf Application_UnhandledException

        getPosMsgTimer.Interval = UPDATEPOS_CYCLE
        getPosMsgTimer.Enabled = True
        tolMapEditTools.Enabled = False

        '================================================================================================================
        'ヘルプファイルのインスタンスへパス登録
        '================================================================================================================
        HelpBtn_EditMap_ConnectPoint.OpenHelpFileName = HelpFile_ConnectPoint
        HelpBtn_EditObj_Animation.OpenHelpFileName = HelpFile_ObjAnimation
        HelpBtn_Animation.OpenHelpFileName = HelpFile_ObjAnimation
        HelpBtn_EditObj_Event.OpenHelpFileName = HelpFile_ObjEvent
        HelpBtn_EditObj_ObjInfo.OpenHelpFileName = HelpFile_ObjInfo
        HelpBtn_EditResource_CommonBase.OpenHelpFileName = HelpFile_CommonDataBase
        HelpBtn_EditResource_MapChips.OpenHelpFileName = HelpFile_EditChip
        HelpBtn_EditResource_Sounds.OpenHelpFileName = HelpFile_EditSound
        HelpBtn_MapEdit_ObjectList.OpenHelpFileName = HelpFile_MapObjectList
        HelpBtn_MapEdit_PutObjects.OpenHelpFileName = HelpFile_MapObjectList
        HelpBtn_Sound.OpenHelpFileName = HelpFile_Sound
        HelpBtn_Slope.OpenHelpFileName = HelpFile_Slope
        HelpBtn_MapEdit.OpenHelpFileName = HelpFile_MapEdit
        HelpBtn_CommonDB.OpenHelpFileName = HelpFile_CommonDB
        HelpBtn_MapChip.OpenHelpFileName = HelpFile_MapChip

        'ログ処理
        SetLogData("アプリケーションの開始")

        'フォームデータのインスタンスを登録
        MainFormSettings.MainEditForm = Me

        '起動時に開くセーブファイルを読み込む
        InitializeMessageShow()
        ' Edit settings are loaded before the opening loop, which may depend on them.
        EditInformation.Load()

        OpenLogging()

        'プロジェクトのオープン処理
        flgEditStarted = False
        Dim opnproj As frmOpening
        ' setupカスタマイズダイアログ
        While (1)
            opnproj = New frmOpening()

            Dim val As Boolean
            opnproj.ShowDialog()

            Select Case opnproj.PushedButton
                Case frmOpening.PushInfo.NewProjectButton
                    SetLogData("プロジェクトの新規作成ダイアログ表示")

                    val = MakeProj()
                    If val = True Then
                        flgEditStarted = True
                        Exit While
                    Else
                        SetLogData("プロジェクトの作成完了")
                    End If
                Case frmOpening.PushInfo.OpenProjectButton
                    SetLogData("プロジェクトの読み込みダイアログの表示")

                    Dim openResult As OpenProjResult
                    openResult = OpenProj()
                    If openResult = OpenProjResult.OpenSuccess Then
                        val = True
                        flgEditStarted = True
                        ' Cleared only on a successful open, not when a new project is made.
                        My.Settings.InitialiRun = False
                        EditPictureUI.UpdatePictureResourceList()
                        Exit While
                    ElseIf openResult = OpenProjResult.AppClose Then
                        flgExit = True
                        flgSaveLock = True
                        ' The form stays open for now; tmrCloseForm's tick closes it later.
                        tmrCloseForm.Enabled = True
                        Exit While
                    End If
                Case frmOpening.PushInfo.ExitButton
                    flgExit = True
                    Exit While
            End Select
            ' Disposal happens only when the loop repeats. After Exit While, opnproj stays alive
            ' because its PushedButton is read again below.
            opnproj.Dispose()
            opnproj = Nothing
        End While


        ' flgExit is set by the exit button or by AppClose; the editing controls are then left
        ' untouched.
        If flgExit = True Then
            '終了フラグが出ていた場合はなにもせず処理しない
        Else
            EditObjects.EditEnable = True
            LstPutObjectInformation.EditEnable = True
            lstCameraWork.EditEnable = True
            tolObjectPutTools.Visible = True
            EditObjectEvent.ShowStartInformation = True


            ' 新規作成の場合、新規作成マップ設定を行う
            If opnproj.PushedButton = frmOpening.PushInfo.NewProjectButton Then
                ' Asks for the first map only after a new project. NewMap runs only on OK, and
                ' Finally disposes the dialog even if NewMap throws.
                Dim inNewMap As New frmInformation

                Try
                    inNewMap.ShowHelpURL = Define.Help_NewMap
                    inNewMap.ShowDialog()

                    If inNewMap.PushedButton = frmInformation.Buttons.OK Then
                        NewMap()
                    End If
                Finally
                    inNewMap.Dispose()
                End Try
            End If


            'マップ編集インターフェース側に編集中のプロジェクトデータを送る
                EditObjects.EditProject = MapEditInterface.EditProjects
                ' Each editor control gets references to the same project collections, so edits in
                ' one control affect data the others see.
                EditKeyButton.EditKeyDataBase = RunEng.Projects.StageKey
                EditPictureUI.EditProject = EditProjects
                EditCommonChipUI.EditChipList = RunEng.Projects.ChipPictures
                EditCommonChipUI.EditProject = EditProjects
                SelectChip.ReferenceChipList = RunEng.Projects.ChipPictures                '共通チップUIに共通チップリストを渡す
                EditObjects.ObjectFileList = MapEditInterface.EditProjects.ObjectFileList   '編集リストに対するオブジェクトファイルリストの送信
                PutObjects.ObjectFileList = MapEditInterface.EditProjects.ObjectFileList

                WindowState = FormWindowState.Maximized
                Show()
                Activate()

                ' The map tool gets input and rendering only after the form is visible.
                If Not (SelectedMapTool Is Nothing) Then
                    SelectedMapTool.MouseLock = False
                End If
                If Not (SelectedMapTool Is Nothing) Then
                    SelectedMapTool.RenderEnable = True
                End If


        End If

        End Sub

    ''' <summary>
    ''' Handles UI-thread exceptions. It shows the message, logs it, then ends the process with exit
    ''' code -1.
    ''' </summary>
    Public Shared Sub Application_ThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        '-----------------------------------------------------------------
        ' Exceptionイベントハンドラ
        '-----------------------------------------------------------------
        Dim msg As String = "例外：" + VBCrLf + e.Exception.Message + VBCrLf + _
            "例外スタックトレース" + VBCrLf + e.Exception.StackTrace + VBCrLf

        ' Only one level of inner exception goes into the message.
        If Not e.Exception.InnerException Is Nothing Then
            msg = msg + "InnerException:" + VBCrLf + e.Exception.InnerException.Message + VBCrLf + _
                "InnerExceptionスタックトレース:" + VBCrLf + e.Exception.InnerException.StackTrace
        End If

        frmErrorInfo.SetMsg(msg)
        frmErrorInfo.ShowDialog()

        ' OutPutLogErr calls Application.Exit, but Environment.Exit(-1) ends the process anyway,
        ' even if logging failed.
        OutPutLogErr(e.Exception)

        Environment.Exit(-1)
    End Sub

    Public Shared Sub Application_UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        '-----------------------------------------------------------------
        ' UnhandledExceptionイベントハンドラ
        '-----------------------------------------------------------------
        '例外オブジェクトを取得する
        Dim objExp As System.Exception = DirectCast(e.ExceptionObject, System.Exception)

        Dim msg As String
        ' When the exception object is Nothing, no dialog or log appears and the handler simply
        ' returns.
        If Not objExp Is Nothing Then
            msg = "例外：" + VBCrLf + objExp.Message + VBCrLf + _
                "例外スタックトレース" + VBCrLf + objExp.StackTrace + VBCrLf

            If Not objExp.InnerException Is Nothing Then
                msg = msg + "InnerException:" + VBCrLf + objExp.InnerException.Message + VBCrLf + _
                    "InnerExceptionスタックトレース:" + VBCrLf + objExp.InnerException.StackTrace
            End If

            frmErrorInfo.SetMsg(msg)
            frmErrorInfo.ShowDialog()

            OutPutLogErr(objExp)

            Environment.Exit(-1)
        End If
    End Sub

    ''' <summary>
    ''' Writes the same text the dialogs show to debug_log.log in the current working directory,
    ''' overwriting the previous log. Every exception here is swallowed, so a failed write skips
    ''' Application.Exit silently.
    ''' </summary>
    Private Shared Sub OutPutLogErr(ByVal e As System.Exception)
        Try
            Dim errFileText As String = "例外：" + VBCrLf + e.Message + VBCrLf + _
            "例外スタックトレース" + VBCrLf + e.StackTrace + VBCrLf

            If Not e.InnerException Is Nothing Then
                errFileText = errFileText + "InnerException:" + VBCrLf + e.InnerException.Message + VBCrLf + _
                    "InnerExceptionスタックトレース:" + VBCrLf + e.InnerException.StackTrace
            End If

            Dim sw As New System.IO.StreamWriter("debug_log.log")
            sw.WriteLine(errFileText)
            sw.Close()

            Application.Exit()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the dialog gave a non-empty path and OK was pressed. For example,
    ''' path C:\Games\Foo gives fileName Foo, and the project is created at C:\Games\Foo\Foo.
    ''' </summary>
    Public Function MakeProj() As Boolean
        '------------------------------------------------------------
        'プロジェクトの新規作成
        'ゲームプロジェクトの基本的な構成ファイル・ディレクトリの作成をおこなう
        '------------------------------------------------------------
        MakeProj = False 'エラーデフォルト

        Dim formNewProj As frmNewProject
        Dim fileName As String

        formNewProj = New frmNewProject
        formNewProj.ShowDialog()


        If Not (formNewProj.ProjectPath = String.Empty) And (formNewProj.PushedButton = frmNewProject.Buttons.OK) Then
            ' The form is shown before the project object exists.
            Me.Show() 'プロジェクトインスタンス作成成功したと仮定し、画面を表示

            fileName = IO.Path.GetFileName(formNewProj.ProjectPath)

            EditProjects = New Projects(formNewProj.ProjectPath + "\" + fileName, True, True)
            ChkAudioErr()
            ' Sound data is connected before SetupProject runs.
            EditSoundUI.EditSoundData = EditProjects.SoundDatas
            MakeProj = True
            SetupProject()

        End If
        ' The dialog is disposed whether or not a project was created.
        formNewProj.Dispose()
    End Function


    '------------------------------------------------------------------------------------------
    Private Function ChkAudioErr() As Boolean
        '   オーディオ関連エラーがある場合、それを通知する
        '   引数なし
        '------------------------------------------------------------------------------------------
        If Projects.IsAudioError Then
            ' Only reports the error; project creation continues either way.
            Call ShowAudioError()
        End If

        ' Zero converts to False, so the result is always False, and MakeProj ignores it.
        Return 0
    End Function

    ''' <summary>
    ''' Stores the progress value that ShowWaitDiag copies into lblValue.
    ''' </summary>
    Private Sub GetWaitVal(ByVal val As Integer)
        ival = val
    End Sub

    ''' <summary>
    ''' Stores the message that ShowWaitDiag copies into lblText.
    ''' </summary>
    Private Sub GetWaitMsg(ByVal Msg As String)
        imsg = Msg
    End Sub

    ''' <summary>
    ''' Blocks the calling thread. Every UPDATEPOS_CYCLE milliseconds it repaints the wait dialog
    ''' with Update and copies in the latest imsg and ival. It returns only after WaitDiagClose
    ''' becomes True, then disposes the dialog.
    ''' </summary>
    Private Sub ShowWaitDiag()
        Dim wyd As New frmWaitDiag(PrjWaitInfo)

        wyd.Show()
        While (1)
            wyd.Update()
            wyd.lblText.Text = imsg
            wyd.lblValue.Text = ival
            System.Threading.Thread.Sleep(UPDATEPOS_CYCLE)
            If WaitDiagClose Then
                Exit While
            End If
        End While
        wyd.Dispose()
    End Sub
End Class
