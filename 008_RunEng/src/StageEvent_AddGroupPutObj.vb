''' <summary>
''' Registers selected placed objects as children of a leading object so that they move as a group.
''' Invoke rebinds both selectors through Reset, then resolves the leader and the children. It
''' appends one MoveGroupItem per child to the leader's GroupPutObjs, storing where the child sits
''' relative to the leader at that moment. The nested parameter class holds the two object selectors
''' and exposes them to the editor as items 0 and 1; it saves them as two parts of one string and
''' rebuilds them from that string on load. The event object itself carries no state, so DeepClone
''' hands back the same instance.
''' </summary>
Public Class StageEvent_AddGroupPutObj
	Implements IStageEvent

	Public Const Event_ID As Integer = 64
	Public Const Event_Name As String = "集団移動する配置オブジェクトを追加する"

	Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
		Dim lParam As Param_AddGroupPutObj = Param
		' Reset must run before the selectors are resolved, so that each one looks up objects
		' relative to this parameter.
		lParam.Reset()
		' When no child resolves or the leader is missing, only a debug message is logged. The
		' event still reports Done and every group stays unchanged.
		If lParam.CtrlSubObjects.Count = 0 Or lParam.CtrlMainObject Is Nothing Then
			lParam.RunProject.SetDebugMsg("配置オブジェクトが設定されていません。", lParam.RunEventList)
			Return IStageEvent.RunInfo.Done
		End If

		Dim lItem As MoveGroupItem
		For Each ch In lParam.CtrlSubObjects
			lItem = New MoveGroupItem
			lItem.PutObj = ch
			' Offsets are taken once, here. For example, a leader at (100, 50) and a child at
			' (130, 40) store (30, -10). Nothing checks for an existing entry, so running the
			' event twice appends the same child twice. A child that is also the leader is added
			' to its own group with offset (0, 0).
			lItem.OffsetX = ch.X - lParam.CtrlMainObject.X
			lItem.OffsetY = ch.Y - lParam.CtrlMainObject.Y
			lParam.CtrlMainObject.GroupPutObjs.Add(lItem)
		Next
		Return IStageEvent.RunInfo.Done
	End Function
	Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
		Get
			Dim lParam As Param_AddGroupPutObj = setParam
			' Shows only the event name until both selectors resolve at least one object. The
			' summary names the leader and only the first child.
			If lParam.SetMainObj.UsePutObjects(lParam).Count = 0 OrElse lParam.CtrlSubObjects.Count = 0 Then
				Return Event_Name
			End If
			Return "集団移動する配置オブジェクトを追加（親：" + lParam.CtrlMainObject.ObjectInformation.Name + _
				"　子：" + lParam.CtrlSubObjects(0).ObjectInformation.Name + "）"
		End Get
	End Property

	Public ReadOnly Property EventID As Integer Implements IStageEvent.EventID
		Get
			Return Event_ID
		End Get
	End Property
	Public ReadOnly Property Name As String Implements IStageEvent.Name
		Get
			Return Event_Name
		End Get
	End Property

	Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
		Return New Param_AddGroupPutObj(setEditMode)
	End Function

	Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
		Return Me
	End Function

	Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
		Get
			Return IStageEvent.EventTypeInfo.Command
		End Get
	End Property

	Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
		Get
			' Indexes other than 0 and 1 fall through and yield 0, the default Integer value.
			' CategoryLength reports these two entries.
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
			Return Color.Black
		End Get
	End Property
	Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
		Get
			Return IStageEvent.RunMode.Both
		End Get
	End Property

	<Serializable>
	Public Class Param_AddGroupPutObj
		Inherits EventParameter

		Protected Friend SetMainObj As New StageEventParam_WhoObject(Me)
		Protected Friend SetObj As New StageEventParam_WhoObject(Me)

		Private flgEditMode As Boolean

		Public Overrides Function DeepClone() As EventParameter
			' MemberwiseClone alone would leave the copy sharing both selector objects, so each
			' one is replaced with its own deep copy.
			Dim tParam As Param_AddGroupPutObj = Me.MemberwiseClone
			tParam.SetObj = Me.SetObj.DeepClone
			tParam.SetMainObj = Me.SetMainObj.DeepClone
			Return tParam
		End Function

		Public Sub New(ByVal setEditMode As Boolean)
			flgEditMode = setEditMode
			If flgEditMode Then
				MakeEditListItem()
				Me.lEditListItem.Add(New EditEventItem("親配置オブジェクト（グループ内のオブジェクトの動きを先導する）", Me.SetMainObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
				Me.lEditListItem.Add(New EditEventItem("子配置オブジェクト（親とともに移動する）", Me.SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
				' Both editor items accept only placed-object data, matched by the full type name
				' of StageData_PutObj.
				Me.lEditListItem(0).DataSelectFilter = GetType(StageData_PutObj).FullName
				Me.lEditListItem(1).DataSelectFilter = GetType(StageData_PutObj).FullName
			End If
			lCloneNecessary = False
		End Sub
		Public Sub Reset()
			SetObj.ParentParameter = Me
			SetMainObj.ParentParameter = Me
		End Sub
		Public Overrides Function OutputSaveStr() As String
			Dim data As String = ""
			data += SetMainObj.OutputSaveStr + ControlChars.CrLf
			data += SetObj.OutputSaveStr
			Return data
		End Function
		Public Overrides Sub InputLoadStr(ByVal Str As String)
			Dim sr As New System.IO.StringReader(Str)
			Try
				Dim data As String = sr.ReadToEnd
				' Both selectors read the same full text, and the second argument picks which
				' saved part each one takes, matching the order OutputSaveStr writes. A failure is
				' swallowed and leaves the earlier values in place.
				SetMainObj.InputLoadStr(data, 0)
				SetObj.InputLoadStr(data, 1)
				If flgEditMode Then
					Me.lEditListItem(0).setValue = SetMainObj
					Me.lEditListItem(1).setValue = SetObj
				End If
			Catch ex As Exception

			End Try
		End Sub
		Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
			MyBase.ChangeEditValue(Index)
			Dim tAns = AcceptInfo.Err
			If flgEditMode Then
				Try
					' Index follows the editor item order: 0 is the leader and 1 the children. Any
					' other index changes nothing but still returns OK, and outside edit mode the
					' result is always Err.
					Select Case Index
						Case 0
							SetMainObj = Me(Index).setValue
						Case 1
							SetObj = Me(Index).setValue
					End Select
					tAns = AcceptInfo.OK
				Catch ex As Exception
					tAns = AcceptInfo.Err
				End Try
			End If

			Return tAns
		End Function

		Public ReadOnly Property CtrlMainObject As MapPutObject
			Get
				' The leader is the first object the main selector resolves, and any further
				' matches are ignored.
				Return SetMainObj.UsePutObjects(Me)(0)
			End Get
		End Property
		Public ReadOnly Property CtrlSubObjects As CounterList(Of MapPutObject)
			Get
				Return SetObj.UsePutObjects(Me)
			End Get
		End Property
	End Class

End Class
