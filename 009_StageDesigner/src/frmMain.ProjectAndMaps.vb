' Lets the user open a stage project and then manage its maps, with each open map as a tab in
' tbcMapTool holding one EditMapControl at Controls(0). SelectedMapTool is the shared pointer to
' the active tab's control. Opening, creating, closing or switching a map re-points it, and
' SetupFormCampus then rebinds every side panel to that map. Only the selected control keeps
' auto-rendering. Keyboard input is routed by KeyProc to whichever editor panel's tab is showing.
' Saving writes every open map and then the project, and closing the form can prompt for that
' save.
Imports RunEng

Imports System.Management
Imports CommonProc

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns None when the dialog is cancelled or loading fails, AppClose when the old-version
    ''' dialog is accepted, and OpenSuccess once the project and its first map are set up.
    ''' </summary>
    Public Function OpenProj() As OpenProjResult
        ' Used only on the old-version path, where it carries AppClose back to the caller.
        Dim flgUpdateVersion As OpenProjResult = OpenProjResult.None
        Dim InputStr As String = ""

        '処理失敗の場合　アプリを閉じるかを表すフラグ
        Dim flgproclose As OpenProjResult = OpenProjResult.None


        Using frmOpenFileDiag As New OpenFileDialog
            With frmOpenFileDiag
                .Title = "プロジェクトを開く"
                .Filter = "プロジェクトファイル(*.prj)|*.prj"
                ' The tutorial check below runs later, so on a first run with an existing tutorial
                ' folder it overrides this starting folder.
                If IO.Directory.Exists(ProjectFolder) Then
                    .InitialDirectory = ProjectFolder
                End If

                If My.Settings.InitialiRun AndAlso System.IO.Directory.Exists(Define.TutorialFilePath) Then
                    .InitialDirectory = Define.TutorialFilePath
                End If
                If .ShowDialog = DialogResult.OK Then
                    MyBase.Show()
                    Activate()


                    WaitInfo.SendEnable = True
                    ' The wait dialog runs on its own background thread, so it keeps showing
                    ' progress while this UI thread is blocked loading the project, and it cannot
                    ' keep the process alive.
                    Dim newThread As New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf ShowWaitDiag))
                    newThread.IsBackground = True

                    '現在書き込み中のプロジェクト名
                    InputStr = .FileName
                    ' InputStr already holds the chosen path, so nothing after this point reads
                    ' from the dialog.
                    .Dispose()

                    If Not InputStr = "" Then
                        ' The value and message callbacks are registered before the thread starts,
                        ' so the wait dialog can poll them from its first update.
                        WaitInfo.SetSendVal = New WaitInfo.SetValue(AddressOf GetWaitVal)
                        WaitInfo.SetSendWaitMsg = New WaitInfo.SetWaitMessage(AddressOf GetWaitMsg)
                        newThread.Start()
                        ' The Projects constructor does the loading and reports the outcome
                        ' through LoadError instead of throwing. Every case other than
                        ' LOADERR_NONE and LOADERR_FILEVER_OLD is treated as a failure.
                        EditProjects = New Projects(InputStr, True, True)
                        ChkAudioErr()
                        If Not EditProjects.LoadError = Projects.LOADERR_NONE And Not EditProjects.LoadError = Projects.LOADERR_FILEVER_OLD Then
                            ' Closes the wait dialog, and waits until its thread has disposed it, before the
                            ' message box is shown.
                            WaitDiagClose = True
                            newThread.Join()
                            'プロジェクトファイルの読み込みに失敗した場合
                            Select Case EditProjects.LoadError
                                ' LOADERR_SOMETHING is reported as invalid data, and LoadError 2
                                ' as a project made by a newer application version. Any other
                                ' failing code closes the project without a message.
                                Case Projects.LOADERR_SOMETHING
                                    MessageBox.Show("データが不正です。正しいファイルを読み込んでください。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Case 2
                                    MessageBox.Show("このプロジェクトは、本アプリケーションの上位バージョンで作成されております。" & vbCrLf & _
                                                    "このファイルを読み込むには、最新のステージデザイナーをご使用ください。", "バージョン違い", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End Select
                            ' The failed project is disposed and None is returned, so the form
                            ' stays as it was before the dialog.
                            EditProjects.Dispose()
                            Return OpenProjResult.None
                        ElseIf EditProjects.LoadError = Projects.LOADERR_FILEVER_OLD Then
                            ' An older file format also closes the wait dialog first. If the
                            ' version dialog is not confirmed with OK, loading carries on with the
                            ' old-format project below.
                            WaitDiagClose = True
                            newThread.Join()
                            Dim VerDiff As New frmVerDiffDiag(IO.Path.GetDirectoryName(InputStr))
                            If VerDiff.ShowDialog = DialogResult.OK Then
                                flgUpdateVersion = OpenProjResult.AppClose
                                Return flgUpdateVersion
                            End If
                        End If
                    End If

                    ' Both object panels are given the same ObjectFileList from the project, so
                    ' they list the same object files.
                    EditObjects.ObjectFileList = EditProjects.ObjectFileList
                    PutObjects.ObjectFileList = EditProjects.ObjectFileList

                    ' SoundDatas is read through the Projects type rather than the loaded
                    ' instance, so the sound editor is bound to a shared list.
                    EditSoundUI.EditSoundData = Projects.SoundDatas

                    EditObjects.UpdateObjectList()
                    PutObjects.UpdateObjectList()
                    '新規データの設定

                    If EditProjects.MapFileList.Count > 0 Then
                        If Not EditProjects.MapFileList.Item(0) Is Nothing Then
                            OpenMap(EditProjects.MapFileList.Item(0).FullFileName, True, False)
                        End If
                    End If

                    ChangeEditObjectTab()
                    SetupProject()
                    flgproclose = OpenProjResult.OpenSuccess


                    ' Turns progress reporting off, signals the wait dialog to close, and drops
                    ' the callbacks so the wait thread no longer calls back into this form.
                    WaitInfo.SendEnable = False
                    WaitDiagClose = True
                    WaitInfo.SetSendVal = Nothing
                    WaitInfo.SetSendWaitMsg = Nothing
                    Me.Show()
                End If
            End With
        End Using
        Return flgproclose
    End Function


#Region "マップ操作"
    ''' <summary>
    ''' Every map tab is built here with exactly one EditMapControl at Controls(0). OpenMap,
    ''' SaveAll, SetMapToolRenderEnable and the tab handlers all cast Controls(0) and rely on that
    ''' layout.
    ''' </summary>
    Public Sub CreateMapTool(ByVal Title As String, Optional ByVal setRenderEnable As Boolean = True)
        Dim NewTab As New TabPage(Title)
        tbcMapTool.TabPages.Add(NewTab)
        NewTab.Controls.Add(New EditMapControl)


        ' The new control becomes SelectedMapTool before SetMapToolRenderEnable runs, so it gains
        ' auto-rendering and every older tab loses it.
        SelectedMapTool = DirectCast(NewTab.Controls(0), EditMapControl)
        SelectedMapTool.RenderEnable = setRenderEnable
        SetMapToolRenderEnable()
        SelectedMapTool.Dock = DockStyle.Fill
        SelectedMapTool.Width = NewTab.Width
        SelectedMapTool.Height = NewTab.Height

        SelectedMapTool.Show()
        NewTab.Show()
        SetLogData("CreateMapTool（frmMain）")
    End Sub


    ''' <summary>
    ''' Only one control auto-renders at a time. This needs SelectedMapTool to be set and every tab
    ''' to hold an EditMapControl at index 0, or the cast or the last assignment fails.
    ''' </summary>
    Public Sub SetMapToolRenderEnable()
        '描画を行えないようにする
        For i As Integer = 0 To tbcMapTool.TabPages.Count - 1
            If Not DirectCast(tbcMapTool.TabPages(i).Controls(0), EditMapControl) Is SelectedMapTool Then
                DirectCast(tbcMapTool.TabPages(i).Controls(0), EditMapControl).AutoRenderEnable = False
            End If
        Next

        SelectedMapTool.AutoRenderEnable = True
    End Sub

    ''' <summary>
    ''' Shows the new-map dialog. On OK it builds a tab, initialises the map with the chosen canvas
    ''' and edit sizes, saves the project, rebinds the panels and then saves everything.
    ''' </summary>
    Public Sub NewMap()

        Using frmNewMapDiag As New frmNewMap
            frmNewMapDiag.refProject = EditProjects
            SetLogData("マップの作成開始")
            If frmNewMapDiag.ShowDialog = DialogResult.OK Then
                Dim NowEditMap As EditMapControl = Nothing
                If tbcMapTool.TabPages.Count > 0 Then
                    NowEditMap = DirectCast(tbcMapTool.TabPages(0).Controls(0), EditMapControl)
                End If

                ' The tab title is the map name with any extension removed, so "stage1.map" gives
                ' the tab "stage1".
                CreateMapTool(IO.Path.GetFileNameWithoutExtension(frmNewMapDiag.MapName))
                SelectedMapTool.NewMap(frmNewMapDiag.MapName,
                                       frmNewMapDiag.CampusSizeX,
                                       frmNewMapDiag.CampusSizeY,
                                       frmNewMapDiag.EditWidth,
                                       frmNewMapDiag.EditHeight,
                                       picCambus,
                                       lShowDevice)
                EditProjects.SaveProject()

                ChangeEditObjectTab()
                SetupFormCampus()
                tolMapEditTools.Enabled = True
                ' CreateMapTool appends the tab, so the last index is the new map, and selecting
                ' it moves the tab control onto it.
                tbcMapTool.SelectedIndex = tbcMapTool.TabPages.Count - 1
                tabMain.Enabled = True
                ' A StartupMapID below 1 counts as unset, and the first map in the project list
                ' becomes the startup map. An ID that is already set is never overwritten.
                If EditProjects.StartupMapID < 1 Then
                    EditProjects.StartupMapID = EditProjects.MapFileList.Item(0).ID
                End If
                SaveAll()
                SetLogData("マップの作成終了")
            Else
                SetLogData("マップの作成をせず")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' A map already open is matched by file name without extension and is not opened again, and
    ''' its tab is not re-selected either. For example, "C:\p\stage1.map" is skipped while any tab's
    ''' EditMap.FileName is "stage1".
    ''' </summary>
    Public Sub OpenMap(ByVal FullFileName As String, Optional ByVal LockEn As Boolean = False, Optional ByVal setRenderEnable As Boolean = True)
        Dim MapName As String = IO.Path.GetFileNameWithoutExtension(FullFileName)
        Dim create As Boolean = True
        Dim cntTab As EditMapControl = Nothing
        For i As Integer = 0 To tbcMapTool.TabPages.Count - 1
            cntTab = DirectCast(tbcMapTool.TabPages(i).Controls(0), EditMapControl)
            If cntTab.EditInterface.EditMap.FileName = MapName Then
                create = False
                Exit For
            End If
        Next
        ' A missing file never opens a tab. The prompt defaults to No, and only Yes removes the
        ' map from the project and refreshes the map list window if that window exists.
        If Not System.IO.File.Exists(FullFileName) Then
            Dim flgDelete As DialogResult = MessageBox.Show("選択されたマップファイルが見つかりません。プロジェクトから除外しますか？", "読み込みエラー", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2)
            If flgDelete = Windows.Forms.DialogResult.Yes Then
                EditProjects.MapFileList.DeleteMap(MapName)
                If Not frmStageMaps Is Nothing Then
                    frmStageMaps.UpdateList()
                End If
            End If
            create = False
        End If
        If create Then
            CreateMapTool(MapName, setRenderEnable)
            ' MouseLock is set before LoadMap, so a locked map cannot take mouse edits while it
            ' loads.
            SelectedMapTool.MouseLock = LockEn
            SelectedMapTool.LoadMap(FullFileName, picCambus, lShowDevice)
            SetupFormCampus()
            ChangeEditObjectTab()
            tolMapEditTools.Enabled = True
            tbcMapTool.SelectedIndex = tbcMapTool.TabPages.Count - 1
            tabMain.Enabled = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Keeps the layer label in step when the active map changes its edit layer from inside the
    ''' control.
    ''' </summary>
    Private Sub SelectedMapTool_ChangedEditLayer(sender As Object, e As EventArgs) Handles SelectedMapTool.ChangedEditLayer
        lblNowEditLayerName.Text = SelectedMapTool.EditInterface.EditLayer.Name
    End Sub

    ''' <summary>
    ''' While flgSaveLock is set nothing is saved and no status message is sent. Otherwise every
    ''' open map is saved first and the project second.
    ''' </summary>
    Public Sub SaveAll()
        If flgSaveLock Then Exit Sub
        For i As Integer = 0 To tbcMapTool.TabPages.Count - 1
            DirectCast(tbcMapTool.TabPages(i).Controls(0), EditMapControl).EditInterface.SaveMap()
        Next
        If Not EditProjects Is Nothing Then
            EditProjects.SaveProject()
            ' After a save, the selected object's EditSaved is reset to False.
            If Not EditObjects.SelectedObject Is Nothing Then
                EditObjects.SelectedObject.EditSaved = False
            End If
        End If
        ' The status text carries the current date and time, so the user can see when the last
        ' save happened.
        SendStatusMessage("保存しました  " & DateAndTime.Now, False)
        SetLogData("保存操作")

    End Sub

    ''' <summary>
    ''' Saves only the active map's data, through EditMap.SaveMap. It does not write the project
    ''' file or the other open tabs.
    ''' </summary>
    Public Sub SaveSelectMap()
        If flgSaveLock Then Exit Sub

        If Not SelectedMapTool Is Nothing Then
            SelectedMapTool.EditInterface.EditMap.SaveMap()
        End If

    End Sub

    ''' <summary>
    ''' Closing is refused while only one tab exists, so at least one map always stays open and
    ''' SelectedMapTool stays valid.
    ''' </summary>
    Private Sub CloseSelectedMap()
        If tbcMapTool.TabPages.Count > 1 Then
            ' Clearing this flag makes tbcMapTool_SelectedIndexChanged ignore the selection change
            ' that removing the tab causes, so the panels are not rebound to a control that is
            ' being torn down.
            flgMapTabChangeEnable = False
            If Not SelectedMapTool Is Nothing Then
                SelectedMapTool.Dispose()
                SelectedMapTool.EditI_FDispose()
            End If
            tbcMapTool.TabPages.Remove(tbcMapTool.SelectedTab)
            ' After removal the tab control has already moved its selection to a remaining tab,
            ' and that tab's control becomes the active one.
            SelectedMapTool = DirectCast(tbcMapTool.SelectedTab.Controls(0), EditMapControl)
            SelectedMapTool.SetupCampus()
            SetMapToolRenderEnable()
            CheckCanClose()
            SetupFormCampus()
            flgMapTabChangeEnable = True
            SetLogData("マップを閉じる（frmMain）")
        End If
        ' Runs whether or not a tab was closed.
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Uses the same more-than-one-tab rule as CloseSelectedMap, so the close button is enabled
    ''' only when a close would succeed.
    ''' </summary>
    Private Sub CheckCanClose()
        If tbcMapTool.TabPages.Count > 1 Then
            btnCloseSelectedMap.Enabled = True
        Else
            btnCloseSelectedMap.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Hands the loaded project to the editors that need it and builds a new map-list window for
    ''' it. The MapSelected handler listens to that window.
    ''' </summary>
    Private Sub SetupProject()
        EditStageDataBase.EditProject = EditProjects
        frmStageMaps = New frmMapList(EditProjects)
        EditObjectInformation.EditProject = EditProjects
        EditObjectEvent.EditProject = EditProjects

    End Sub

    ''' <summary>
    ''' Rebinds every map-dependent panel to SelectedMapTool. Any code that changes SelectedMapTool
    ''' must call this afterwards, and SelectedMapTool must not be Nothing when it runs.
    ''' </summary>
    Private Sub SetupFormCampus()
        LstPutObjectInformation.MapEditInterfaceTool = SelectedMapTool.EditInterface

        ' The layer panel is created once and embedded as a child control (TopLevel False). Later
        ' calls only retarget it to the current map and its edit interface.
        If frmLayerInForm Is Nothing Then
            frmLayerInForm = New frmLayerSelect(EditProjects, SelectedMapTool.EditInterface.EditMap, False)
            frmLayerInForm.EditControl = SelectedMapTool.EditInterface
            frmLayerInForm.TopLevel = False
            frmLayerInForm.Dock = DockStyle.Fill
            tbpLayer.Controls.Add(frmLayerInForm)
            frmLayerInForm.Show()
        Else
            frmLayerInForm.EditMap = SelectedMapTool.EditInterface.EditMap
            frmLayerInForm.EditControl = SelectedMapTool.EditInterface
        End If

        ' Grid colour and visibility come from the form's controls, so every map shows the grid
        ' setting last chosen in the UI.
        SelectedMapTool.EditInterface.GridColor = pnlGridSet.BackColor
        SelectedMapTool.EditInterface.ShowGrid = chkGrid.Checked

        SelectChip.SetInitialize(SelectedMapTool.EditInterface.EditMap, SelectedMapTool.EditInterface.EditLayer)

        lstCameraWork.EditCamera = SelectedMapTool.EditInterface.EditMap.Camera
        If Not SelectedMapTool.EditInterface.EditMap.Camera Is Nothing Then
            cmbZoom.Text = SelectedMapTool.EditInterface.EditMap.Camera.Zoom
        End If

        SetupScreenInfoBar()

        ' The first chip picture becomes the default chip source only when its edit width and
        ' height match the map's. A 32×32 sheet on a 16×16 map is skipped.
        If Projects.ChipPictures.Count > 0 Then
            If Projects.ChipPictures.Item(0).EditWidth = SelectedMapTool.EditInterface.EditMap.EditWidth And _
                Projects.ChipPictures.Item(0).EditHeight = SelectedMapTool.EditInterface.EditMap.EditHeight Then
                SelectChip.ChipSelect.DrawChip = Projects.ChipPictures.Item(0)
            End If
        End If
        lstConnectPoints.EditPoints = SelectedMapTool.EditInterface.EditMap.ConnectPoints
        lstConnectPoints.EditPointManage = SelectedMapTool.EditConnectPointUI

        EditHitLineUI.EditHitLineList = SelectedMapTool.EditInterface.EditMap.HitLines
        EditHitLineUI.EditHitLineManage = SelectedMapTool.EditHitLine

        btnRedo.Enabled = SelectedMapTool.EditInterface.MapEditHistory.CanRedo
        btnUndo.Enabled = SelectedMapTool.EditInterface.MapEditHistory.CanUndo
        lblNowEditLayerName.Text = SelectedMapTool.EditInterface.EditLayer.Name
        ' The map's remembered main and sub chips override that default. When no chip is set, the
        ' matching preview box is cleared.
        If Not SelectedMapTool.MainPutChip Is Nothing Then
            If Not SelectedMapTool.MainPutChip.ChipInfo Is Nothing Then
                SelectChip.ChipSelect.DrawChip = SelectedMapTool.MainPutChip.ChipInfo
                SelectChip.ChipSelect.SetMainSelChip(SelectedMapTool.MainPutChip)
            End If
        Else
            piccMainChip.ShowChipInformation = Nothing
        End If
        If Not SelectedMapTool.SubPutChip Is Nothing Then
            If Not SelectedMapTool.SubPutChip.ChipInfo Is Nothing Then
                ' The sub chip's sheet is assigned only when it differs from the sheet already
                ' chosen for the main chip.
                If Not SelectChip.ChipSelect.DrawChip Is SelectedMapTool.SubPutChip.ChipInfo Then
                    SelectChip.ChipSelect.DrawChip = SelectedMapTool.SubPutChip.ChipInfo
                    SelectChip.ChipSelect.SetSubSelChip(SelectedMapTool.SubPutChip)
                End If
            End If
        Else
            piccSubChip.ShowChipInformation = Nothing
        End If

        EditObjectMotion.SetupForm()
        btnChipWithTraffic.Checked = SelectedMapTool.PutWithTrafficInfoEnable
        mnuShowDebugWindow.Checked = ShowDebugWindow
        mnuDebugMsgEn.Checked = SendDebugMsgEnable
        ChangeEditMode()
        CheckCanClose()
        ' The draw timer is started only once a map is bound, so its ticks always have a selected
        ' map.
        tmrDraw.Enabled = True

        SetLogData("マップフォームセットアップ(frmMain)")
    End Sub

    ''' <summary>
    ''' Canvas requests are turned off while the active map is switched and the panels are rebound,
    ''' and turned back on afterwards. The whole switch is skipped while flgMapTabChangeEnable is
    ''' False.
    ''' </summary>
    Private Sub tbcMapTool_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcMapTool.SelectedIndexChanged
        If flgMapTabChangeEnable Then
            If Not picCambus Is Nothing Then
                picCambus.SendRequestEnable = False
            End If
            If Not tbcMapTool.SelectedTab Is Nothing Then
                ' A tab with no controls is skipped, so the cast of Controls(0) is never tried on
                ' an empty tab.
                If tbcMapTool.SelectedTab.Controls.Count > 0 Then
                    SelectedMapTool = DirectCast(tbcMapTool.SelectedTab.Controls(0), EditMapControl)
                    SelectedMapTool.SetupCampus()
                    SetupFormCampus()
                    SetMapToolRenderEnable()
                End If
            End If
            If Not picCambus Is Nothing Then
                picCambus.SendRequestEnable = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the project's shared display size. A 640 by 480 display gives "画面サイズ：640×480".
    ''' </summary>
    Public Sub SetupScreenInfoBar()
        lblCameraInfo.Text = "画面サイズ：" & Projects.DisplaySizeWidth & "×" & _
                            Projects.DisplaySizeHeight
    End Sub

    Private Sub SelectedMapTool_RenderInitializeRequest(sender As Object, e As EventArgs) Handles SelectedMapTool.RenderInitializeRequest
    End Sub

    ''' <summary>
    ''' Timers are stopped and auto-rendering is turned off before logging ends, so no tick or
    ''' redraw runs against the closing form.
    ''' </summary>
    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        tmrDraw.Stop()
        tmrDraw.Enabled = False
        getPosMsgTimer.Stop()
        getPosMsgTimer.Enabled = False

        If Not SelectedMapTool Is Nothing Then
            SelectedMapTool.AutoRenderEnable = False
        End If
        EndLogging()
    End Sub

    ''' <summary>
    ''' Prompts only when flgEditStarted is set. Yes saves everything and No exits without saving.
    ''' Cancel keeps the form open and skips the settings save and the log entry.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If flgEditStarted Then
            Select Case MessageBox.Show("プロジェクトが変更されている可能性があります。" & vbCrLf & _
                                        "保存して終了しますか？", _
                                        "終了確認", _
                                        MessageBoxButtons.YesNoCancel, _
                                        MessageBoxIcon.Question, _
                                        MessageBoxDefaultButton.Button1)

                Case Windows.Forms.DialogResult.Yes
                    SaveAll()
                Case Windows.Forms.DialogResult.No
                Case Windows.Forms.DialogResult.Cancel
                    e.Cancel = True
            End Select
            If Not e.Cancel = True Then
                SetLogData("アプリケーションの終了")
                SaveSettings()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows a modeless dialog that lists the undo history of the active map. Each call builds a
    ''' new dialog and list.
    ''' </summary>
    Private Sub btnEditHistory_Click(sender As Object, e As EventArgs)
        If Not SelectedMapTool Is Nothing Then
            frmHistoryDiag = New frmSetDiag
            lstHistory = New EditHistory
            lstHistory.Histories = SelectedMapTool.EditInterface.MapEditHistory
            lstHistory.Dock = DockStyle.Fill
            frmHistoryDiag.pnlFrame.Controls.Add(lstHistory)
            lstHistory.UpdateList()
            frmHistoryDiag.Show()
        End If
    End Sub

    ''' <summary>
    ''' An empty or non-numeric value makes CInt throw, and the catch leaves the previous guide
    ''' width in place. "16" sets 16, while "" changes nothing. The same catch covers a missing
    ''' SelectedMapTool.
    ''' </summary>
    Private Sub txtPutObjectGridWidth_TextChanged(sender As Object, e As EventArgs) Handles txtPutObjectGridWidth.TextChanged
        Try
            SelectedMapTool.GuideGridWidth = CInt(txtPutObjectGridWidth.Text)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same rule as the width box: text that fails to convert leaves the previous guide height
    ''' unchanged.
    ''' </summary>
    Private Sub txtPutObjectGridHeight_TextChanged(sender As Object, e As EventArgs) Handles txtPutObjectGridHeight.TextChanged
        Try
            SelectedMapTool.GuideGridHeight = CInt(txtPutObjectGridHeight.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A map picked in the map-list window opens unlocked with rendering on. A map that is already
    ''' open is left as it is by OpenMap.
    ''' </summary>
    Private Sub MapSelected(sender As Object, e As SelectMapEventArgs) Handles frmStageMaps.SelectedMap
        If Not e.SelectedMap Is Nothing Then
            OpenMap(e.SelectedMap.FullFileName, False, True)
        End If
    End Sub

    Private Sub mnuMapGroupLayer_Click(sender As Object, e As EventArgs) Handles mnuMapGroupLayer.Click
        SetMapGroupLayer()
    End Sub

    ''' <summary>
    ''' The map-group order dialog is modal and has Cancel disabled, so it can only be closed by
    ''' confirming.
    ''' </summary>
    Private Sub SetMapGroupLayer()
        Dim editMapGroupRank As New EditMapGroupRank

        editMapGroupRank.EditMapGroup = EditProjects.MapGroups

        editMapGroupRank.EditProject = EditProjects
        Dim EditDiag As New frmStandardDiag(editMapGroupRank)
        EditDiag.Information = "表示順を設定してください。"
        EditDiag.Text = "マップグループの設定"
        EditDiag.Cancel_Button.Enabled = False
        SetLogData("マップグループ設定ダイアログ表示(frmMain)")
        EditDiag.ShowDialog()
        SetLogData("マップグループ設定ダイアログ表示終了(frmMain)")
        EditDiag.Dispose()
    End Sub

    ''' <summary>
    ''' The chosen colour goes to the active map, to the panel's BackColor and to the saved
    ''' settings. SetupFormCampus reads the panel colour later, so maps opened afterwards use it
    ''' too.
    ''' </summary>
    Private Sub pnlGridSet_Click(sender As Object, e As EventArgs) Handles pnlGridSet.Click
        If Not SelectedMapTool Is Nothing Then
            Dim colorDiag As New ColorDialog
            If colorDiag.ShowDialog = DialogResult.OK Then
                SelectedMapTool.EditInterface.GridColor = colorDiag.Color
                pnlGridSet.BackColor = colorDiag.Color
                My.Settings.GridColor = colorDiag.Color
            End If
            colorDiag.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The layer is added only when the project has at least one map. It goes to the active map
    ''' under the typed name.
    ''' </summary>
    Public Sub AddLayer()
        Dim inputDiag As New frmInputDiag
        inputDiag.Text = "レイヤー名称の設定"
        inputDiag.lblInfo.Text = "レイヤーの名称を設定してください。"

        If inputDiag.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If EditProjects.MapFileList.Count > 0 Then
                SelectedMapTool.EditInterface.EditMap.LayerAdd(inputDiag.txtInput.Text)
            End If

        End If
        inputDiag.Dispose()
    End Sub

    Private Sub chkGrid_CheckedChanged(sender As Object, e As EventArgs) Handles chkGrid.CheckedChanged
        If Not SelectedMapTool Is Nothing Then
            SelectedMapTool.EditInterface.ShowGrid = chkGrid.Checked
        End If
    End Sub

    ''' <summary>
    ''' Global keys are checked first: the save key saves only with Ctrl, and the run key starts the
    ''' game. The key is still passed on afterwards to the panel of whichever tab is showing.
    ''' </summary>
    Private Sub KeyProc(ByVal keyCode As Keys, ByVal flgCtrl As Boolean, ByVal flgAlt As Boolean, ByVal flgShift As Boolean)
        Select Case keyCode
            Case EditInformation.KeyC_Save.KeyInfo
                If flgCtrl Then
                    SaveAll()
                End If
            Case EditInformation.Key_Run.KeyInfo
                PlayGame()

        End Select

        With tbcEditField
            If .SelectedTab Is tbpObject Then
                ' On the object tab, the object list always gets the key first, and then the
                ' editor of the selected sub-tab gets it.
                With tbcObjectSet
                    EditObjects.SetKey(keyCode, flgAlt, flgCtrl)
                    If .SelectedTab Is tbpObjectEvent Then
                        EditObjectEvent.SetKeyDn(keyCode, flgCtrl, flgShift)
                    ElseIf .SelectedTab Is tbpHitRect Then
                        EditObjHitRectangle.SetKey(keyCode)
                    ElseIf .SelectedTab Is tbpObjectMotion Then
                        EditObjectMotion.SetKey(keyCode, flgAlt, flgCtrl, flgShift)
                    ElseIf .SelectedTab Is tbpObjectAnimation Then
                        EditAnimationUI.SetKey(keyCode, flgAlt, flgCtrl)
                    End If
                End With
            ElseIf .SelectedTab Is tbpResource Then
                With tbcEditResource
                    If .SelectedTab Is tbpCommonDB Then
                        EditStageDataBase.SetKey(keyCode, flgAlt, flgCtrl)
                    ElseIf .SelectedTab Is tbpKeys Then
                        EditKeyButton.SetKey(keyCode, flgAlt, flgCtrl)
                    ElseIf .SelectedTab Is tbpSounds Then
                        EditSoundUI.SetKey(keyCode, flgAlt, flgCtrl)
                    ElseIf .SelectedTab Is tbpPictureResource Then
                        EditPictureUI.SetKey(keyCode, flgAlt, flgCtrl)
                    ElseIf .SelectedTab Is tbpMapChipResource Then
                        EditCommonChipUI.SetKey(keyCode, flgAlt, flgCtrl)
                    End If
                End With
            ElseIf .SelectedTab Is tbpStage Then
                ' On the stage tab, the map control gets the key only when the placed-object list
                ' does not have focus, so typing in that list does not edit the map.
                If Not SelectedMapTool Is Nothing Then
                    If Not LstPutObjectInformation.IsFocusing Then
                        SelectedMapTool.SetKey_Dn(keyCode, flgAlt, flgCtrl)
                    End If
                End If
                Select Case keyCode
                    Case EditInformation.KeyC_Undo.KeyInfo
                        ' The undo key is matched on the key code alone, without checking the
                        ' modifier flags. Any exception from undo or rendering is swallowed, so a
                        ' failed undo leaves the map as it was.
                        Try
                            SelectedMapTool.EditInterface.MapEditHistory.UndoOneStep()
                            SelectedMapTool.Render()
                        Catch
                        End Try
                End Select
                If tabMain.SelectedTab Is tbcPutObject Then
                    If tabObjTools.SelectedTab Is tbpPutObjEdit Then
                        LstPutObjectInformation.SetKey(keyCode)
                    End If
                ElseIf tabMain.SelectedTab Is tbpConnectPoint Then
                    lstConnectPoints.SetKey(keyCode, flgAlt, flgCtrl)
                ElseIf tabMain.SelectedTab Is tbpLayer Then
                    frmLayerInForm.SetKey(keyCode, flgAlt, flgCtrl)
                ElseIf tabMain.SelectedTab Is tbcCameraWork Then
                    lstCameraWork.SetKey(keyCode, flgAlt, flgCtrl)
                    ' The camera tab also sends the key to the map control. This SetKey takes Ctrl
                    ' before Alt, while SetKey_Dn above takes Alt before Ctrl, so each call must
                    ' keep its own argument order.
                    SelectedMapTool.SetKey(keyCode, flgCtrl, flgAlt, flgShift)
                End If

            End If
        End With

    End Sub

    Private Sub frmMain_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' SuppressKeyPress is left False, so the KeyPress event still follows and focused text
        ' boxes still receive their characters.
        e.SuppressKeyPress = False
        KeyProc(e.KeyCode, e.Control, e.Alt, e.Shift)
    End Sub

    ''' <summary>
    ''' Key releases go only to the panels that track held keys: object events, hit rectangles and
    ''' the map control on the stage tab.
    ''' </summary>
    Private Sub frmMain_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        With tbcEditField
            If .SelectedTab Is tbpObject Then
                With tbcObjectSet
                    If .SelectedTab Is tbpObjectEvent Then
                        EditObjectEvent.SetKeyUp(e.KeyCode, e.Control)
                    ElseIf .SelectedTab Is tbpHitRect Then
                        EditObjHitRectangle.UpKey(e.KeyCode)
                    End If
                End With
            ElseIf .SelectedTab Is tbpStage Then
                If Not SelectedMapTool Is Nothing Then
                    SelectedMapTool.SetKey_Up(e.KeyCode, e.Alt, e.Control)
                End If
            End If
        End With
    End Sub

    Private Sub tabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged
        ChangeEditMode()
    End Sub

    ''' <summary>
    ''' Each tool control is first disabled, chip multi-select is cleared and the edit buffer is
    ''' emptied. Then only the tools of the current tab are enabled and the matching edit mode is
    ''' set. Tabs not listed leave MapEditMode unchanged.
    ''' </summary>
    Public Sub ChangeEditMode()
        If SelectedMapTool Is Nothing Then Exit Sub
        btnGroup.Enabled = False
        rdoEditPen.Enabled = False
        rdoEditRect.Enabled = False
        rdoEditCopy.Enabled = False
        rdoEditMove.Enabled = False
        rdoFill.Enabled = False
        btnReplaceChip.Enabled = False
        rdoEditPutChip.Enabled = False
        rdoEditPutThroughInfo.Enabled = False
        btnChipWithTraffic.Enabled = False
        SelectChip.ChipSelect.MultiSelect = False
        If Not lShowDevice Is Nothing Then
            lShowDevice.EditBufferClear()
        End If
        If tabMain.SelectedTab Is tbcChip Then
            rdoEditPutChip.Enabled = True
            rdoEditPutThroughInfo.Enabled = True
            ' On the chip tab, an unchecked put-chip option means traffic-info placement.
            ' Otherwise the checked drawing radio picks the mode, and only pen mode turns on
            ' multi-select.
            If rdoEditPutChip.Checked = False Then
                SelectedMapTool.MapEditMode = EditMapControl.EditMode.TrafficInfoPut
            Else
                If rdoEditPen.Checked Then
                    SelectedMapTool.MapEditMode = EditMapControl.EditMode.ChipPut_Pen
                    SelectChip.ChipSelect.MultiSelect = True
                ElseIf rdoEditRect.Checked Then
                    SelectedMapTool.MapEditMode = EditMapControl.EditMode.ChipPut_Rect
                ElseIf rdoEditCopy.Checked Then
                    SelectedMapTool.MapEditMode = EditMapControl.EditMode.ChipPut_Select
                ElseIf rdoEditMove.Checked Then
                    SelectedMapTool.MapEditMode = EditMapControl.EditMode.ChipPut_Move
                ElseIf rdoFill.Checked Then
                    SelectedMapTool.MapEditMode = EditMapControl.EditMode.ChipPut_Fill
                End If
                rdoEditPen.Enabled = True
                rdoEditRect.Enabled = True
                rdoEditCopy.Enabled = True
                rdoEditMove.Enabled = True
                rdoFill.Enabled = True
                btnReplaceChip.Enabled = True
                btnChipWithTraffic.Enabled = True
            End If
            SelectChip.Render()
        ElseIf tabMain.SelectedTab Is tbcPutObject Then
            If btnMoveOnly.Checked Then
                SelectedMapTool.MapEditMode = EditMapControl.EditMode.ObjectMoveOnly
            Else
                SelectedMapTool.MapEditMode = EditMapControl.EditMode.ObjectPutandMove
            End If
            SelectedMapTool.PutGridGuiderObj = btnPutObjectGrid.Checked
            btnGroup.Enabled = True
        ElseIf tabMain.SelectedTab Is tbcCameraWork Then
            SelectedMapTool.MapEditMode = EditMapControl.EditMode.CameraPut
        ElseIf tabMain.SelectedTab Is tbpConnectPoint Then
            SelectedMapTool.MapEditMode = EditMapControl.EditMode.ConnectPoint
        ElseIf tabMain.SelectedTab Is tbpHitLine Then
            SelectedMapTool.MapEditMode = EditMapControl.EditMode.HitLine_Move
        End If
    End Sub

    ''' <summary>
    ''' The button's checked state is flipped here by the handler, and the mode is switched right
    ''' away without a full ChangeEditMode pass.
    ''' </summary>
    Private Sub btnMoveOnly_Click(sender As Object, e As EventArgs) Handles btnMoveOnly.Click
        btnMoveOnly.Checked = Not btnMoveOnly.Checked
        If btnMoveOnly.Checked Then
            SelectedMapTool.MapEditMode = EditMapControl.EditMode.ObjectMoveOnly
        Else
            SelectedMapTool.MapEditMode = EditMapControl.EditMode.ObjectPutandMove
        End If
    End Sub

    Private Sub btnReloadPutObjList_Click(sender As Object, e As EventArgs) Handles btnReloadPutObjList.Click
        PutObjects.UpdateObjectList()
    End Sub

    ''' <summary>
    ''' The selected camera work goes both to the value editor and to the map control, so the two
    ''' show the same route.
    ''' </summary>
    Private Sub CameraRoute_SelectedCameraWorkChanged(sender As Object, e As EventArgs) Handles lstCameraWork.SelectedCameraWorkChanged
        EditCameraValue.EditCameraWork = lstCameraWork.SelectedMapCamera
        SelectedMapTool.SetCameraRoute = lstCameraWork.SelectedMapCamera
    End Sub

    Private Sub EditCameraValue_SetValue(sender As Object, e As EventArgs) Handles EditCameraValue.SetValue
        lstCameraWork.UpdateWorkList()
    End Sub

    ''' <summary>
    ''' Route editing is entered only when a route item is selected. It switches the map to route
    ''' mode and disables the map tools, main tools and main menu while the route is edited.
    ''' </summary>
    Private Sub CameraRoute_StartRouteEdit(sender As Object, e As EventArgs) Handles lstCameraWork.StartRouteEdit
        If Not lstCameraWork.SelectedRouteItem Is Nothing Then
            SelectedMapTool.MapEditMode = EditMapControl.EditMode.CameraRotue
            SelectedMapTool.SetupRouteEditFromCamera(lstCameraWork.SelectedRouteItem)
            tolMapEditTools.Enabled = False
            tolMainTools.Enabled = False
            mnuMain.Enabled = False
        End If
    End Sub


End Class
