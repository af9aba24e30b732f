' Places a new instance of a chosen object on the current map when the event runs, and can record
' it in a data item. Invoke works out the position from literal or data-item X and Y, optionally
' offset from PutOneselfObject. It adds the object through Map.PutObjects, tags it with a string
' built from the clock and a shared counter, and ranks it for rendering. If recording is enabled,
' it then writes the new object's identifiers into a StageData_PutObj item. Param_ObjectCreate
' holds these settings, maps them to eight editor rows by fixed index, and saves or loads them as
' text in a fixed line order.
Option Explicit On
Imports RunEng.EventParameter
<Serializable()> _
Public Class StageEvent_ObjectCreate
    Implements IStageEvent

    <NonSerialized()> Public Const Event_ID As Integer = 20
    <NonSerialized()> Public Const Event_Name As String = "オブジェクトを発生させる"

#Region "必須メソッド"
    ''' <summary>
    ''' Windows multimedia timer that returns milliseconds since system start; it is used only to
    ''' build the StringTag.
    ''' </summary>
    Public Declare Function timeGetTime Lib "WINMM.dll" () As Integer
    ''' <summary>
    ''' Shared across every instance of this event and incremented once per placed object, so two
    ''' objects created in the same millisecond still get different tags.
    ''' </summary>
    Private Shared AddCounter As Integer = 0

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim MyParam As Param_ObjectCreate = Param
        ' Resets all three data items and points them at this parameter before PutX, PutY and the
        ' target item are read.
        MyParam.Reset()

        '配置座標を確定
        Dim putX As Integer
        Dim putY As Integer

        ' With origin Yes the values act as offsets: PutX 10 and PutY -20 with PutOneselfObject at
        ' (100, 50) give (110, 30). With No they are absolute map coordinates.
        If MyParam.SetOrigin = EditEventItem.ParamYesNo.Yes Then
            '基準座標を使う
            putX = MyParam.PutX + MyParam.PutOneselfObject.X
            putY = MyParam.PutY + MyParam.PutOneselfObject.Y
        Else
            'シンプルに設定
            putX = MyParam.PutX()
            putY = MyParam.PutY()
        End If

        '配置実行
        Dim Result As PutObjectList.AddResult
        ' A Nothing from UseObject is handled the same way as a failed Add.
        If MyParam.UseObject IsNot Nothing Then
            Result = MyParam.Map.PutObjects.Add(putX, putY, MyParam.UseObject.ID)
        Else
            Result = PutObjectList.AddResult.Err
        End If

        ' A failure raises a project error and returns Done rather than pausing, so nothing after
        ' this point runs.
        If Result = PutObjectList.AddResult.Err Then
            'エラーイベント
            MyParam.RunProject.SetError(New ErrBaseItem("指定されたオブジェクトが見つかりません", "指定されたオブジェクトが見つかりません。", -1, "割り当てられたオブジェクトがプロジェクトから削除されていないか確認してください。"))

            Return IStageEvent.RunInfo.Done
        End If

        ' Takes the last entry as the newly added object, which relies on Add appending to the end
        ' of the list.
        Dim buf As MapPutObject = MyParam.Map.PutObjects.Item(MyParam.Map.PutObjects.Count - 1)

        buf.SetupLoadPutObj(True)
        ' Concatenates the date-time text, the millisecond timer and the shared counter with no
        ' separators; for example, a timer of 123456 and a counter of 7 end the tag with
        ' "1234567".
        buf.StringTag = Now.ToString & timeGetTime() & AddCounter

        ' Incremented after the tag is built, so the next creation gets the next number.
        AddCounter += 1

        MyParam.Map.SetRenderPutObjRank(buf)

        'データアイテム設定を使う場合
        If MyParam.CreatePutObjSetEn Then
            ' The object is already placed at this point; a missing target item only pauses the
            ' event with Err_Paused and does not undo the placement.
            If MyParam.SetCreatePutObjDataItem Is Nothing Then
                '参照アイテムがない場合終了
                Return IStageEvent.RunInfo.Err_Paused
            End If
            ' Only a StageData_PutObj value is filled in; any other item type is left untouched
            ' and the event still finishes as Done.
            If TypeOf MyParam.SetCreatePutObjDataItem.Value Is StageData_PutObj Then
                Dim setbufPutObj As StageData_PutObj = MyParam.SetCreatePutObjDataItem.Value
                ' Collects the map ID and tag, the placed object's ID, its source object's ID and
                ' tag, and its own tag.
                Dim valPutobj As New ValBase_PutObj
                With valPutobj
                    .MapInfo.MapID = MyParam.Map.MapID
                    .MapInfo.StringTag = MyParam.Map.StringTag
                    .PutObjectID = buf.ID
                    .ReferenceObjectID = buf.ObjectInformation.ID
                    .ReferenceObjectStrTag = buf.ObjectInformation.StringTag
                    .StringTag = buf.StringTag
                End With

                With setbufPutObj
                    ' The item's plain value becomes the placed object's ID, while PutObjInfo
                    ' carries the fuller description.
                    .Value = buf.ID
                    .PutObjInfo = valPutobj
                End With
            End If
        End If


        Return IStageEvent.RunInfo.Done
    End Function
    ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name
        End Get
    End Property
    ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property
    ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property
    Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim buf As New Param_ObjectCreate(setEditMode)
        Return buf
    End Function
    Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function
    ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Every index returns CAT_OBJECT, matching the single category given by
            ' CategoryLength.
            Return EventEngine.CAT_OBJECT
        End Get
    End Property
    ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property
    ReadOnly Property ListColor As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property
    ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Holds literal X and Y, their optional data-item overrides, the origin flag, the object to
    ''' create, and the optional target data item for recording the result. Every data-item field is
    ''' created with Me as owner.
    ''' </summary>
    <Serializable()> _
    Public Class Param_ObjectCreate : Inherits EventParameter
        'イベント保持値
        '   X
        '   Y
        '   配置方法（現在の座標を元点に）、データベースからX,Yを参照
        '   オブジェクトID
        Protected lPutX As Integer
        Protected lPutY As Integer
        Protected lObjectInfo As New Param_ObjectInfo
        Protected lOrigin As EditEventItem.ParamYesNo


        Friend lRefDataBaseX As New StageEventParam_DataBase(Me)
        Friend lRefDataBaseY As New StageEventParam_DataBase(Me)

        '発生させたオブジェクトをデータベースに保持する

        Friend lSetDBCreateObjEn As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.No
        ''' <summary>
        ''' The target data item is used only when lSetDBCreateObjEn is not No; its editor row
        ''' accepts only placed-object items.
        ''' </summary>
        Friend lRefDataBaseSetCreateObj As New StageEventParam_DataBase(Me)
        'エディットモード
        Dim flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone shares reference fields, so each data item gets its own copy rebound
            ' to the new parameter. lObjectInfo is not copied, so the original and the copy share
            ' that object.
            Dim MyCopy As Param_ObjectCreate = MemberwiseClone()
            MyCopy.lRefDataBaseX = lRefDataBaseX.DeepClone
            MyCopy.lRefDataBaseX.ParentEventParameter = MyCopy
            MyCopy.lRefDataBaseY = lRefDataBaseY.DeepClone
            MyCopy.lRefDataBaseY.ParentEventParameter = MyCopy
            MyCopy.lRefDataBaseSetCreateObj = lRefDataBaseSetCreateObj.DeepClone
            MyCopy.lRefDataBaseSetCreateObj.ParentEventParameter = MyCopy
            Return MyCopy
        End Function
        Public Overrides Sub OnIntoEvent()
            ' Clears all three data-item references when the event is entered; Reset does the same
            ' and also rebinds their owner.
            lRefDataBaseX.Reset()
            lRefDataBaseY.Reset()
            lRefDataBaseSetCreateObj.Reset()
        End Sub

        Public Sub New(setEditMode As Boolean)

            flgEditMode = setEditMode

            If flgEditMode Then

                MakeEditListItem()

                ' Row indices are fixed: 0 X, 1 X item, 2 Y, 3 Y item, 4 origin, 5 object, 6
                ' record flag, 7 record item. ChangeEditValue and InputLoadStr use the same
                ' numbers.
                lEditListItem.Add(New EditEventItem("X位置", lPutX, EditEventItem.ParamEditMode.Text))
                lEditListItem.Add(New EditEventItem("    （X値の参照データアイテム）", lRefDataBaseX, EditEventItem.ParamEditMode.DataBase))
                lEditListItem.Add(New EditEventItem("Y位置", lPutY, EditEventItem.ParamEditMode.Text))
                lEditListItem.Add(New EditEventItem("    （Y値の参照データアイテム）", lRefDataBaseY, EditEventItem.ParamEditMode.DataBase))
                lEditListItem.Add(New EditEventItem("現在の配置位置を基準にする", lOrigin, EditEventItem.ParamEditMode.YesNo))
                lEditListItem.Add(New EditEventItem("発生させるオブジェクト", lObjectInfo, EditEventItem.ParamEditMode.SelectObj))
                lEditListItem.Add(New EditEventItem("発生させた配置オブジェクトをデータアイテムに設定", lSetDBCreateObjEn, EditEventItem.ParamEditMode.YesNo))
                lEditListItem.Add(New EditEventItem("    （参照データアイテム）", lRefDataBaseSetCreateObj, EditEventItem.ParamEditMode.DataBase))

                lEditListItem.Item(1).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem.Item(3).DataSelectFilter = EditEventItem.FILTER_VALUE
                ' The X and Y items accept value items only, and the record item accepts only
                ' placed-object items.
                lEditListItem.Item(7).DataSelectFilter = EditEventItem.FILTER_PUTOBJITEM
            End If


            lCloneNecessary = False
        End Sub

        Public Sub Reset()
            lRefDataBaseX.Reset()
            lRefDataBaseY.Reset()
            lRefDataBaseSetCreateObj.Reset()
            lRefDataBaseX.ParentEventParameter = Me
            lRefDataBaseY.ParentEventParameter = Me
            lRefDataBaseSetCreateObj.ParentEventParameter = Me

        End Sub
        Public Overrides Function OutputSaveStr() As String
            Dim Result As String = ""
            ' Save order: X, Y, origin, object info and record flag one per line, then the text of
            ' the three data items. InputLoadStr reads them back in this order.
            Result &= lPutX & vbNewLine
            Result &= lPutY & vbNewLine
            Result &= lOrigin & vbNewLine
            Result &= lObjectInfo.OutputSaveStr & vbNewLine
            Result &= lSetDBCreateObjEn & vbNewLine
            Result &= lRefDataBaseX.OutputSaveStr & vbNewLine
            Result &= lRefDataBaseY.OutputSaveStr & vbNewLine
            Result &= lRefDataBaseSetCreateObj.OutputSaveStr
            Return Result
        End Function
        Public Overrides Sub InputLoadStr(Str As String)
            Dim reader As New IO.StringReader(Str)
            Try
                lPutX = reader.ReadLine
                lPutY = reader.ReadLine
                ' Line text is converted implicitly to Integer and to the enum, so a missing or
                ' non-numeric line throws.
                lOrigin = reader.ReadLine
                lObjectInfo.InputLoadStr(reader.ReadLine)
                lSetDBCreateObjEn = CType(reader.ReadLine, EditEventItem.ParamYesNo)
                Dim nokoriStr = reader.ReadToEnd
                ' The three data items receive the same remaining text with indices 0, 1 and 2.
                lRefDataBaseX.InputLoadStr(nokoriStr, 0)
                lRefDataBaseY.InputLoadStr(nokoriStr, 1)
                lRefDataBaseSetCreateObj.InputLoadStr(nokoriStr, 2)

                If flgEditMode Then
                    lEditListItem.Item(0).setValue = lPutX
                    lEditListItem.Item(1).setValue = lRefDataBaseX
                    lEditListItem.Item(2).setValue = lPutY
                    lEditListItem.Item(3).setValue = lRefDataBaseY
                    lEditListItem.Item(4).setValue = lOrigin
                    lEditListItem.Item(5).setValue = lObjectInfo
                    lEditListItem.Item(6).setValue = lSetDBCreateObjEn
                    lEditListItem.Item(7).setValue = lRefDataBaseSetCreateObj

                End If

            Catch ex As Exception
                ' On any failure X and Y are reset to 0, while fields already read keep their new
                ' values and the editor rows are not refreshed.
                lPutX = 0
                lPutY = 0
            End Try
        End Sub
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim p As AcceptInfo = AcceptInfo.Err

            If flgEditMode Then
                Try
                    Select Case Index
                        ' Outside edit mode Err is returned without changes; a value that fails to
                        ' convert also gives Err.
                        Case 0 : lPutX = Me(Index).setValue
                        Case 1 : lRefDataBaseX = Me(Index).setValue
                        Case 2 : lPutY = Me(Index).setValue
                        Case 3 : lRefDataBaseY = Me(Index).setValue
                        Case 4 : lOrigin = Me(Index).setValue
                        Case 5 : lObjectInfo = Me(Index).setValue
                        Case 6 : lSetDBCreateObjEn = Me(Index).setValue
                        Case 7 : lRefDataBaseSetCreateObj = Me(Index).setValue
                    End Select
                    p = AcceptInfo.OK
                Catch ex As Exception
                    p = AcceptInfo.Err
                End Try
            End If

            Return p
        End Function
        ReadOnly Property CreatePutObjSetEn As Boolean
            Get
                ' Any value other than No enables recording.
                If lSetDBCreateObjEn = EditEventItem.ParamYesNo.No Then
                    Return False
                End If
                Return True
            End Get
        End Property
        ReadOnly Property SetCreatePutObjDataItem As StageDatabaseItem
            Get
                Return lRefDataBaseSetCreateObj.ReferenceDataItem
            End Get
        End Property

        ReadOnly Property PutX As Integer
            Get
                ' The literal is used only when no data item is selected; otherwise the item's
                ' integer value replaces it.
                If lRefDataBaseX.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lPutX
                Else
                    Return lRefDataBaseX.ToInteger()
                End If
            End Get
        End Property
        ReadOnly Property PutY As Integer
            Get
                If lRefDataBaseY.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lPutY
                Else
                    Return lRefDataBaseY.ToInteger()
                End If
            End Get
        End Property

        Public Property SetOrigin As EditEventItem.ParamYesNo
            Get
                Return lOrigin
            End Get
            Set(value As EditEventItem.ParamYesNo)
                lOrigin = value
            End Set
        End Property
        ReadOnly Property UseObject As MapObjects
            Get
                ' Invoke treats a Nothing result as a failed placement and raises an error.
                Return lObjectInfo.GetObject(Me)
            End Get
        End Property
    End Class
End Class
