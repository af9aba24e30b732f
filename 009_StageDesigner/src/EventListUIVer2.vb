' Shows an EventList as indented command rows on a ProgramListUI control and edits the list
' through the entry stored in each row's Tag. Every editing method changes the data first and then
' calls UpdateList, which keeps the first selected row and the scroll position across the rebuild,
' marks breakpoint and quick-run flags, and draws the result. The add methods report through
' setIndex where the new entry landed in the list and return or clone the entry they placed. Row N
' is built from list entry N, so selected row indexes double as list indexes.
Imports RunEng
Partial Public Class EventListUIVer2
    Inherits ProgramListUI.ProgramListUI

#Region "Variables"

    ''' <summary>
    ''' The edited command list; when Nothing, UpdateList shows no rows.
    ''' </summary>
    Dim lEditEventList As EventList     'イベントリスト

    ''' <summary>
    ''' Project handed to each command parameter while drawing and used to look up event block names
    ''' and tags.
    ''' </summary>
    Dim lEditProject As Projects        'エディタ編集対象のデータ

    Dim lEditObject As MapObjects   '編集対象【廃止】

#End Region

    'リスト再描画時の選択
    Dim bufSelectIndex As Integer = 0


    ''' <summary>
    ''' Starts disabled until EditEventList receives a non-null list.
    ''' </summary>
    Sub New()
        MyBase.New()

        Me.Enabled = False

        Me.AutoFlagChange = False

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
            ' Only a non-null list enables the control, but the rebuild below runs for Nothing too
            ' and then leaves no rows.
            If Not (Value Is Nothing) Then
                Me.Enabled = True
            End If
            UpdateList()
        End Set
        Get
            Return lEditEventList
        End Get
    End Property

    ''' <summary>
    ''' 編集対象アクションリストの編集対象アイテム
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedEventListItem() As EventList.EventListItem
        Get
            Dim No As Integer
            ' Returns the entry whose index equals the first selected row, relying on row order
            ' matching list order; Nothing when no row is selected.
            For No = 0 To Me.Item.Count - 1
                If Me.Item(No).Selected Then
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
        Dim lItem As ProgramListUI.ProgramListItem
        Dim No As Integer

        ' Gathers the selected entries by reference first, then removes each from the list by
        ' object before a single rebuild.
        For No = 0 To Me.Item.Count - 1
            lItem = Me.Item(No)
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
    Public Sub ItemPositionChange(ByVal setMode As ItemUpDn _
                     , Optional ByVal ChangePos As Integer = -1)

        ' Change mode needs an explicit target; -1 is the default and means none was given.
        If (setMode = ItemUpDn.Change And ChangePos = -1) Then Exit Sub
        If Me.SelectedItems.Count = 0 Then Exit Sub

        Dim ChangeItem1, ChangeItem2 As EventList.EventListItem
        Dim TargetPos, SetPos As Integer

        ' Only the first selected row moves. Example: row 3 with Down swaps entries 3 and 4,
        ' unless 3 is already the last index.
        TargetPos = Me.SelectedItems.Item(0).Index

        '順位変更先の決定
        Select Case setMode
            Case ItemUpDn.Up
                SetPos = TargetPos - 1
                If SetPos < 0 Then Exit Sub
            Case ItemUpDn.Down
                SetPos = TargetPos + 1
                If SetPos >= lEditEventList.Count Then Exit Sub
            Case ItemUpDn.Change
                SetPos = ChangePos
        End Select

        'リストの要素を入れ替える
        ChangeItem1 = Me.SelectedItems.Item(0).Tag
        ' Both entries are read from row Tags before either list slot is overwritten.
        ChangeItem2 = Me.Item(SetPos).Tag

        lEditEventList.Item(TargetPos) = ChangeItem2
        lEditEventList.Item(SetPos) = ChangeItem1

        'レンダリング時の選択開放
        Me.Item(TargetPos).Selected = False
        '変更後の位置にセット
        Me.Item(SetPos).Selected = True

        'Listリストの再構成
        bufSelectIndex = SetPos
        ' The selection was moved to SetPos beforehand because UpdateList takes the row to
        ' reselect from the current selection, so with one row selected the moved entry stays
        ' selected.
        UpdateList()
    End Sub

#Region "アイテムの追加関連メソッド"
    ''' <summary>
    ''' EventDBにあるオリジナルをパーツの複写としてEventListに追加する処理
    ''' </summary>
    ''' <param name="setEventParts">複写の元となるオリジナルデータ</param>
    ''' <param name="InsertMode">呼び出しであるポジションに挿入するとき</param>
    ''' <remarks></remarks>
    Public Function AddEventParts(ByVal setEventParts As EventDBItem, ByVal InsertMode As Boolean, Optional ByRef setIndex As Integer = -1) As EventList.EventListItem
        ' With no list assigned nothing is added and Nothing is returned.
        If lEditEventList Is Nothing Then Return Nothing
        ' A fresh entry with its own new parameter object, built from the event database item.
        Dim addEventItem As New EventList.EventListItem(0, True)
        Dim AddMode As Boolean = True

        addEventItem.EventID = setEventParts.RunEventObject.EventID
        addEventItem.Parameter() = setEventParts.RunEventObject.CreateParamObject(True)
        'この時点ではParameterデータの内部データポインタはありません
        If InsertMode Then
            ' Inserts after the first selected row and reports that index in setIndex; with no
            ' selection or the last row selected it appends and setIndex becomes Count - 1.
            ' Example: 5 entries and row 1 selected gives setIndex 2; row 4 selected appends with
            ' setIndex 5.
            AddMode = False
            If Me.SelectedItems.Count = 0 Then
                AddMode = True
            ElseIf (Me.SelectedItems.Item(0).Index + 1) >= Me.lEditEventList.Count Then
                AddMode = True
            End If
            If AddMode = False Then
                Me.lEditEventList.Insert(SelectedItems.Item(0).Index + 1, addEventItem)
                setIndex = SelectedItems.Item(0).Index + 1
            End If
        End If
        If AddMode Then
            lEditEventList.Add(addEventItem, True)
            setIndex = Me.lEditEventList.Count - 1
        End If
        UpdateList()
        Me.Render(False)
        ' Records the addition in the debug log before returning the new entry to the caller.
        DebugTools.SetLogData("イベントコマンド追加(EventListUIVer2)")
        Return addEventItem
    End Function


    ''' <summary>
    ''' 既存のEventListの命令アイテムに対して複製アイテムとしてEventLIstに追加する処理
    ''' </summary>
    ''' <param name="setEventItem">複製の元になるオリジナルデータ</param>
    ''' <param name="flgUpdate">外部処理でのアップデートをさせる時</param>
    ''' <remarks></remarks>
    Public Sub AddEventListItem(ByVal setEventItem As EventList.EventListItem _
                              , ByVal InsertMode As Boolean _
                              , ByVal flgUpdate As Boolean, Optional ByRef setIndex As Integer = -1)
        ' Places a DeepClone of the given entry using the same rules as AddEventParts, so the
        ' source entry stays independent.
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

                ' setIndex is taken before the insert, while the selection still points at the
                ' anchor row.
                setIndex = Me.SelectedItems.Item(0).Index + 1
                Me.lEditEventList.Insert(SelectedItems.Item(0).Index + 1, setEventItem.DeepClone)
                ' The rows are rebuilt right away here, and flgUpdate is cleared so the rebuild at
                ' the end is skipped; the rebuild reselects the anchor row.
                UpdateList()
                flgUpdate = False
                ' Selects the row of the inserted copy, then deselects the first entry of the
                ' selection, moving the highlight onto the new row.
                Me.Item(SelectedItems.Item(0).Index + 1).Selected = True
                Me.SelectedItems.Item(0).Selected = False
            End If
        End If
        If AddMode Then
            lEditEventList.Add(setEventItem.DeepClone, True)
            setIndex = Me.lEditEventList.Count - 1
        End If
        ' On the append path, a caller passing flgUpdate as False skips this rebuild, so several
        ' entries can be added before one rebuild.
        If flgUpdate Then
            UpdateList()
        End If
        Me.Render(False)
    End Sub

    Public Function AddEventBlock(ByVal setEventBlock As EventStartList.EventStartListItem _
                         , Optional ByVal InsertMode As Boolean = False, Optional ByRef setIndex As Integer = -1) As EventList.EventListItem
        ' EventID -1 with no parameter marks an entry that calls an event block by its ID rather
        ' than a database command.
        Dim AddEvent As New EventList.EventListItem(0, True)
        Dim AddMode As Boolean = True

        '構成の設定
        AddEvent.EventID = -1
        AddEvent.Parameter = Nothing
        AddEvent.InsideEventBlockID = setEventBlock.ID

        'この時点ではアイテムのイベントデータは非複製データ
        '選択がなく、挿入モードだった場合、単純な追加モードに切り替え
        If Me.SelectedItems.Count = 0 Then
            ' Without a selection the entry is appended, so the Item(0) accesses below run only
            ' when a row is selected.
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
                setIndex = SelectedItems.Item(0).Index + 1
            End If
        End If
        If AddMode Then
            lEditEventList.Add(AddEvent, True)
            setIndex = Me.lEditEventList.Count - 1
        End If
        UpdateList()
        Me.Render(False)
        Return AddEvent
    End Function
#End Region

    ''' <summary>
    ''' 選択されたイベントを無効化する処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectedEventDisable()
        If Me.SelectedItems.Count = 0 Then Exit Sub

        Dim No As Integer
        Dim setItem As EventList.EventListItem

        For No = 0 To Me.SelectedItems.Count - 1
            ' Sets RunEnable False on each selected entry through its Tag; the rebuild then shows
            ' them green with a "//" prefix.
            setItem = Me.SelectedItems.Item(No).Tag
            setItem.RunEnable = False
        Next
        Me.Render(False)
        UpdateList()

    End Sub

    ''' <summary>
    ''' 選択されたイベントを実行可能設定に認証する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectedEventEnable()
        If Me.SelectedItems.Count = 0 Then Exit Sub

        Dim No As Integer
        Dim setItem As EventList.EventListItem

        For No = 0 To Me.SelectedItems.Count - 1
            ' Sets RunEnable True through each Tag; the rebuild restores the command's ListColor
            ' and drops the prefix.
            setItem = Me.SelectedItems.Item(No).Tag
            setItem.RunEnable = True
        Next
        Me.Render(False)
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
        Dim ItemLevel As Integer = 0
        ' Scroll position and first selected index are saved before the rows are cleared and
        ' restored after the rebuild; a bufSelectIndex of -1 means nothing to reselect.
        Dim scrollvalue As Integer = Me.ScrollBar.Value
        If Me.SelectedItems.Count > 0 Then
            bufSelectIndex = Me.SelectedItems.Item(0).Index
        Else
            bufSelectIndex = -1
        End If

        Me.Item.Clear()

        If lEditEventList IsNot Nothing Then

            Dim lEvent As EventList.EventListItem
            Dim EventNo As Integer
            Dim baseDB As EventDBItem

            For Each lEvent In Me.lEditEventList
                Dim buflist As New ProgramListUI.ProgramListItem
                Dim baseString As String = ""
                EventNo = lEvent.EventID
                baseDB = Nothing

                ' Closing commands (EndIf parameters, ElseIf and EndWhile) lower the depth before
                ' their own row is drawn, so they line up with their opening command.
                If EventNo <> -1 Then
                    baseDB = EventEngine.EventDB.SearchIDItem(EventNo)
                    If TypeOf lEvent.Parameter Is StageEvent_EndIf.Param_EndIfEvent _
                             Or TypeOf baseDB.RunEventObject Is StageEvent_ElseIf _
                             Or TypeOf baseDB.RunEventObject Is StageEvent_EndWhile Then
                        '後から描画するので描画前はスルー
                        ItemLevel -= 1
                    End If
                End If

                ' Each depth level adds seven spaces in front of the row text.
                For lc As Integer = 0 To ItemLevel - 1
                    baseString += "       "
                Next

                If EventNo <> -1 Then
                    If Not lEditProject Is Nothing Then
                        ' The parameter gets the project and the list's data store before
                        ' ShowListString builds its text; any exception falls back to the
                        ' command's plain name.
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
                    ' A block call shows the block name only when the block is found and its
                    ' StringTag matches the tag stored in the entry, or the entry stores
                    ' "[---none---]"; otherwise, or on any lookup exception, a placeholder text is
                    ' shown.
                    Dim doAlternative As Boolean = False
                    Try
                        Dim bufEventBlock As EventStartList.EventStartListItem = _
                            lEditProject.EventBlocks.SearchIDItem(lEvent.InsideEventBlockID)
                        If bufEventBlock.StringTag <> lEvent.InsideEventBlockStrTag _
                              And lEvent.InsideEventBlockStrTag <> "[---none---]" Then
                            doAlternative = True
                        Else

                            buflist.Text = baseString + bufEventBlock.Name
                        End If
                    Catch
                        doAlternative = True
                    End Try
                    If doAlternative = True Then
                        buflist.Text = baseString + "（---登録されていないイベントブロック命令---）"
                    End If
                End If
                buflist.Tag = lEvent

                ' Disabled entries are drawn green with a "//" prefix; enabled commands take their
                ' ListColor, while block calls keep the default color.
                If lEvent.RunEnable = False Then
                    buflist.ForeColor = Color.Green
                    buflist.Text = "//" + buflist.Text
                Else
                    If Not baseDB Is Nothing Then
                        buflist.ForeColor = baseDB.RunEventObject.ListColor
                    End If
                End If
                ' CheckFlag encodes the two debug flags: 1 for quick run only, 2 for breakpoint
                ' only, 3 for both; it is left unset when neither is on.
                If lEvent.NextRunQuick Then
                    If lEvent.BreakPoint Then
                        buflist.CheckFlag = 3
                    Else
                        buflist.CheckFlag = 1
                    End If
                End If
                If lEvent.BreakPoint AndAlso lEvent.NextRunQuick = False Then
                    buflist.CheckFlag = 2
                End If
                Me.Item.Add(buflist)

                ' A Param_If parameter raises the depth after its own row, so the following rows
                ' get seven more spaces.
                If EventNo <> -1 Then
                    If TypeOf lEvent.Parameter Is Param_If Then
                        ItemLevel += 1
                    End If
                End If
            Next
            ' Reselects the saved row if it still exists and raises SelectedIndexChanged so
            ' listeners see the restored selection.
            If (Me.Item.Count > bufSelectIndex) And bufSelectIndex >= 0 Then
                Me.Item(bufSelectIndex).Selected = True
                Me.OnSelectedIndexChanged(New EventArgs)

            End If
        End If
        ' The saved scroll value is clamped to the new maximum. Example: a saved value of 40 with
        ' a new Maximum of 25 sets 25.
        If scrollvalue <= Me.ScrollBar.Maximum Then
            Me.ScrollBar.Value = scrollvalue
        Else
            Me.ScrollBar.Value = Me.ScrollBar.Maximum

        End If
        ' The rebuilt rows are drawn to the buffer and then rendered.
        Me.DrawBuffer()
        Me.Render(False)
    End Sub

    Private Sub EventListUIVer2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
