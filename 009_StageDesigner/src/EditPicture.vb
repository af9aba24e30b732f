' A Windows Forms control that manages a project's picture resources: it copies image files into
' the picture folder, replaces or deletes them, previews the selected one, lists the object
' animations and map chips that use it, and opens it in an external image editor. Every action
' works on the item selected in PictureListUI, and UpdatePicture refreshes the preview after each
' change. SaveRequest is raised after a picture is added to or removed from the list so the host
' can save the project. Deleting runs both reference searches first and refuses while anything
' still uses the picture. Editing releases the preview, starts the editor process, and EndDrawTool
' runs when that process exits to reload the picture and reset the chips that use it.
Imports RunEng
Public Class EditPicture
    Implements System.ComponentModel.INotifyPropertyChanged
    ''' <summary>
    ''' The project whose ObjectFileList SearchReferenceObjectItem walks, so it has to be set
    ''' through EditProject before a delete or a find is started.
    ''' </summary>
    Private lEditProject As RunEng.Projects

    ''' <summary>
    ''' Wait dialog shown while the external editor runs; StartEditPicture creates it and
    ''' EndDrawTool disposes it.
    ''' </summary>
    Private lWaitPictAppDiag As WaitPictApp

    ''' <summary>
    ''' Raised only after the editor process has started successfully.
    ''' </summary>
    Public Event BeginDrawEditTool(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised after the editor has exited and the picture and its chips have been reloaded.
    ''' </summary>
    Public Event EndDrawEditTool(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised after AddPictureResource registers a new picture and after DeletePicture removes one
    ''' from the list.
    ''' </summary>
    Public Event SaveRequest(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Carries a status hint for the button under the mouse; the MouseLeave handlers send the idle
    ''' text "操作待ち".
    ''' </summary>
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    ''' <summary>
    ''' Stays False until Load, and selects whether the split properties use the real containers or
    ''' the buffers below.
    ''' </summary>
    Private isLoaded As Boolean = False
    ''' <summary>
    ''' Splitter distance requested before Load; -1 means nothing is pending, and Load only applies
    ''' values greater than zero.
    ''' </summary>
    Private bufSplitDist_Main As Integer = -1
    Private bufSplitDist_RightPain As Integer = -1

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' isLoaded is set first so that the property setters take the live-container branch instead of
    ''' buffering the value again.
    ''' </summary>
    Private Sub EditPicture_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        isLoaded = True
        If bufSplitDist_Main > 0 Then SplitDistance_Main = bufSplitDist_Main
        If bufSplitDist_RightPain > 0 Then SplitDistance_RightPain = bufSplitDist_RightPain
    End Sub

    ''' <summary>
    ''' Before Load the getter returns the buffered request, or -1 if none was made; after Load it
    ''' reads the container directly.
    ''' </summary>
    Public Property SplitDistance_Main() As Integer
        Get
            If isLoaded Then Return MainSplitContainer.SplitterDistance
            Return bufSplitDist_Main
        End Get
        Set(ByVal value As Integer)

            If isLoaded Then
                ' A value that fails the check is dropped without error and without
                ' PropertyChanged, so the splitter keeps its current position.
                If ChkSplitContainer.CheckIsSplitChangePossibility(MainSplitContainer, value) = ChkSplitContainer.CheckResult.Successful Then
                    MainSplitContainer.SplitterDistance = value
                    ' The buffer is cleared once a value is applied, so a later Load cannot
                    ' reapply a stale distance.
                    bufSplitDist_Main = -1
                    RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SplitDistance_Main"))
                End If
            Else
                ' Before Load only the last value set is kept; earlier requests are overwritten.
                bufSplitDist_Main = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Same buffering and checking as SplitDistance_Main, applied to RightSplitContainer.
    ''' </summary>
    Public Property SplitDistance_RightPain() As Integer
        Get
            If isLoaded Then Return RightSplitContainer.SplitterDistance
            Return bufSplitDist_RightPain

        End Get
        Set(ByVal value As Integer)
            If isLoaded Then
                If ChkSplitContainer.CheckIsSplitChangePossibility(RightSplitContainer, value) = ChkSplitContainer.CheckResult.Successful Then
                    RightSplitContainer.SplitterDistance = value
                    bufSplitDist_RightPain = -1
                    RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SplitDistance_RightPain"))
                End If
            Else
                bufSplitDist_RightPain = value
            End If

        End Set
    End Property


    ''' <summary>
    ''' 現在作業対象としているプロジェクトを設定、取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EditProject() As RunEng.Projects
        Get
            Return lEditProject
        End Get
        Set(ByVal value As RunEng.Projects)
            ' Plain assignment; no event is raised and nothing is refreshed when the project
            ' changes.
            lEditProject = value
        End Set
    End Property

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        tolPicture.Visible = True
        ' The help button is pointed at the picture-editing help file when the control is created.
        HelpBtn_EditPicture.OpenHelpFileName = Define.HelpFile_Picture
        ' InitializeComponentの後に初期化を追加します。

    End Sub

    ''' <summary>
    ''' 引数で指定したリソースを参照するオブジェクトアニメーションを検索します。
    ''' </summary>
    ''' <param name="ResourceID">検索するリソースのID</param>
    ''' <param name="findItem">検索した結果見つかったアイテムを追加するリスト</param>
    ''' <remarks></remarks>
    Private Sub SearchReferenceObjectItem(ByVal ResourceID As Integer, _
                        ByRef findItem As CounterList(Of FindPictureListItem))

        ' Each animation whose PictureID matches adds its own entry tagged with the owning
        ' MapObjects, so an object file with two matching animations shows twice; findItem is only
        ' appended to and must not be Nothing.
        For Each itmFile As MapObjects In lEditProject.ObjectFileList
            For Each itmObj As ObjectAnimationInfo In itmFile.Animations
                If itmObj.PictureID = ResourceID Then
                    Dim strDispText As String = "オブジェクト名：" & itmFile.Name & _
                                                ", アニメーション名：" & itmObj.Name
                    Dim FindItm As New FindPictureListItem(strDispText, itmFile)
                    findItem.Add(FindItm)
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' 引数で指定したリソースを参照するマップチップを検索します。
    ''' </summary>
    ''' <param name="ResourceID">検索するリソースのID</param>
    ''' <param name="findItem">検索した結果見つかったアイテムを追加するリスト</param>
    ''' <remarks></remarks>
    Private Sub SearchReferenceChipItem(ByVal ResourceID As Integer, _
                        ByRef findItem As CounterList(Of FindPictureListItem))

        ' Unlike the object search, this reads the shared Projects.ChipPictures rather than
        ' lEditProject; each entry is tagged with its MapChips, which EndDrawTool relies on when
        ' it casts Tag.
        For Each itmFile As MapChips In Projects.ChipPictures    '参照されるチップの一覧が入ったList
            If itmFile.PictureID = ResourceID Then
                Dim strDispText As String = "チップ名：" & itmFile.Name
                Dim FindItm As New FindPictureListItem(strDispText, itmFile)
                findItem.Add(FindItm)
            End If
        Next

    End Sub

    Private Sub btnChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChange.Click
        ' With nothing selected the button does nothing.
        If PictureListUI.SelectedPictureItem Is Nothing Then Exit Sub

        Dim strPict As String = ""
        '入れ替える画像と同じサイズの別の画像を開かせる
        strPict = AddPictureResource(False)
        ' AddPictureResource(False) copies the chosen file into the picture folder without
        ' registering a new resource; an empty string means the dialog was cancelled or the file
        ' was not found.
        If strPict <> "" Then
            Dim itm As PictureResource = PictureListUI.SelectedPictureItem
            If MessageBox.Show("置き換える前の画像ファイルは削除しますか？", "確認", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Information, _
                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                If System.IO.File.Exists(itm.FullFileName) Then
                    Try
                        picPictureView.Image = Nothing
                        ' A failed delete only shows a message; the resource is still repointed to
                        ' the new file below.
                        System.IO.File.Delete(itm.FullFileName)
                    Catch
                        MessageBox.Show("削除実行中にエラーが発生したため、削除されませんでした。手動削除をしてください。" & vbCrLf & "（画像ファイルが他アプリケーションで使用されている可能性があります。）", "エラー", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try


                End If


            End If
            ' The existing resource keeps its ID and is only pointed at the copied file, so
            ' animations and chips that refer to it by ID show the new image.
            itm.FullFileName = strPict
            itm.FileName = System.IO.Path.GetFileName(strPict)
            itm.Reload()
            itm = Nothing

            ' The preview and the list are both refreshed so the new file name and image appear.
            UpdatePicture()
            PictureListUI.UpdateList()
        End If

    End Sub


    Public Sub SetKey(ByVal key As System.Windows.Forms.Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        ' Shortcuts work only while the picture list has focus; Delete needs no modifier, while
        ' the edit and new keys also need Ctrl.
        If PictureListUI.Focused Then
            Select Case key
                Case EditInformation.Key_Del.KeyInfo
                    DeletePicture()
                Case EditInformation.KeyC_Edit.KeyInfo
                    If flgCtrl Then
                        StartEditPicture()
                    End If
                Case EditInformation.KeyC_New.KeyInfo
                    If flgCtrl Then
                        AddPictureResource(True)
                    End If
            End Select

        End If

    End Sub


    ''' <summary>
    ''' Returns the full path of the copy in the picture folder, or "" if the dialog is cancelled or
    ''' the chosen file does not exist. With flgAdd the copy is also registered as a new resource
    ''' and saved; without it the caller decides what to do with the file.
    ''' </summary>
    Private Function AddPictureResource(ByVal flgAdd As Boolean) As String
        Dim strReturn As String = ""
        Using itm As New OpenFileDialog
            itm.Filter = "ビットマップファイル(*.bmp)|*.bmp|PNGファイル|*.png|JPEGファイル|*.jpg|JPEGファイル|*.jpeg"
            itm.Title = "画像の選択"

            ' The configured folder is used as the starting folder only if it exists; otherwise
            ' the dialog chooses its own.
            If System.IO.Directory.Exists(EditInformation.PictureFolder) Then _
                    itm.InitialDirectory = EditInformation.PictureFolder

            If itm.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso System.IO.File.Exists(itm.FileName) Then

                Dim strFName As String = System.IO.Path.GetFileName(itm.FileName)
                Dim stxCopyFullFName As String
                'すでに同名のファイルがある場合は連番を付けた名前にする
                stxCopyFullFName = MapEditInterface.EditProjects.PictureRootPath & strFName
                ' On a name clash, numbered names are tried from 1 upwards until a free one is
                ' found: if tree.png exists, tree(1).png is tried, then tree(2).png, and so on.
                ' The counter starts from 1 again on every call.
                If System.IO.File.Exists(stxCopyFullFName) Then

                    Dim strFNameWithOutType As String = System.IO.Path.GetFileNameWithoutExtension(strFName)
                    Dim strExt As String = System.IO.Path.GetExtension(strFName)
                    Dim lCount As Integer = 0
                    Dim stxNewName As String
                    Do
                        lCount += 1
                        stxNewName = strFNameWithOutType & "(" & lCount & ")" & strExt
                        stxCopyFullFName = MapEditInterface.EditProjects.PictureRootPath & stxNewName
                        If Not System.IO.File.Exists(stxCopyFullFName) Then Exit Do

                    Loop
                    strFName = stxNewName
                End If

                ' File.Copy does not overwrite, and the loop above picks a name that was free when
                ' checked. The copy is made before the load test, so if LoadBitmap throws, the
                ' exception leaves the function after Finally runs.
                System.IO.File.Copy(itm.FileName, stxCopyFullFName)
                Dim bmpLoadtest As Drawing.Bitmap
                Try
                    bmpLoadtest = ImageLoad.LoadBitmap(stxCopyFullFName)

                    ' log2 of a size has a fractional part unless the size is a power of two. For
                    ' 100×64, log2(100) is about 6.64, so lx is 2^7 = 128 and ly stays 64, and the
                    ' warning suggests 128×64. This is only a warning; the picture is still
                    ' accepted.
                    If Math.Log(bmpLoadtest.Width, 2) Mod 1 <> 0 Or _
                        Math.Log(bmpLoadtest.Height, 2) Mod 1 <> 0 Then
                        '2の乗数でない場合警告
                        Dim lx As Integer = CInt(2 ^ Math.Ceiling(Math.Log(bmpLoadtest.Width, 2)))
                        Dim ly As Integer = CInt(2 ^ Math.Ceiling(Math.Log(bmpLoadtest.Height, 2)))

                        MessageBox.Show("画像サイズが2の乗数でないので、正しく画像が表示できない場合があります。" & vbCrLf & _
                                        "画像サイズを " & lx & "×" & ly & " にすると規格に合う形になります。", "", _
                                             MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    End If

                    '追加の場合はProjectにも反映させる
                    If flgAdd Then
                        ' Only the file name is stored in the resource list, not the full path, so
                        ' the file is expected to be found under the picture root.
                        PictureResourceList.Add(strFName)
                        UpdatePictureResourceList()
                        DebugTools.SetLogData("画像をプロジェクトに追加（EditPicture）")
                        RaiseEvent SaveRequest(Me, New System.EventArgs)
                    End If
                    ' The path is returned only when the test load succeeds, so a caller never
                    ' receives a file that failed to load.
                    strReturn = stxCopyFullFName

                Finally
                    ' The test bitmap is used only for its size and is disposed on every path.
                    If bmpLoadtest IsNot Nothing Then bmpLoadtest.Dispose()
                End Try
            End If
        End Using

        Return strReturn

    End Function

    Private Sub btnAddPictureResource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPictureResource.Click
        AddPictureResource(True)
    End Sub

    Private Sub btnDeletePictureList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeletePictureList.Click
        DeletePicture()
    End Sub

    ''' <summary>
    ''' Both reference searches run before anything is changed; if any animation or chip uses the
    ''' picture, nothing is deleted and the users are listed instead.
    ''' </summary>
    Private Sub DeletePicture()
        If PictureListUI.SelectedPictureItem Is Nothing Then Exit Sub

        Dim findObjectItem As New CounterList(Of FindPictureListItem)
        Dim findChipItem As New CounterList(Of FindPictureListItem)
        Dim stlPictID As Integer = PictureListUI.SelectedPictureItem.ID
        'オブジェクトとチップをあらかじめ検索
        SearchReferenceObjectItem(stlPictID, findObjectItem)
        SearchReferenceChipItem(stlPictID, findChipItem)

        ' Or is fine here because both counts have already been computed and have no side effects.
        If findObjectItem.Count > 0 Or findChipItem.Count > 0 Then

            '参照されているものがある場合
            Dim lstCaution As New ListBox

            If findObjectItem.Count > 0 Then
                lstCaution.Items.Add("参照オブジェクト")
                For Each itm As FindPictureListItem In findObjectItem
                    Dim stuLItem As String = "    " & itm.Text
                    lstCaution.Items.Add(stuLItem)
                Next
            End If

            If findChipItem.Count > 0 Then
                lstCaution.Items.Add("参照マップチップ")
                For Each itm As FindPictureListItem In findChipItem
                    Dim stuLItem As String = "    " & itm.Text
                    lstCaution.Items.Add(stuLItem)
                Next
            End If

            ' Cancel is disabled so the dialog can only be acknowledged with OK.
            Using DiagCaution As New frmStandardDiag(lstCaution)
                DiagCaution.Text = "削除の失敗"
                DiagCaution.Information = "以下のアイテムで画像が使用されているので削除できません。"
                DiagCaution.Cancel_Button.Enabled = False
                DiagCaution.ShowDialog()
            End Using

        Else

            Dim MsgRet As DialogResult = MessageBox.Show("この画像を本当に削除しますか？", "", _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If MsgRet = Windows.Forms.DialogResult.Yes Then
                ' The preview bitmap is disposed and cleared before the file is deleted.
                If picPictureView.Image IsNot Nothing Then picPictureView.Image.Dispose()
                picPictureView.Image = Nothing

                ' The path and existence are read before DeleteResource, while the selected item
                ' still refers to this picture.
                Dim strFileFullName As String = PictureListUI.SelectedPictureItem.FullFileName
                Dim FileExists As Boolean = System.IO.File.Exists(strFileFullName)
                PictureResourceList.DeleteResource(PictureListUI.SelectedPictureItem)

                ' The resource is removed from the list whether or not the file deletion succeeds,
                ' and SaveRequest is raised in both cases.
                Try
                    If FileExists Then
                        System.IO.File.Delete(strFileFullName)
                    End If
                Catch
                    MessageBox.Show("ファイルの削除が実行されませんでした。他のアプリケーションが使用している可能性があります。", "", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                RaiseEvent SaveRequest(Me, New System.EventArgs)

            End If
            ' The list is refreshed even when the user answers No.
            PictureListUI.UpdateList()

        End If

    End Sub


    ''' <summary>
    ''' Runs on the control's thread because StartEditPicture sets SynchronizingObject. It works on
    ''' the current selection, reloads that picture from disk, resets every map chip that uses it so
    ''' the chips pick up the edited pixels, then refreshes the preview and raises EndDrawEditTool.
    ''' </summary>
    Private Sub EndDrawTool()
        lWaitPictAppDiag.Dispose()
        Dim EdittingPict As PictureResource = PictureListUI.SelectedPictureItem
        EdittingPict.Reload()
        Dim findChipItem As New CounterList(Of FindPictureListItem)
        Dim stlPictID As Integer = EdittingPict.ID
        SearchReferenceChipItem(stlPictID, findChipItem)

        If findChipItem.Count > 0 Then
            '参照されているものがある場合
            For Each itm As FindPictureListItem In findChipItem
                ' The cast holds because SearchReferenceChipItem tags every entry with its
                ' MapChips.
                Dim tagDispItem As MapChips = DirectCast(itm.Tag, MapChips)
                tagDispItem.Reset()
                '更新処理を実行する
            Next

        End If

        Console.WriteLine("EditPictEnd")

        UpdatePicture()
        RaiseEvent EndDrawEditTool(Me, New System.EventArgs)
    End Sub

    Private Sub btnEditPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditPicture.Click
        StartEditPicture()
    End Sub

    Private Sub StartEditPicture()
        ' Editing needs a selected picture and an editor path that exists on disk; otherwise a
        ' setup message is shown and nothing starts.
        If PictureListUI.SelectedPictureItem Is Nothing Then Exit Sub

        '画像編集ソフトが設定されていないか、リンク切れをしていた場合
        If System.IO.File.Exists(EditInformation.PictureEditAppPath) = False Then
            MessageBox.Show("画像編集ソフトが適切に設定されていません。" & vbCrLf & _
                            "画面上部「ツール」から「編集設定」を選択し、画像編集ソフトを" & vbCrLf & _
                            "設定してください。", "起動エラー", MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)

            Exit Sub
        End If

        '画像を一度開放する
        If picPictureView.Image IsNot Nothing Then
            ' The preview is released so the editor can open and save the same file.
            picPictureView.Image.Dispose()
            picPictureView.Image = Nothing
        End If


        Dim app As New Process()
        Dim appstinfo As New ProcessStartInfo()
        Dim strFile As String = PictureListUI.SelectedPictureItem.FullFileName
        Dim flgSuccessLoad As Boolean = False

        Try

            appstinfo.FileName = EditInformation.PictureEditAppPath
            ' The path is quoted so a path with spaces reaches the editor as one argument.
            appstinfo.Arguments = """" & strFile & """"
            app.StartInfo = appstinfo
            MessageBox.Show("アプリケーションを起動します。起動したアプリケーションが終了するまで、" & vbCrLf & _
                            "ステージデザイナーを操作することができないので注意してください。", "外部アプリケーションの起動", _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' SynchronizingObject makes Exited run on the control's thread; the handler is
            ' attached and EnableRaisingEvents is set before Start so that the exit is not missed.
            app.SynchronizingObject = Me
            Console.WriteLine("EditPictStart")
            AddHandler app.Exited, New EventHandler(AddressOf EndDrawTool)
            app.EnableRaisingEvents = True

            ' The wait dialog is shown without blocking, and EndDrawTool closes it when the editor
            ' exits.
            lWaitPictAppDiag = New WaitPictApp
            lWaitPictAppDiag.Show()
            app.Start()
            ' Only reached when Start did not throw; a failure to start shows the error message in
            ' the Catch block instead.
            RaiseEvent BeginDrawEditTool(Me, New System.EventArgs)
            flgSuccessLoad = True

        Catch
            MessageBox.Show("アプリケーションを起動できませんでした。(Err:EditPicture  Line:127)" & vbCrLf & _
                            "適切な画像処理アプリケーションが設定されていることを確認してください。", "処理の失敗", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Public Sub UpdatePictureResourceList()
        ' Only refreshes the displayed list; the resource data is not reloaded here.
        PictureListUI.UpdateList()
    End Sub

    Private Sub lstPictureResource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        UpdatePicture()

    End Sub

    ''' <summary>
    ''' The old find results are cleared on every selection change so they never show against
    ''' another picture. For an item with ErrorFlag set, the previous preview stays on screen. Load
    ''' errors are ignored and leave the preview empty.
    ''' </summary>
    Private Sub UpdatePicture()
        If PictureListUI.SelectedPictureItem Is Nothing Then Exit Sub

        Try
            lstFindResult.Items.Clear()
            If PictureListUI.SelectedPictureItem.ErrorFlag = False Then

                ' The previous preview is disposed before the new one is loaded, so only one
                ' preview bitmap is held at a time.
                If picPictureView.Image IsNot Nothing Then picPictureView.Image.Dispose()
                picPictureView.Image = Nothing
                picPictureView.Image = ImageLoad.LoadBitmap(PictureListUI.SelectedPictureItem.FullFileName)
                DebugTools.SetLogData("画像プレビュー表示（EditPicture）")

            End If
        Catch
        End Try

    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' The results are cleared before the selection check, so with nothing selected the list
        ' simply ends up empty.
        lstFindResult.Items.Clear()
        If PictureListUI.SelectedPictureItem Is Nothing Then Exit Sub

        Dim findItm As New CounterList(Of FindPictureListItem)
        Dim stlPictID As Integer = PictureListUI.SelectedPictureItem.ID

        ' The results list always gets two headed sections, objects and then map chips, each with
        ' a "not found" line when it is empty; findItm is cleared and reused for the second
        ' search.
        SearchReferenceObjectItem(stlPictID, findItm)
        lstFindResult.Items.Add("参照しているオブジェクト")
        If findItm.Count > 0 Then
            'データ構築チェック
            For Each itm As FindPictureListItem In findItm
                Dim itmText As String = "    " & itm.Text
                lstFindResult.Items.Add(itmText)
            Next


        Else
            lstFindResult.Items.Add("    見つかりませんでした。")
        End If

        findItm.Clear()
        SearchReferenceChipItem(stlPictID, findItm)
        lstFindResult.Items.Add("参照しているマップチップ")
        If findItm.Count > 0 Then
            'データ構築チェック
            For Each itm As FindPictureListItem In findItm
                Dim itmText As String = "    " & itm.Text
                lstFindResult.Items.Add(itmText)
            Next


        Else
            lstFindResult.Items.Add("    見つかりませんでした。")
        End If
    End Sub

    Private Sub btnUpdateList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateList.Click
        UpdatePictureResourceList()
    End Sub

    Private Sub PictureListUI_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureListUI.SelectedIndexChanged
        ' Every selection change reloads the preview and clears the old find results.
        UpdatePicture()
    End Sub

    Private Sub btnAddPictureResource_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddPictureResource.MouseLeave
        ' MouseMove sends its hint on every move, and MouseLeave sends the idle text, so the
        ' status always reflects the button under the mouse.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnAddPictureResource_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAddPictureResource.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("画像を追加します。"))
    End Sub

    Private Sub btnChange_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChange.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnChange_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnChange.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(""))
    End Sub

    Private Sub btnDeletePictureList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeletePictureList.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnDeletePictureList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDeletePictureList.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択された画像をプロジェクトから除外し、削除します。"))
    End Sub

    Private Sub btnEditPicture_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditPicture.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnEditPicture_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnEditPicture.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択された画像をエディタで編集します。（編集を行うアプリケーションが登録されていないと本機能は無効です。）"))
    End Sub

    Private Sub btnFind_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnFind_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFind.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択された画像を参照するマップチップやオブジェクトアニメーションを検索します。"))
    End Sub

    Private Sub btnUpdateList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateList.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnUpdateList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUpdateList.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("画像リストを更新します。"))
    End Sub

    Private Sub HelpBtn_EditPicture_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpBtn_EditPicture.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub HelpBtn_EditPicture_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles HelpBtn_EditPicture.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("ヘルプを表示します。"))
    End Sub

    Private Sub MainSplitContainer_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles MainSplitContainer.SplitterMoved

        ' A splitter dragged by the user raises the same notification as the setter, so listeners
        ' can read the new position through SplitDistance_Main.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SplitDistance_Main"))
    End Sub

    Private Sub RightSplitContainer_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles RightSplitContainer.SplitterMoved

        ' Same notification for the right-hand splitter, read back through
        ' SplitDistance_RightPain.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SplitDistance_RightPain"))
    End Sub
End Class
