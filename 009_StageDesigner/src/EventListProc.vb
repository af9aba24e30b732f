' Provides list controls for an event editor. EventListUI shows the commands of an EventList as
' indented rows, EventBlocksListUI shows the blocks of an EventStartList by name, and two small
' argument classes carry If comparison operators. Each row's Tag holds the data item it was built
' from, so the editing methods read and change the data through the selection and then call
' UpdateList to rebuild every row from the data. Row N is built from list entry N, which lets
' selected row indexes be used directly as list indexes. EditEventList must be set before the
' editing methods are called, since they use the list directly.
Imports RunEng

''' <summary>
''' EventListで、リストアイテムに対する編集を行う場合のコントロールになるUIです
''' </summary>
''' <remarks></remarks>
Public Class EventListUI
    Inherits System.Windows.Forms.ListView

    ''' <summary>
    ''' The edited command list; UpdateList makes one row per entry, in this list's order.
    ''' </summary>
    Dim lEditEventList As EventList     'イベントリスト

    ''' <summary>
    ''' Project handed to each command parameter while rows are drawn and used to look up event
    ''' block names; when Nothing, command rows show only the command's plain name.
    ''' </summary>
    Dim lEditProject As Projects        'エディタ編集対象のデータ

    Dim lEditObject As MapObjects   '編集対象【廃止】

    'リスト再描画時の選択
    Dim bufSelectIndex As Integer = 0


    ''' <summary>
    ''' Starts disabled; the EditEventList setter enables the control once a non-null list is
    ''' assigned.
    ''' </summary>
    Sub New()
        MyBase.New()

        Me.Enabled = False

        Me.View = View.List
    End Sub

    ''' <summary>
    ''' 編集対象データさます オブジェクト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EditProject() As Projects
        Set(ByVal Value As Projects)
            lEditProject = Value
        End Set
        Get
            Return lEditProject
        End Get
    End Property

    ''' <summary>
    ''' 編集対象リストを表すアクション・オブジェクト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>通常はMap編集時はMapオブジェクトがセットされます
    '''    この場合MapAction型と関連する、アクションリストがリストUIに表示されます
    '''    StartAtionEdit時はEventStartList型
    '''    ？更新ブロックのは分を作っておくと、関連イベントDBへの変更を常に監視し、
    '''        関連変更があるごとに右側のイベントリストを更新することが可能になる？
    '''
    '''      </remarks>
    Public Property EditEventList() As EventList
        Set(ByVal Value As EventList)
            lEditEventList = Value
            ' A Nothing value is stored but triggers no redraw and leaves the Enabled state
            ' unchanged.
            If Not (Value Is Nothing) Then
                UpdateList()
                Me.Enabled = True
            End If
        End Set
        Get
            Return lEditEventList
        End Get
    End Property


    Public ReadOnly Property SelectedEventListItem() As EventList.EventListItem
        Get
            Dim No As Integer
            ' Returns the list entry at the first selected row's index, relying on row N having
            ' been built from entry N; returns Nothing when no row is selected.
            For No = 0 To Me.Items.Count - 1
                If Me.Items.Item(No).Selected Then
                    Return lEditEventList.Item(No)
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' リストの選択されたアイテムを削除します
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectedItemDelete()
        Dim buflist As New RunEng.CounterList(Of EventList.EventListItem)
        Dim lItem As ListViewItem
        Dim No As Integer

        ' Selected entries are first gathered by reference from the row Tags and then removed from
        ' the list by object, followed by a single rebuild of the rows.
        For Each lItem In Me.Items
            If lItem.Selected Then
                buflist.Add(lItem.Tag)
            End If
        Next

        For No = 0 To buflist.Count - 1
            lEditEventList.Remove(buflist.Item(No))
        Next

        UpdateList()

    End Sub


    ''' <summary>
    ''' 選択されたリストアイテムの順位を変更するメソッド
    ''' </summary>
    ''' <param name="setMode">順位を移動するタイプ</param>
    ''' <param name="ChangePos">移動の直接指定</param>
    ''' <remarks></remarks>
    Public Sub ItemPositionChange(ByVal setMode As ItemUpDn, Optional ByVal ChangePos As Integer = -1)

        ' Change mode needs an explicit target; -1 is the default and means none was given, so
        ' nothing moves.
        If (setMode = ItemUpDn.Change And ChangePos = -1) Then Exit Sub
        If Me.SelectedItems.Count = 0 Then Exit Sub

        Dim ChangeItem1, ChangeItem2 As EventList.EventListItem
        Dim TargetPos, SetPos As Integer

        ' Only the first selected row is moved, even when several are selected.
        TargetPos = Me.SelectedItems.Item(0).Index

        Select Case setMode
            Case ItemUpDn.Up
                ' Example: with the row at index 3 selected, Up swaps entries 3 and 2, and Down
                ' swaps entries 3 and 4 unless 3 is already the last index.
                SetPos = TargetPos - 1
                If SetPos < 0 Then Exit Sub
            Case ItemUpDn.Down
                SetPos = TargetPos + 1
                If SetPos >= lEditEventList.Count Then Exit Sub
            Case ItemUpDn.Change
                SetPos = ChangePos
        End Select

        ' Both entries are read from the row Tags before either list slot is overwritten, so the
        ' swap needs no temporary slot.
        ChangeItem1 = Me.SelectedItems.Item(0).Tag
        ChangeItem2 = Me.Items.Item(SetPos).Tag

        lEditEventList.Item(TargetPos) = ChangeItem2
        lEditEventList.Item(SetPos) = ChangeItem1
        'Listリストの再構成
        bufSelectIndex = SetPos
        ' bufSelectIndex now holds the new position, so the moved entry is selected again after
        ' the rebuild.
        UpdateList()
    End Sub

#Region "アイテムの追加関連メソッド"
    ''' <summary>
    ''' EventDBにあるオリジナルをパーツの複写としてEventListに追加する処理
    ''' </summary>
    ''' <param name="setEventParts">複写の元となるオリジナルデータ</param>
    ''' <param name="InsertMode">呼び出しであるポジションに挿入するとき</param>
    ''' <remarks></remarks>
    Public Sub AddEventParts(ByVal setEventParts As EventDBItem, Optional ByVal InsertMode As Boolean = False)
        ' A fresh list entry whose command ID and new parameter object come from the event
        ' database item, so the entry does not share the database original's parameter.
        Dim addEventItem As New EventList.EventListItem(0, True)
        Dim AddMode As Boolean = True

        addEventItem.EventID = setEventParts.RunEventObject.EventID
        addEventItem.Parameter() = setEventParts.RunEventObject.CreateParamObject(True)
        'この時点ではParameterデータの内部データポインタはありません
        If InsertMode Then
            ' Insertion goes right after the first selected row; with no selection, or when that
            ' row is the last one, the entry is appended instead. Example: with 5 entries and row
            ' 2 selected it lands at index 3; with row 4 selected it is appended as index 5.
            AddMode = False
            If Me.SelectedItems.Count = 0 Then
                AddMode = True
            ElseIf (Me.SelectedItems.Item(0).Index + 1) >= Me.lEditEventList.Count Then
                AddMode = True
            End If
            If AddMode = False Then
                Me.lEditEventList.Insert(SelectedItems.Item(0).Index + 1, addEventItem)
            End If
        End If
        If AddMode Then
            lEditEventList.Add(addEventItem, True)
        End If
        UpdateList()
    End Sub


    ''' <summary>
    ''' 既存のEventListの命令アイテムに対して複製アイテムとしてEventLIstに追加する処理
    ''' </summary>
    ''' <param name="setEventItem">複製の元になるオリジナルデータ</param>
    ''' <param name="flgUpdate">外部処理でのアップデートをさせる時</param>
    ''' <remarks></remarks>
    Public Sub AddEventListItem(ByVal setEventItem As EventList.EventListItem _
                              , Optional ByVal InsertMode As Boolean = False _
                              , Optional ByVal flgUpdate As Boolean = True)
        ' Same placement rules as AddEventParts, but the list receives a DeepClone of the given
        ' entry so later edits to either copy stay separate.
        Dim AddMode As Boolean = True

        'この時点ではアイテムのParameterは非複製データ
        If InsertMode Then
            AddMode = False
            If Me.SelectedItems.Count = 0 Then
                AddMode = True
            ElseIf (Me.SelectedItems.Item(0).Index + 1) >= Me.lEditEventList.Count Then
                AddMode = True
            End If
            If AddMode = False Then
                Me.lEditEventList.Insert(SelectedItems.Item(0).Index + 1, setEventItem.DeepClone)
            End If
        End If
        If AddMode Then
            lEditEventList.Add(setEventItem.DeepClone, True)
        End If
        ' Passing flgUpdate as False lets a caller add several entries and rebuild the rows once
        ' at the end.
        If flgUpdate Then UpdateList()
    End Sub

    Public Sub AddEventBlock(ByVal setEventBlock As EventStartList.EventStartListItem _
                             , Optional ByVal InsertMode As Boolean = False _
                         , Optional ByVal flgUpdateList As Boolean = True)
        ' EventID -1 with no parameter marks an entry that calls an event block by its ID;
        ' UpdateList draws such entries by block name instead of going through the event database.
        Dim AddEvent As New EventList.EventListItem(0, True)
        Dim AddMode As Boolean = True

        '構成の設定
        AddEvent.EventID = -1
        AddEvent.Parameter = Nothing
        AddEvent.InsideEventBlockID = setEventBlock.ID

        'この時点ではアイテムのイベントデータは非複製データ
        '選択がなく、挿入モードだった場合、単純な追加モードに切り替え
        If Me.SelectedItems.Count = 0 Then
            ' Clearing InsertMode here means the Item(0) accesses below run only when a row is
            ' selected.
            InsertMode = False
        End If

        If InsertMode Then
            AddMode = False
            If Me.SelectedItems.Count = 0 Then
                AddMode = True
            End If
            If (Me.SelectedItems.Item(0).Index + 1) >= Me.lEditEventList.Count Then
                AddMode = True
            End If
            If AddMode = False Then
                Me.lEditEventList.Insert(SelectedItems.Item(0).Index + 1, AddEvent)
            End If
        End If
        If AddMode Then
            lEditEventList.Add(AddEvent, True)
        End If
        If flgUpdateList Then
            UpdateList()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' 選択されたイベントを無効化する処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectedEventDisable()
        ' The flag is set on the entries themselves through the row Tags; the rebuild then shows
        ' them green with a "//" prefix.
        If Me.SelectedItems.Count = 0 Then Exit Sub

        Dim No As Integer
        Dim setItem As EventList.EventListItem

        For No = 0 To Me.SelectedItems.Count - 1
            setItem = Me.SelectedItems.Item(No).Tag
            setItem.RunEnable = False
        Next

        UpdateList()

    End Sub

    ''' <summary>
    ''' 選択されたイベントを実行可能設定に認証する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectedEventEnable()
        ' Sets RunEnable on each selected entry through its row Tag; the rebuild restores the
        ' command's own color and drops the "//" prefix.
        If Me.SelectedItems.Count = 0 Then Exit Sub

        Dim No As Integer
        Dim setItem As EventList.EventListItem

        For No = 0 To Me.SelectedItems.Count - 1
            setItem = Me.SelectedItems.Item(No).Tag
            setItem.RunEnable = True
        Next

        UpdateList()

    End Sub

    ''' <summary>
    ''' Up and Down move the selected row by one; Change swaps it with the row given by ChangePos.
    ''' </summary>
    Public Enum ItemUpDn
        Up = 0
        Down = 1
        Change = 2
    End Enum

    ''' <summary>
    ''' リストコントロールをデータと同期させる処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateList()
        ' Current indent depth; each level adds seven spaces in front of a row's text.
        Dim ItemLevel As Integer = 0
        ' Removes every row before the list is rebuilt from the data.
        Me.Clear()

        Dim lEvent As EventList.EventListItem
        Dim EventNo As Integer
        Dim baseDB As EventDBItem

        For Each lEvent In Me.lEditEventList
            Dim buflist As New ListViewItem
            Dim baseString As String = ""
            EventNo = lEvent.EventID
            baseDB = Nothing

            ' Closing commands (EndIf parameters, ElseIf and EndWhile) lower the depth before
            ' their own row is drawn, so they line up with the command that opened the block.
            If EventNo <> -1 Then
                baseDB = EventEngine.EventDB.SearchIDItem(EventNo)
                If TypeOf lEvent.Parameter Is StageEvent_EndIf.Param_EndIfEvent _
                         Or TypeOf baseDB.RunEventObject Is StageEvent_ElseIf _
                         Or TypeOf baseDB.RunEventObject Is StageEvent_EndWhile Then
                    '後から描画するので描画前はスルー
                    ItemLevel -= 1
                End If
            End If

            For lc As Integer = 0 To ItemLevel - 1
                baseString += "       "
            Next

            ' Giving the parameter the project and the list's data store before ShowListString
            ' lets it build a descriptive text; any exception there falls back to the command's
            ' plain name.
            If EventNo <> -1 Then
                If Not lEditProject Is Nothing Then
                    Try
                        With lEvent.Parameter
                            .RunProject = Me.lEditProject
                            .EventParamDB = lEditEventList.Datas
                        End With
                        buflist.Text = baseString + _
                                     baseDB.RunEventObject.ShowListString(lEvent.Parameter)
                    Catch
                        buflist.Text = baseString + baseDB.RunEventObject.Name
                    End Try
                Else
                    buflist.Text = baseString + baseDB.RunEventObject.Name
                End If
            Else
                ' Event block calls show the block's name from the project; a failed lookup,
                ' including one with no project set, shows a placeholder text instead.
                Try
                    buflist.Text = baseString + lEditProject.EventBlocks.SearchIDItem(lEvent.InsideEventBlockID).Name
                Catch
                    buflist.Text = baseString + "（---登録されていないイベントブロック命令---）"
                End Try
            End If
            buflist.Tag = lEvent

            ' Disabled entries are drawn green with a "//" prefix; enabled commands take their
            ' ListColor, while enabled block calls keep the default color.
            If lEvent.RunEnable = False Then
                buflist.ForeColor = Color.Green
                buflist.Text = "//" + buflist.Text
            Else
                If Not baseDB Is Nothing Then
                    buflist.ForeColor = baseDB.RunEventObject.ListColor
                End If
            End If

            Me.Items.Add(buflist)

            ' An entry with a Param_If parameter raises the depth after its own row, so the rows
            ' that follow are indented. Example: an If drawn at depth 0 leaves the next row
            ' prefixed with seven spaces.
            If EventNo <> -1 Then
                If TypeOf lEvent.Parameter Is Param_If Then
                    ItemLevel += 1
                End If
            End If
        Next
        ' Reselects the row at bufSelectIndex when that many rows exist; it starts at 0, so the
        ' first row is selected after the first fill.
        If (Me.Items.Count > bufSelectIndex) Then
            Me.Items.Item(bufSelectIndex).Selected = True
        End If
    End Sub

End Class

''' <summary>
''' List control showing the event blocks of an EventStartList, one row per block with the block
''' object in the row's Tag.
''' </summary>
Public Class EventBlocksListUI
    Inherits System.Windows.Forms.ListView

    Dim lRefBlocks As EventStartList

    Sub New()
        MyBase.New()

        Me.View = View.List
        Me.FullRowSelect = True

    End Sub

    Public Property ReferenceBlocks() As EventStartList
        Set(ByVal Value As EventStartList)
            ' Redraws only when a non-null collection is assigned, because UpdateList enumerates
            ' lRefBlocks.
            lRefBlocks = Value
            If Not Value Is Nothing Then
                UpdateList()
            End If
        End Set
        Get
            Return lRefBlocks
        End Get
    End Property

    Public ReadOnly Property SelectedEventBlock() As EventStartList.EventStartListItem
        Get
            ' Returns the block behind the first selected row, or Nothing when no row is selected.
            If Me.SelectedItems.Count > 0 Then
                Return Me.SelectedItems.Item(0).Tag
            End If
            Return Nothing
        End Get
    End Property

    Public Sub FindEventBlock(ByVal findItem As EventStartList.EventStartListItem)
        Dim lItem As ListViewItem
        For Each lItem In Me.Items
            ' Matches by reference rather than by name and selects only the first matching row.
            If lItem.Tag Is findItem Then
                lItem.Selected = True
                Exit Sub
            End If
        Next
    End Sub

    Public Sub SelectedItemDelete()
        If Me.SelectedItems.Count = 0 Then Exit Sub

        Dim eItem As EventStartList.EventStartListItem
        Dim lItem As ListViewItem

        ' Each selected block is removed from the referenced collection; the rows are rebuilt
        ' afterwards from what remains.
        For Each lItem In Me.SelectedItems
            eItem = lItem.Tag
            lRefBlocks.Remove(eItem)
        Next

        UpdateList()
    End Sub

    Public Sub UpdateList()
        Dim eItem As EventStartList.EventStartListItem
        Dim lItem As ListViewItem

        ' Only the rows are dropped, leaving any columns in place, before one row is added per
        ' block in collection order.
        Me.Items.Clear()

        For Each eItem In lRefBlocks
            lItem = New ListViewItem
            lItem.Text = eItem.Name
            lItem.Tag = eItem
            Me.Items.Add(lItem)
        Next

    End Sub

End Class

''' <summary>
''' Carries the set of If comparison operators to offer: either all of them, or only the listed
''' ones.
''' </summary>
Public Class OperatorSettingEventArgs
    Dim setOperatorAll As Boolean = True
    Dim lOperatorList As New System.Collections.Generic.List(Of RunEng.Param_If.CompareParam)

    Public ReadOnly Property flgOperatorAll() As Boolean
        Get
            Return setOperatorAll
        End Get
    End Property

    Public ReadOnly Property OperatorList() As System.Collections.Generic.List(Of RunEng.Param_If.CompareParam)
        Get
            Return lOperatorList
        End Get
    End Property


    ''' <summary>
    ''' flgOperatorAll stays True and OperatorList stays empty.
    ''' </summary>
    Public Sub New()
        setOperatorAll = True
    End Sub

    ''' <summary>
    ''' Copies each given operator in order and sets flgOperatorAll to False; called with no
    ''' arguments, the list is empty and the flag is still False.
    ''' </summary>
    Public Sub New(ByVal ParamArray setOperator _
                  () As RunEng.Param_If.CompareParam)
        Dim buf As RunEng.Param_If.CompareParam
        For Each buf In setOperator
            lOperatorList.Add(buf)
        Next
        setOperatorAll = False
    End Sub
End Class

''' <summary>
''' If条件式で使われるオペレータを設定するイベントの為の引数クラス
''' </summary>
''' <remarks></remarks>
Public Class EditIfParamEventArgs

    Dim lOperator As RunEng.Param_If.CompareParam

    Public Sub New(ByVal iOperator As RunEng.Param_If.CompareParam)
        lOperator = iOperator
    End Sub

    Public ReadOnly Property SetOperator() As RunEng.Param_If.CompareParam
        Get
            Return lOperator
        End Get
    End Property
End Class
