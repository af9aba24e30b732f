Imports RunEng

''' <summary>
''' データベース（StageDatabase）の編集。左の StageDataBaseViewEx でデータベースとデータアイテムを選び、
''' 右で名称・データタイプ・値・表示・コメントを編集して「反映」で書き込む。
''' 共通データベース、オブジェクト・配置オブジェクトのデータベース、イベントのデータベース（EventBase）に使う
''' </summary>
Public Class EditFlag
    Public Enum EditMode
        Other
        EventBase
    End Enum

    ''' <summary>
    ''' Root of the tree being edited. Every accepted edit, add, delete or move clears its
    ''' DataBaseSaved flag as well as the flag of the database that changed.
    ''' </summary>
    Private lEditRootBase As StageDatabase
    ''' <summary>
    ''' Only MarkEdited reads this field, and it clears the object's EditSaved flag so the owning
    ''' object is saved along with its database.
    ''' </summary>
    Private lEditObject As MapObjects
    ''' <summary>
    ''' Choosing put-object values and searching for references both need this project, and both do
    ''' nothing while it is Nothing.
    ''' </summary>
    Private lEditProject As Projects
    Private lEditEventList As EventList
    Private lEditMode As EditMode = EditMode.Other
    ''' <summary>
    ''' When this is False, BeforeSelect never asks. Moving the selection then lets ShowSelectedNode
    ''' overwrite the fields, which discards edits that were not accepted.
    ''' </summary>
    Private flgShowEditCheckMsg As Boolean = False
    Private flgRunningMode As Boolean = False
    Private flgEditEnable As Boolean = True
    ''' <summary>編集欄に表示中のデータアイテムの値の複製。反映でデータアイテムに書き込む</summary>
    Private lEditValue As IDataValue
    ''' <summary>表示の反映中は変更の印を付けない</summary>
    Private flgSetting As Boolean = False
    ''' <summary>編集欄が反映されていない変更を持つか</summary>
    Private flgModified As Boolean = False
    ''' <summary>
    ''' Splitter distances set before Load are held here, and stay -1 if none was given.
    ''' EditFlag_Load applies them, because the setters only touch the splitters once isLoaded is
    ''' True.
    ''' </summary>
    Private bufSplitDist_Main As Integer = -1
    Private bufSplitDist_Comment As Integer = -1
    Private isLoaded As Boolean = False

    ''' <summary>
    ''' SendEditMessage carries status text for the host. AcceptDataItemEdit is raised only after a
    ''' data item, not a database, has been written.
    ''' </summary>
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)
    Public Event AcceptDataItemEdit(ByVal sender As Object, ByVal e As AcceptEditEventArgs)

    Public Sub New()
        InitializeComponent()
        ' 編集用なので非表示のアイテムも（灰色で）表示する
        treDataBaseView.ShowItemEnable = True
        ' Nothing is selected yet, so this call blanks the fields and disables the item panel and
        ' the value boxes.
        ShowSelectedNode()
    End Sub

#Region "プロパティ"
    Public Property EditRootBase As StageDatabase
        Get
            Return lEditRootBase
        End Get
        Set(ByVal value As StageDatabase)
            lEditRootBase = value
            ' RefBase is replaced only by a non-Nothing base, so clearing the root leaves
            ' lstDataType pointing at the previous database. ShowSelectedNode checks RefBase
            ' before it calls SetDataType.
            If value IsNot Nothing Then lstDataType.RefBase = value
            treDataBaseView.EditDataBase = value
            If value Is Nothing Then treDataBaseView.Nodes.Clear()
            ShowSelectedNode()
        End Set
    End Property

    Public Property EditObject As MapObjects
        Get
            Return lEditObject
        End Get
        Set(ByVal value As MapObjects)
            lEditObject = value
        End Set
    End Property

    ''' <summary>
    ''' プロジェクトだけが渡されたら（まだ別のデータベースを編集していなければ）プロジェクトの共通データベースを編集する
    ''' </summary>
    Public Property EditProject As Projects
        Get
            Return lEditProject
        End Get
        Set(ByVal value As Projects)
            ' This is decided before lEditProject is overwritten, because it compares the current
            ' root with the previous project's StageDatas. Example: if the root is a map object's
            ' database, flgCommonBase is False and the new project leaves that root alone. If the
            ' root is Nothing or is the old project's common base, the new StageDatas becomes the
            ' root, but in Other mode only.
            Dim flgCommonBase As Boolean = lEditRootBase Is Nothing OrElse (lEditProject IsNot Nothing AndAlso lEditRootBase Is lEditProject.StageDatas)
            lEditProject = value
            If value IsNot Nothing AndAlso lEditMode = EditMode.Other AndAlso flgCommonBase Then EditRootBase = value.StageDatas
        End Set
    End Property

    ''' <summary>EventBase のときは、このイベントのデータベースを編集する</summary>
    Public Property EditEventList As EventList
        Get
            Return lEditEventList
        End Get
        Set(ByVal value As EventList)
            lEditEventList = value
            ' In Other mode the event list is only stored, and the root database is left as it is.
            If lEditMode = EditMode.EventBase AndAlso value IsNot Nothing Then EditRootBase = value.Datas
        End Set
    End Property

    Public Property EditDataBaseMode As EditMode
        Get
            Return lEditMode
        End Get
        Set(ByVal value As EditMode)
            ' Setting the mode reloads nothing. The EditProject and EditEventList setters read the
            ' mode, so it must be set before them to take effect.
            lEditMode = value
        End Set
    End Property

    ''' <summary>False のときは構成（追加・削除・名称・データタイプ・表示・コメント）を変えず、値だけを編集する</summary>
    Public Property EditEnable As Boolean
        Get
            Return flgEditEnable
        End Get
        Set(ByVal value As Boolean)
            ' Only the structure is locked, and txtValue stays writable. ShowSelectedNode
            ' re-evaluates the panel and data-type list, whose enabled state also depends on
            ' flgEditEnable.
            flgEditEnable = value
            tolEditTools.Visible = value
            txtName.ReadOnly = Not value
            txtComment.ReadOnly = Not value
            chkVisible.Enabled = value
            ShowSelectedNode()
        End Set
    End Property

    ''' <summary>選択を変えるときに、反映していない変更を反映するか確かめる</summary>
    Public Property ShowEditCheckMsg As Boolean
        Get
            Return flgShowEditCheckMsg
        End Get
        Set(ByVal value As Boolean)
            flgShowEditCheckMsg = value
        End Set
    End Property

    ''' <summary>実行中のゲームのデータベースを扱う。保存用の変更の印は付けない</summary>
    Public Property RunningMode As Boolean
        Get
            Return flgRunningMode
        End Get
        Set(ByVal value As Boolean)
            flgRunningMode = value
        End Set
    End Property

    Public Property SplitDistance_Main As Integer
        Get
            ' Before Load the buffered value is returned, so a host that reads early gets back
            ' what it stored, or -1.
            If isLoaded Then Return spcMain.SplitterDistance
            Return bufSplitDist_Main
        End Get
        Set(ByVal value As Integer)
            If isLoaded Then ChkSplitContainer.SetSplitDist(spcMain, value) Else bufSplitDist_Main = value
        End Set
    End Property

    Public Property SplitDistance_Comment As Integer
        Get
            If isLoaded Then Return spcComment.SplitterDistance
            Return bufSplitDist_Comment
        End Get
        Set(ByVal value As Integer)
            If isLoaded Then ChkSplitContainer.SetSplitDist(spcComment, value) Else bufSplitDist_Comment = value
        End Set
    End Property
#End Region

    Private Sub EditFlag_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' isLoaded is set first, so later property writes go straight to the splitters.
        isLoaded = True
        ChkSplitContainer.SetSplitDist(spcMain, bufSplitDist_Main)
        ChkSplitContainer.SetSplitDist(spcComment, bufSplitDist_Comment)
    End Sub

    ''' <summary>一覧を作り直し、同じデータアイテム（データベース）を選び直す</summary>
    Public Sub UpdateList()
        ' The selection is captured before the rebuild, because UpdateList replaces the nodes. A
        ' selected data item is found again first; only when no item was selected is the database
        ' node looked up by reference.
        Dim selItem As StageDatabaseItem = treDataBaseView.SelectedDataItem
        Dim selBase As StageDatabase = treDataBaseView.SelectedDataBase
        treDataBaseView.UpdateList()
        If selItem IsNot Nothing Then
            treDataBaseView.FindDataItem(selItem)
        ElseIf selBase IsNot Nothing Then
            treDataBaseView.SelectedNode = FindBaseNode(treDataBaseView.Nodes, selBase)
        End If
        ShowSelectedNode()
    End Sub

    ''' <summary>
    ''' Depth-first search that compares node.Tag by reference. It returns the first match or
    ''' Nothing, and assigning Nothing to SelectedNode clears the selection.
    ''' </summary>
    Private Function FindBaseNode(ByVal nodes As TreeNodeCollection, ByVal base As StageDatabase) As TreeNode
        For Each node As TreeNode In nodes
            If node.Tag Is base Then Return node
            Dim found As TreeNode = FindBaseNode(node.Nodes, base)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Public Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        ' Keys act only while the tree has focus and structure editing is allowed. The delete key
        ' removes the selection, and the new key adds a data item only while Ctrl is held.
        If Not treDataBaseView.Focused OrElse Not flgEditEnable Then Exit Sub
        Select Case key
            Case EditInformation.Key_Del.KeyInfo
                DeleteSelected()
            Case EditInformation.KeyC_New.KeyInfo
                If flgCtrl Then AddDataItem()
        End Select
    End Sub

#Region "編集欄"
    ''' <summary>値を文字で入力できる型（整数・小数・文字列と、番号で指定するキー・サウンド）</summary>
    Private Shared Function IsTextValue(ByVal v As IDataValue) As Boolean
        If v Is Nothing Then Return False
        Dim t As Type = v.GetType
        ' The types are compared exactly, so a subclass of one of these types is not treated as
        ' text-editable.
        Return t Is GetType(StageData_Int) OrElse t Is GetType(StageData_Double) OrElse t Is GetType(StageData_String) _
            OrElse t Is GetType(StageData_KeyID) OrElse t Is GetType(StageData_SoundID)
    End Function

    Private Sub ShowValue()
        ' Text types show the raw data, so it can come back through SetData in AcceptEdit. Other
        ' types show ToString in a read-only box. Put-object and enumeration values get
        ' btnSetValue, which is their only editing path.
        If IsTextValue(lEditValue) Then
            txtValue.Text = CStr(lEditValue.GetData)
        ElseIf lEditValue IsNot Nothing Then
            txtValue.Text = lEditValue.ToString
        Else
            txtValue.Text = ""
        End If
        txtValue.ReadOnly = Not IsTextValue(lEditValue)
        btnSetValue.Visible = TypeOf lEditValue Is StageData_PutObj OrElse TypeOf lEditValue Is StageData_EnumInt
    End Sub

    ''' <summary>選択中のデータアイテム（データベース）を編集欄に写す</summary>
    Private Sub ShowSelectedNode()
        Dim item As StageDatabaseItem = treDataBaseView.SelectedDataItem
        Dim base As StageDatabase = treDataBaseView.SelectedDataBase
        ' flgSetting stops EditChanged from marking the fields modified while the code fills them.
        ' It also makes lstDataType_SelectedIndexChanged ignore the selection that SetDataType
        ' makes.
        flgSetting = True
        lEditValue = Nothing
        If item IsNot Nothing Then
            txtName.Text = item.Name
            chkVisible.Checked = item.Visible
            txtComment.Text = item.CommentString
            If item.Value IsNot Nothing Then
                ' The value is a deep clone, so panel edits never touch the item until AcceptEdit
                ' assigns it back. If the item's Value is Nothing, lEditValue stays Nothing and
                ' the data-type list is not updated.
                lEditValue = item.Value.DeepClone
                If lstDataType.RefBase IsNot Nothing Then lstDataType.SetDataType(item)
            End If
        ElseIf base IsNot Nothing Then
            txtName.Text = base.Name
            chkVisible.Checked = base.Visible
            ' A database has no comment here, so the box is emptied, and below it is disabled.
            txtComment.Text = ""
        Else
            txtName.Text = "" : txtComment.Text = ""
        End If
        ShowValue()
        ' Items can always be viewed, so their values can be edited even when EditEnable is False.
        ' A database node enables the panel only when structure editing is allowed.
        pnlItem.Enabled = item IsNot Nothing OrElse (flgEditEnable AndAlso base IsNot Nothing)
        lstDataType.Enabled = flgEditEnable AndAlso item IsNot Nothing
        txtValue.Enabled = item IsNot Nothing
        txtComment.Enabled = item IsNot Nothing
        ' Any change that was not accepted is dropped here, because the fields now show the newly
        ' selected node.
        flgModified = False
        flgSetting = False
    End Sub

    ''' <summary>保存の対象にする（実行中の表示では何もしない）</summary>
    Private Sub MarkEdited(ByVal base As StageDatabase)
        ' In running mode nothing is flagged. Otherwise the changed database, the root and the
        ' owning object are all marked. For example, editing an item in a child of an object's
        ' root clears DataBaseSaved on both databases and EditSaved on the object.
        If flgRunningMode Then Exit Sub
        If base IsNot Nothing Then base.DataBaseSaved = False
        If lEditRootBase IsNot Nothing Then lEditRootBase.DataBaseSaved = False
        If lEditObject IsNot Nothing Then lEditObject.EditSaved = False
    End Sub

    ''' <summary>編集欄の内容を書き込む。値が型に合わなければ書き込まずに False を返す</summary>
    Private Function AcceptEdit() As Boolean
        Dim item As StageDatabaseItem = treDataBaseView.SelectedDataItem
        Dim base As StageDatabase = treDataBaseView.SelectedDataBase
        If item IsNot Nothing Then
            ' The value is parsed first, so a bad entry stops the method before any field of the
            ' item is written. The name, visibility and comment changes stay pending, and
            ' flgModified stays True.
            If IsTextValue(lEditValue) Then
                Try
                    lEditValue.SetData(txtValue.Text)
                Catch ex As Exception
                    MessageBox.Show("値がデータタイプに合っていません。", "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End Try
            End If
            item.Name = txtName.Text
            item.Visible = chkVisible.Checked
            item.CommentString = txtComment.Text
            ' The item takes the edited clone itself, not a further copy.
            item.Value = lEditValue
            treDataBaseView.UpdateListFromSelectedNode()
            ' Hidden items are drawn grey, matching ShowItemEnable in the constructor.
            treDataBaseView.SelectedNode.ForeColor = If(item.Visible, Color.Empty, Color.Gray)
            MarkEdited(item.ParentBase)
            RaiseEvent AcceptDataItemEdit(Me, New AcceptEditEventArgs(item))
        ElseIf base IsNot Nothing Then
            ' Only the name and visibility apply to a database, since txtComment is disabled for
            ' it.
            base.Name = txtName.Text
            base.Visible = chkVisible.Checked
            treDataBaseView.SelectedNode.Text = base.Name
            treDataBaseView.SelectedNode.ForeColor = If(base.Visible, Color.Empty, Color.Gray)
            MarkEdited(base)
        Else
            ' Having nothing selected counts as success, so BeforeSelect lets the selection move.
            Return True
        End If
        flgModified = False
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("データベースの変更を反映しました。", True))
        Return True
    End Function

    Private Sub EditChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged, txtValue.TextChanged, txtComment.TextChanged, chkVisible.CheckedChanged
        ' One handler serves the four edit controls, and it marks a change only outside
        ' programmatic filling.
        If Not flgSetting Then flgModified = True
    End Sub

    ''' <summary>データタイプを変えると、その型の新しい値にする</summary>
    Private Sub lstDataType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDataType.SelectedIndexChanged
        ' If the chosen type has the same ID as the current value, the value is kept. Any other
        ' type replaces it with a fresh instance at once, before the edit is accepted.
        If flgSetting OrElse lstDataType.SelectedDataItem Is Nothing Then Exit Sub
        If lEditValue IsNot Nothing AndAlso lEditValue.ID = lstDataType.SelectedDataItem.ID Then Exit Sub
        lEditValue = lstDataType.SelectedDataItem.MakeInstance
        ' ShowValue rewrites txtValue, so flgSetting is raised around the call and the change is
        ' marked explicitly afterwards.
        flgSetting = True
        ShowValue()
        flgSetting = False
        flgModified = True
    End Sub

    Private Sub btnAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        AcceptEdit()
    End Sub

    ''' <summary>反映していない変更があれば、確認のうえ反映する（確認しない設定なら破棄する）</summary>
    Private Sub treDataBaseView_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treDataBaseView.BeforeSelect
        ' This runs only when edits are pending and checking is on. Yes accepts them, and keeps
        ' the old node if the value does not parse. No lets the selection move, and AfterSelect
        ' then discards the edits. Cancel keeps the old node.
        If Not flgModified OrElse Not flgShowEditCheckMsg Then Exit Sub
        Select Case MessageBox.Show("編集中の内容が反映されていません。反映しますか？", "編集の確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                If Not AcceptEdit() Then e.Cancel = True
            Case DialogResult.Cancel
                e.Cancel = True
        End Select
    End Sub

    Private Sub treDataBaseView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treDataBaseView.AfterSelect
        ' Reloads the panel from the new node, replacing lEditValue with a fresh clone.
        ShowSelectedNode()
    End Sub

    ''' <summary>
    ''' 配置オブジェクトの値は、マップ上の配置オブジェクト（frmSetPutObject）かオブジェクトの種類（EditObjectList）を選んで設定する
    ''' </summary>
    Private Sub btnSetValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetValue.Click
        ' 列挙値は、このデータアイテムの定数リストを作るか共通定数リストから選ぶ（frmSetEnumVal）
        If TypeOf lEditValue Is StageData_EnumInt Then
            ' The dialog is given lEditValue itself. Only an OK result refreshes the text and
            ' marks the panel modified.
            Using diag As New frmSetEnumVal(CType(lEditValue, StageData_EnumInt))
                If diag.ShowDialog <> DialogResult.OK Then Exit Sub
            End Using
            ShowValue()
            flgModified = True
            Exit Sub
        End If
        Dim putVal As StageData_PutObj = TryCast(lEditValue, StageData_PutObj)
        ' Put-object values are chosen from the project's maps and object list, so nothing can be
        ' set without a project.
        If putVal Is Nothing OrElse lEditProject Is Nothing Then Exit Sub
        ' The work is done on a clone, so cancelling any of the nested dialogs leaves putVal
        ' untouched. Only the SetData call below writes the result.
        Dim newVal As ValBase_PutObj = putVal.PutObjInfo.DeepClone
        Using kindDiag As New frmSelectPutObjDataKind
            If kindDiag.ShowDialog <> DialogResult.OK Then Exit Sub
            Select Case kindDiag.SetDataKind
                Case frmSelectPutObjDataKind.DataKind.SetMapPutObject
                    Using diag As New frmSetPutObject
                        diag.ReferenceProject = lEditProject
                        If diag.ShowDialog <> DialogResult.OK OrElse diag.SelectedPutObj Is Nothing Then Exit Sub
                        Dim putObj As MapPutObject = diag.SelectedPutObj
                        ' Normal mode records the put object and its object kind, each by ID and
                        ' StringTag, and also the map it sits on.
                        newVal.DataType = ValBase_PutObj.DataTypeInfo.Normal
                        newVal.PutObjectID = putObj.ID
                        newVal.StringTag = putObj.StringTag
                        newVal.ReferenceObjectID = putObj.ObjectInformation.ID
                        newVal.ReferenceObjectStrTag = putObj.ObjectInformation.StringTag
                        ' The map is looked up in the project's map list by file name. If it is
                        ' not listed, MapInfo keeps the values cloned from the previous setting.
                        Dim mapInfo As MapListItem = lEditProject.MapFileList.SearchMapInfoItemFromFilename(diag.SelectedMap.FullFileName)
                        If mapInfo IsNot Nothing Then
                            newVal.MapInfo.MapID = mapInfo.ID
                            newVal.MapInfo.StringTag = mapInfo.StringTag
                        End If
                    End Using
                Case frmSelectPutObjDataKind.DataKind.SetObjectKind
                    Dim objList As New EditObjectList
                    objList.ObjectFileList = lEditProject.ObjectFileList
                    Using diag As New frmStandardDiag(objList)
                        diag.Information = "代入するオブジェクトの種類を選択してください。"
                        diag.Text = "オブジェクトの選択"
                        If diag.ShowDialog <> DialogResult.OK OrElse objList.SelectedObject Is Nothing Then Exit Sub
                        ' TypeFixed sets only the object kind. The put-object and map fields keep
                        ' their cloned values.
                        newVal.DataType = ValBase_PutObj.DataTypeInfo.TypeFixed
                        newVal.ReferenceObjectID = objList.SelectedObject.ID
                        newVal.ReferenceObjectStrTag = objList.SelectedObject.StringTag
                    End Using
                Case Else
                    Exit Sub
            End Select
        End Using
        putVal.SetData(newVal)
        ShowValue()
        flgModified = True
    End Sub
#End Region

#Region "追加・削除"
    ''' <summary>選択中のデータベース（データアイテムならその親、なければ最上位）</summary>
    Private Function TargetBase() As StageDatabase
        ' The selected database comes first, then the selected item's parent, then the root.
        ' Adding with nothing selected therefore goes to the top level.
        If treDataBaseView.SelectedDataBase IsNot Nothing Then Return treDataBaseView.SelectedDataBase
        If treDataBaseView.SelectedDataItem IsNot Nothing Then Return treDataBaseView.SelectedDataItem.ParentBase
        Return lEditRootBase
    End Function

    Private Function InputName(ByVal title As String, ByVal info As String) As String
        Using diag As New frmInputDiag(title, info)
            If diag.ShowDialog = DialogResult.OK Then Return diag.InputText
        End Using
        ' Cancelling returns an empty string, which callers treat as a cancel, so an empty name
        ' can never be created.
        Return ""
    End Function

    Private Sub AddDataBase()
        Dim parent As StageDatabase = TargetBase()
        If parent Is Nothing Then Exit Sub
        Dim setName As String = InputName("データベースの作成", "データベースの名称を入力してください。")
        If setName = "" Then Exit Sub
        ' The new database goes into the parent's ChildItem. The tree is then rebuilt, and the new
        ' node is found by reference and selected.
        Dim child As New StageDatabase(setName)
        parent.ChildItem.Add(child)
        MarkEdited(parent)
        treDataBaseView.UpdateList()
        treDataBaseView.SelectedNode = FindBaseNode(treDataBaseView.Nodes, child)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("データベース「" & setName & "」を作成しました。", True))
    End Sub

    ''' <summary>新しいデータアイテムは整数値で作る。型は編集欄で変えられる</summary>
    Private Sub AddDataItem()
        Dim base As StageDatabase = TargetBase()
        If base Is Nothing Then Exit Sub
        Dim setName As String = InputName("データアイテムの作成", "データアイテムの名称を入力してください。")
        If setName = "" Then Exit Sub
        Dim item As New StageDatabaseItem
        item.Name = setName
        item.StringTag = StageDatabaseItem.MakeStringTag()
        ' The value comes from MakeInstance on the first entry of base.DataItems, and its type can
        ' then be changed through lstDataType.
        item.Value = base.DataItems(0).MakeInstance
        base.Add(item, True)
        MarkEdited(base)
        ' AddListFromSelectedNode inserts under the selected node, so when nothing is selected the
        ' target database's node is selected first.
        If treDataBaseView.SelectedNode Is Nothing Then treDataBaseView.SelectedNode = FindBaseNode(treDataBaseView.Nodes, base)
        treDataBaseView.AddListFromSelectedNode(item)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("データアイテム「" & setName & "」を作成しました。", True))
    End Sub

    Private Sub DeleteSelected()
        Dim item As StageDatabaseItem = treDataBaseView.SelectedDataItem
        Dim base As StageDatabase = treDataBaseView.SelectedDataBase
        ' An item is removed from its parent database. A database can be removed only through its
        ' parent's ChildItem, so the root, which has no ParentDataBase, is never deleted.
        If item IsNot Nothing Then
            If MessageBox.Show("データアイテム「" & item.Name & "」を削除しますか？", "削除の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            Dim parent As StageDatabase = item.ParentBase
            parent.Remove(item)
            MarkEdited(parent)
        ElseIf base IsNot Nothing AndAlso base.ParentDataBase IsNot Nothing Then
            If MessageBox.Show("データベース「" & base.Name & "」と、その中のデータアイテムを削除しますか？", "削除の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            base.ParentDataBase.ChildItem.Remove(base)
            MarkEdited(base.ParentDataBase)
        Else
            Exit Sub
        End If
        ' Any pending edits belonged to the removed node, so they are dropped before the tree is
        ' rebuilt and the panel reloaded.
        flgModified = False
        treDataBaseView.UpdateList()
        ShowSelectedNode()
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("削除しました。", True))
    End Sub

    ''' <summary>選択中のデータアイテム（データベース）を、同じデータベースの中で一つ上（下）の項目と入れ替える</summary>
    Private Sub MoveSelected(ByVal up As Boolean)
        Dim item As StageDatabaseItem = treDataBaseView.SelectedDataItem
        Dim base As StageDatabase = treDataBaseView.SelectedDataBase
        Dim parent As StageDatabase
        ' An item is swapped inside its parent database, which is itself the list. A child
        ' database is swapped inside its parent's ChildItem. The root has no parent and cannot
        ' move.
        If item IsNot Nothing Then
            parent = item.ParentBase
            If Not SwapItem(parent, parent.IndexOf(item), up) Then Exit Sub
        ElseIf base IsNot Nothing AndAlso base.ParentDataBase IsNot Nothing Then
            parent = base.ParentDataBase
            If Not SwapItem(parent.ChildItem, parent.ChildItem.IndexOf(base), up) Then Exit Sub
        Else
            Exit Sub
        End If
        ' This is reached only when a swap happened. An entry already at either end neither marks
        ' the database nor moves its tree node.
        MarkEdited(parent)
        If up Then treDataBaseView.SelectedItemUp() Else treDataBaseView.SelectedItemDn()
    End Sub

    ''' <summary>IDは変えずに並びだけを入れ替えるので、IDパスで指す参照はそのまま使える</summary>
    Private Shared Function SwapItem(Of T)(ByVal list As ItemManageList(Of T), ByVal index As Integer, ByVal up As Boolean) As Boolean
        ' Example: index 0 moving up gives other = -1 and returns False. In a list of 3, index 2
        ' moving down gives other = 3, which also returns False. An index of -1 (not found) is
        ' rejected too.
        Dim other As Integer = If(up, index - 1, index + 1)
        If index < 0 OrElse other < 0 OrElse other >= list.Count Then Return False
        Dim buf As T = list.Item(other)
        list.Item(other) = list.Item(index)
        list.Item(index) = buf
        list.InitializeIdManages()
        Return True
    End Function
#End Region

#Region "参照の検索"
    ''' <summary>
    ''' 選択中のデータアイテムを（StringTag で）参照しているイベントを、オブジェクトのイベントとイベントブロックから探して一覧にする
    ''' </summary>
    Private Sub FindReference()
        Dim item As StageDatabaseItem = treDataBaseView.SelectedDataItem
        ' A selected data item and a project are both required; database nodes are not searched.
        If item Is Nothing OrElse lEditProject Is Nothing Then Exit Sub
        Dim results As New CounterList(Of ReferenceDataItemFindResult)
        ' Each object's event starts are searched with the object attached to the results. The
        ' project's event blocks are searched afterwards without one.
        For Each obj As MapObjects In lEditProject.ObjectFileList
            FindReferenceInStarts(item, obj.EventStartInformation, obj, results)
        Next
        FindReferenceInStarts(item, lEditProject.EventBlocks, Nothing, results)
        If results.Count = 0 Then
            MessageBox.Show("このデータアイテムを使っているイベントは見つかりませんでした。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' The results window is shown modeless, so the editor stays usable while it is open.
            Dim diag As New frmResultFindReferenceDataItem(results)
            diag.Show()
        End If
    End Sub

    Private Shared Sub FindReferenceInStarts(ByVal item As StageDatabaseItem, ByVal starts As EventStartList, ByVal obj As MapObjects, ByVal results As CounterList(Of ReferenceDataItemFindResult))
        If starts Is Nothing Then Exit Sub
        For Each startItem As EventStartList.EventStartListItem In starts
            If startItem Is Nothing OrElse startItem.Events Is Nothing Then Continue For
            Dim line As Integer = 0
            For Each cmd As EventList.EventListItem In startItem.Events
                line += 1
                If cmd Is Nothing OrElse cmd.Parameter Is Nothing OrElse cmd.Parameter.lEditListItem Is Nothing Then Continue For
                For Each param As EventParameter.EditEventItem In cmd.Parameter.lEditListItem
                    Dim dbParam As StageEventParam_DataBase = TryCast(param.setValue, StageEventParam_DataBase)
                    ' Matching compares the StringTag strings, so an item is still found after it
                    ' has been renamed.
                    If dbParam IsNot Nothing AndAlso dbParam.DataItemStringTag = item.StringTag Then
                        ' Results from event blocks are built with the constructor that takes no
                        ' object.
                        If obj Is Nothing Then
                            results.Add(New ReferenceDataItemFindResult(param, cmd, startItem, line))
                        Else
                            results.Add(New ReferenceDataItemFindResult(param, cmd, startItem, line, obj))
                        End If
                    End If
                Next
            Next
        Next
    End Sub
#End Region

    Private Sub btnAddDataBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddDataBase.Click
        AddDataBase()
    End Sub

    Private Sub btnAddDataItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddDataItem.Click
        AddDataItem()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteSelected()
    End Sub

    Private Sub btnItemUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnItemUp.Click
        MoveSelected(True)
    End Sub

    Private Sub btnItemDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnItemDown.Click
        MoveSelected(False)
    End Sub

    Private Sub btnFindReference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindReference.Click
        FindReference()
    End Sub

    Private Sub btnEditEnumList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditEnumList.Click
        ' The dialog is modal, and the value panel is not reloaded afterwards.
        Using diag As New frmEditEnumList
            diag.ShowDialog()
        End Using
    End Sub

    Private Sub ToolButtons_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAddDataBase.MouseMove, btnAddDataItem.MouseMove, btnDelete.MouseMove, btnItemUp.MouseMove, btnItemDown.MouseMove, btnFindReference.MouseMove, btnEditEnumList.MouseMove
        ' Hovering over a tool button shows that button's own Text as the status message. Leaving
        ' any of them resets the status through the handler below.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(CType(sender, ToolStripItem).Text))
    End Sub

    Private Sub ToolButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddDataBase.MouseLeave, btnAddDataItem.MouseLeave, btnDelete.MouseLeave, btnItemUp.MouseLeave, btnItemDown.MouseLeave, btnFindReference.MouseLeave, btnEditEnumList.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub
End Class
