''' <summary>
''' Sets the maximum X and Y velocity on map objects as a command event, using a nested parameter
''' class that stores the settings, saves and loads them as line-based text, and feeds an edit list.
''' At run time Invoke gets its target objects from the parameter's CtrlObjs, then reads MaxX and
''' MaxY, each of which comes either from a typed value or from a referenced data item. An axis is
''' changed only when its enable flag is Yes and its resolved limit is zero or more, and
''' ShowListString applies the same test to describe the event. The parameter's edit list positions,
''' its save order and its ChangeEditValue cases have to stay in step with one another.
''' </summary>
<Serializable>
Public Class StageEvent_ObjectMaxVelocityChange
    Implements IStageEvent

    Public Const Event_ID As Integer = 38
    Public Const Event_Name As String = "最高速度を設定する"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim Prm As Param_MaxVelocity = Param
        ' CtrlObjs builds a new list on every read, so this count check and the loop below each
        ' build their own list. An empty list is reported as a debug message but still returns
        ' Done, not an error result.
        If Prm.CtrlObjs.Count = 0 Then
            Prm.RunProject.SetDebugMsg("オブジェクトが見つからないか、存在しません。", Prm.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        With Prm
            For Each MapObject As MapObjects In .CtrlObjs

                ' A null entry ends the loop with ObjectNothing. Objects earlier in the list have
                ' already been changed and keep their new limits.
                If MapObject Is Nothing Then
                    Return IStageEvent.RunInfo.ObjectNothing
                End If

                ' Each axis is tested on its own. With XEn Yes and MaxX 5, X becomes 5. With MaxX
                ' -1, the value a failed load leaves, X stays unchanged even though XEn is Yes.
                If .MaxX >= 0 And .XEn = EventParameter.EditEventItem.ParamYesNo.Yes Then
                    MapObject.MaxVelocityX = .MaxX
                End If

                If .MaxY >= 0 And .YEn = EventParameter.EditEventItem.ParamYesNo.Yes Then
                    MapObject.MaxVelocityY = .MaxY
                End If

            Next
        End With

        Return IStageEvent.RunInfo.Done

    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim Prm As Param_MaxVelocity = setParam
            Dim outStr As String
            Dim outStrY As String


            With Prm
                ' Uses the same test as Invoke, so the list shows the value that would be applied,
                ' or the "do not set" text otherwise. MaxX is resolved through any data item at
                ' display time.
                If .MaxX >= 0 And .XEn = EventParameter.EditEventItem.ParamYesNo.Yes Then
                    outStr = .MaxX
                Else
                    outStr = "設定しない"
                End If

                If .MaxY >= 0 And .YEn = EventParameter.EditEventItem.ParamYesNo.Yes Then
                    outStrY = .MaxY
                Else
                    outStrY = "設定しない"
                End If

            End With


            Return "オブジェクト最高速度を設定（X成分：" & outStr & ", Y成分：" & outStrY & ")"
        End Get
    End Property

    Public ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            ' EventID and Name repeat the Event_ID and Event_Name constants as literals, so a
            ' change to one has to be copied to the other.
            Return 38
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return "最高速度を設定する"
        End Get
    End Property

    Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim outParam As New Param_MaxVelocity(setEditMode)
        Return outParam
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns the same instance. The event class has no instance fields, and all settings live
        ' in Param_MaxVelocity.
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Index 0 gives the object category and index 1 the object-move category, matching a
            ' CategoryLength of 2. Any other index falls through and yields the Integer default of
            ' 0.
            Select Case index
                Case 0
                    Return EventEngine.CAT_OBJECT
                Case 1
                    Return EventEngine.CAT_OBJECT_MOVE
            End Select
        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property ListColor As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' Holds the typed limits and the per-axis enable flags. It also holds the data-item references
    ''' that can override the typed limits, and the choice between a single object (ObjInfo) and
    ''' placed objects (SetObj).
    ''' </summary>
    <Serializable>
    Public Class Param_MaxVelocity
        Inherits EventParameter

        Protected lMaxX As Double
        Protected lMaxY As Double

        ''' <summary>
        ''' setX and setY back XEn and YEn. The constructor never assigns them, so they hold the
        ''' enum's default until they are loaded or edited.
        ''' </summary>
        Private setX As EditEventItem.ParamYesNo
        Private setY As EditEventItem.ParamYesNo

        Friend lRefDataBaseX As StageEventParam_DataBase
        Friend lRefDataBaseY As StageEventParam_DataBase

        Protected Friend SetObj As StageEventParam_WhoObject


        ''' <summary>
        ''' Chooses the target source for CtrlObjs. No, the constructor default, uses ObjInfo. Yes
        ''' uses the placed objects selected in SetObj.
        ''' </summary>
        Friend lSetPutObjFrom As EditEventItem.ParamYesNo
        Protected ObjInfo As Param_ObjectInfo

        Private flgEditMode As Boolean
        ''' <summary>
        ''' Written as a marker line in the save text so that InputLoadStr can tell whether a
        ''' lSetPutObjFrom line follows it.
        ''' </summary>
        Private CMD_V2 As String

        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone copies references, so both data items and SetObj are cloned
            ' separately. The two data items are then linked back to the copy.
            Dim cln = DirectCast(Me.MemberwiseClone(), Param_MaxVelocity)
            cln.lRefDataBaseX = lRefDataBaseX.DeepClone
            cln.lRefDataBaseX.ParentEventParameter = cln
            cln.lRefDataBaseY = lRefDataBaseY.DeepClone
            cln.lRefDataBaseY.ParentEventParameter = cln
            cln.SetObj = SetObj.DeepClone
            Return cln
        End Function

        Public Overrides Sub OnIntoEvent()
            lRefDataBaseX.Reset()
            lRefDataBaseY.Reset()
        End Sub

        ''' <summary>
        ''' In edit mode the rows are added in a fixed order: 0 X title, 1 X flag, 2 X limit, 3 X
        ''' data item, 4 Y title, 5 Y flag, 6 Y limit, 7 Y data item, 8 target title, 9 ObjInfo, 10
        ''' placed-object switch, 11 SetObj. InputLoadStr and ChangeEditValue address rows by these
        ''' positions.
        ''' </summary>
        Public Sub New(setEditMode As Boolean)
            lRefDataBaseX = New StageEventParam_DataBase(Me)
            lRefDataBaseY = New StageEventParam_DataBase(Me)

            SetObj = New StageEventParam_WhoObject(Me)

            lSetPutObjFrom = EditEventItem.ParamYesNo.No
            ObjInfo = New Param_ObjectInfo
            CMD_V2 = "CMD_V2"

            flgEditMode = setEditMode

            If flgEditMode = True Then
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("X座標についての設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("X方向についての設定をする", setX, EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("X方向最大速度", lMaxX, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （X値の参照データアイテム）", lRefDataBaseX, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("Y座標についての設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("Y方向についての設定をする", setY, EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("Y方向最大速度", lMaxY, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （Y値の参照データアイテム）", lRefDataBaseY, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("設定対象オブジェクト", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("操作対象オブジェクト", ObjInfo, EditEventItem.ParamEditMode.SelectObj, -1))
                lEditListItem.Add(New EditEventItem("└配置オブジェクトから設定する", lSetPutObjFrom, EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("　　└(配置オブジェクト)", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))

                ' Only the two data-item rows, at positions 3 and 7, get the value filter.
                ' Inserting a row before them shifts these indexes.
                lEditListItem(3).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(7).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If

            Me.lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Resets both data items and SetObj, then links each of them back to this instance.
        ''' </summary>
        Public Sub Reset()
            lRefDataBaseX.Reset()
            lRefDataBaseX.ParentEventParameter = Me
            lRefDataBaseY.Reset()
            lRefDataBaseY.ParentEventParameter = Me
            SetObj.Reset()
            SetObj.ParentParameter = Me
        End Sub


        ''' <summary>
        ''' The save layout has one value per line: X limit, Y limit, X flag, Y flag, ObjInfo, the
        ''' CMD_V2 marker, the placed-object switch, then the X data item, Y data item and SetObj
        ''' texts. The last of these has no trailing line break.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim outStr As String = ""
            outStr = outStr & lMaxX & vbCrLf
            outStr = outStr & lMaxY & vbCrLf
            outStr = outStr & setX & vbCrLf
            outStr = outStr & setY & vbCrLf
            outStr = outStr & ObjInfo.OutputSaveStr & vbCrLf
            outStr = outStr & CMD_V2 & vbCrLf
            outStr = outStr & lSetPutObjFrom & vbCrLf
            outStr = outStr & lRefDataBaseX.OutputSaveStr & vbCrLf
            outStr = outStr & lRefDataBaseY.OutputSaveStr & vbCrLf
            outStr = outStr & SetObj.OutputSaveStr

            Return outStr
        End Function

        ''' <summary>
        ''' Reads lines in save order with implicit conversions. A non-numeric limit line throws,
        ''' and the catch sets both limits to -1. When no data item is in use, MaxX and MaxY then
        ''' report -1 and Invoke leaves that axis unset.
        ''' </summary>
        Public Overrides Sub InputLoadStr(Str As String)
            Dim sRead As New IO.StringReader(Str)
            Dim tmpStr As String

            Try
                lMaxX = sRead.ReadLine
                lMaxY = sRead.ReadLine
                setX = sRead.ReadLine
                setY = sRead.ReadLine
                ObjInfo.InputLoadStr(sRead.ReadLine)

                tmpStr = sRead.ReadLine
                ' Without the marker, the line just read belongs to the data-item text. It is put
                ' back in front of the rest, and lSetPutObjFrom keeps its constructor value of No.
                If tmpStr = CMD_V2 Then
                    lSetPutObjFrom = sRead.ReadLine
                    Str = sRead.ReadToEnd
                Else
                    Str = tmpStr & vbCrLf & sRead.ReadToEnd
                End If

                ' All three sub-parameters receive the same remaining text and are told apart only
                ' by the index argument.
                lRefDataBaseX.InputLoadStr(Str, 0)
                lRefDataBaseY.InputLoadStr(Str, 1)
                SetObj.InputLoadStr(Str, 0)


                ' Only an edit-mode instance has edit rows. These writes refresh rows 1–3, 5–7 and
                ' 9–11 so the editor shows the loaded values.
                If flgEditMode Then
                    lEditListItem(1).setValue = setX
                    lEditListItem(2).setValue = lMaxX
                    lEditListItem(3).setValue = lRefDataBaseX
                    lEditListItem(5).setValue = setY
                    lEditListItem(6).setValue = lMaxY
                    lEditListItem(7).setValue = lRefDataBaseY
                    lEditListItem(9).setValue = ObjInfo
                    lEditListItem(10).setValue = lSetPutObjFrom
                    lEditListItem(11).setValue = SetObj
                End If
            Catch ex As Exception
                lMaxX = -1
                lMaxY = -1
            End Try
        End Sub

        ''' <summary>
        ''' Copies the edited row back into the matching field by position. Title rows 0, 4 and 8
        ''' match no case but still return OK, and a failed conversion returns Err. Outside edit
        ''' mode the result is always Err.
        ''' </summary>
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            Call MyBase.ChangeEditValue(Index)

            Dim outSt As AcceptInfo = AcceptInfo.Err

            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 1
                            Me.setX = Me.lEditListItem(Index).setValue
                        Case 2
                            Me.lMaxX = Me.lEditListItem(Index).setValue
                        Case 3
                            Me.lRefDataBaseX = Me.lEditListItem(Index).setValue
                        Case 5
                            Me.setY = Me.lEditListItem(Index).setValue
                        Case 6
                            Me.lMaxY = Me.lEditListItem(Index).setValue
                        Case 7
                            Me.lRefDataBaseY = Me.lEditListItem(Index).setValue
                        Case 9
                            ObjInfo = Me.lEditListItem(Index).setValue
                        Case 10
                            Me.lSetPutObjFrom = Me.lEditListItem(Index).setValue
                        Case 11
                            Me.SetObj = Me.lEditListItem(Index).setValue
                    End Select

                    outSt = AcceptInfo.OK
                Catch ex As Exception
                    outSt = AcceptInfo.Err
                End Try
            End If

            Return outSt

        End Function


        Public ReadOnly Property XEn As EditEventItem.ParamYesNo
            Get
                Return Me.setX
            End Get
        End Property

        Public ReadOnly Property YEn As EditEventItem.ParamYesNo
            Get
                Return Me.setY
            End Get
        End Property

        ''' <summary>
        ''' Returns the typed limit only while no data item is selected. Otherwise the referenced
        ''' item's number wins: a typed 10 with an item holding 3 gives 3.
        ''' </summary>
        Public ReadOnly Property MaxX As Double
            Get
                If Me.lRefDataBaseX.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return Me.lMaxX
                End If

                Return lRefDataBaseX.ToDouble
            End Get
        End Property

        Public ReadOnly Property MaxY As Double
            Get
                If Me.lRefDataBaseY.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return Me.lMaxY
                End If

                Return lRefDataBaseY.ToDouble
            End Get
        End Property

        ''' <summary>
        ''' With the switch at No the list holds at most one entry, the project's object entry whose
        ''' ID matches ObjInfo's object. With Yes it holds the ObjectInformation of each placed
        ''' object SetObj selects, not the MapPutObject itself.
        ''' </summary>
        Public ReadOnly Property CtrlObjs As CounterList(Of MapObjects)
            Get
                Dim outObjs As New CounterList(Of MapObjects)

                If lSetPutObjFrom = EditEventItem.ParamYesNo.No Then
                    If Me.ObjInfo.GetObject(Me) IsNot Nothing Then
                        outObjs.Add(RunProject.ObjectFileList(Me.ObjInfo.GetObject(Me).ID))
                    End If
                Else
                    For Each PutObject As MapPutObject In Me.SetObj.UsePutObjects(Me)
                        outObjs.Add(PutObject.ObjectInformation)
                    Next
                End If


                Return outObjs
            End Get
        End Property

    End Class

End Class
