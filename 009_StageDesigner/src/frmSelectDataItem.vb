' Lets the user choose where an event parameter takes its data from: no database, the project's
' shared database, the event list's own database, or a placed object's database. The user then
' picks a database item, or in array mode a whole database plus an index. The constructor fills
' the source combo according to which of event list and object were passed. Each combo change
' points refBase and the tree at the matching database and records the choice in
' lEditParam.UseDataBase. On OK, SetDataAccept copies the tree selection, index and refBase into
' lEditParam, which the caller reads back through EditParameter after ShowDialog. An array index
' can itself come from a data item, picked in a nested instance of this same form.
Imports RunEng
Imports ProgListUI.ControlEx

Public Class frmSelectDataItem
    '' <summary>データベースのみが選択できるかどうか</summary>
    Dim flgDataBaseOnly As Boolean = False
    '' <summary>選択可能かどうか</summary>
    Dim flgSelectDataEn As Boolean
    '' <summary>編集中パラメータ</summary>
    Dim lEditParam As New StageEventParam_DataBase(Nothing)
    '' <summary>参照中のデータベース</summary>
    Dim refBase As StageDatabase
    '' <summary>現在編集中のイベントリスト</summary>
    Dim lEditEventList As EventList
    '' <summary>現在編集中のプロジェクト</summary>
    Dim lEditProject As Projects
    '' <summary>インデックス選択が可能か</summary>
    Dim flgIndexSelEnable As Boolean = True
    '' <summary>オブジェクトのデータベースを強制使用するか</summary>
    Dim ObjBaseForce As Boolean = False

    ''<summary>インポート用配列インデックスの保存変数</summary>
    Dim bufDataIndexFromDataItem As StageEventParam_DataBase

    ''<summary>現在編集中のオブジェクト</summary>
    Dim lEditObject As MapObjects

    ''<summary>参照オブジェクトのDB</summary>
    Dim lReferenceObjBase As StageDatabase

    ''<summary>OK を押した時に選ばれていたデータアイテム</summary>
    Dim lSelectedDataItem As StageDatabaseItem

    ''' <summary>
    ''' btnSetIndexFromDataItem_Click sets this to False on the nested dialog it opens, which
    ''' disables pnlVirtualList there.
    ''' </summary>
    Public Property IndexSelectEnable() As Boolean
        Get
            Return Me.flgIndexSelEnable
        End Get
        Set(ByVal value As Boolean)
            Me.flgIndexSelEnable = value
            pnlVirtualList.Enabled = flgIndexSelEnable
        End Set
    End Property
    ''' <summary>
    ''' True unless the "do not use" radio is checked, so it is also True when neither radio is
    ''' checked.
    ''' </summary>
    Public ReadOnly Property DataItemUsing() As Boolean
        Get
            If Me.rdoNotUseDatabase.Checked Then Return False
            Return True
        End Get
    End Property
    ''' <summary>
    ''' When True, the tree lists only databases, and SetDataAccept stores the selected database,
    ''' ignoring array mode and any item.
    ''' </summary>
    Public Property SetDataBaseMode() As Boolean
        Get
            Return Me.flgDataBaseOnly
        End Get
        Set(ByVal value As Boolean)
            Me.flgDataBaseOnly = value
            If value Then
                Me.treSelectDataItem.ViewMode = StageDataBaseView.ShowType.DataBaseOnly

            Else
                Me.treSelectDataItem.ViewMode = StageDataBaseView.ShowType.Both

            End If
        End Set
    End Property
    ''' <summary>OK を押した時に選ばれていたデータアイテム（閉じた後のツリーは、Mono では表示前の選択に戻るため）</summary>
    Public ReadOnly Property SelectedDataItem() As StageDatabaseItem
        Get
            Return lSelectedDataItem
        End Get
    End Property

    ''' <summary>
    ''' The dialog writes into this same object, so a parameter passed in through the setter is
    ''' changed in place by SetDataAccept and the handlers.
    ''' </summary>
    Public Property EditParameter() As StageEventParam_DataBase
        Get
            Return Me.lEditParam
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            Me.lEditParam = value
        End Set
    End Property
#Region "ショートカット内容"
    ''<summary>UI名</summary>
    Const SH_KEY_UINAME As String = "frmSelectDataItem"
    ''' <summary>
    ''' The combo handlers match these texts rather than indexes, because items are added
    ''' conditionally and their positions shift.
    ''' </summary>
    Const MSG_COMMONDATA As String = "共有データベース"
    Const MSG_LOCALDATA As String = "イベントデータベース"
    Const MSG_PUTOBJ_MYDATA As String = "自分自身の配置オブジェクトデータベース"
    Const MSG_PUTOBJ_HITOBJ As String = "当たり判定時の相手の配置オブジェクトデータベース"
    Const MSG_PUTOBJ_FROMDB As String = "参照配置オブジェクトをデータベースから設定"

    ''<summary>ショートカットキーを設定する場所</summary>
    Private Sub SetShortcutKey()
        '記録
        If EditInformation.IsUpdateKey(Me.SH_KEY_UINAME, 2) Then
            ' The default list is registered only when EditInformation.IsUpdateKey says this UI's
            ' entry needs writing; Q, W, E and R are tied to the radios, the source combo and the
            ' tree by control name.
            Dim NewKeyInfo As New ShortcutKeyInfo(SH_KEY_UINAME)
            With NewKeyInfo.KeyList
                .Add(New ShortcutKeyInfo.ShortcutKeyItem(rdoUseDataBase.Name, Keys.W))
                .Add(New ShortcutKeyInfo.ShortcutKeyItem(rdoNotUseDatabase.Name, Keys.Q))
                .Add(New ShortcutKeyInfo.ShortcutKeyItem(cmbUseDataBase.Name, Keys.E))
                .Add(New ShortcutKeyInfo.ShortcutKeyItem(treSelectDataItem.Name, Keys.R))
            End With
            EditInformation.RegistKey(NewKeyInfo)
        End If

        '表示の更新
        KeyItem1.UpdateText()
        KeyItem2.UpdateText()
        KeyItem3.UpdateText()
        KeyItem4.UpdateText()

    End Sub
    ''<summary>ショートカットキーの実行</summary>
    Private Sub frmSelectDataItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim nItemName As String
        ' The lookup returns a control name, which the Select Case compares with each control's
        ' Name.
        nItemName = EditInformation.SearchShortcutNameFromKey(Me.SH_KEY_UINAME, e.KeyCode)
        Try
            Select Case nItemName
                Case rdoNotUseDatabase.Name
                    rdoNotUseDatabase.Checked = True
                Case rdoUseDataBase.Name
                    rdoUseDataBase.Checked = True
                Case cmbUseDataBase.Name
                    cmbUseDataBase.Focus()
                Case treSelectDataItem.Name
                    treSelectDataItem.Focus()
                    treSelectDataItem.ExpandAll()
                Case Else

                    ' Digits typed into the index box are index text, not database shortcuts, so
                    ' they are left to the text box.
                    If Me.txtDataIndex.Focused Then Exit Sub

                    'データベース選択をTextBoxが持っていない場合にのみ実行される
                    Select Case e.KeyCode
                        ' Digits pick a source by position. With no event list and no object
                        ' database, the combo holds only the shared database, so 2 and 3 do
                        ' nothing. With an event list but no object database, only 3 does nothing.
                        Case Keys.D1, Keys.NumPad1
                            cmbUseDataBase.SelectedIndex = 0
                        Case Keys.D2, Keys.NumPad2
                            If cmbUseDataBase.Items.Count > 1 Then cmbUseDataBase.SelectedIndex = 1
                        Case Keys.D3, Keys.NumPad3
                            If cmbUseDataBase.Items.Count > 2 Then cmbUseDataBase.SelectedIndex = 2
                    End Select
            End Select
        Catch
        End Try
    End Sub

#End Region
#Region "イベント"
    ''<summary>初期化実行</summary>
    ''<param name="setProject">現在編集中のプロジェクト</param>
    ''<param name="setEventList">現在編集中のイベントリスト(※Nothing ... イベントの選択を行わない、オブジェクト配置判定用)</param>
    ''<param name="setEditObj">現在編集中のオブジェクト(※Nothing ... オブジェクト参照判定を行なわない)</param>
    ''<param name="SetObjBaseForce">オブジェクトのデータベースを強制使用させるか(setObjBase指定時を除く)</param>
    Public Sub New(ByVal setProject As Projects, Optional ByVal setEventList As EventList = Nothing, _
                   Optional ByVal setEditObj As MapObjects = Nothing, Optional ByVal setObjBase As StageDatabase = Nothing, _
                   Optional ByVal SetObjBaseForce As Boolean = False)
        ' The fields are stored before InitializeComponent because setting SelectedIndex below
        ' raises cmbUseDataBase_SelectedIndexChanged, which reads lEditProject.
        Me.lEditEventList = setEventList
        Me.lEditProject = setProject
        Me.lReferenceObjBase = setObjBase
        Me.lEditObject = setEditObj
        ObjBaseForce = SetObjBaseForce
        InitializeComponent()

        With Me
            With .cmbUseDataBase.Items
                .Add(MSG_COMMONDATA)
                ' Items go in the order shared, event list, then the object's own database; a call
                ' with an object that has a database but no event list yields two items, shared
                ' and object.
                If setEventList IsNot Nothing Then .Add(MSG_LOCALDATA)
                If lEditObject IsNot Nothing Then
                    If lEditObject.ObjectDataBase IsNot Nothing Then
                        .Add(MSG_PUTOBJ_MYDATA)
                    End If
                End If

            End With
            .cmbUseDataBase.SelectedIndex = 0

            With .cmbUseRefItemDataBaseFrom.Items
                .Add(MSG_COMMONDATA)
                If setEventList IsNot Nothing Then .Add(MSG_LOCALDATA)
                ' Unlike cmbUseDataBase, this combo always offers the object entry.
                .Add(MSG_PUTOBJ_MYDATA)

            End With
            .cmbUseRefItemDataBaseFrom.SelectedIndex = 0

            ' Both follow the radio's initial state, so the group and tree start disabled unless
            ' the database radio is already checked.
            .grpSelectDataItem.Enabled = rdoUseDataBase.Checked

            .treSelectDataItem.Enabled = rdoUseDataBase.Checked
        End With

        treSelectDataItem.ShowItemEnable = True
        ' The dialog starts on the shared database, matching index 0 of the source combo.
        Me.lEditParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
        refBase = Me.lEditProject.StageDatas

        SetShortcutKey()
    End Sub
    ''<summary>ダイアログを設定する</summary>
    ''<param name="setTypeFilter">選択できるオブジェクトタイプ</param>
    ''<param name="setTypeNameFilter">選択できるオブジェクトタイプの名前(※Nothing ...未使用)</param>
    Public Sub SetFilter(ByVal setTypeFilter As StageDatabaseItem.DataType, ByVal setTypeNameFilter As String)
        ' An empty or Nothing name leaves the previous name filter in place, since VB compares
        ' Nothing equal to an empty string. UpdateList then rebuilds the tree with the filters.
        With treSelectDataItem
            .TypeFilter = setTypeFilter
            If setTypeNameFilter <> "" Then .TypeNameFilter = setTypeNameFilter
            .UpdateList()
        End With
    End Sub

    ''<summary>ダイアログを設定する</summary>
    ''<param name="setTypeNameFilter">選択できるオブジェクトタイプの名前(※Nothing ...未使用)</param>
    Public Sub SetFilter(ByVal setTypeNameFilter As String)
        With treSelectDataItem
            If setTypeNameFilter <> "" Then .TypeNameFilter = setTypeNameFilter
            .UpdateList()
        End With
    End Sub

    ''<summary>データベースを使用する場合に押されるボタン</summary>
    Private Sub rdoUseDataBase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoUseDataBase.CheckedChanged
        ' This runs on both check and uncheck. It resets the source to the shared database and
        ' then replays the combo handler, so the tree ends up on whatever source the combo
        ' currently shows.
        flgSelectDataEn = rdoUseDataBase.Enabled
        grpSelectDataItem.Enabled = rdoUseDataBase.Enabled
        refBase = Me.lEditProject.StageDatas
        treSelectDataItem.Enabled = True
        Me.lEditParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
        treSelectDataItem.EditDataBase = refBase
        cmbUseDataBase_SelectedIndexChanged(cmbUseDataBase, EventArgs.Empty)

    End Sub

    ''<summary>使用するデータベースを選択した場合に押される</summary>
    Private Sub cmbUseDataBase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUseDataBase.SelectedIndexChanged
        ' This is False only for the source taken from the database panel; in that case the tree
        ' is disabled and pnlSelectPutObjFromDB is enabled instead.
        Dim AvilButtonEnable As Boolean = True
        Select Case CStr(cmbUseDataBase.SelectedItem)
            Case MSG_COMMONDATA
                lEditParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
                refBase = Me.lEditProject.StageDatas
            Case MSG_LOCALDATA
                lEditParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase
                refBase = Me.lEditEventList.Datas
            Case MSG_PUTOBJ_MYDATA
                ' An explicit setObjBase wins. Otherwise the edited object's own database is used
                ' when the object is given, its database is enabled and ObjBaseForce is False.
                ' Failing both, Projects.ObjectItemDatabase is used. For example, an object with
                ' an enabled database but SetObjBaseForce True shows Projects.ObjectItemDatabase.
                Dim EnableObjData As Boolean = False
                lEditParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe
                If lReferenceObjBase Is Nothing Then
                    If Me.lEditObject IsNot Nothing And Me.ObjBaseForce = False Then
                        If lEditObject.ObjectDatabaseEnable Then
                            EnableObjData = True
                            refBase = lEditObject.ObjectDataBase
                        End If
                    End If
                Else
                    refBase = lReferenceObjBase
                    EnableObjData = True
                End If
                If EnableObjData = False Then
                    refBase = Projects.ObjectItemDatabase
                End If
            Case MSG_PUTOBJ_HITOBJ
                lEditParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromHitObj
                refBase = Projects.ObjectItemDatabase
            Case MSG_PUTOBJ_FROMDB
                lEditParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromDataBase
                refBase = Projects.ObjectItemDatabase
                AvilButtonEnable = False
        End Select
        pnlSelectPutObjFromDB.Enabled = Not AvilButtonEnable
        treSelectDataItem.Enabled = AvilButtonEnable
        ' The tree always receives the refBase left by the branch; text matching no case leaves
        ' refBase and UseDataBase unchanged.
        treSelectDataItem.EditDataBase = refBase
    End Sub

    ''<summary>OKボタンを押した場合の動作</summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The item is captured before SetDataAccept runs, so SelectedDataItem is filled even when
        ' the dialog stays open.
        lSelectedDataItem = treSelectDataItem.SelectedDataItem
        ' When SetDataAccept returns False, DialogResult is not set and the form stays open for
        ' another choice.
        If Me.SetDataAccept Then
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel leaves lEditParam as the radio and combo handlers last set it, since they write
        ' UseDataBase immediately.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Writes the current selection into lEditParam. With nothing selected, the item already in
    ''' lEditParam stays as it was. Returns False, keeping the dialog open, when array mode has no
    ''' database selected; otherwise returns True.
    ''' </summary>
    Private Function SetDataAccept() As Boolean
        Dim AllowToClose As Boolean = True
        If flgDataBaseOnly = False Then
            If chkUseArray.Checked Then
                If treSelectDataItem.SelectedDataBase Is Nothing Then Return False
                lEditParam.ArrayMode = True

                Try
                    ' Empty text gives index 0, and text CInt cannot convert, such as "abc", also
                    ' gives 0. "12" gives 12, while "2.5" becomes 2 through CInt's
                    ' round-half-to-even.
                    Dim NewDataIndex As Integer = 0
                    If txtDataIndex.Text <> "" Then
                        Try
                            NewDataIndex = CInt(txtDataIndex.Text)
                        Catch ex As Exception
                            NewDataIndex = 0
                        End Try
                    End If

                    ' Exceptions from storing the database and index are discarded, and the step
                    ' below still runs.
                    lEditParam.SetDataItem(treSelectDataItem.SelectedDataBase, NewDataIndex, refBase)
                Catch
                End Try
                ' This is copied even when Nothing, so releasing the index source with the button
                ' removes one stored earlier.
                lEditParam.ArrayDataIndexFromDataItem = Me.bufDataIndexFromDataItem

            Else
                ' Without a selected item, the parameter keeps the item it already had.
                If treSelectDataItem.SelectedDataItem IsNot Nothing Then
                    lEditParam.SetDataItem(treSelectDataItem.SelectedDataItem, refBase)

                End If
            End If
        Else
            ' Database-only mode stores the selected database without an index, whatever
            ' chkUseArray shows.
            If treSelectDataItem.SelectedDataBase IsNot Nothing Then
                lEditParam.SetDataItem(treSelectDataItem.SelectedDataBase, refBase)
            End If
        End If

        Return AllowToClose
    End Function


    Private Sub rdoNotUseDatabase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoNotUseDatabase.CheckedChanged
        ' Only the group is disabled; the tree keeps its own Enabled value.
        grpSelectDataItem.Enabled = Not rdoNotUseDatabase.Checked
        lEditParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None

    End Sub

    Private Sub chkUseArray_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseArray.CheckedChanged
        ' Array mode indexes into a whole database, so the tree lists only databases and
        ' SetDataAccept reads SelectedDataBase.
        pnlDataIndexSettings.Enabled = chkUseArray.Checked

        If chkUseArray.Checked Then
            treSelectDataItem.ViewMode = StageDataBaseView.ShowType.DataBaseOnly
        Else
            treSelectDataItem.ViewMode = StageDataBaseView.ShowType.Both
        End If

    End Sub

    ''' <summary>
    ''' txtDataIndex.Enabled doubles as the toggle state. Enabled means no data item supplies the
    ''' index, so a click opens the picker; disabled means one does, so a click releases it.
    ''' </summary>
    Private Sub btnSetIndexFromDataItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetIndexFromDataItem.Click
        '配列インデックスにデータアイテムを設定する
        If txtDataIndex.Enabled Then
            ' The nested dialog gets the same project, event list and object but no setObjBase and
            ' no forcing. It is limited to FILTER_VALUE items and has its index panel switched
            ' off.
            Using lSelect As New frmSelectDataItem(lEditProject, lEditEventList, lEditObject, Nothing, False)
                lSelect.SetFilter(StageDatabaseItem.DataType.None, EventParameter.EditEventItem.FILTER_VALUE)
                lSelect.IndexSelectEnable = False
                ' The result is taken only when the user pressed OK, kept the database radio and
                ' actually referenced an item; otherwise nothing changes.
                If lSelect.ShowDialog() = Windows.Forms.DialogResult.OK And lSelect.DataItemUsing AndAlso lSelect.EditParameter.ReferenceDataItem IsNot Nothing Then
                    'データアイテムが選択されている場合はインデックスを設定する
                    bufDataIndexFromDataItem = lSelect.EditParameter
                    lblIndexDataItemInfo.Text = "データアイテム：" & lSelect.EditParameter.ReferenceDataItem.Name & "を使用"
                    btnSetIndexFromDataItem.Text = "データアイテムの使用を解除"
                    ' The typed index is cleared and locked because the data item now provides it.
                    txtDataIndex.Text = ""
                    txtDataIndex.Enabled = False
                End If
            End Using
        Else
            ' Releasing restores manual entry and drops the stored index source, which
            ' SetDataAccept then copies as Nothing on OK.
            bufDataIndexFromDataItem = Nothing
            btnSetIndexFromDataItem.Text = "データアイテムから設定"
            lblIndexDataItemInfo.Text = ""
            txtDataIndex.Enabled = True

        End If
    End Sub

    Private Sub frmSelectDataItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub lblIndexDataItemInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIndexDataItemInfo.Click

    End Sub
#End Region
End Class
