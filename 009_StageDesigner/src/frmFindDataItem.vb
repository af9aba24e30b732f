' Search window that finds data items by name in a project's shared stage database, in each map
' object's own database, and in the event databases of object event starts and project event
' blocks, then lists the hits and lets the user jump to one. btnFind_Click clears the list and
' Results, runs the searches whose check boxes are ticked, and either shows one placeholder row or
' fills the list through UpdateList, which stores each result in its row's Tag. Double-clicking a
' row reads that Tag back and either raises an event for the owner to handle or opens an editor
' itself. Every search reads refProject, so it must be set first.
Imports RunEng.EventStartList

Public Class frmFindDataItem

    ''' <summary>
    ''' Raised on double-click of a shared-database hit; this form only passes the selected result
    ''' and leaves the navigation to the handler.
    ''' </summary>
    Public Event JumpCommonBaseRequest(sender As Object, e As SearchDataItemResultInfoItem)
    ''' <summary>
    ''' Raised on double-click of a hit whose DataPlaceInfo is EventBase; the owner performs the
    ''' jump.
    ''' </summary>
    Public Event JumpObjectEventBaseRequest(sender As Object, e As SearchDataItemResultInfoItem)

    ''' <summary>
    ''' 検索対象プロジェクト
    ''' </summary>
    ''' <remarks></remarks>
    Private refProject As RunEng.Projects
    ''' <summary>
    ''' 検索結果
    ''' </summary>
    ''' <remarks></remarks>
    Private Results As New SearchDataItemResultInfo()

    ''' <summary>
    ''' 検索対象プロジェクト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ReferenceProject() As RunEng.Projects
        Get
            Return refProject
        End Get
        Set(value As RunEng.Projects)
            ' Replacing the project does not clear Results, so rows already listed keep their old
            ' results until the next search.
            refProject = value
        End Set
    End Property

    ''' <summary>
    ''' フォームインスタンスを初期化
    ''' </summary>
    ''' <param name="setProj">検索対象プロジェクト</param>
    ''' <remarks></remarks>
    Public Sub New(setProj As RunEng.Projects)
        'この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' Stored without a Nothing check; every Find method dereferences it.
        Me.refProject = setProj

    End Sub

    ''' <summary>
    ''' 検索ボタン押下時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFind_Click(sender As System.Object, e As System.EventArgs) Handles btnFind.Click
        ' Both the visible rows and the collected results are reset; without clearing Results,
        ' hits from the previous search would be listed again.
        Me.lstResult.Items.Clear()
        Results.Clear()

        ' The three sources are searched independently and their hits added in this order: shared,
        ' then object databases, then event databases. With no box ticked nothing is searched and
        ' the placeholder row appears.
        If Me.chkCommonBase.Checked = True Then
            '共有データベースから検索
            FindCommonBase(Me.txtFindItemName.Text)
        End If

        If Me.chkObjectBase.Checked = True Then
            'オブジェクトデータベースから検索
            FindObjectBase(Me.txtFindItemName.Text)
        End If

        If Me.chkFindEventBase.Checked = True Then
            'イベントデータベースから検索
            FindEventBase(Me.txtFindItemName.Text)
        End If

        ' The placeholder row gets no Tag, so double-clicking it stops at the Nothing check in
        ' lstResult_DoubleClick.
        If Results.Count = 0 Then
            '見つからなかった

            Dim lstItem As New ListViewItem()

            lstItem.Text = "---"
            lstItem.SubItems.Add("該当するデータアイテムは見つかりませんでした。")

            Me.lstResult.Items.Add(lstItem)

        Else
            '結果リストの更新
            Call UpdateList()
        End If

    End Sub

    ''' <summary>
    ''' 共有データベース検索
    ''' </summary>
    ''' <param name="findName">対象データアイテム名</param>
    ''' <remarks></remarks>
    Private Sub FindCommonBase(findName As String)
        ' This new instance is discarded by the assignment below; each hit is then added with only
        ' its item and parent chain, no object or event.
        Dim rsltL As New RunEng.DataItemSearchResult()

        '検索実行
        rsltL = refProject.StageDatas.SearchItemFromName(findName)

        For Each findItem As RunEng.DataItemSearchResultItem In rsltL
            Me.Results.Add(findItem.Item, findItem.Parents)
        Next
    End Sub

    ''' <summary>
    ''' オブジェクトデータベース検索
    ''' </summary>
    ''' <param name="findName">対象データアイテム名</param>
    ''' <remarks></remarks>
    Private Sub FindObjectBase(findName As String)
        ' Objects without their own database are skipped; each hit is stored with the object it
        ' came from so the double-click handler can open that object's database.
        For Each oneObj As RunEng.MapObjects In refProject.ObjectFileList

            Dim rsltL As New RunEng.DataItemSearchResult()

            If oneObj.ObjectDataBase IsNot Nothing Then
                '検索実行
                rsltL = oneObj.ObjectDataBase.SearchItemFromName(findName)


                For Each findItem As RunEng.DataItemSearchResultItem In rsltL
                    Me.Results.Add(findItem.Item, oneObj, findItem.Parents)
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' イベントデータベース検索
    ''' </summary>
    ''' <param name="findName">対象データアイテム名</param>
    ''' <remarks></remarks>
    Private Sub FindEventBase(findName As String)

        ' First pass covers event starts belonging to each map object, storing both the object and
        ' the start item with every hit.
        For Each oneObj As RunEng.MapObjects In refProject.ObjectFileList
            For Each oneSttInfo As RunEng.EventStartList.EventStartListItem In oneObj.EventStartInformation
                Dim rsltL As New RunEng.DataItemSearchResult()

                ' Starts with no Events are skipped.
                If oneSttInfo.Events IsNot Nothing Then
                    '検索実行
                    rsltL = oneSttInfo.Events.Datas.SearchItemFromName(findName)

                    For Each findItem As RunEng.DataItemSearchResultItem In rsltL
                        Me.Results.Add(findItem.Item, oneObj, oneSttInfo, findItem.Parents)
                    Next

                End If
            Next
        Next

        ' Second pass covers project-level event blocks, which belong to no map object, so only
        ' the block is stored with each hit.
        For Each oneStt As RunEng.EventStartList.EventStartListItem In refProject.EventBlocks
            Dim rsltL As New RunEng.DataItemSearchResult()

            If oneStt.Events IsNot Nothing Then
                '検索実行
                rsltL = oneStt.Events.Datas.SearchItemFromName(findName)

                For Each findItem As RunEng.DataItemSearchResultItem In rsltL
                    Me.Results.Add(findItem.Item, oneStt, findItem.Parents)
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' 見つかったデータアイテムリストを表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateList()

        ' The first column is the item name and the second the location text, whose prefix depends
        ' on DataPlaceInfo; e.g. an object-database hit in object Door with parents Root and Keys
        ' reads "[オブジェクト：Door]：Root->Keys".
        For Each oneResult As SearchDataItemResultInfoItem In Me.Results
            Dim lstItem As New ListViewItem()
            lstItem.Text = oneResult.DataItem.Name 'データアイテム名称

            'データの場所情報
            Select Case oneResult.DataPlaceInfo
                Case SearchDataItemResultInfoItem.PlaceInfo.CommonBase
                    lstItem.SubItems.Add("[共有]：" & MakePlaceStr(oneResult.Parents))
                Case SearchDataItemResultInfoItem.PlaceInfo.EventBase
                    lstItem.SubItems.Add("[イベント：" & oneResult.ReferenceObject.Name & " -> " & oneResult.ReferenceEvent.Name & "]：" & MakePlaceStr(oneResult.Parents))
                Case SearchDataItemResultInfoItem.PlaceInfo.ObjectBase
                    lstItem.SubItems.Add("[オブジェクト：" & oneResult.ReferenceObject.Name & "]：" & MakePlaceStr(oneResult.Parents))
                ' Event blocks show only the block name, since they carry no map object.
                Case SearchDataItemResultInfoItem.PlaceInfo.EventBlock
                    lstItem.SubItems.Add("[イベントブロック：" & oneResult.ReferenceEvent.Name & "]：" & MakePlaceStr(oneResult.Parents))
            End Select

            ' Keeping the result in Tag lets the double-click handler recover it without searching
            ' again.
            lstItem.Tag = oneResult


            Me.lstResult.Items.Add(lstItem)
        Next

    End Sub

    ''' <summary>
    ''' リストがダブルクリックされた際の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstResult_DoubleClick(sender As Object, e As System.EventArgs) Handles lstResult.DoubleClick

        ' A double-click with no selected row does nothing.
        If Me.lstResult.SelectedItems.Count = 0 Then Exit Sub

        ' DirectCast of a Nothing Tag yields Nothing, which the next check catches for the
        ' placeholder row.
        Dim mySelectItem As SearchDataItemResultInfoItem = DirectCast(Me.lstResult.SelectedItems(0).Tag, SearchDataItemResultInfoItem)

        If mySelectItem Is Nothing Then Exit Sub

        ' Shared-database and object-event hits go to the owner through events; event-block and
        ' object-database hits open their editors here.
        Select Case mySelectItem.DataPlaceInfo
            Case SearchDataItemResultInfoItem.PlaceInfo.CommonBase '共有データベース
                '共有データベースが選択された旨を通知
                RaiseEvent JumpCommonBaseRequest(Me, mySelectItem)

            Case SearchDataItemResultInfoItem.PlaceInfo.EventBase 'イベントデータベース
                'イベントが選択された旨を通知
                RaiseEvent JumpObjectEventBaseRequest(Me, mySelectItem)

            Case SearchDataItemResultInfoItem.PlaceInfo.EventBlock 'スタート地点ブロック
                'スタート地点イベントブロックエディタ開き、対象のデータ項目にジャンプ
                Dim editSttBlock As frmEditEventBlock = New frmEditEventBlock(StageDesigner.MapEditInterface.EditProjects)
                ' The editors are shown modelessly, so several can be open next to this form. It is shown
                ' first: the block list loads the chosen block into the editor only once it has a window.
                editSttBlock.Show()
                ' Selects the block the hit came from, then the item inside its event database,
                ' then switches the editor to its database tab; the editor is built from
                ' StageDesigner.MapEditInterface.EditProjects, not refProject.
                editSttBlock.lstEventBlocks.FindEventBlock(mySelectItem.ReferenceEvent)
                editSttBlock.EditEventUI.FindEventDataBaseItem(mySelectItem.DataItem)
                editSttBlock.EditEventUI.TabChange_DataBase()
            Case SearchDataItemResultInfoItem.PlaceInfo.ObjectBase 'オブジェクトデータベース
                'オブジェクトデータベースエディタを開き、対象のデータ項目にジャンプ
                Dim ebView As New frmEditDataBase()
                ' Unlike the event-block editor, this one gets its project, root database and
                ' owning object, and has the item located, before it is shown.
                ebView.EditProject = refProject
                ebView.EditRootBase = mySelectItem.ReferenceObject.ObjectDataBase
                ebView.EditObject = mySelectItem.ReferenceObject
                ebView.DataBaseViewItem.FindDataItem(mySelectItem.DataItem)

                ebView.Show()
        End Select

        '自体は開いたまま
        Me.Show()

    End Sub

    ''' <summary>
    ''' データの場所情報を示す文字列を生成
    ''' </summary>
    ''' <param name="Parents">データの場所を示す階層コレクション</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakePlaceStr(Parents As RunEng.DataItemParents) As String

        ' Joins parent names with "->", e.g. parents A, B, C give "A->B->C"; an empty collection
        ' yields an empty string, leaving only the bracket prefix in the row.
        Dim resultStr As String = ""

        For idxParent As Integer = 0 To Parents.Count - 1
            If idxParent > 0 Then
                resultStr = resultStr & "->"
            End If
            resultStr = resultStr & Parents(idxParent).Name
        Next


        Return resultStr
    End Function

    ''' <summary>
    ''' 閉じるボタン押下時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        ' Closing the form discards Results; the open editors are separate forms and do not depend
        ' on it.
        Me.Close()
    End Sub
End Class
