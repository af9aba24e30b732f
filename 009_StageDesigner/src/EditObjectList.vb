Imports RunEng

''' <summary>
''' プロジェクトのオブジェクト（種類）の一覧。分類タグ（CategoryTag）ごとのフォルダにまとめて表示し、
''' 作成・複製・名称変更・削除・書き出し・取り込みを行う。EditEnable が False の間は選択だけを行う
''' </summary>
Public Class EditObjectList
    Private lObjectFileList As ObjectList
    Private lEditProject As Projects
    Private Const DEFAULT_SIZE As Integer = 32
    ''' <summary>一覧の作り直し中は選択の変化を知らせない</summary>
    Private flgUpdating As Boolean = False

    ''' <summary>
    ''' Raised through RaiseSelectedObject in three cases: a user selection made outside a rebuild,
    ''' a rebuild that ends with a different object selected, and a rename, where the object stays
    ''' the same but its name has changed.
    ''' </summary>
    Public Event ChangeSelectedObject(ByVal sender As Object, ByVal e As ObjectListEventArgs)
    ''' <summary>
    ''' Raised only after a delete or a successful import.
    ''' </summary>
    Public Event UpdateCommonEventRequest(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised from ObjectsChanged, so it follows every create, copy, rename, delete and successful
    ''' import, after the tree has already been rebuilt.
    ''' </summary>
    Public Event UpdateObjects(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Results of operations are sent with the two-argument form and the True flag; hover texts for
    ''' the tool buttons use the one-argument form.
    ''' </summary>
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    Public Sub New()
        InitializeComponent()
        ' Overrides the field default of True, so the tool strip is hidden until the owner turns
        ' editing on.
        EditEnable = False
    End Sub

    ''' <summary>一覧にするオブジェクトのリスト（Projects.ObjectFileList）</summary>
    Public Property ObjectFileList As ObjectList
        Get
            Return lObjectFileList
        End Get
        Set(ByVal value As ObjectList)
            lObjectFileList = value
            ' Assigning a list rebuilds the tree at once and keeps the current selection if that
            ' same object instance is still in the new list.
            UpdateObjectList()
        End Set
    End Property

    Public Property EditProject As Projects
        Get
            Return lEditProject
        End Get
        Set(ByVal value As Projects)
            lEditProject = value
        End Set
    End Property

    Private flgEditEnable As Boolean = True
    Public Property EditEnable As Boolean
        Get
            Return flgEditEnable
        End Get
        Set(ByVal value As Boolean)
            flgEditEnable = value
            ' Hiding the tool strip is not the only effect: SetKey also checks EditEnable, so the
            ' keyboard shortcuts are blocked as well.
            tolEditTools.Visible = value
        End Set
    End Property

    ''' <summary>選択されているオブジェクト。設定すると一覧で選択し、ChangeSelectedObject が起きる</summary>
    Public Property SelectedObject As MapObjects
        Get
            ' When no node is selected and the tree still has a handle, the result is Nothing;
            ' without a handle, the object saved in lClosedObject is returned instead.
            If treObjects.SelectedNode Is Nothing Then Return If(treObjects.IsHandleCreated, Nothing, lClosedObject)
            ' Folder nodes carry no Tag, so selecting a folder yields Nothing here, just as an
            ' empty selection does.
            Return TryCast(treObjects.SelectedNode.Tag, MapObjects)
        End Get
        Set(ByVal value As MapObjects)
            ' FindNode returns Nothing for Nothing or for an object that is not in the tree, so
            ' such a value clears the selection.
            treObjects.SelectedNode = FindNode(treObjects.Nodes, value)
        End Set
    End Property

    ''' <summary>Mono はダイアログを閉じるとツリーの選択を外すので、閉じた後のために選択を残す</summary>
    Private lClosedObject As MapObjects
    Private Sub treObjects_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles treObjects.HandleDestroyed
        ' The selection is read here, while the tree is being destroyed, so the getter can still
        ' return it once the tree has no handle.
        lClosedObject = SelectedObject
    End Sub

    ''' <summary>
    ''' Depth-first search that compares Tag by reference, so objects with equal names are still
    ''' told apart; the first match in tree order is returned.
    ''' </summary>
    Private Function FindNode(ByVal nodes As TreeNodeCollection, ByVal obj As MapObjects) As TreeNode
        If obj Is Nothing Then Return Nothing
        For Each node As TreeNode In nodes
            If node.Tag Is obj Then Return node
            Dim found As TreeNode = FindNode(node.Nodes, obj)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 一覧を作り直す。分類タグのあるオブジェクトはタグ名のフォルダの下に置く。
    ''' selectObj を渡すとそのオブジェクトを、なければ元の選択を選び直す。選択が変わったときだけ ChangeSelectedObject が起きる
    ''' </summary>
    Public Sub UpdateObjectList(Optional ByVal selectObj As MapObjects = Nothing)
        ' The previous selection is captured before the nodes are cleared, so it can be compared
        ' at the end.
        Dim prevObj As MapObjects = SelectedObject
        If selectObj Is Nothing Then selectObj = prevObj
        ' Clearing the nodes and re-selecting both fire AfterSelect; this flag stops those events,
        ' so a rebuild raises at most one ChangeSelectedObject, at the end.
        flgUpdating = True
        treObjects.BeginUpdate()
        treObjects.Nodes.Clear()
        If lObjectFileList IsNot Nothing Then
            For i As Integer = 0 To lObjectFileList.Count - 1
                Dim obj As MapObjects = lObjectFileList.Item(i)
                ' Objects with an empty CategoryTag stay at the root, next to the folders.
                Dim nodes As TreeNodeCollection = treObjects.Nodes
                If obj.CategoryTag <> "" Then
                    Dim folder As TreeNode = Nothing
                    ' Only root nodes without a Tag count as folders, so an object that happens to
                    ' be named like a tag is never taken for one. Objects with the same tag share
                    ' one folder even when they are not next to each other in the list: for the
                    ' list A(Enemy), B(none), C(Enemy) the root becomes the folder Enemy holding
                    ' {A, C}, followed by B.
                    For Each node As TreeNode In treObjects.Nodes
                        If node.Tag Is Nothing AndAlso node.Text = obj.CategoryTag Then folder = node
                    Next
                    If folder Is Nothing Then folder = treObjects.Nodes.Add(obj.CategoryTag)
                    nodes = folder.Nodes
                End If
                ' Node text is the object's name; duplicate names are allowed because nodes are
                ' matched by Tag, not by text.
                Dim objNode As TreeNode = nodes.Add(obj.Name)
                objNode.Tag = obj
            Next
        End If
        ' Every folder is expanded after each rebuild; this is done before EndUpdate, so the tree
        ' redraws only once.
        treObjects.ExpandAll()
        treObjects.EndUpdate()
        ' After a delete, selectObj is the deleted object, which FindNode cannot find, so the
        ' selection becomes empty; SelectedObject then differs from prevObj, and the event reports
        ' Nothing.
        If selectObj IsNot Nothing Then SelectedObject = selectObj
        flgUpdating = False
        ' Compared by reference after the flag is cleared, so re-selecting the same object raises
        ' nothing.
        If SelectedObject IsNot prevObj Then RaiseSelectedObject()
    End Sub

    ''' <summary>選択されている分類フォルダの下のオブジェクト。オブジェクトが選択されていれば空</summary>
    Public Function GetSubObj() As List(Of MapObjects)
        Dim ret As New List(Of MapObjects)
        ' A selected node without a Tag is a folder; its children are always object nodes, because
        ' the rebuild only nests objects one level under folders.
        If treObjects.SelectedNode IsNot Nothing AndAlso treObjects.SelectedNode.Tag Is Nothing Then
            For Each node As TreeNode In treObjects.SelectedNode.Nodes
                ret.Add(CType(node.Tag, MapObjects))
            Next
        End If
        Return ret
    End Function

    Public Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        ' Shortcuts act only while the tree has focus and editing is enabled, so the same keys
        ' pressed in other panels do not reach this list.
        If Not treObjects.Focused OrElse Not EditEnable Then Exit Sub
        Select Case key
            ' Delete works without Ctrl; new, copy and rename need Ctrl held.
            Case EditInformation.Key_Del.KeyInfo
                DeleteObject()
            Case EditInformation.KeyC_New.KeyInfo
                If flgCtrl Then NewObject()
            Case EditInformation.KeyC_Copy.KeyInfo
                If flgCtrl Then CopyObject()
            Case EditInformation.KeyC_Edit.KeyInfo
                If flgCtrl Then RenameObject()
        End Select
    End Sub

    ''' <summary>
    ''' Returns "" on cancel, and callers treat "" as a cancel, so an empty name can never be
    ''' entered.
    ''' </summary>
    Private Function InputName(ByVal title As String, ByVal setName As String) As String
        Using diag As New frmInputDiag(title, "オブジェクトの名称を入力してください。")
            diag.txtInput.Text = setName
            If diag.ShowDialog = DialogResult.OK Then Return diag.InputText
        End Using
        Return ""
    End Function

    ''' <summary>
    ''' The tree is rebuilt before listeners are told, so handlers of UpdateObjects see the new list
    ''' and the new selection.
    ''' </summary>
    Private Sub ObjectsChanged(ByVal selectObj As MapObjects, ByVal msg As String)
        UpdateObjectList(selectObj)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(msg, True))
        RaiseEvent UpdateObjects(Me, New EventArgs)
    End Sub

    ''' <summary>大きさ 32×32 の新しいオブジェクトを作る。ファイルは保存時に書かれる</summary>
    Private Sub NewObject()
        If lObjectFileList Is Nothing Then Exit Sub
        Dim setName As String = InputName("オブジェクトの新規作成", "")
        If setName = "" Then Exit Sub
        ' Add appends the new object, so the last item of the list is the new one.
        lObjectFileList.Add(setName, DEFAULT_SIZE, DEFAULT_SIZE)
        Dim obj As MapObjects = lObjectFileList.Item(lObjectFileList.Count - 1)
        obj.Name = setName
        ObjectsChanged(obj, "オブジェクト「" & setName & "」を作成しました。")
    End Sub

    Private Sub CopyObject()
        Dim src As MapObjects = SelectedObject
        If src Is Nothing Then Exit Sub
        Dim setName As String = InputName("オブジェクトの複製", src.Name & "のコピー")
        If setName = "" Then Exit Sub
        ' When CopyObject returns False, nothing is refreshed or reported; on success the copy is
        ' taken as the last item, the same way NewObject finds its new object.
        If lObjectFileList.CopyObject(src, setName) Then
            ObjectsChanged(lObjectFileList.Item(lObjectFileList.Count - 1), "オブジェクト「" & setName & "」を作成しました。")
        End If
    End Sub

    Private Sub RenameObject()
        Dim obj As MapObjects = SelectedObject
        If obj Is Nothing Then Exit Sub
        Dim setName As String = InputName("名称の変更", obj.Name)
        If setName = "" Then Exit Sub
        obj.Name = setName
        ' Marks the object as changed.
        obj.EditSaved = False
        ObjectsChanged(obj, "オブジェクトの名称を変更しました。")
        RaiseSelectedObject()   '選択は変わらないので、編集画面に新しい名称を読み直させる
    End Sub

    ''' <summary>オブジェクトのファイルも消す。消したオブジェクトを参照するデータアイテムのために共通データベースの表示も更新させる</summary>
    Private Sub DeleteObject()
        Dim obj As MapObjects = SelectedObject
        If obj Is Nothing Then Exit Sub
        If MessageBox.Show("オブジェクト「" & obj.Name & "」を削除しますか？" & vbCrLf & _
                           "マップに配置されているこのオブジェクトは読み込めなくなります。", "削除の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Exit Sub
        ' Runs only after the user confirms; the files are removed first, then the list entry, and
        ' then the tree is rebuilt with no explicit selection.
        obj.DeleteObjectFiles()
        lObjectFileList.Remove(obj)
        ObjectsChanged(Nothing, "オブジェクトを削除しました。")
        RaiseEvent UpdateCommonEventRequest(Me, New EventArgs)
    End Sub

    ''' <summary>書き出すオブジェクトは frmExportObjs で選ぶ</summary>
    Private Sub ExportObjects()
        ' Without a project, export and import do nothing.
        If lEditProject Is Nothing Then Exit Sub
        Using diag As New frmExportObjs(lEditProject)
            diag.ShowDialog()
        End Using
    End Sub

    ''' <summary>書き出し先の一覧ファイル（OutObjectPackageList）から、オブジェクトとそのイベントブロックを取り込む</summary>
    Private Sub ImportObjects()
        If lEditProject Is Nothing Then Exit Sub
        Using dlgOpen As New OpenFileDialog
            dlgOpen.Filter = "オブジェクト一覧ファイル(*.lst)|*.lst"
            dlgOpen.Title = "オブジェクトの取り込み"
            ' The import folder is used as the start folder only if it exists; otherwise the
            ' dialog picks its own.
            If IO.Directory.Exists(EditInformation.ObjectImportFolder) Then dlgOpen.InitialDirectory = EditInformation.ObjectImportFolder
            If dlgOpen.ShowDialog <> DialogResult.OK Then Exit Sub
            ' The nested Using blocks dispose both dialogs on every early Exit Sub.
            Using dlgMode As New frmSetConflictMode_ObjIO("オブジェクト", True)
                If dlgMode.ShowDialog <> DialogResult.OK Then Exit Sub
                ' The conflict, same-name and skip-connect choices from the mode dialog are passed
                ' straight to ObjectIO.
                Dim lIO As New ObjectIO(lEditProject, dlgMode.ConflictModeIs, dlgMode.SameNameModeIs, dlgMode.SkipConnectIs)
                ' On failure the tree is not rebuilt and no event is raised; only the error box is
                ' shown.
                If lIO.ImportObjects(dlgOpen.FileName) Then
                    ObjectsChanged(Nothing, "オブジェクトを取り込みました。")
                    RaiseEvent UpdateCommonEventRequest(Me, New EventArgs)
                Else
                    MessageBox.Show("オブジェクトを取り込めませんでした。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Using
        End Using
    End Sub

    Private Sub btnImportObjects_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImportObjects.Click
        ImportObjects()
    End Sub

    Private Sub btnNewObject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewObject.Click
        NewObject()
    End Sub

    Private Sub btnCopyObject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopyObject.Click
        CopyObject()
    End Sub

    Private Sub btnRenameObject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRenameObject.Click
        RenameObject()
    End Sub

    Private Sub btnDeleteObject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteObject.Click
        DeleteObject()
    End Sub

    Private Sub btnExportObjects_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportObjects.Click
        ExportObjects()
    End Sub

    Private Sub treObjects_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treObjects.AfterSelect
        ' Selections made by UpdateObjectList itself are skipped here and reported once at its
        ' end.
        If Not flgUpdating Then RaiseSelectedObject()
    End Sub

    Private Sub RaiseSelectedObject()
        Dim args As New ObjectListEventArgs
        args.SelectedObject = SelectedObject
        RaiseEvent ChangeSelectedObject(Me, args)
    End Sub

    ''' <summary>一覧のダブルクリックをこのコントロールのダブルクリックとして伝える</summary>
    Private Sub treObjects_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles treObjects.DoubleClick
        ' Folder double-clicks are forwarded too; the handler can check SelectedObject for
        ' Nothing.
        OnDoubleClick(e)
    End Sub

    Private Sub ToolButtons_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewObject.MouseMove, btnCopyObject.MouseMove, btnRenameObject.MouseMove, btnDeleteObject.MouseMove, btnExportObjects.MouseMove, btnImportObjects.MouseMove
        ' The hover message is the button's Text.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(CType(sender, ToolStripItem).Text))
    End Sub

    Private Sub ToolButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewObject.MouseLeave, btnCopyObject.MouseLeave, btnRenameObject.MouseLeave, btnDeleteObject.MouseLeave, btnExportObjects.MouseLeave, btnImportObjects.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub
End Class
