' Lets the user manage a project's event blocks: create, rename, delete, import from and export to
' .blk files, and list where a block is used. Selecting or creating a block passes that block's
' own EventList object to the embedded EditEventUI editor through SetupEvent, so the editor works
' on the list held in the project's EventBlocks collection. Before a block can be deleted,
' FindReference must report no map object event that points at it. Saving writes the whole project
' through SaveProject, and creating or deleting a block raises UpdateListRequest for listeners.
Imports RunEng

Public Class frmEditEventBlock
    ''' <summary>
    ''' Raised only after a block is created or deleted; renaming and importing refresh
    ''' lstEventBlocks without raising it.
    ''' </summary>
    Public Event UpdateListRequest(ByVal sender As Object, ByVal e As System.EventArgs)

    '編集中のイベント (保存時などに必要)
    Dim EditEventList As EventList
    '編集中のイベントのファイル名
    Dim EditFullFileName As String
    ''' <summary>
    ''' Set once in the constructor; every block operation and the reference search read this
    ''' project's EventBlocks and ObjectFileList.
    ''' </summary>
    Dim lEditProject As Projects

    ''' <summary>
    ''' Used only by the import dialog; export builds the .blk name itself.
    ''' </summary>
    Const FILTER_EVENTBLOCK As String = "イベントブロックファイル(*.blk) |*.blk"

    Public Sub New(ByVal setProject As Projects)
        MyBase.New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' The StageEvent_RaiseEvent type is added to the tree's hidden list before UpdateList, so
        ' the rebuilt parts tree leaves that event type out while editing blocks.
        EditEventUI.treEventParts.HideEventTypeNameList.Add(GetType(StageEvent_RaiseEvent).Name)
        EditEventUI.treEventParts.UpdateList()

        lEditProject = setProject
        EditEventUI.EditProject = setProject
        ' The list control gets the project's collection itself, so blocks added to
        ' lEditProject.EventBlocks show up once UpdateList is called.
        lstEventBlocks.ReferenceBlocks = lEditProject.EventBlocks
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        CreateEventBlock()
    End Sub


    Private Sub CreateEventBlock()
        Using DlgInput As New frmInputDiag
            DlgInput.Text = "作成するイベントブロックの名称"
            DlgInput.lblInfo.Text = "作成するイベントブロックの名称を入力してください。"
            If DlgInput.ShowDialog() = Windows.Forms.DialogResult.OK Then
                EditEventList = New EventList
                Dim NewEvent As New EventStartList.EventStartListItem(True, -1)
                ' SetupEvent runs on the same EditEventList instance that is then stored in the
                ' new block, so the editor is already showing the new block's list.
                SetupEvent(EditEventList)
                NewEvent.Events = EditEventList
                NewEvent.Name = DlgInput.txtInput.Text 'ユーザー設定のイベント名称
                NewEvent.StringTag = CommonProc.CreateStrTag.CreateStringTag()
                lEditProject.EventBlocks.Add(NewEvent)
                ' The new block is not selected in the list, so the name label is set here by
                ' hand.
                lstEventBlocks.UpdateList()
                lblShowEditEventBlockName.Text = NewEvent.Name

                RaiseEvent UpdateListRequest(Me, New EventArgs())
            End If
        End Using
    End Sub

    ''' <summary>
    ''' イベントを編集できるようにセットアップします。
    ''' </summary>
    ''' <param name="setEventList"></param>
    ''' <remarks></remarks>
    Private Sub SetupEvent(ByVal setEventList As EventList)
        ' Sets both the form field and the editor, then re-enables the editor, which the delete
        ' handler leaves disabled.
        EditEventList = setEventList
        EditEventUI.EditEventList = setEventList
        EditEventUI.Enabled = True
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Saves the whole project, blocks included; this form writes no separate file per block.
        lEditProject.SaveProject()
    End Sub

    Private Sub lstEventBlocks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEventBlocks.SelectedIndexChanged
        ' When nothing is selected, the editor keeps whatever list it was showing.
        If lstEventBlocks.SelectedEventBlock Is Nothing Then Exit Sub
        '
        lblShowEditEventBlockName.Text = lstEventBlocks.SelectedEventBlock.Name
        SetupEvent(lstEventBlocks.SelectedEventBlock.Events)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnDelete.Click
        '選択状況をチェックする。
        If lstEventBlocks.SelectedEventBlock Is Nothing Then Exit Sub

        '参照しているイベントがあるかをチェックする。
        Dim RefList As List(Of EventBlockFindResult) = FindReference()
        ' References are checked before the confirmation prompt, so the user is never asked to
        ' confirm a deletion that would be refused.
        If RefList.Count > 0 Then
            MessageBox.Show("このイベントブロックは使用されているため、削除できません。", _
                            "削除失敗", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        '本当に削除していいですか？
        If MessageBox.Show("選択されているイベントブロックを削除してもいいですか？", _
                           "", _
                           MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Information, _
                           MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
            ' Button2 makes No the default, so pressing Enter keeps the block; any answer other
            ' than Yes ends here.
            Exit Sub '削除しない。
        End If

        '削除
        lstEventBlocks.SelectedItemDelete()
        ' The editor may still hold the deleted block's list, so it stays disabled until a block
        ' is selected or created.
        EditEventUI.Enabled = False
        RaiseEvent UpdateListRequest(Me, New EventArgs())
    End Sub

    Private Sub mnuAddEventCommandFromFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAddEventCommandFromFile.Click
        Using DlgOpen As New OpenFileDialog
            DlgOpen.Filter = FILTER_EVENTBLOCK
            DlgOpen.Title = "イベントブロックの入力"
            '
            If DlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Checked again before import, in case the file is gone by the time the dialog
                ' closes.
                If Not IO.File.Exists(DlgOpen.FileName) Then
                    MessageBox.Show("読み込みに失敗しました。指定されたファイルが見つかりません。", _
                                    "エラー", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If


                ' The user's ConflictModeIs and SameNameModeIs choices from this dialog are passed
                ' to EventBlockIO.
                Using DlgConflictMode As New frmSetConflictMode_ObjIO("イベントブロック", False)
                    '読み込み方法をユーザーに選択させる
                    If DlgConflictMode.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        '
                        Dim EventBlockIO As New EventBlockIO(lEditProject, True, _
                                                             DlgConflictMode.ConflictModeIs, _
                                                             DlgConflictMode.SameNameModeIs)
                        Dim NewEventBlok As EventStartList.EventStartListItem = Nothing
                        Dim result As Boolean
                        ' StartImport and EndImport bracket the single ImportBlock call.
                        EventBlockIO.StartImport()
                        result = EventBlockIO.ImportBlock(NewEventBlok, DlgOpen.FileName, Nothing)
                        EventBlockIO.EndImport()
                        ' Success needs both a True result and a block handed back in
                        ' NewEventBlok; otherwise nothing is shown and the list is not refreshed.
                        If result And Not NewEventBlok Is Nothing Then
                            MessageBox.Show("読み込みが完了しました。", "完了", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                            lstEventBlocks.UpdateList()
                        End If
                    End If
                End Using
            End If
        End Using

    End Sub

    Private Sub mnuExportEventBlockToFile_Click(sender As System.Object, e As System.EventArgs) Handles mnuExportEventBlockToFile.Click
        '選択状況をチェック
        If lstEventBlocks.SelectedEventBlock Is Nothing Then Exit Sub

        '
        Using DlgFolderDiag As New FolderBrowserDialog()
            If DlgFolderDiag.ShowDialog() <> DialogResult.OK Then Exit Sub
            '
            If DlgFolderDiag.SelectedPath = "" Then
                MessageBox.Show("出力は実行されませんでした。ファイル名を設定してください。", _
                                "エラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Export always uses the Check modes; the user picks no conflict handling here.
            Dim EventBlockIO As New EventBlockIO(lEditProject, True, ConflictMode.Check, SameNameMode.Check)

            ' The file goes into the chosen folder, named after the block; for example folder out
            ' and block Boss give out\Boss.blk.
            Dim FilePath As String = DlgFolderDiag.SelectedPath & "\" & lstEventBlocks.SelectedEventBlock.Name & ".blk"
            Dim result As Boolean = EventBlockIO.ExportBlock(lstEventBlocks.SelectedEventBlock, FilePath)
            If result Then
                MessageBox.Show("ファイルは正しく出力されました。" & ControlChars.CrLf & _
                                "ファイル名：" & System.IO.Path.GetFileName(FilePath) & ControlChars.CrLf & _
                                "※出力されたファイルの名前は変更しないでください。", _
                                "出力成功", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("ファイルの出力に失敗しました。", "エラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Using
    End Sub

    Private Sub btnEditEventBlockName_Click(sender As System.Object, e As System.EventArgs) Handles btnEditEventBlockName.Click
        If lstEventBlocks.SelectedEventBlock Is Nothing Then Exit Sub
        '
        Using DlgInput As New frmInputDiag()
            DlgInput.lblInfo.Text = "設定する名称を入力してください。"
            DlgInput.Text = "イベントブロック名称変更"
            If DlgInput.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Empty input leaves the current name unchanged.
                If DlgInput.txtInput.Text = "" Then Exit Sub
                lstEventBlocks.SelectedEventBlock.Name = DlgInput.txtInput.Text
                lstEventBlocks.UpdateList()
            End If
        End Using
    End Sub

    Private Sub frmEditEventBlock_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyDown forwards the Shift state, but KeyUp below passes only the key and Control.
        EditEventUI.SetKeyDn(e.KeyCode, e.Control, e.Shift)
    End Sub

    Private Sub frmEditEventBlock_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        EditEventUI.SetKeyUp(e.KeyCode, e.Control)
    End Sub

    Private Sub btnFindReference_Click(sender As System.Object, e As System.EventArgs) Handles btnFindReference.Click
        If lstEventBlocks.SelectedEventBlock Is Nothing Then Exit Sub
        '
        Dim FindResult As List(Of EventBlockFindResult) = FindReference()

        If FindResult.Count > 0 Then
            ' The dialog is modal and is disposed once it closes.
            Dim ReferenceDialog As New frmFindReference(FindResult)
            ReferenceDialog.ShowDialog()
            ReferenceDialog.Dispose()
        Else
            MessageBox.Show("イベントブロックは使用されていません。", _
                            "検索結果", MessageBoxButtons.OK)
        End If

    End Sub

    ''' <summary>
    ''' Looks only at map objects in ObjectFileList: for each object's EventStartInformation entry,
    ''' it scans the top-level items of that entry's event list. Other event blocks are not
    ''' searched. One result is added per matching item, so an entry that uses the block twice gives
    ''' two results.
    ''' </summary>
    Private Function FindReference() As List(Of EventBlockFindResult)
        '選択状況をチェックする。
        Dim FindBlock As EventStartList.EventStartListItem = lstEventBlocks.SelectedEventBlock
        '
        Dim FindResult As New List(Of EventBlockFindResult)
        ' With no selection the result is empty, which callers would read as unused; both callers
        ' check the selection first.
        If FindBlock Is Nothing Then Return FindResult
        '参照しているイベントがあるかをチェックする。
        For Each curObj As MapObjects In lEditProject.ObjectFileList
            For Each curStartReg As EventStartList.EventStartListItem In curObj.EventStartInformation
                If curStartReg Is Nothing Then Continue For
                '
                Dim findEventList As EventList = curStartReg.Events
                If findEventList Is Nothing Then Continue For
                '
                For Each CurEvent As EventList.EventListItem In findEventList
                    '見つかった場合追加する。
                    If Not CurEvent Is Nothing Then
                        ' Only items whose EventID is -1 are compared; for example, with block ID
                        ' 5, an item with EventID -1 and InsideEventBlockID 5 counts, while one
                        ' with EventID 3 and InsideEventBlockID 5 does not.
                        If CurEvent.EventID = -1 AndAlso CurEvent.InsideEventBlockID = FindBlock.ID Then
                            Dim FindItem As New EventBlockFindResult(curObj, curStartReg)
                            FindResult.Add(FindItem)
                        End If
                    End If
                Next
            Next
        Next
        '
        Return FindResult
    End Function

End Class
