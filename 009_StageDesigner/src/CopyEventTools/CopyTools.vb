' Re-points the data references of a duplicated event list so that they name copies held in the
' destination event's database instead of the source's items. LinkEventDataItem stores the events
' and object in fields. It may copy the source object's database into a new child database of the
' destination, then runs five passes over the items, each for one kind of parameter. The passes
' share the logs CopyChildInfo and CopyDataItemInfo: CopyDataItemTool is handed these logs, and
' the Find functions look copies up in them. Destination item i is treated as the copy of source
' item i.
Imports RunEng
Imports StageDesigner.CopyDataBase

Namespace CopyEventTools

    Public Class CopyEvent

        ''' <summary>
        ''' Source object, events and copy logs are fields so the passes and the StringDrawer
        ''' callback can reach them without parameters; they hold the values from the latest
        ''' LinkEventDataItem call.
        ''' </summary>
        Private sourceObject As MapObjects
        Private sourceEvent As EventList
        Private destEvent As EventList
        Private CopyChildInfo As CopyChildBaseInfos
        Private CopyDataItemInfo As CopyDataItemInfos
        ''' <summary>
        ''' Gates references that read the object's own database (ObjectBaseFromMe): they are copied
        ''' only when this is True, i.e. when the source object's database was duplicated into the
        ''' destination event; otherwise they are left as they are.
        ''' </summary>
        Private IsObjDataItemCopied As Boolean = False
        ''' <summary>
        ''' Declared WithEvents so its MadeDataItem and MadeChildDataBase notifications can be
        ''' forwarded to this class's listeners with this instance as sender.
        ''' </summary>
        Private WithEvents CopyDataItemTool As New CopyDataBase.CopyDataBase
        Public Event MadeDataItem(sender As Object, e As MadeDataItemEventArgs)
        Public Event MadeChildDataBase(sender As Object, e As MadeDatabaseEventArgs)
        ''' <summary>
        ''' Timestamp suffix of the form "(" plus fourteen digits ")", built once per
        ''' LinkEventDataItem call and appended to the names of copied databases and items, so every
        ''' copy from one run carries the same marker.
        ''' </summary>
        Private addName As String = ""

        ''' <summary>
        ''' Tag rewrites found while scanning text parameters. Rebuilt at each ReplaceParam_RichStr
        ''' call and filled by the SetDataItemText callback, then applied to the text that produced
        ''' them and to every later text in the same pass.
        ''' </summary>
        Private replaceStrs As List(Of ReplaceStrTag)

        ''' <summary>
        ''' The forwarders only swap the sender for this instance; the event arguments are passed on
        ''' unchanged.
        ''' </summary>
        Private Sub CopyDataItemInfo_MadeDataItem(sender As Object, e As MadeDataItemEventArgs) Handles CopyDataItemTool.MadeDataItem
            RaiseEvent MadeDataItem(Me, e)
        End Sub

        Private Sub CopyDataItemInfo_MadeChildDataBase(sender As Object, e As MadeDatabaseEventArgs) Handles CopyDataItemTool.MadeChildDataBase
            RaiseEvent MadeChildDataBase(Me, e)
        End Sub

        ''' <summary>
        '''オブジェクトに紐づけられているイベントのコピー。
        ''' </summary>
        ''' <param name="srcEvent">コピー元のイベント</param>
        ''' <param name="destObject">コピー先のオブジェクト</param>
        Public Sub LinkEventDataItem(srcEvent As EventList, srcObject As MapObjects, setdestEvent As EventList, destObject As MapObjects)
            '下準備
            sourceObject = srcObject
            ' When both event arguments are the same instance, nothing is copied and only these
            ' fields change.
            sourceEvent = srcEvent
            destEvent = setdestEvent
            '名前に付加する日付を作成
            addName = "(" & Now.ToString("yyyyMMddHHmmss") & ")"
            ' Reset per call so an earlier run's object copy does not let ObjectBaseFromMe
            ' references through.
            IsObjDataItemCopied = False

            '別のイベントのデータアイテムを参照している場合はアイテムや参照を複製する。
            If sourceEvent IsNot destEvent Then
                '参照するイベントは別のイベント
                'イベント大本のデータベース複製用（子データベースも含む）
                CopyChildInfo = New CopyChildBaseInfos
                ' Fresh logs for each copy run, so lookups never match an item copied for an
                ' earlier event.
                CopyDataItemInfo = New CopyDataItemInfos
                Dim copyDBFromObject As New CopyToEventDBFromObjDB

                'オブジェクトのデータベースを複製元のイベントにコピーする。空ならコピーはしない。
                If srcObject IsNot Nothing Then
                    ' The object database is duplicated only when the destination object differs;
                    ' otherwise the flag stays False and ObjectBaseFromMe references are left
                    ' untouched.
                    If srcObject IsNot destObject Then
                        '親データベースも複製
                        Dim NewdataBase As New StageDatabase
                        ' The ID is taken from the destination's child collection before the
                        ' database is filled, and InitializeIdManages runs after the add so later
                        ' IDs account for it.
                        NewdataBase.ID = destEvent.Datas.ChildItem.SetID
                        NewdataBase.Name = "(" & sourceObject.Name & "のオブジェクトデータベースのデータアイテムから複製）" & addName
                        copyDBFromObject.Check_CopyDataBase(srcEvent, srcObject, NewdataBase, CopyChildInfo, CopyDataItemInfo)

                        ' An empty result is discarded, so no empty child database is added to the
                        ' destination and no MadeChildDataBase event is raised.
                        If NewdataBase.Count > 0 Or NewdataBase.ChildItem.Count > 0 Then
                            destEvent.Datas.ChildItem.Add(NewdataBase)
                            destEvent.Datas.ChildItem.InitializeIdManages()
                            RaiseEvent MadeChildDataBase(Me, New MadeDatabaseEventArgs(NewdataBase, destEvent.Datas))
                        End If

                        ' Set even when the copied database turned out empty and was not added.
                        IsObjDataItemCopied = True
                    End If
                End If

                'イベントデータベースのパラメータをコピー
                ReplaceParam_StageEventParamDB()
                'レイズイベントのパラメータをコピー
                ReplaceParam_RaiseEventParam()
                'ifのパラメータをコピー
                ReplaceParam_If()

                'WhoObjectのパラメータをコピー
                ReplaceParam_StageEventParamWhoObj()

                '文字列中のデータアイテム指定もコピー
                ReplaceParam_RichStr()
            End If
        End Sub

        ''' <summary>
        ''' 文字列中のデータアイテム指定をコピー
        ''' </summary>
        Private Sub ReplaceParam_RichStr()
            ' Rewrites data-item tags embedded in text parameters. For each Text edit item,
            ' StringDrawer.ReadCommand parses the string and passes referenced data items to
            ' SetDataItemText, which copies them and records old-tag-to-new-tag pairs. The pairs
            ' are then substituted into the text, which is committed with AcceptEdit.
            Dim i As Integer
            replaceStrs = New List(Of ReplaceStrTag)
            For i = 0 To sourceEvent.Count - 1
                Dim destItem As EventList.EventListItem = destEvent(i)
                Dim srcItem As EventList.EventListItem = sourceEvent(i)

                ' Items without an edit list are skipped. For IOutputDataItem parameters, the
                ' source object and database are assigned before MakeEditEventParameter, and
                ' CleanEventParameter is called once the edit items are processed.
                If destItem.Parameter.lEditListItem IsNot Nothing Then
                    Dim output As IOutputDataItem = Nothing
                    If TypeOf destItem.Parameter Is IOutputDataItem Then
                        output = destItem.Parameter
                        destItem.Parameter.EditObject = sourceObject
                        destItem.Parameter.EventParamDB = sourceEvent.Datas
                    End If
                    If output IsNot Nothing Then
                        output.MakeEditEventParameter()
                    End If

                    Dim j As Integer
                    For j = 0 To destItem.Parameter.lEditListItem.Count - 1
                        Dim param As EventParameter.EditEventItem = destItem.Parameter.lEditListItem(j)

                        Select Case param.EditMode
                            Case EventParameter.EditEventItem.ParamEditMode.Text
                                Dim before As String = param.setValue
                                ' A throwaway parameter gives the string reader the source object,
                                ' project and database to resolve references against.
                                Dim dmLine As New Param_Dummy()
                                With dmLine
                                    .EditObject = sourceObject
                                    .RunProject = EditProjects
                                    .EventParamDB = sourceEvent.Datas
                                End With

                                StringDrawer.ReadCommand(True, Nothing, before, Nothing, AddressOf SetDataItemText, Nothing, dmLine)
                                Dim after As String = before
                                Dim k As Integer
                                '置き換え
                                For k = 0 To replaceStrs.Count - 1
                                    ' Two-phase replacement: each found tag first becomes a
                                    ' placeholder made of its index between NUL characters, then
                                    ' the placeholders become the new tags. This keeps a new tag
                                    ' equal to another pair's find tag from being rewritten twice;
                                    ' with pairs A→B and B→C, text "A B" becomes "B C", not "C C".
                                    after = after.Replace(replaceStrs(k).FindDataItemTag, ChrW(0) & k & ChrW(0))
                                Next
                                For k = 0 To replaceStrs.Count - 1
                                    after = after.Replace(ChrW(0) & k & ChrW(0), replaceStrs(k).NewDataItemTag)
                                Next
                                ' The rewritten text is written back and committed to the
                                ' parameter through AcceptEdit for edit item j.
                                param.setValue = after
                                destItem.Parameter.AcceptEdit(j)
                        End Select
                    Next
                    If output IsNot Nothing Then
                        output.CleanEventParameter()
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Callback from StringDrawer.ReadCommand for one data-item reference in the text. Copies
        ''' the referenced item into the destination database with an empty name suffix. If a copy
        ''' is logged and the command has not been mapped yet, it adds a pair that turns the command
        ''' into one carrying the new item's IDs.
        ''' </summary>
        Private Sub SetDataItemText(dataItemParam As StageEventParam_DataBase, info As StringDrawer.DrawStrEventArgs)
            If dataItemParam Is Nothing Then
                Exit Sub
            Else
                If dataItemParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase Or
                    (dataItemParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe And IsObjDataItemCopied) Then
                    '必要な値をパラメータに移送
                    setDataBase(dataItemParam)
                    '元イベントのデータベースのアイテムをコピーして複製先のイベントデータベースに移送
                    CopyDataItemTool.CopyDataItem(dataItemParam.ReferenceDataItem, sourceEvent.Datas, destEvent.Datas, CopyChildInfo, CopyDataItemInfo, "")
                    'コピーできていたらコピーしたアイテムの情報が記録されているはずなので取り出す。
                    Dim DataItemInfo As CopyDataItemInfo = FindDataItemInformation(dataItemParam.ReferenceDataItem)
                    If DataItemInfo IsNot Nothing Then
                        ' Each distinct command gets one pair only; a repeated command in the same
                        ' pass reuses the first mapping.
                        Dim noSet As Boolean = True
                        For Each rep As ReplaceStrTag In replaceStrs
                            If rep.FindDataItemTag = info.Command Then
                                noSet = False
                                Exit For
                            End If
                        Next
                        If noSet Then
                            '参照するアイテムID取得
                            Dim newItemID() As Integer = destEvent.Datas.GetIDFromItem(DataItemInfo.newDataItem)
                            Dim newItemIdStr As String = ""
                            Dim j As Integer
                            For j = 0 To newItemID.Length - 1
                                If j > 0 Then newItemIdStr += ","
                                newItemIdStr &= newItemID(j)
                            Next
                            ' Replaces everything from the first digit up to, but not including,
                            ' the command's last character with the new IDs. Example: "ab1,2]" has
                            ' length 6 and its first digit at index 2, so 3 characters are
                            ' removed, giving "ab]". Then "7,9" is inserted at 2, giving "ab7,9]".
                            ' The command is expected to contain a digit.
                            Dim replaceTag As String = info.Command.Remove(info.Command.IndexOfAny("0123456789"), info.Command.Length - 1 - info.Command.IndexOfAny("0123456789"))
                            replaceTag = replaceTag.Insert(info.Command.IndexOfAny("0123456789"), newItemIdStr)
                            replaceStrs.Add(New ReplaceStrTag(info.Command, replaceTag))
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' StageEventParam_WhoObjectをイベントリストへコピー
        ''' </summary>
        Private Sub ReplaceParam_StageEventParamWhoObj()
            ' Handles who-object parameters that pick their object from a database. Their inner
            ' database parameter is resolved against the source, and if it names an item,
            ' CopyAndReplaceItem copies that item and re-points the reference.
            Dim i As Integer
            For i = 0 To sourceEvent.Count - 1
                Dim destItem As EventList.EventListItem = destEvent(i)
                Dim srcItem As EventList.EventListItem = sourceEvent(i)

                If destItem.Parameter.lEditListItem IsNot Nothing Then
                    Dim j As Integer
                    For j = 0 To destItem.Parameter.lEditListItem.Count - 1
                        Dim param As EventParameter.EditEventItem = destItem.Parameter.lEditListItem(j)
                        If TypeOf param.setValue Is StageEventParam_WhoObject Then
                            Dim RefObj As StageEventParam_WhoObject = param.setValue
                            '初期化
                            If RefObj.SelectObj = StageEventParam_WhoObject.SelectedObj.FromDataBase Then
                                Dim dataBase As StageEventParam_DataBase = RefObj.ReferenceBaseParam


                                'データベースから取り出す場合
                                If dataBase.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase Or
                                    (dataBase.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe And IsObjDataItemCopied) Then
                                    '必要な値をパラメータに移送
                                    setDataBase(dataBase)
                                    If dataBase.ReferenceDataItem IsNot Nothing Then
                                        CopyAndReplaceItem(dataBase)
                                    End If
                                End If

                            End If
                        End If
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' レイズイベントアイテムのコピー
        ''' </summary>
        Private Sub ReplaceParam_RaiseEventParam()

            ' Handles raise-event parameters tagged "[putobj-db]" by copying and re-pointing their
            ' referenced data item. Only the first edit item of each destination item is examined,
            ' and only when the source item has an edit list.
            Dim i As Integer
            For i = 0 To sourceEvent.Count - 1
                Dim destItem As EventList.EventListItem = destEvent(i)
                Dim srcItem As EventList.EventListItem = sourceEvent(i)

                'まず代入
                If sourceObject IsNot Nothing Then
                    ' Assigns the source object and database to the destination parameter before
                    ' its values are inspected; skipped when there is no source object.
                    destItem.Parameter.EditObject = sourceObject
                    destItem.Parameter.EventParamDB = sourceEvent.Datas
                End If

                If srcItem.Parameter.lEditListItem IsNot Nothing Then


                    Dim param As EventParameter.EditEventItem = destItem.Parameter.lEditListItem(0)

                    'イベントアイテムのRaiseイベントだった場合
                    If TypeOf param.setValue Is StageEventParam_EventStartItem Then
                        Dim raiseEvent_Par As StageEventParam_EventStartItem = param.setValue

                        If raiseEvent_Par.StringTag = "[putobj-db]" Then
                            '必要に応じてコピーしたデータアイテムをオブジェクトデータベース内に複製。
                            'データベースを読み込み元から先に変更することでこの後の排気で複製先のアイテムが見つかる
                            If raiseEvent_Par.lRefDataItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase Or
                                (raiseEvent_Par.lRefDataItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe And IsObjDataItemCopied) Then
                                CopyAndReplaceItem(raiseEvent_Par.lRefDataItem)
                            End If
                        End If

                    End If

                End If
            Next
        End Sub

        ''' <summary>
        ''' Handles condition parameters implementing IParam_If_ReferenceDataBase by copying the
        ''' data item their condition reads and re-pointing it. ReferenceItemIs is not consulted
        ''' here, so the reference is always treated as a data item.
        ''' </summary>
        Private Sub ReplaceParam_If()
            Dim i As Integer
            For i = 0 To sourceEvent.Count - 1
                Dim destItem As EventList.EventListItem = destEvent(i)
                Dim srcItem As EventList.EventListItem = sourceEvent(i)

                If srcItem.Parameter.lEditListItem IsNot Nothing Then
                    Dim j As Integer
                    For j = 0 To destItem.Parameter.lEditListItem.Count - 1
                        Dim param As EventParameter.EditEventItem = destItem.Parameter.lEditListItem(j)
                        'イベントアイテムのifイベントのみ
                        If TypeOf param.setValue Is IParam_If_ReferenceDataBase Then
                            Dim ifConditions As IParam_If_ReferenceDataBase = param.setValue
                            '判断根拠データベースをコピー
                            Dim SrcDataBase As StageEventParam_DataBase = ifConditions.ReferenceDataParam
                            If SrcDataBase.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase Or
                                    (SrcDataBase.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe And IsObjDataItemCopied) Then
                                CopyAndReplaceItem(SrcDataBase)
                            End If
                        End If
                    Next
                End If
            Next
        End Sub

        '複製してイベントのデータベースにコピー
        Private Sub CopyAndReplaceItem(destInfo As StageEventParam_DataBase)
            '必要な値をパラメータに移送
            setDataBase(destInfo)

            ' Copies the item the parameter names into the destination event database, with
            ' addName as the name suffix, then looks the original up in the log. An
            ' ObjectBaseFromMe reference is switched to InsideBase, since the new item is set
            ' against the destination event's database. If no copy was logged, the switch is
            ' undone and the parameter is Reset.
            CopyDataItemTool.CopyDataItem(destInfo.ReferenceDataItem, sourceEvent.Datas, destEvent.Datas, CopyChildInfo, CopyDataItemInfo, addName)

            Dim setEventDatabase As Boolean = False
            If destInfo.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe Then
                '一度イベントのデータベースに設定し直す
                destInfo.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase
                setEventDatabase = True
            End If

            Dim dtInfo As CopyDataItemInfo = FindDataItemInformation(destInfo.ReferenceDataItem)
            If dtInfo IsNot Nothing Then
                destInfo.SetDataItem(dtInfo.newDataItem, destEvent.Datas) '新しいアイテムをセットする。
            Else
                If setEventDatabase = True Then
                    destInfo.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe '元に戻す
                    destInfo.Reset()
                End If
            End If

        End Sub

        ''' <summary>
        ''' Same pattern as CopyAndReplaceItem for a reference to a whole child database:
        ''' CopyChildBase copies it, FindDataBaseInformation finds the record and SetDataItem
        ''' receives the new child database.
        ''' </summary>
        Private Sub CopyAndReplaceBase(destInfo As StageEventParam_DataBase)
            '必要な値をパラメータに移送
            setDataBase(destInfo)
            CopyDataItemTool.CopyChildBase(destInfo.ReferenceItemBase, sourceEvent.Datas, destEvent.Datas, CopyChildInfo, addName)
            Dim setEventDatabase As Boolean = False
            If destInfo.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe Then
                '一度イベントのデータベースに設定し直す
                destInfo.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase
                setEventDatabase = True
            End If

            Dim dtInfo As CopyChildBaseInfo = FindDataBaseInformation(destInfo.ReferenceItemBase)
            If dtInfo IsNot Nothing Then
                destInfo.SetDataItem(dtInfo.newChildBase, destEvent.Datas) '新しいアイテムをセットする。
            Else
                If setEventDatabase = True Then
                    destInfo.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe '元に戻す
                    destInfo.Reset()
                End If
            End If
        End Sub

        ''' <summary>
        ''' StageEventParamDBをコピー
        ''' </summary>
        Private Sub ReplaceParam_StageEventParamDB()
            '最も基本的なタイプ。
            '単にアイテムIDを置き換えるだけのタイプで複製の必要はないですが念のため品部出来るように対応。
            Dim i As Integer
            ' Handles plain database parameters. Each destination parameter is given the project,
            ' source object and source database and is updated before its edit items are read.
            ' Items whose mode passes the check are dispatched on ReferenceItemIs to the item copy
            ' or the child-database copy.
            For i = 0 To sourceEvent.Count - 1
                Dim destItem As EventList.EventListItem = destEvent(i)
                Dim srcItem As EventList.EventListItem = sourceEvent(i)
                Dim output As IOutputDataItem = Nothing
                If TypeOf destItem.Parameter Is IOutputDataItem Then
                    output = destItem.Parameter
                End If

                'まず代入
                If sourceObject IsNot Nothing Then
                    destItem.Parameter.EditObject = sourceObject
                    destItem.Parameter.EventParamDB = sourceEvent.Datas
                End If
                If output IsNot Nothing Then
                    output.MakeEditEventParameter()
                End If

                ' Assigned again regardless of sourceObject, so EditObject becomes Nothing when
                ' there is no source object.
                destItem.Parameter.RunProject = EditProjects
                destItem.Parameter.EditObject = sourceObject
                destItem.Parameter.EventParamDB = sourceEvent.Datas
                destItem.Parameter.Update()

                If srcItem.Parameter.lEditListItem IsNot Nothing Then
                    Dim j As Integer
                    For j = 0 To destItem.Parameter.lEditListItem.Count - 1
                        Dim param As EventParameter.EditEventItem = destItem.Parameter.lEditListItem(j)
                        If TypeOf param.setValue Is StageEventParam_DataBase Then
                            Dim DestDataBase As StageEventParam_DataBase = param.setValue
                            '参照するデータアイテムを使用するか否か
                            If DestDataBase.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase Or
                                (DestDataBase.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe And IsObjDataItemCopied) Then


                                Select Case DestDataBase.ReferenceItemIs
                                    Case StageEventParam_DataBase.RefItemIs.DataItem
                                        CopyAndReplaceItem(DestDataBase)
                                    Case StageEventParam_DataBase.RefItemIs.DataBase
                                        CopyAndReplaceBase(DestDataBase)
                                End Select
                            End If

                        End If
                    Next

                End If
                If output IsNot Nothing Then
                    output.CleanEventParameter()
                End If
            Next
        End Sub

        ''' <summary>
        ''' Linear scan of the item log by reference identity with no early exit, so if an original
        ''' was logged more than once, the last record wins. Returns Nothing when the item was never
        ''' copied.
        ''' </summary>
        Private Function FindDataItemInformation(destDataItem As StageDatabaseItem) As CopyDataItemInfo
            Dim item As CopyDataItemInfo = Nothing
            For Each copied As CopyDataItemInfo In CopyDataItemInfo
                If copied.oldDataItem Is destDataItem Then
                    item = copied
                End If
            Next
            Return item
        End Function

        ''' <summary>
        ''' Same lookup over the child-database log.
        ''' </summary>
        Private Function FindDataBaseInformation(destDataBase As StageDatabase) As CopyChildBaseInfo
            Dim itemBase As CopyChildBaseInfo = Nothing
            For Each copied As CopyChildBaseInfo In CopyChildInfo
                If copied.oldChildBase Is destDataBase Then
                    itemBase = copied
                End If
            Next
            Return itemBase
        End Function

        ''' <summary>
        ''' Clears the cached item, then points ReferenceBase at the source event's database for
        ''' InsideBase, or at the source object's database for ObjectBaseFromMe. For other modes, or
        ''' when the object or its database is missing, ReferenceBase keeps its previous value.
        ''' Returns whether an item now resolves; every call in this class discards it.
        ''' </summary>
        Private Function setDataBase(param As StageEventParam_DataBase) As Boolean
            param.ResetReferenceDataItem()
            If param.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase Then
                'イベントデータベースから参照
                param.ReferenceBase = sourceEvent.Datas
            ElseIf param.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe Then
                'オブジェクトデータベースから参照
                If sourceObject IsNot Nothing Then
                    If sourceObject.ObjectDataBase IsNot Nothing Then
                        param.ReferenceBase = sourceObject.ObjectDataBase
                    End If
                End If
            End If

            Dim flg As Boolean = False
            If param.ReferenceDataItem IsNot Nothing Then
                flg = True
            End If

            Return flg
        End Function


    End Class

    ''' <summary>
    ''' A pair found in text by SetDataItemText: the original command and the command rewritten with
    ''' the copied item's IDs.
    ''' </summary>
    Public Class ReplaceStrTag
        Private findTag As String
        Private newTag As String
        Public ReadOnly Property FindDataItemTag() As String
            Get
                Return findTag
            End Get
        End Property
        Public ReadOnly Property NewDataItemTag() As String
            Get
                Return newTag
            End Get
        End Property
        Public Sub New(setFindTag As String, setNewTag As String)
            findTag = setFindTag
            newTag = setNewTag
        End Sub

    End Class



End Namespace
