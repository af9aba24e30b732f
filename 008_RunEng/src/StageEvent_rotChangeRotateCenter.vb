''' <summary>
''' Sets the rotation center of placed map objects as a command event, using a nested parameter
''' class that holds the center, saves and loads it as text, and backs an edit list. Invoke first
''' calls Reset so that the data items and the object selector refer to this parameter, then takes
''' the placed objects from CtrlObjs. When the automatic flag is Yes, each object's custom center is
''' switched off. Otherwise it is switched on and set to CenterX and CenterY, each read from a typed
''' value or a referenced data item. The edit list positions, save order and ChangeEditValue cases
''' have to agree.
''' </summary>
<Serializable>
Public Class StageEvent_rotChangeRotateCenter
    Implements IStageEvent

    Public Const Event_ID As Integer = 79
    Public Const Event_Name As String = "回転中心を設定する"

    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim Prm As Param_rotChangeRotateCenter = Param

        ' Runs before CtrlObjs and the center values are read, so SetObj and both data items are
        ' linked to this parameter when they resolve.
        Prm.Reset()

        ' An empty selection produces a debug message but still returns Done.
        If Prm.CtrlObjs.Count = 0 Then
            Prm.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", Prm.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        For Each PutObject As MapPutObject In Prm.CtrlObjs
            ' Yes only disables the custom center and leaves RotateCenterX and RotateCenterY
            ' untouched. With No, a CenterX of 16 and a CenterY of 8, every object gets the center
            ' (16, 8).
            If Prm.AutoRotCenterEn = EventParameter.EditEventItem.ParamYesNo.Yes Then
                PutObject.RotateCenterEnable = False
            Else
                PutObject.RotateCenterEnable = True
                PutObject.RotateCenterX = Prm.CenterX
                PutObject.RotateCenterY = Prm.CenterY
            End If
        Next

        Return IStageEvent.RunInfo.Done

    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim Prm As Param_rotChangeRotateCenter = setParam
            ' Coordinates appear in the text only when the automatic flag is No. They are resolved
            ' through any data item at display time.
            If Prm.AutoRotCenterEn = EventParameter.EditEventItem.ParamYesNo.Yes Then
                Return "配置オブジェクト回転中心を設定（オブジェクト中央に設定）"
            End If
            Return "配置オブジェクト回転中心を設定（X：" & Prm.CenterX & ", Y：" & Prm.CenterY() & "）"
        End Get
    End Property

    Public ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            ' EventID and Name repeat the constants as literals, so the two have to be kept equal.
            Return 79
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return "回転中心を設定する"
        End Get
    End Property

    Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim outParam As New Param_rotChangeRotateCenter(setEditMode)
        Return outParam
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Returns the same instance. The event class has no instance fields, and the settings live
        ' in the parameter class.
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Indexes 0 and 1 match the CategoryLength of 2. Other indexes yield the Integer
            ' default of 0.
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

    <Serializable>
    Public Class Param_rotChangeRotateCenter
        Inherits EventParameter

        Protected lCenterX As Double
        Protected lCenterY As Double

        Friend lRefCenterX As StageEventParam_DataBase
        Friend lRefCenterY As StageEventParam_DataBase

        Protected Friend SetObj As StageEventParam_WhoObject

        ''' <summary>
        ''' Starts as No in the constructor, but a failed load leaves it as Yes.
        ''' </summary>
        Protected lAutoCenterEnable As EditEventItem.ParamYesNo
        Private flgEditMode As Boolean

        Public Overrides Function DeepClone() As EventParameter
            ' Clones each data item and the selector, then links each one back to the copy, so the
            ' copy owns its own sub-parameters.
            Dim cln = DirectCast(Me.MemberwiseClone(), Param_rotChangeRotateCenter)
            cln.lRefCenterX = lRefCenterX.DeepClone
            cln.lRefCenterX.ParentEventParameter = cln
            cln.lRefCenterY = lRefCenterY.DeepClone
            cln.lRefCenterY.ParentEventParameter = cln
            cln.SetObj = SetObj.DeepClone
            cln.SetObj.ParentParameter = cln
            Return cln
        End Function

        Public Overrides Sub OnIntoEvent()
            lRefCenterX.Reset()
            lRefCenterY.Reset()
        End Sub

        ''' <summary>
        ''' The edit rows are, in order: 0 title, 1 automatic flag, 2 title, 3 X, 4 X data item, 5
        ''' Y, 6 Y data item, 7 title, 8 SetObj. Loading and ChangeEditValue rely on these
        ''' positions, and rows 4 and 6 get the value filter.
        ''' </summary>
        Public Sub New(setEditMode As Boolean)
            lRefCenterX = New StageEventParam_DataBase(Me)
            lRefCenterY = New StageEventParam_DataBase(Me)
            SetObj = New StageEventParam_WhoObject(Me)
            lAutoCenterEnable = EditEventItem.ParamYesNo.No

            flgEditMode = setEditMode

            If setEditMode = True Then
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("回転中心自動設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("回転中心をオブジェクト中央に設定", lAutoCenterEnable, EditEventItem.ParamEditMode.YesNo, -1))
                lEditListItem.Add(New EditEventItem("回転中心の設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("回転中心X座標", lCenterX, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （X座標の参照データアイテム）", lRefCenterX, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("回転中心Y座標", lCenterY, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （Y座標の参照データアイテム）", lRefCenterY, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("操作する配置オブジェクトの設定", Nothing, EditEventItem.ParamEditMode.Title, -1))
                lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))

                lEditListItem(4).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(6).DataSelectFilter = EditEventItem.FILTER_VALUE

            End If

            Me.lCloneNecessary = False
        End Sub

        Public Sub Reset()
            lRefCenterX.Reset()
            lRefCenterY.Reset()
            SetObj.ParentParameter = Me
            lRefCenterX.ParentEventParameter = Me
            lRefCenterY.ParentEventParameter = Me
        End Sub

        ''' <summary>
        ''' The save layout is X, Y, automatic flag, then the X data item, Y data item and SetObj
        ''' texts. There is no marker line.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim outStr As String = ""
            outStr = outStr & lCenterX & vbCrLf
            outStr = outStr & lCenterY & vbCrLf
            outStr = outStr & lAutoCenterEnable & vbCrLf
            outStr = outStr & lRefCenterX.OutputSaveStr & vbCrLf
            outStr = outStr & lRefCenterY.OutputSaveStr & vbCrLf
            outStr = outStr & SetObj.OutputSaveStr

            Return outStr
        End Function

        Public Overrides Sub InputLoadStr(Str As String)
            Dim sRead As New IO.StringReader(Str)
            Dim tmpStr As String

            Try
                ' The first three lines are converted to their fields. Everything after them goes
                ' to all three sub-readers as one text, told apart by the index argument.
                lCenterX = sRead.ReadLine
                lCenterY = sRead.ReadLine
                lAutoCenterEnable = sRead.ReadLine
                tmpStr = sRead.ReadToEnd
                lRefCenterX.InputLoadStr(tmpStr, 0)
                lRefCenterY.InputLoadStr(tmpStr, 1)

                ' A failure while reading SetObj selects Oneself instead. The center values
                ' already read are kept.
                Try
                    SetObj.InputLoadStr(tmpStr, 0)
                Catch ex2 As Exception
                    SetObj.SelectObj = StageEventParam_WhoObject.SelectedObj.Oneself
                End Try

                If flgEditMode = True Then
                    lEditListItem(1).setValue = lAutoCenterEnable
                    lEditListItem(3).setValue = lCenterX
                    lEditListItem(4).setValue = lRefCenterX
                    lEditListItem(5).setValue = lCenterY
                    lEditListItem(6).setValue = lRefCenterY
                    lEditListItem(8).setValue = SetObj
                End If

            Catch ex As Exception
                ' If an earlier line fails, for example a non-numeric X, the center becomes (0, 0)
                ' and the automatic flag becomes Yes. Invoke then disables the custom center
                ' instead of using a partly loaded one.
                lCenterX = 0
                lCenterY = 0
                lAutoCenterEnable = EditEventItem.ParamYesNo.Yes
            End Try

        End Sub

        ''' <summary>
        ''' Copies the edited row into its field by position. Title rows 0, 2 and 7 still return OK,
        ''' a failed conversion gives Err, and outside edit mode the result is always Err.
        ''' </summary>
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            Call MyBase.ChangeEditValue(Index)

            Dim outSt As AcceptInfo = AcceptInfo.Err

            If flgEditMode = True Then
                Try
                    Select Case Index
                        Case 1
                            lAutoCenterEnable = lEditListItem(Index).setValue
                        Case 3
                            lCenterX = lEditListItem(Index).setValue
                        Case 4
                            lRefCenterX = lEditListItem(Index).setValue
                        Case 5
                            lCenterY = lEditListItem(Index).setValue
                        Case 6
                            lRefCenterY = lEditListItem(Index).setValue
                        Case 8
                            SetObj = lEditListItem(Index).setValue
                    End Select

                    outSt = AcceptInfo.OK
                Catch ex As Exception
                    outSt = AcceptInfo.Err
                End Try
            End If

            Return outSt

        End Function

        Public ReadOnly Property AutoRotCenterEn As EditEventItem.ParamYesNo
            Get
                Return Me.lAutoCenterEnable
            End Get
        End Property

        ''' <summary>
        ''' Uses the typed X while no data item is selected. Otherwise it uses the item's number: a
        ''' typed 0 with an item holding 32 gives 32.
        ''' </summary>
        Public ReadOnly Property CenterX As Double
            Get
                If lRefCenterX.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lCenterX
                End If
                Return lRefCenterX.ToDouble
            End Get
        End Property

        Public ReadOnly Property CenterY As Double
            Get
                If lRefCenterY.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lCenterY
                End If
                Return lRefCenterY.ToDouble
            End Get
        End Property

        ''' <summary>
        ''' Passes this parameter to the selector and returns its list directly, without copying it.
        ''' </summary>
        Public ReadOnly Property CtrlObjs As CounterList(Of MapPutObject)
            Get
                Return Me.SetObj.UsePutObjects(Me)
            End Get
        End Property

    End Class

End Class
