' Scans an event list for parameters that refer to the source map object's own database and copies
' the referenced items or groups into a destination database. Check_CopyDataBase stores its inputs
' in fields shared by the scan methods and runs six scans in a fixed order. Most references go
' through CopyObjDataItemFromEventParam, while the put-object scan copies inline. The record lists
' come from the caller and are appended to in place, so they block anything already copied,
' whether by an earlier scan or by a previous CopyDataBase run. Events from the inner copier are
' raised again with this object as sender.
Imports RunEng

Namespace CopyDataBase

Public Class CopyToEventDBFromObjDB

    Private sourceEvent As EventList
    Private sourceObj As MapObjects
    Private CopyChildInformation As CopyChildBaseInfos
    Private CopyDataItemInformation As CopyDataItemInfos
    Private destDatas As StageDatabase

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below receive the copier's events.
    ''' </summary>
    Private WithEvents CopyDataTool As New CopyDataBase()

    Public Event MadeDataItem(ByVal sender As Object, ByVal e As MadeDataItemEventArgs)
    Public Event MadeChildDataBase(ByVal sender As Object, ByVal e As MadeDatabaseEventArgs)

    Private Sub CopyDataTool_MadeDataItem(ByVal sender As Object, ByVal e As MadeDataItemEventArgs) _
        Handles CopyDataTool.MadeDataItem
        RaiseEvent MadeDataItem(Me, e)
    End Sub

    Private Sub CopyDataTool_MadeChildDataBase(ByVal sender As Object, ByVal e As MadeDatabaseEventArgs) _
        Handles CopyDataTool.MadeChildDataBase
        RaiseEvent MadeChildDataBase(Me, e)
    End Sub

    ''' <summary>
    ''' FindParam_StageEventParamDB runs first. It is the only scan that binds each parameter to the
    ''' project, the source object and the event database and calls Update before reading
    ''' lEditListItem. The later scans read the lists as it left them. The ByRef lists are only read
    ''' here; items are added to the same list objects.
    ''' </summary>
    Public Sub Check_CopyDataBase(ByVal srcEvent As EventList, ByVal srcObject As MapObjects, ByVal destDataBase As StageDatabase, _
                                  ByRef getCopyChildInformation As CopyChildBaseInfos, _
                                  ByRef getCopyDataItemInformation As CopyDataItemInfos)
        sourceEvent = srcEvent
        sourceObj = srcObject
        CopyChildInformation = getCopyChildInformation
        CopyDataItemInformation = getCopyDataItemInformation
        destDatas = destDataBase
        FindParam_StageEventParamDB()
        FindParam_ProgramCalc()
        FindParam_If()
        FindParam_RaiseEvent()
        FindParam_StageEventParamPutObj()
        FindParam_String()
    End Sub

    ''' <summary>
    ''' Returns True when the item has not been copied yet, so True means "go ahead and copy". Items
    ''' are matched by reference with a linear search.
    ''' </summary>
    Private Function CheckCopiedItem(ByVal findOldDataItem As StageDatabaseItem) As Boolean
        Dim res As Boolean = True
        For Each LCopyDataItemInfo As CopyDataItemInfo In CopyDataItemInformation
            If LCopyDataItemInfo.oldDataItem Is findOldDataItem = True Then
                res = False
                Exit For
            End If
        Next
        Return res
    End Function


    ''' <summary>
    ''' As CheckCopiedItem, but for groups: True means no copy of the group is recorded yet.
    ''' </summary>
    Private Function CheckCopiedBase(ByVal findOldDataBase As StageDatabase) As Boolean
        Dim res As Boolean = True
        For Each lCopyChildBaseInfo As CopyChildBaseInfo In CopyChildInformation
            If lCopyChildBaseInfo.oldChildBase Is findOldDataBase = True Then
                res = False
                Exit For
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Text-mode parameters are parsed as string commands. Param_Dummy supplies the object, project
    ''' and event database that ReadCommand needs, and each database reference found in the text is
    ''' passed to SetDataItemText.
    ''' </summary>
    Private Sub FindParam_String()
        If sourceObj.ObjectDataBase Is Nothing = True Then Exit Sub
        For Lc As Integer = 0 To sourceEvent.Count - 1
            Dim Litem As EventList.EventListItem = sourceEvent(Lc)
            If Litem.Parameter.lEditListItem Is Nothing = False Then
                For Lp As Integer = 0 To Litem.Parameter.lEditListItem.Count - 1
                    Dim LParamItem As EventParameter.EditEventItem = Litem.Parameter.lEditListItem(Lp)
                    If LParamItem.EditMode = EventParameter.EditEventItem.ParamEditMode.Text Then
                        Dim LCmdStr As String = CType(LParamItem.setValue, String)
                        Dim lparam As New Param_Dummy()
                        With lparam
                            .EditObject = sourceObj
                            .RunProject = EditProjects
                            .EventParamDB = sourceEvent.Datas
                        End With
                        Dim useSpace As Boolean = True

                        StringDrawer.ReadCommand(useSpace, Nothing, LCmdStr, Nothing, New StringDrawer.CallSetDataItem(AddressOf SetDataItemText), Nothing, lparam)
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Text segments can yield a null parameter; those are ignored.
    ''' </summary>
    Private Sub SetDataItemText(ByVal dataItemParam As StageEventParam_DataBase, ByVal info As StringDrawer.DrawStrEventArgs)
        If dataItemParam Is Nothing = True Then Exit Sub
        CopyObjDataItemFromEventParam(dataItemParam)
    End Sub

    ''' <summary>
    ''' Only references to the object's own database are handled. Their ReferenceBase is set to the
    ''' source object's database even when nothing ends up being copied. An item is cloned flat into
    ''' the root of destDatas and recorded here. A group is created empty under destDatas, and
    ''' MakeChildBase records it itself, so no items are copied into it here.
    ''' </summary>
    Private Sub CopyObjDataItemFromEventParam(ByVal param As StageEventParam_DataBase)
        If param.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe Then
            param.ReferenceBase = sourceObj.ObjectDataBase
            If param.ReferenceItemIs = StageEventParam_DataBase.RefItemIs.DataItem Then
                If param.ReferenceDataItem Is Nothing = False Then
                    If Me.CheckCopiedItem(param.ReferenceDataItem) = True Then
                        Dim newItem As StageDatabaseItem = CopyDataTool.CopyDataItem(param.ReferenceDataItem, destDatas)
                        If CopyDataItemInformation Is Nothing = False Then
                            CopyDataItemInformation.Add(New CopyDataItemInfo(param.ReferenceDataItem, newItem))
                        End If
                    End If
                End If
            ElseIf param.ReferenceItemIs = StageEventParam_DataBase.RefItemIs.DataBase Then
                If param.ReferenceItemBase Is Nothing = False Then
                    If Me.CheckCopiedBase(param.ReferenceItemBase) = True Then
                        CopyDataTool.MakeChildBase(param.ReferenceItemBase, destDatas, CopyChildInformation)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Besides copying, this sets up each event parameter and refreshes it with Update, which is
    ''' why it runs before the other scans.
    ''' </summary>
    Private Sub FindParam_StageEventParamDB()
        If sourceObj.ObjectDataBase Is Nothing = True Then Exit Sub
        For Lc As Integer = 0 To sourceEvent.Count - 1
            Dim Litem As EventList.EventListItem = sourceEvent(Lc)
            Litem.Parameter.RunProject = EditProjects
            Litem.Parameter.EditObject = sourceObj
            Litem.Parameter.EventParamDB = sourceEvent.Datas
            Litem.Parameter.Update()

            If Litem.Parameter.lEditListItem Is Nothing = False Then
                For Lp As Integer = 0 To Litem.Parameter.lEditListItem.Count - 1
                    Dim LParamItem As EventParameter.EditEventItem = Litem.Parameter.lEditListItem(Lp)
                    If TypeOf LParamItem.setValue Is StageEventParam_DataBase = True Then
                        Dim setParam As StageEventParam_DataBase = LParamItem.setValue
                        CopyObjDataItemFromEventParam(setParam)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' For condition parameters, the database reference sits one level down in ReferenceDataParam.
    ''' </summary>
    Private Sub FindParam_If()
        If sourceObj.ObjectDataBase Is Nothing = True Then Exit Sub
        For Lc As Integer = 0 To sourceEvent.Count - 1
            Dim Litem As EventList.EventListItem = sourceEvent(Lc)
            If Litem.Parameter.lEditListItem Is Nothing = False Then
                For Lp As Integer = 0 To Litem.Parameter.lEditListItem.Count - 1
                    Dim LParamItem As EventParameter.EditEventItem = Litem.Parameter.lEditListItem(Lp)
                    If TypeOf LParamItem.setValue Is IParam_If_ReferenceDataBase = True Then
                        Dim ifBase As IParam_If_ReferenceDataBase = LParamItem.setValue
                        Dim ifParam As StageEventParam_DataBase = ifBase.ReferenceDataParam
                        CopyObjDataItemFromEventParam(ifParam)
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only the first edit item of each event is checked, and only start items tagged "[putobj-db]"
    ''' that hold a database reference are copied.
    ''' </summary>
    Private Sub FindParam_RaiseEvent()
        If sourceObj.ObjectDataBase Is Nothing = True Then Exit Sub
        For Lc As Integer = 0 To sourceEvent.Count - 1
            Dim Litem As EventList.EventListItem = sourceEvent(Lc)
            If Litem.Parameter.lEditListItem Is Nothing = False Then
                Dim LParamItem As EventParameter.EditEventItem = Litem.Parameter.lEditListItem(0)
                If TypeOf LParamItem.setValue Is StageEventParam_EventStartItem = True Then

                    Dim startItem As StageEventParam_EventStartItem = LParamItem.setValue
                    If startItem.StringTag = "[putobj-db]" Then
                        If startItem.lRefDataItem Is Nothing = False Then
                            CopyObjDataItemFromEventParam(startItem.lRefDataItem)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Here the event's Parameter itself is tested, not its edit items. Its edit list is rebuilt
    ''' for ObjectBaseFromMe before scanning; items copied on an earlier pass are skipped by the
    ''' copied checks.
    ''' </summary>
    Private Sub FindParam_ProgramCalc()
        If sourceObj.ObjectDataBase Is Nothing = True Then Exit Sub
        For Lc As Integer = 0 To sourceEvent.Count - 1
            Dim Litem As EventList.EventListItem = sourceEvent(Lc)
            If Litem.Parameter.lEditListItem Is Nothing = False Then
                For Lp As Integer = 0 To Litem.Parameter.lEditListItem.Count - 1
                    Dim LParam As RunEng.EventParameter = Litem.Parameter
                    If TypeOf LParam Is RunEng.StageEvent_IntDataBaseProgramCalc.Param_ProgramCalc = True Then
                        Dim cParam As RunEng.StageEvent_IntDataBaseProgramCalc.Param_ProgramCalc = LParam
                        cParam.MakeEditDataItemList(New EventParameter.EditEventItem.ParamDataBaseSelect() {EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe})
                        For Each lEditItem As EventParameter.EditEventItem In cParam.lEditListItem
                            If TypeOf lEditItem.setValue Is RunEng.StageEventParam_DataBase = True Then
                                Me.CopyObjDataItemFromEventParam(CType(lEditItem.setValue, RunEng.StageEventParam_DataBase))
                            End If
                        Next
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Put-object parameters that pick their object from a database are copied inline. Only data
    ''' item references are handled here, without testing ReferenceItemIs, so a group reference is
    ''' never copied by this scan.
    ''' </summary>
    Private Sub FindParam_StageEventParamPutObj()
        If sourceObj.ObjectDataBase Is Nothing = True Then Exit Sub
        For Lc As Integer = 0 To sourceEvent.Count - 1
            Dim Litem As EventList.EventListItem = sourceEvent(Lc)
            If Litem.Parameter.lEditListItem Is Nothing = False Then
                For Lp As Integer = 0 To Litem.Parameter.lEditListItem.Count - 1
                    Dim LParamItem As EventParameter.EditEventItem = Litem.Parameter.lEditListItem(Lp)
                    If TypeOf LParamItem.setValue Is StageEventParam_WhoObject = True Then
                        Dim sParam As StageEventParam_WhoObject = LParamItem.setValue
                        If sParam.SelectObj = StageEventParam_WhoObject.SelectedObj.FromDataBase Then
                            Dim setParam As StageEventParam_DataBase = sParam.ReferenceBaseParam
                            If setParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe Then
                                setParam.ReferenceBase = sourceObj.ObjectDataBase
                                If setParam.ReferenceDataItem Is Nothing = False Then
                                    If Me.CheckCopiedItem(setParam.ReferenceDataItem) = True Then
                                        Dim newItem As StageDatabaseItem = CopyDataTool.CopyDataItem(setParam.ReferenceDataItem, destDatas)
                                        If CopyDataItemInformation Is Nothing = False Then
                                            CopyDataItemInformation.Add(New CopyDataItemInfo(setParam.ReferenceDataItem, newItem))
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

            End If
        Next
    End Sub

End Class
End Namespace
