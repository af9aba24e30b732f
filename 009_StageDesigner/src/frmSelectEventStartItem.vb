' Lets the user choose where an object comes from and then pick one of that object's event start
' conditions, returning the choice through read-only properties. Any of three source buttons (the
' edited object itself, a placed object picked in a map dialog, or a data item from the variable
' database) fills the shared fields for map info, placed-object ID, object and tag. Each source
' then loads that object's start list into the combo and enables the start-info group. Picking an
' entry in the combo stores its ID and tag and enables OK, so a source must be chosen before a
' start item, and a start item before OK. The same file adds a combo box that lists item names in
' list order, and a shared class that shows each DirectX error dialog at most once.
Imports RunEng

Public Class frmSelectEventStartItem
    ''' <summary>
    ''' The object being edited; it is the source for the "self" button and is also passed to the
    ''' data item dialog.
    ''' </summary>
    Private lEditObj As MapObjects = Nothing
    Private lEditProject As Projects = Nothing
    Private lEditEventList As EventList = Nothing

    'CHANGE IS_EVENTSTART_LIST
    Private lRunMapInfo As New Param_MapInfo
    ''' <summary>
    ''' Set to -1 by the self and database paths; only the placed-object path stores a real ID.
    ''' </summary>
    Private lRunPutObjID As Integer = 0
    Private lRunObj As MapObjects = Nothing
    Private lRunEventStartID As Integer = 0

    ''' <summary>
    ''' Holds "[putobj-me]" for self, "[putobj-db]" for a data item, or the placed object's own
    ''' StringTag.
    ''' </summary>
    Private lStrTag As String = Nothing
    Private lEventStartItemStrTag As String

    ''' <summary>
    ''' Assigned only on the database path, so choosing another source afterwards leaves its last
    ''' value in place.
    ''' </summary>
    Private lRefObjItem As StageEventParam_DataBase = Nothing

    Public ReadOnly Property ReferenceObjParam As StageEventParam_DataBase
        Get
            Return Me.lRefObjItem
        End Get
    End Property

    Public ReadOnly Property StringTag As String
        Get
            Return Me.lStrTag
        End Get
    End Property

    Public ReadOnly Property RunMapInfo As Param_MapInfo
        Get
            Return Me.lRunMapInfo
        End Get
    End Property

    Public ReadOnly Property RunPutObjectID As Integer
        Get
            Return Me.lRunPutObjID
        End Get
    End Property

    Public ReadOnly Property RunEventStartID As Integer
        Get
            Return Me.lRunEventStartID
        End Get
    End Property

    Public ReadOnly Property RunEventStartStrTag As String
        Get
            Return Me.lEventStartItemStrTag
        End Get
    End Property

    Public ReadOnly Property RunObject As MapObjects
        Get
            Return Me.lRunObj
        End Get
    End Property

    '/* CHANGE : 開始条件の呼び出し方にマップID＋マップ上のオブジェクトID、
    '配置オブジェクトID＋連番でなく、マップ上のオブジェクトIDを採用 */
    'CHANGE IS_EVENTSTART_LIST
    Public Sub New(ByVal setEditProject As Projects, ByVal setEditObject As MapObjects, _
                   ByVal setEventList As EventList)

        ' The project, object and event list are kept by reference and used later by the three
        ' source buttons.
        Me.InitializeComponent()
        Me.lEditProject = setEditProject
        Me.lEditObj = setEditObject
        Me.lEditEventList = setEventList

        'ヘルプファイル設定ボタンのヘルプファイルを設定
        Me.HelpBtn_EventStart.OpenHelpFileName = Define.HelpFile_EditRaiseEvent

        DebugTools.SetLogData("条件分岐イベントパラメータ設定ダイアログを閉じる(EditIfParameter)")
    End Sub

    '自身の開始条件を読み出す
    Private Sub btnSetMe_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles btnSetMe.Click

        '/* CHANGE : 自身なら配置マップは必要ない */ 'CHANGE
        Me.lRunMapInfo.MapID = -1
        Me.lRunMapInfo.StringTag = "[---]"

        '自身なので配置IDは必要ない
        'CHANGE IS_EVENTSTART_LIST
        Me.lRunPutObjID = -1

        ' Map info and the placed-object ID are already reset before this check, so an early exit
        ' still changes them without enabling the group.
        Me.lRunObj = Me.lEditObj
        If Me.lRunObj Is Nothing Then
            Exit Sub
        End If

        Me.lStrTag = "[putobj-me]"

        'イベント開始条件を設定
        Me.lblInformation.Text = "自身のイベント開始条件を読み出します。"
        ' Filling the combo with the object's start list and enabling the group is what lets the
        ' user choose a start condition.
        Me.cmbEventStart.ShowEventStartList = _
           Me.lRunObj.EventStartInformation
        Me.grpStartInfo.Enabled = True
    End Sub

    '配置オブジェクトから開始条件を設定する
    Private Sub btnSetPutObject_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles btnSetPutObject.Click

        ' The map and placed-object picker searches the current project.
        Dim lDialog As New frmSetPutObject
        lDialog.ReferenceProject = Me.lEditProject

        If lDialog.ShowDialog() = DialogResult.OK Then
            ' Both a map and a placed object must be chosen, or the user is told to set them
            ' again.
            If lDialog.SelectedMap Is Nothing Or lDialog.SelectedPutObj Is Nothing Then
                MessageBox.Show("設定内容に不備があります。もう一度設定してください。", _
                                "エラー",
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Exit Sub
            End If

            '/* CHANGE : 配置オブジェクトID自体は廃止するが、開始条件の設定は配置オブジェクトから
            '行われるため、データで設定されている配置オブジェクトIDを指定する */ 'CHANGE
            Me.lRunMapInfo.MapID = _
                Me.lEditProject.MapFileList.SearchMapIdFromMap(lDialog.SelectedMap)
            ' The map ID comes from looking up the selected map in the project's map list, and the
            ' label below uses that ID to find the map file name.
            Me.lRunMapInfo.StringTag = lDialog.SelectedMap.StringTag

            'CHANGE IS_EVENTSTART_LIST
            Me.lRunPutObjID = lDialog.SelectedPutObj.ID
            ' The object type comes from the placed object's ObjectInformation, and its start list
            ' is what the combo shows.
            Me.lRunObj = lDialog.SelectedPutObj.ObjectInformation
            Me.lStrTag = lDialog.SelectedPutObj.StringTag

            'イベント開始条件を設定
            Me.cmbEventStart.ShowEventStartList = _
                Me.lRunObj.EventStartInformation

            '/* CHANGE : マップ名も追記できるように */ 'CHANGE
            Me.lblInformation.Text = _
                "配置マップ      ：" & _
                Me.lEditProject.MapFileList.SearchIDItem(Me.lRunMapInfo.MapID).FileName & _
                vbCrLf & "配置オブジェクト：" & _
                Me.lRunObj.Name


            Me.grpStartInfo.Enabled = True
        End If
        ' Runs after both an OK and a cancel result from the picker.
        lDialog.Dispose()

        ' Forces a garbage collection after the picker is released.
        GC.Collect()
    End Sub

    '変数DBから設定する
    Private Sub btnSetFromDataBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetFromDataBase.Click

        ' Opens the data item picker for the edited object in the current event list, with Nothing
        ' and False as its last two arguments.
        Dim lFrmSetDataItem As New frmSelectDataItem(Me.lEditProject, _
                                                     Me.lEditEventList, _
                                                     Me.lEditObj, _
                                                     Nothing, _
                                                     False)
        ' The filter is the comma-joined full type names of the two accepted types, so only
        ' placed-object data or references to them can be picked.
        lFrmSetDataItem.SetFilter(GetType(StageData_PutObj).FullName & "," & GetType(StageData_Reference_PutObj).FullName)

        '/* ADD : 配列であればその先頭を埋め込む */
        If lFrmSetDataItem.ShowDialog() = DialogResult.OK Then
            '★★★★★★★追加31-2★★★★★★★
            '参照方式＆配列の場合
            Dim flgRefParam As Boolean = False
            ' A missing selection is accepted only in array mode; it then goes down the reference
            ' path that reads the parameter's first reference item.
            If lFrmSetDataItem.SelectedDataItem Is Nothing Then
                'アイテムがNothingかつ、配列モードだった場合
                If lFrmSetDataItem.EditParameter.ArrayMode Then
                    'フラグを入れて処理に移行
                    flgRefParam = True
                Else
                    'アイテムNothing、通常モードならbreak
                    MessageBox.Show("データアイテムが設定されていません。", _
                                    "エラー",
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Error)
                    lFrmSetDataItem.Dispose()
                    Exit Sub
                End If
            End If
            '★★★★★★★★★★★★★★★★★★★★★

            '/* CHANGE : マップと項目の設定を無しに戻す */ 'CHANGE 確定
            Me.lRunMapInfo.MapID = -1
            ' As with "self", no map or placed-object ID is tied to a database source.
            Me.lRunMapInfo.StringTag = "[---]"

            '//自身なので配置IDは必要ない
            '/* 使う予定なしなので無効とする */
            'CHANGE IS_EVENTSTART_LIST
            Me.lRunPutObjID = -1

            ' Any exception while resolving the object is caught and turned into Nothing, so the
            ' check below shows one error message for every failure.
            Try
                If flgRefParam Then
                    '★★★★★★★追加31-2★★★★★★★
                    '参照パラメータの場合はデータアイテムの1個目の参照先オブジェクトを使用する
                    If TypeOf lFrmSetDataItem.EditParameter.ReferenceItemBase(0).Value Is StageData_PutObj Then
                        ' Only element 0 of ReferenceItemBase is used, and its value must be a
                        ' StageData_PutObj.
                        Me.lRunObj = DirectCast(lFrmSetDataItem.EditParameter.ReferenceItemBase(0).Value, StageData_PutObj).PutObjInfo.GetObject(Me.lEditProject.ObjectFileList)
                    End If
                    '★★★★★★★★★★★★★★★★★★★★★
                Else
                    If TypeOf lFrmSetDataItem.SelectedDataItem.Value Is StageData_PutObj Then
                        '配置オブジェクトデータの場合は配置オブジェクトKEYを元にオブジェクトを取得
                        Me.lRunObj = DirectCast(lFrmSetDataItem.SelectedDataItem.Value, StageData_PutObj).PutObjInfo.GetObject(Me.lEditProject.ObjectFileList)

                    ElseIf TypeOf lFrmSetDataItem.SelectedDataItem.Value Is StageData_Reference_PutObj Then

                        '/*CHANGE:参照の場合、一旦設定してみる*/
                        Dim lDummyParam As New Param_Dummy
                        ' Project, event data and edited object are supplied so the reference can
                        ' be resolved while editing.
                        lDummyParam.RunProject = Me.lEditProject
                        lDummyParam.EventParamDB = Me.lEditEventList.Datas
                        lDummyParam.EditObject = Me.lEditObj

                        Dim lRefObj As StageData_Reference_PutObj = DirectCast(lFrmSetDataItem.SelectedDataItem.Value, StageData_Reference_PutObj)
                        ' The dummy parent is attached before ReferenceDataItem is read; a value
                        ' that is not a StageData_PutObj fails the implicit conversion and is
                        ' caught below.
                        lRefObj.ReferenceItem.ParentEventParameter = lDummyParam
                        Dim lSetRefItem As StageData_PutObj = lRefObj.ReferenceItem.ReferenceDataItem.Value
                        Me.lRunObj = lSetRefItem.PutObjInfo.GetObject(Me.lEditProject.ObjectFileList)
                    End If
                End If
            Catch
                Me.lRunObj = Nothing
            End Try

            ' A database source with no resolvable object type shows the error, disposes the
            ' picker and leaves the dialog state otherwise unchanged from here.
            If Me.lRunObj Is Nothing Then
                MessageBox.Show("指定されたデータアイテムにオブジェクト種類の情報がありません。" & vbCrLf & _
                                "オブジェクト種類の情報をデータアイテムに付加したあとに処理を実行してください。", _
                                "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error) '/* CHANGE */
                lFrmSetDataItem.Dispose()
                Exit Sub
            End If

            Me.lStrTag = "[putobj-db]"

            'イベント開始条件を設定
            Me.lRefObjItem = lFrmSetDataItem.EditParameter
            Me.cmbEventStart.ShowEventStartList = Me.lRunObj.EventStartInformation '/* CHANGE */
            Me.lblInformation.Text = "オブジェクト種類：" & Me.lRunObj.Name & vbCrLf & _
                "(データアイテムから設定)"
            Me.grpStartInfo.Enabled = True
        End If
        lFrmSetDataItem.Dispose()
    End Sub

    '開始条件名称を選択
    Private Sub cmbEventStart_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEventStart.SelectedIndexChanged
        ' A cleared selection changes nothing, and OK stays disabled until a start item is picked.
        If Me.cmbEventStart.SelectedStartItem Is Nothing Then
            Exit Sub
        End If

        ' The ID and tag of the chosen start condition are what the caller reads through
        ' RunEventStartID and RunEventStartStrTag.
        Me.lRunEventStartID = Me.cmbEventStart.SelectedStartItem.ID
        Me.lEventStartItemStrTag = Me.cmbEventStart.SelectedStartItem.StringTag

        Me.btnOK.Enabled = True
    End Sub

    '設定完了
    Private Sub btnOK_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles btnOK.Click
        ' The caller should read the Run* properties only when OK is returned.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    '設定キャンセル
    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                         ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    '終了時にログ記録
    Private Sub frmSelectEventStartItem_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Writes a log entry whenever the dialog is disposed, whatever result it closed with.
        DebugTools.SetLogData("イベント開始条件呼び出し設定ダイアログを閉じる(frmSelectEventStartItem)")
    End Sub
End Class

'■起動条件名称表示用コンボボックス
Public Class SelectDataEditEventItemCombo
    Inherits ComboBox
    ''' <summary>
    ''' The list shown by the combo; UpdateList adds one Items entry per element, in the same order.
    ''' </summary>
    Private lRefValueList As CounterList(Of EditEventParameter_SelectDataItem)
    Public Property ReferenceValueList As CounterList(Of EditEventParameter_SelectDataItem)
        Set(ByVal value As CounterList(Of EditEventParameter_SelectDataItem))
            Me.lRefValueList = value
        End Set
        Get
            Return Me.lRefValueList
        End Get
    End Property

    Public ReadOnly Property SelectedItemValue As EditEventParameter_SelectDataItem
        Get
            ' Works because Items and the list share order, so SelectedIndex n maps to list
            ' element n.
            Return Me.lRefValueList(Me.SelectedIndex)
        End Get
    End Property

    Public Sub New(ByVal setValueList As CounterList(Of EditEventParameter_SelectDataItem))

        Me.lRefValueList = setValueList
        ' DropDownList blocks typed text, so a selection is always one of the listed entries.
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        Me.UpdateList()

    End Sub

    ''' <summary>
    ''' Only the constructor calls this, so assigning ReferenceValueList afterwards does not refresh
    ''' Items.
    ''' </summary>
    Private Sub UpdateList()
        '/* CHANGE : スコープを指定できるようにする方式に変更 */
        Me.Items.Clear()
        For lCnt As Integer = 0 To Me.lRefValueList.Count - 1
            Dim lStartItem As EditEventParameter_SelectDataItem = Me.lRefValueList(lCnt)
            Me.Items.Add(lStartItem.Name)
        Next
    End Sub

End Class

'''<summary>
'''DirectXのエラー情報表示時に、例外の垂れ流しを避けるための静的クラスです。
'''</summary>
'''<remarks></remarks>
Public Class DirectXErrInfo
    ''' <summary>
    ''' Shared flags that keep each error dialog to at most one display per run.
    ''' </summary>
    Private Shared flgAudioErrShown As Boolean = False
    Private Shared flgGraphicErrShown As Boolean = False

    Public Shared Sub ShowAudioError()
        ' The flag is set only after the modal dialog closes.
        If Not flgAudioErrShown Then
            Dim lErrDialog As New ErrForDirectX("オーディオ関連初期化エラー", _
                                                "オーディオ機能の有効化に失敗しました。")
            lErrDialog.ShowDialog()
            flgAudioErrShown = True
        End If
    End Sub

    Public Shared Sub ShowGraphicError()
        ' Follows the same once-only rule as the audio error, with its own flag.
        If Not flgGraphicErrShown Then
            Dim lErrDialog As New ErrForDirectX("グラフィック関連初期化エラー", _
                                                "グラフィック機能の有効化に失敗しました。")
            lErrDialog.ShowDialog()
            flgGraphicErrShown = True
        End If
    End Sub
End Class
