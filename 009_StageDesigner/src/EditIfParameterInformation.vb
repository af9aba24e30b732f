' Edits one operand of an if-condition: choosing a kind in the combo box runs SetParam, which
' replaces the held IParam_If_Param with a new object of the matching type, shows the matching
' editor control in the panel and reports the allowed operators through OperatorSetting. The
' editor buttons open dialogs that fill that object in place, update the info label, and raise
' SetOperator and CompleteSettings. Instances are linked in pairs: the upper one rewrites its
' lower partner's combo list to the kinds that can be compared with its own choice, and the lower
' one reads the upper one's value for enum comparisons. EditProject, EditEventList and EditObject
' must be set before any editor dialog opens, because the dialogs read them directly. SetKey lets
' the digit keys pick a combo entry and lets Enter run the current editor.
Imports RunEng

Public Class EditIfParameterInformation
#Region "コンポーネント（比較する対象の設定コンポーネント）"
    ''' <summary>
    ''' The buttons are created once and reused each time their kind is chosen again; SetupControl
    ''' relabels them and moves them into the panel.
    ''' </summary>
    Private WithEvents btnSetKeyButton As New Button
    Private WithEvents btnSetDataBaseButton As New Button
    Private WithEvents btnSetDblDataItemButton As New Button
    Private WithEvents btnSetRandomButton As New Button
    Private WithEvents btnSetObject As New Button
    ''' <summary>
    ''' The text boxes and the enum selector start as Nothing. SetParam disposes any earlier
    ''' instance and creates a new one each time the kind is chosen, and the WithEvents assignment
    ''' wires their handlers.
    ''' </summary>
    Private WithEvents txtSetText As TextBox
    Private WithEvents txtSetKindTag As TextBox
    Private WithEvents btnSetHitRect As New Button
    Private WithEvents btnSetKeyFromDataBase As New Button
    Private WithEvents btnSetPutObjFromDataItem As New Button
    Private WithEvents btnSetObjKindButton As New Button
    Private WithEvents setEnumValue As SetEnumVal
    Private WithEvents btnSetObjDataItemButton As New Button
    Private WithEvents btnSetSelectHitRect As New Button
#End Region
#Region "コンポーネント内コマンド定数"
    ''' <summary>
    ''' These entries never appear in SetParamList's list; they are only added to a lower partner's
    ''' combo, by SetParam (key and kind-tag entries) or by SetDataBase (enum entry). They also
    ''' serve as Select Case labels.
    ''' </summary>
    Private Const SPECIALITEM_KEYDATAITEM As String = "キー情報（データベースから設定）"
    Private Const SPECIALITEM_ENUMVALUE As String = "列挙値"
    Private Const SPECIALITEM_KINDTAG As String = "識別タグ"
#End Region
#Region "コンポーネントに表示するメッセージ"
    Private Const MSG_INPUT_INT As String = "整数値を入力してください"
    Private Const MSG_INPUT_SETUPBUTTON As String = "設定する"
    Private Const MSG_INPUT_KEY As String = "キーIDを設定してください"
    Private Const MSG_INPUT_INTVAL As String = "比較対象整数値を入力してください。"
    Private Const MSG_INPUT_DATA As String = "比較対象値（データアイテム）を設定してください。"
    Private Const MSG_INPUT_RND As String = "乱数の最小値と最大値を設定してください。"
    Private Const MSG_INPUT_OBJ As String = "比較するオブジェクトを設定してください。"
    Private Const MSG_INPUT_HITRECT As String = "当たり判定用矩形を設定してください。"
    Private Const MSG_INPUT_OBJBASE As String = "オブジェクト（データアイテム）を設定してください。"
#End Region
    ''' <summary>
    ''' Raised after a value has been set that only supports one operator; every raise in this class
    ''' passes Equal.
    ''' </summary>
    Public Event SetOperator(ByVal sender As EditIfParameterInformation, ByVal e As EditIfParamEventArgs)
    ''' <summary>
    ''' Raised whenever the value object may have changed, including on every keystroke in the text
    ''' boxes and on focus of the number box, so handlers must tolerate values that are not yet
    ''' valid.
    ''' </summary>
    Public Event CompleteSettings(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised when a kind is chosen; object, key and hit-rect kinds pass Equal and NotEqual, while
    ''' the numeric kinds use the parameterless constructor.
    ''' </summary>
    Public Event OperatorSetting(ByVal sender As Object, ByVal e As OperatorSettingEventArgs)

    ''' <summary>
    ''' Current comparison value. Each kind chosen replaces it with a new object; the dialogs cast
    ''' it to the type they expect and change its fields in place.
    ''' </summary>
    Private lsetCompVal As IParam_If_Param
    ''' <summary>
    ''' Partner whose combo list this instance rewrites. Because it is the same class, its private
    ''' cmbCompare and lsetCompVal are reachable directly.
    ''' </summary>
    Private lUnderPairParamInfo As EditIfParameterInformation
    ''' <summary>
    ''' Partner read in the enum cases; its lsetCompVal must be a Param_If_IntFromDataBase whose
    ''' referenced item holds a StageData_EnumInt.
    ''' </summary>
    Private lUpperPairParamInfo As EditIfParameterInformation
    Private lEditProject As RunEng.Projects
    Private lEditEventList As RunEng.EventList
    Private lEditObject As RunEng.MapObjects

    ''' <summary>
    ''' Editor action run by Enter in SetKey. Only the button-based kinds assign it; kinds that show
    ''' a text box or the enum selector leave the previous routine in place.
    ''' </summary>
    Private setValRoutine As SetValueRoutine
    Private Delegate Sub SetValueRoutine()

    ''' <summary>
    ''' Shows and edits the group box caption.
    ''' </summary>
    Public Property Caption() As String
        Get
            Return grpCompare1.Text
        End Get
        Set(ByVal value As String)
            grpCompare1.Text = value
        End Set
    End Property
    Public Property EditEventList() As RunEng.EventList
        Get
            Return lEditEventList
        End Get
        Set(ByVal value As RunEng.EventList)
            lEditEventList = value
        End Set
    End Property
    Public Property EditObject() As RunEng.MapObjects
        Get
            Return lEditObject
        End Get
        Set(ByVal value As RunEng.MapObjects)
            lEditObject = value
        End Set
    End Property
    Public Property EditProject() As RunEng.Projects
        Get
            Return lEditProject
        End Get
        Set(ByVal value As RunEng.Projects)
            lEditProject = value
        End Set
    End Property
    Public Property UnderPairEditParamInfo() As EditIfParameterInformation
        Get
            Return lUnderPairParamInfo
        End Get
        Set(ByVal value As EditIfParameterInformation)
            lUnderPairParamInfo = value
        End Set
    End Property
    Public Property UpperPairEditParamInfo() As EditIfParameterInformation
        Get
            Return lUpperPairParamInfo
        End Get
        Set(ByVal value As EditIfParameterInformation)
            lUpperPairParamInfo = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live object, so later dialog edits show through it, but choosing another kind
    ''' installs a new object, and a reference taken earlier keeps the old one.
    ''' </summary>
    Public ReadOnly Property SelectedParam() As RunEng.IParam_If_Param
        Get
            Return lsetCompVal
        End Get
    End Property
    ''' <summary>
    ''' Drops only the data references; the controls and pair links remain, and SelectedParam
    ''' returns Nothing afterwards.
    ''' </summary>
    Public Sub disposeitem()
        lsetCompVal = Nothing
        lEditProject = Nothing
        lEditEventList = Nothing
        lEditObject = Nothing

    End Sub
    ''' <summary>
    ''' Teardown: empties and disposes the panel, unlinks the partners and the Enter routine, then
    ''' detaches, disposes and clears every editor control. Nothing here rebuilds them.
    ''' </summary>
    Public Sub CloseItem()
        pnlCompare.Controls.Clear()
        grpCompare1.Controls.Clear()

        pnlCompare.Dispose()

        lUnderPairParamInfo = Nothing
        lUpperPairParamInfo = Nothing
        setValRoutine = Nothing

        ' Each control is checked for Nothing because the text boxes and the enum selector exist
        ' only if their kind was chosen at least once, and earlier teardown may already have
        ' cleared fields.
        If (btnSetKeyButton IsNot Nothing) Then
            RemoveHandler btnSetKeyButton.Click, AddressOf setKeyButton_Click
        End If
        If (btnSetDataBaseButton IsNot Nothing) Then
            RemoveHandler btnSetDataBaseButton.Click, AddressOf setDataBaseButton_Click
        End If
        If (btnSetDblDataItemButton IsNot Nothing) Then
            RemoveHandler btnSetDblDataItemButton.Click, AddressOf setDoubleDataItemBtn_Click
        End If
        If (btnSetRandomButton IsNot Nothing) Then
            RemoveHandler btnSetRandomButton.Click, AddressOf setRandomButton_Click
        End If
        If (btnSetObject IsNot Nothing) Then
            RemoveHandler btnSetObject.Click, AddressOf setObject_Click
        End If
        If (txtSetText IsNot Nothing) Then
            RemoveHandler txtSetText.GotFocus, AddressOf txtSetText_GotFocus
        End If
        If (txtSetText IsNot Nothing) Then
            RemoveHandler txtSetText.TextChanged, AddressOf setText_TextChanged
        End If
        If (txtSetKindTag IsNot Nothing) Then
            RemoveHandler txtSetKindTag.TextChanged, AddressOf setKindTagText_TextChanged
        End If
        If (btnSetHitRect IsNot Nothing) Then
            RemoveHandler btnSetHitRect.Click, AddressOf setHitRect_Click
        End If
        If (btnSetKeyFromDataBase IsNot Nothing) Then
            RemoveHandler btnSetKeyFromDataBase.Click, AddressOf btnSetKeyFromDataBase_Click
        End If
        If (btnSetPutObjFromDataItem IsNot Nothing) Then
            RemoveHandler btnSetPutObjFromDataItem.Click, AddressOf btnSetPutObjFromDataItem_Click
        End If
        If (btnSetObjKindButton IsNot Nothing) Then
            RemoveHandler btnSetObjKindButton.Click, AddressOf btnSetObjKindButton_Click
        End If
        If (setEnumValue IsNot Nothing) Then
            RemoveHandler setEnumValue.SelectedEnumItemChanged, AddressOf setEnumValue_SelectedEnumItemChanged
        End If
        If (btnSetObjDataItemButton IsNot Nothing) Then
            RemoveHandler btnSetObjDataItemButton.Click, AddressOf btnSetObjDataItemButton_Click
        End If
        If (btnSetSelectHitRect IsNot Nothing) Then
            RemoveHandler btnSetSelectHitRect.Click, AddressOf btnSetSelectHitRect_Click
        End If

        ' The controls are disposed only after their handlers have been removed, so events raised
        ' during disposal do not reach this instance.
        If (btnSetKeyButton IsNot Nothing) Then
            btnSetKeyButton.Dispose()
        End If
        If (btnSetDataBaseButton IsNot Nothing) Then
            btnSetDataBaseButton.Dispose()
        End If
        If (btnSetDblDataItemButton IsNot Nothing) Then
            btnSetDblDataItemButton.Dispose()
        End If
        If (btnSetRandomButton IsNot Nothing) Then
            btnSetRandomButton.Dispose()
        End If
        If (btnSetObject IsNot Nothing) Then
            btnSetObject.Dispose()
        End If
        If (txtSetText IsNot Nothing) Then
            txtSetText.Dispose()
        End If
        If (txtSetKindTag IsNot Nothing) Then
            txtSetKindTag.Dispose()
        End If
        If (btnSetHitRect IsNot Nothing) Then
            btnSetHitRect.Dispose()
        End If
        If (btnSetKeyFromDataBase IsNot Nothing) Then
            btnSetKeyFromDataBase.Dispose()
        End If
        If (btnSetPutObjFromDataItem IsNot Nothing) Then
            btnSetPutObjFromDataItem.Dispose()
        End If
        If (btnSetObjKindButton IsNot Nothing) Then
            btnSetObjKindButton.Dispose()
        End If
        If (setEnumValue IsNot Nothing) Then
            setEnumValue.Dispose()
        End If

        If (btnSetObjDataItemButton IsNot Nothing) Then
            btnSetObjDataItemButton.Dispose()
        End If
        If (btnSetSelectHitRect IsNot Nothing) Then
            btnSetSelectHitRect.Dispose()
        End If

        ' Setting a WithEvents field to Nothing also unhooks its Handles-bound handlers. It leaves
        ' no reference to the disposed controls.
        btnSetKeyButton = Nothing
        btnSetDataBaseButton = Nothing
        btnSetDblDataItemButton = Nothing
        btnSetRandomButton = Nothing
        btnSetObject = Nothing
        txtSetText = Nothing
        txtSetKindTag = Nothing
        btnSetHitRect = Nothing
        btnSetKeyFromDataBase = Nothing
        btnSetPutObjFromDataItem = Nothing
        btnSetObjKindButton = Nothing
        setEnumValue = Nothing
        btnSetObjDataItemButton = Nothing
        btnSetSelectHitRect = Nothing
    End Sub
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        SetParamList()
    End Sub
    ''' <summary>
    ''' Maps a key to an action. D1–D9 or NumPad1–NumPad9 select combo entries 0–8, and Enter runs
    ''' the current editor routine. The function returns False only when that routine throws; any
    ''' other key returns True.
    ''' </summary>
    Public Function SetKey(ByVal KeyCode As Keys) As Boolean
        Dim KeyIndex As Integer = -1
        Dim ret As Boolean = True

        Select Case KeyCode
            Case Keys.D1, Keys.NumPad1
                KeyIndex = 0
            Case Keys.D2, Keys.NumPad2
                KeyIndex = 1
            Case Keys.D3, Keys.NumPad3
                KeyIndex = 2
            Case Keys.D4, Keys.NumPad4
                KeyIndex = 3
            Case Keys.D5, Keys.NumPad5
                KeyIndex = 4
            Case Keys.D6, Keys.NumPad6
                KeyIndex = 5
            Case Keys.D7, Keys.NumPad7
                KeyIndex = 6
            Case Keys.D8, Keys.NumPad8
                KeyIndex = 7
            Case Keys.D9, Keys.NumPad9
                KeyIndex = 8
            ' If no routine has been assigned, Invoke throws on Nothing; the Catch turns that into
            ' a False result, just like a failing dialog.
            Case Keys.Enter
                Try
                    setValRoutine.Invoke()
                Catch
                    ret = False
                End Try
        End Select

        ' Out-of-range digits are ignored. For example, NumPad3 gives index 2, which is applied
        ' only if the combo holds at least 3 entries; after SetParam has reduced a lower list to 2
        ' entries, 3 does nothing.
        If ((KeyIndex >= 0) And (KeyIndex < Me.cmbCompare.Items.Count)) Then
            cmbCompare.SelectedIndex = KeyIndex
        End If

        Return ret
    End Function
    ''' <summary>
    ''' Restores the full list of kinds and clears the label and panel. SetParam calls it on the
    ''' lower partner before narrowing that list, and it does not change lsetCompVal.
    ''' </summary>
    Protected Friend Sub SetParamList()
        Me.cmbCompare.Items.Clear()
        lblCompareValInfo.Text = ""
        pnlCompare.Controls.Clear()

        ' Entry order fixes the digit shortcuts: 1 selects the first entry, 2 the second entry
        ' "整数値", and so on. Entries from 10 onward can only be chosen with the mouse.
        With Me.cmbCompare.Items
            .Add("整数値(データベース参照)")
            .Add("整数値")
            .Add("押されたキー")   'キー
            .Add("ランダムな整数値")
            .Add("当たり判定オブジェクト")  'オブジェクト
            .Add("オブジェクト")  'オブジェクト
            .Add("実行時に判定された自身の当たり判定矩形")
            .Add("オブジェクト種別(データベース参照)")
            .Add("配置オブジェクト(データベース参照)")  'オブジェクト
            .Add("当たり判定配置オブジェクト")  'オブジェクト
            .Add("あたり判定配置オブジェクトの識別タグ")
            .Add("小数値")
            .Add("小数値(データベース参照)")
        End With

    End Sub
    Private Sub SetupChildComp()
        If (lUnderPairParamInfo Is Nothing) Then Exit Sub
    End Sub
    Private Sub btnSetSelectHitRect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetSelectHitRect.Click
        Call setHitSelectRect()
    End Sub
    ''' <summary>
    ''' Opens the rect-filter dialog for the hit-object kinds. Cancelling leaves the value
    ''' unchanged, so it keeps the default "all rects" shown in the label.
    ''' </summary>
    Private Sub setHitSelectRect()
        Dim SelectRectUI As New ChkRectFilter(lEditObject)
        If (SelectRectUI.ShowDialog() = DialogResult.OK) Then
            ' The implicit cast requires the current value to implement IRectInfoParam; only the
            ' three hit-object kinds show this button.
            Dim param As IRectInfoParam = lsetCompVal
            param.UsingRectIs = SelectRectUI.EditParameter
            ' In All mode there is no rect ID to look up; otherwise the name is found by RectID in
            ' the edited object's hit rects.
            If (param.UsingRectIs.UsingRectIs = RunEng.Param_HitRectInfo.RectSelectMode.All) Then
                lblCompareValInfo.Text = "すべての矩形をチェックする"
            Else
                lblCompareValInfo.Text = "判定矩形:" & lEditObject.HitRects.SearchIDItem(param.UsingRectIs.RectID).Name
            End If
            RaiseEvent SetOperator(Me, New EditIfParamEventArgs(RunEng.Param_If.CompareParam.Equal))
            RaiseEvent CompleteSettings(Me, New System.EventArgs)
        End If
        SelectRectUI.Dispose()
    End Sub
    Private Sub setHitRect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetHitRect.Click
        Call setHitRect()
    End Sub
    ''' <summary>
    ''' Picks one hit rect of the edited object and copies its ID, string tag and the object's ID
    ''' into the value, so the value identifies the rect together with the object that owns it.
    ''' </summary>
    Private Sub setHitRect()
        Dim HitRectInfo As Param_If_HitRect = lsetCompVal
        Dim EditHitRect As New HitRectTreeUI
        Dim editdiag As New frmStandardDiag(EditHitRect)

        editdiag.Information = "設定する当たり判定矩形を選択してください。"
        editdiag.Text = "あたり判定矩形の設定"

        With EditHitRect
            .EditObject = lEditObject

            ' Cancel stores nothing. OK with no selection shows a notice and also stores nothing,
            ' and in neither case is an event raised.
            If (editdiag.ShowDialog = DialogResult.OK) Then
                If (Not (EditHitRect.SelectedHitRect Is Nothing)) Then

                    HitRectInfo.HitRectInformation.RectID = .SelectedHitRect.ID
                    HitRectInfo.HitRectInformation.StringTag = .SelectedHitRect.StringTag
                    HitRectInfo.HitRectInformation.ObjID = .EditObject.ID

                    lblCompareValInfo.Text = "判定矩形:" & .SelectedHitRect.Name
                    RaiseEvent SetOperator(Me, New EditIfParamEventArgs(RunEng.Param_If.CompareParam.Equal))

                    RaiseEvent CompleteSettings(Me, New System.EventArgs)
                Else
                    MessageBox.Show("矩形が選択されていなかったので、設定は失敗しました。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        End With

        EditHitRect.Dispose()
        editdiag.Dispose()
    End Sub
    Private Sub setObject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetObject.Click
        Call setObject()
    End Sub
    ''' <summary>
    ''' Picks an object from the project's object file list and copies its ID and string tag.
    ''' </summary>
    Private Sub setObject()
        Dim lobject As Param_If_Object = lsetCompVal
        Dim editList As New EditObjectList
        editList.ObjectFileList = lEditProject.ObjectFileList
        Dim editdiag As New frmStandardDiag(editList)

        editdiag.Information = "設定するオブジェクトを選択してください。"
        editdiag.Text = "オブジェクトの設定"
        If (editdiag.ShowDialog = DialogResult.OK) Then
            If (Not (editList.SelectedObject Is Nothing)) Then
                lobject.ObjInfo.ObjectID = editList.SelectedObject.ID
                lobject.ObjInfo.StringTag = editList.SelectedObject.StringTag
                lblCompareValInfo.Text = "オブジェクト:" & editList.SelectedObject.Name
            End If
            ' Raised on OK even if nothing was selected; the value then keeps its previous ID.
            RaiseEvent CompleteSettings(Me, New System.EventArgs)
        End If

        editList.Dispose()
        editdiag.Dispose()
    End Sub
    Private Sub btnSetObjKindButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetObjKindButton.Click
        Call setObjectFromDataBase()
    End Sub
    ''' <summary>
    ''' Uses the same filter string as the object-kind data item button, offering object-kind items
    ''' and their references.
    ''' </summary>
    Private Sub setObjectFromDataBase()
        SetDataBase(GetType(RunEng.StageData_ObjKindID).FullName & "," & GetType(RunEng.StageData_Reference_ObjKind).FullName)
    End Sub
    Private Sub setRandomButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetRandomButton.Click
        Call setRandom()
    End Sub
    ''' <summary>
    ''' Asks for the minimum, then the maximum. The maximum dialog opens only after the minimum is
    ''' confirmed, and cancelling it keeps the new minimum with the old maximum.
    ''' </summary>
    Private Sub setRandom()
        Dim minEditDiag As New frmInputDiag
        Dim maxEditDiag As New frmInputDiag
        Dim randomVal As Param_If_RandomVal = lsetCompVal
        minEditDiag.Text = "最小値の設定"
        minEditDiag.lblInfo.Text = "生成する乱数の最小値を設定してください。"
        Try
            If (minEditDiag.ShowDialog = DialogResult.OK) Then
                ' Assigning the text to an Integer converts it implicitly. Text such as "" or
                ' "abc" throws, and the Catch then shows the error box without raising
                ' CompleteSettings.
                Dim result As Integer = minEditDiag.txtInput.Text
                randomVal.Low = result
                maxEditDiag.Text = "最大値の設定"
                maxEditDiag.lblInfo.Text = "生成する乱数の最大値を設定してください。"
                If (maxEditDiag.ShowDialog = DialogResult.OK) Then
                    result = maxEditDiag.txtInput.Text
                    randomVal.High = result
                End If
            End If
            ' This line also runs when the minimum dialog is cancelled, so the label is refreshed
            ' and CompleteSettings is raised with the value unchanged.
            lblCompareValInfo.Text = randomVal.ToString
            RaiseEvent CompleteSettings(Me, New System.EventArgs)
        Catch
            MessageBox.Show("設定値が正しくなかったので設定を完了できませんでした。", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            minEditDiag.Dispose()
            maxEditDiag.Dispose()
        End Try
    End Sub

    Private Sub setKeyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetKeyButton.Click
        Call SetKey()


    End Sub
    ''' <summary>
    ''' Chooses a key from the project's stage key table. IDs of 0 or less count as no choice, so
    ''' neither the value nor the label changes and no event is raised.
    ''' </summary>
    Private Sub SetKey()
        Dim keyEditUI As New EditKey
        keyEditUI.EditKeyDataBase = RunEng.Projects.StageKey
        Dim editdiag As New frmStandardDiag(keyEditUI)
        editdiag.Information = "キーを選択してください。"
        editdiag.Text = "キーの選択"
        If ((editdiag.ShowDialog = DialogResult.OK) And (keyEditUI.SelectedKeyID > 0)) Then

            Dim setKeyInfo As RunEng.Param_If_Key = lsetCompVal
            If (keyEditUI.SelectedKeyID > 0) Then
                setKeyInfo.IntValue = keyEditUI.SelectedKeyID
            End If
            ' The label looks the name up again by ID in the same table the dialog was given.
            lblCompareValInfo.Text = "キー:" & RunEng.Projects.StageKey.SearchIDItem(keyEditUI.SelectedKeyID).Name
            RaiseEvent SetOperator(Me, New EditIfParamEventArgs(RunEng.Param_If.CompareParam.Equal))
            RaiseEvent CompleteSettings(Me, New System.EventArgs)

        End If
        keyEditUI.Dispose()
        editdiag.Dispose()
    End Sub
    Private Sub setDataBaseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetDataBaseButton.Click
        ' The filter is the full type names joined with commas, one for each data item value type
        ' that may be picked; here these are plain, enum and reference integers.
        SetDataBase(GetType(RunEng.StageData_Int).FullName & "," & GetType(RunEng.StageData_EnumInt).FullName & "," & GetType(RunEng.StageData_Reference_Int).FullName)
    End Sub
    Private Sub setDoubleDataItemBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDblDataItemButton.Click
        Me.SetDataBase(GetType(RunEng.StageData_Double).FullName)
    End Sub
    Private Sub btnSetObjDataItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetObjDataItemButton.Click
        SetDataBase(GetType(RunEng.StageData_ObjKindID).FullName & "," & GetType(RunEng.StageData_Reference_ObjKind).FullName)
    End Sub
    Private Sub btnSetKeyFromDataBase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetKeyFromDataBase.Click
        SetDataBase(GetType(RunEng.StageData_KeyID).FullName)
    End Sub
    Private Sub btnSetPutObjFromDataItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetPutObjFromDataItem.Click
        SetDataBase(GetType(RunEng.StageData_PutObj).FullName & "," & GetType(RunEng.StageData_Reference_PutObj).FullName)
    End Sub
    ''' <summary>
    ''' Keeps the enum value current when the selector changes. The reference is copied again from
    ''' the upper partner so that both operands point at the same data item.
    ''' </summary>
    Private Sub setEnumValue_SelectedEnumItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles setEnumValue.SelectedEnumItemChanged
        Dim target As RunEng.Param_If_EnumValue = lsetCompVal
        target.IntValue = setEnumValue.SelectedEnumItem.ID
        target.ReferenceDataParam = CType(UpperPairEditParamInfo.lsetCompVal, Param_If_IntFromDataBase).ReferenceDataParam
    End Sub
    ''' <summary>
    ''' Shared data item picker for every kind whose value implements IParam_If_ReferenceDataBase;
    ''' the cast on the first line throws for any other kind. When Enter calls it through
    ''' setValRoutine, the filter is empty and SetFilter is skipped.
    ''' </summary>
    Private Sub SetDataBase(Optional ByVal DataItemFilter As String = "")
        Dim setDataItemBase As RunEng.IParam_If_ReferenceDataBase = lsetCompVal

        ' The dialog receives the project, event list and edited object, so those properties must
        ' be set before this runs.
        Dim selectIntBaseDiag As New frmSelectDataItem(lEditProject, lEditEventList, lEditObject, Nothing, False)
        If (DataItemFilter <> "") Then
            selectIntBaseDiag.SetFilter(DataItemFilter)
        End If
        ' Both OK and a selected data item are required; otherwise nothing is stored and no event
        ' is raised.
        If ((selectIntBaseDiag.ShowDialog() = DialogResult.OK) And (Not (selectIntBaseDiag.EditParameter.ReferenceDataItem Is Nothing))) Then
            With selectIntBaseDiag
                If (Not (.EditParameter Is Nothing)) Then
                    setDataItemBase.ReferenceDataParam = .EditParameter
                End If
                lblCompareValInfo.Text = "データアイテム:" & .EditParameter.ReferenceDataItem.Name
                If (lUnderPairParamInfo IsNot Nothing) Then
                    With lUnderPairParamInfo.cmbCompare
                        ' Only enum-typed items add the enum entry (once) to the lower pair and
                        ' select it. Other data types drop an enum entry an earlier item added,
                        ' leaving the lower list as SetParam built it.
                        If (TypeOf (selectIntBaseDiag.EditParameter.ReferenceDataItem.Value) Is RunEng.StageData_EnumInt) Then
                            If (.Items.Last.Text <> SPECIALITEM_ENUMVALUE) Then .Items.Add(SPECIALITEM_ENUMVALUE)
                            ' Selects the enum entry, so it takes the new item's reference.
                            .SelectedIndex = .Items.Count - 1
                        ElseIf (.Items.Last.Text = SPECIALITEM_ENUMVALUE) Then
                            ' If the enum entry is selected, index 0 is selected first, so the
                            ' lower control rebuilds its value from a remaining entry before the
                            ' enum entry is removed.
                            If (.SelectedItem Is .Items.Last) Then .SelectedIndex = 0
                            .Items.RemoveAt(.Items.Count - 1)
                        End If
                    End With
                End If
            End With
            ' Raised for every confirmed selection, whether or not the lower partner's list
            ' changed.
            RaiseEvent CompleteSettings(Me, New System.EventArgs)
        End If

        selectIntBaseDiag.Dispose()
    End Sub
    ''' <summary>
    ''' Focusing the number box counts as a settings change even before anything is typed.
    ''' </summary>
    Private Sub txtSetText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetText.GotFocus
        RaiseEvent CompleteSettings(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Parses the text on every change and writes it to the value, using Double or Integer to match
    ''' the value type. CompleteSettings is raised before parsing, so it fires even for text that is
    ''' not valid.
    ''' </summary>
    Private Sub setText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetText.TextChanged

        Try
            RaiseEvent CompleteSettings(Me, New System.EventArgs)
            txtSetText.BackColor = Color.White
            ' Both kinds share this one text box, so the type of the current value decides how the
            ' text is parsed.
            If (TypeOf (lsetCompVal) Is RunEng.Param_If_Double) Then
                CType(lsetCompVal, RunEng.Param_If_Double).DoubleValue = CDbl(txtSetText.Text)
            Else
                CType(lsetCompVal, RunEng.Param_If_Int).IntValue = CInt(txtSetText.Text)
            End If
        Catch ex As Exception
            ' On a failed parse the value keeps its last valid number and the box turns orange;
            ' for example, clearing the box makes CInt("") throw. The next valid edit turns it
            ' white again.
            txtSetText.BackColor = Color.Orange
        End Try

    End Sub
    ''' <summary>
    ''' Copies the tag text verbatim on every change; no check is made, and an empty tag is stored
    ''' as is.
    ''' </summary>
    Private Sub setKindTagText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetKindTag.TextChanged
        RaiseEvent CompleteSettings(Me, New System.EventArgs)
        CType(lsetCompVal, Param_If_setObjKindTag).Value = txtSetKindTag.Text
    End Sub

    ''' <summary>
    ''' Runs when a combo entry is chosen. Each case installs a fresh value object, so values
    ''' entered earlier are discarded, then shows the editor, reports operators and, where needed,
    ''' narrows the lower partner's list.
    ''' </summary>
    Private Sub SetParam(ByVal setWord As String)
        ' The partner is reset to the full list first, so cases that do not narrow it leave all
        ' kinds available below.
        If (Not (lUnderPairParamInfo Is Nothing)) Then
            lUnderPairParamInfo.SetParamList()
        End If
        Select Case setWord
            Case "押されたキー"
                ' The pressed key needs no editor, so the panel is emptied. The lower list offers
                ' a fixed key or a key taken from the database, and its first entry is selected by
                ' default.
                lsetCompVal = New RunEng.Param_If_NowPushingKey
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs(RunEng.Param_If.CompareParam.Equal, RunEng.Param_If.CompareParam.NotEqual))

                pnlCompare.Controls.Clear()
                lblCompareValInfo.Text = ""
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("押下キー情報")
                        .Items.Add(SPECIALITEM_KEYDATAITEM)
                        .SelectedIndex = 0
                    End With
                End If
            ' Lower-list entry added by the pressed-key case; it reuses the integer-from-database
            ' value with the key ID filter button.
            Case SPECIALITEM_KEYDATAITEM
                lblCompareValInfo.Text = MSG_INPUT_DATA

                SetupControl(btnSetKeyFromDataBase, True)
                lsetCompVal = New RunEng.Param_If_IntFromDataBase
                setValRoutine = AddressOf SetDataBase
            ' Hit-object kinds start with "all rects checked" and only show the rect filter
            ' button; the lower list narrows to object kinds that can be compared with a hit
            ' object.
            Case "当たり判定オブジェクト"
                'オブジェクト選択
                lsetCompVal = New Param_If_HitObj

                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs(RunEng.Param_If.CompareParam.Equal, RunEng.Param_If.CompareParam.NotEqual))
                pnlCompare.Controls.Clear()
                lblCompareValInfo.Text = "既定値：すべての矩形を調べる"
                SetupControl(btnSetSelectHitRect, True)
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("オブジェクト種別(データベース参照)")
                        .Items.Add("オブジェクト")
                        .SelectedIndex = 0
                    End With
                End If
            Case "当たり判定配置オブジェクト"
                lsetCompVal = New Param_If_HitPutObj

                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs(RunEng.Param_If.CompareParam.Equal, RunEng.Param_If.CompareParam.NotEqual))
                pnlCompare.Controls.Clear()
                lblCompareValInfo.Text = "既定値：すべての矩形を調べる"
                SetupControl(btnSetSelectHitRect, True)
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("配置オブジェクト(データベース参照)")
                        .SelectedIndex = 0
                    End With
                End If
            Case "あたり判定配置オブジェクトの識別タグ"
                lsetCompVal = New Param_If_HitPutObjKindTag
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs(RunEng.Param_If.CompareParam.Equal, RunEng.Param_If.CompareParam.NotEqual))
                pnlCompare.Controls.Clear()
                lblCompareValInfo.Text = "既定値：すべての矩形を調べる"
                SetupControl(btnSetSelectHitRect, True)
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add(SPECIALITEM_KINDTAG)
                        .SelectedIndex = 0
                    End With
                End If
            ' Lower-list entry for the hit placed object's kind tag; it shows a new single-line
            ' box whose text goes straight into the value.
            Case SPECIALITEM_KINDTAG
                If (txtSetKindTag IsNot Nothing) Then
                    txtSetKindTag.Dispose()
                End If
                txtSetKindTag = New TextBox
                lsetCompVal = New Param_If_setObjKindTag
                txtSetKindTag.Multiline = False
                txtSetKindTag.Text = ""

                SetupControl(txtSetKindTag, False)
                lblCompareValInfo.Text = "識別タグを設定してください"
            ' Fixed key entry in the lower list, edited through the key dialog or Enter.
            Case "押下キー情報"
                lsetCompVal = New RunEng.Param_If_Key
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs(RunEng.Param_If.CompareParam.Equal, RunEng.Param_If.CompareParam.NotEqual))
                SetupControl(btnSetKeyButton, True)
                lblCompareValInfo.Text = MSG_INPUT_KEY
                setValRoutine = AddressOf SetKey
            ' Integer data item: the lower list allows an integer, another integer data item or a
            ' double data item. SetDataBase may later append the enum entry to it.
            Case "整数値(データベース参照)"
                lblCompareValInfo.Text = MSG_INPUT_DATA
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs())
                SetupControl(btnSetDataBaseButton, True)
                lsetCompVal = New RunEng.Param_If_IntFromDataBase
                setValRoutine = AddressOf SetDataBase
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("整数値")
                        .Items.Add("整数値(データベース参照)")
                        .Items.Add("小数値(データベース参照)")
                        .SelectedIndex = 0
                    End With
                End If
            ' Double data item: the lower list adds plain doubles to the choices the integer data
            ' item offers.
            Case "小数値(データベース参照)"
                lblCompareValInfo.Text = MSG_INPUT_DATA
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs())
                SetupControl(btnSetDblDataItemButton, True)
                lsetCompVal = New RunEng.Param_If_DoubleFromDataBase
                setValRoutine = AddressOf SetDataBase
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("整数値")
                        .Items.Add("整数値(データベース参照)")
                        .Items.Add("小数値")
                        .Items.Add("小数値(データベース参照)")
                        .SelectedIndex = 0
                    End With
                End If
            Case "オブジェクト種別(データベース参照)"
                lblCompareValInfo.Text = MSG_INPUT_DATA
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs(RunEng.Param_If.CompareParam.Equal, RunEng.Param_If.CompareParam.NotEqual))
                SetupControl(btnSetObjDataItemButton, True)
                lsetCompVal = New Param_If_ObjKindFromDataBase
                setValRoutine = AddressOf SetDataBase

                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("オブジェクト種別(データベース参照)")
                        .Items.Add("オブジェクト")
                        .SelectedIndex = 0
                    End With
                End If
            Case "配置オブジェクト(データベース参照)"
                lblCompareValInfo.Text = MSG_INPUT_DATA
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs(RunEng.Param_If.CompareParam.Equal, RunEng.Param_If.CompareParam.NotEqual))
                SetupControl(btnSetPutObjFromDataItem, True)
                lsetCompVal = New Param_If_PutObjectFromDataItem
                setValRoutine = AddressOf SetDataBase
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("配置オブジェクト(データベース参照)")
                        .Items.Add("当たり判定配置オブジェクト")
                        .SelectedIndex = 0
                    End With
                End If
            ' Plain integer: each time this kind is chosen, the box is disposed and recreated so
            ' that it starts empty and keeps no orange state from earlier input.
            Case "整数値"
                lblCompareValInfo.Text = MSG_INPUT_INT
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs())
                If (txtSetText IsNot Nothing) Then
                    txtSetText.Dispose()
                End If
                txtSetText = New TextBox
                SetupControl(txtSetText, False)
                lsetCompVal = New RunEng.Param_If_Int
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("整数値")
                        .Items.Add("整数値(データベース参照)")
                        .Items.Add("小数値(データベース参照)")
                        .SelectedIndex = 0
                    End With
                End If
            Case "小数値"
                lblCompareValInfo.Text = "小数値を入力してください"
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs())
                If (txtSetText IsNot Nothing) Then
                    txtSetText.Dispose()
                End If
                txtSetText = New TextBox
                SetupControl(txtSetText, False)
                lsetCompVal = New RunEng.Param_If_Double
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("整数値")
                        .Items.Add("整数値(データベース参照)")
                        .Items.Add("小数値")
                        .Items.Add("小数値(データベース参照)")
                        .SelectedIndex = 0
                    End With
                End If
            ' Only reachable after SetDataBase has added this entry for an enum data item. It
            ' reads that item's enum from the upper partner's value.
            Case SPECIALITEM_ENUMVALUE
                lsetCompVal = New Param_If_EnumValue

                Dim enumData As StageData_EnumInt = CType(CType(UpperPairEditParamInfo.lsetCompVal, Param_If_IntFromDataBase).ReferenceDataParam.ReferenceDataItem.Value, StageData_EnumInt)
                If (setEnumValue IsNot Nothing) Then
                    setEnumValue.Dispose()
                End If
                ' The new selector replaces any earlier one and is read-only for editing
                ' (EditEnable False).
                setEnumValue = New SetEnumVal(enumData, 1)
                setEnumValue.EditEnable = False
                With CType(lsetCompVal, Param_If_EnumValue)
                    ' The initial value is the selector's current item if it has one, otherwise
                    ' the first enum item; with an empty enum, IntValue keeps its default.
                    If (Not (setEnumValue.SelectedEnumItem Is Nothing)) Then
                        .IntValue = setEnumValue.SelectedEnumItem.ID
                    ElseIf ((Not (enumData.EnumItem Is Nothing)) AndAlso (enumData.EnumItem.Count > 0)) Then
                        .IntValue = enumData.EnumItem.Item(0).ID
                    End If
                    ' Shares the upper partner's reference so that the runtime knows which enum
                    ' the ID belongs to.
                    .ReferenceDataParam = CType(UpperPairEditParamInfo.lsetCompVal, Param_If_IntFromDataBase).ReferenceDataParam
                End With

                SetupControl(setEnumValue, False)
            ' Random integer: it can be compared with a plain integer or an integer data item. Min
            ' and max are set through the button or Enter.
            Case "ランダムな整数値"
                lblCompareValInfo.Text = MSG_INPUT_RND
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs())
                SetupControl(btnSetRandomButton, True)
                lsetCompVal = New RunEng.Param_If_RandomVal
                setValRoutine = AddressOf setRandom
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("整数値")
                        .Items.Add("整数値(データベース参照)")
                        .SelectedIndex = 0
                    End With
                End If
            ' Object: the lower list offers an object kind, a hit object or another object.
            Case "オブジェクト"
                lblCompareValInfo.Text = MSG_INPUT_OBJ
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs(RunEng.Param_If.CompareParam.Equal, RunEng.Param_If.CompareParam.NotEqual))
                SetupControl(btnSetObject, True)
                lsetCompVal = New Param_If_Object
                setValRoutine = AddressOf setObject
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    With lUnderPairParamInfo.cmbCompare
                        .Items.Add("オブジェクト種別(データベース参照)")
                        .Items.Add("当たり判定オブジェクト")
                        .Items.Add("オブジェクト")
                        .SelectedIndex = 0
                    End With
                End If
            ' Not in SetParamList's list; it appears only in a lower list built by the
            ' self-hit-rect case below.
            Case "あたり判定矩形"
                lblCompareValInfo.Text = MSG_INPUT_HITRECT
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs(RunEng.Param_If.CompareParam.Equal, RunEng.Param_If.CompareParam.NotEqual))
                SetupControl(btnSetHitRect, True)
                lsetCompVal = New RunEng.Param_If_HitRect
                setValRoutine = AddressOf setHitRect

            ' Hit rect that the runtime decides for the object itself. It needs no editor, and the
            ' lower operand is limited to a specific hit rect.
            Case "実行時に判定された自身の当たり判定矩形"
                lsetCompVal = New RunEng.Param_If_HitHitRect
                RaiseEvent OperatorSetting(Me, New OperatorSettingEventArgs(RunEng.Param_If.CompareParam.Equal, RunEng.Param_If.CompareParam.NotEqual))
                pnlCompare.Controls.Clear()
                lblCompareValInfo.Text = ""
                If (lUnderPairParamInfo IsNot Nothing) Then
                    lUnderPairParamInfo.cmbCompare.Items.Clear()
                    lUnderPairParamInfo.cmbCompare.Items.Add("あたり判定矩形")
                    lUnderPairParamInfo.cmbCompare.SelectedIndex = 0
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Swaps the panel's single editor. Clearing the panel only detaches the previous control,
    ''' which stays alive for reuse.
    ''' </summary>
    Private Sub SetupControl(ByVal setControl As Control, ByVal flgAutoName As Boolean)

        pnlCompare.Controls.Clear()
        ' Text boxes pass False. Writing the caption into one would raise TextChanged and try to
        ' parse the caption as the value.
        If (flgAutoName = True) Then
            setControl.Text = MSG_INPUT_SETUPBUTTON
        End If
        pnlCompare.Controls.Add(setControl)
        ' Filling the panel lets the editor follow the panel's size.
        setControl.Dock = DockStyle.Fill
        setControl.Show()
    End Sub
    ''' <summary>
    ''' The custom combo's items expose Text, which is matched against the Select Case labels in
    ''' SetParam.
    ''' </summary>
    Private Sub cmbCompare_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCompare.SelectedItemChanged
        SetParam(Me.cmbCompare.SelectedItem.Text)

    End Sub


End Class
