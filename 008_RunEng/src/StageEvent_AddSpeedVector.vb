''' <summary>
''' Adds a fixed or database-supplied increment to the speed vector of every placed object a
''' selector picks. Invoke rebinds and resets the references through Reset, reads MoveX and MoveY,
''' and adds the same vector to each target's SpeedVector. Each component comes from a database
''' reference when one is chosen, and from the literal value otherwise. The nested parameter class
''' keeps the two literals, two database references and the selector. It exposes them as editor
''' items 0 to 4 and saves them line by line in that order. The event object holds no state, so
''' DeepClone returns the same instance.
''' </summary>
<Serializable>
Public Class StageEvent_AddSpeedVector
	Implements IStageEvent

	Public Const Event_ID As Integer = 12
	Public Const Event_Name As String = "配置オブジェクトに速度を加算する"

	Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
		Dim lParam As Param_ObjectMove = Param
		' Reset clears both database references and points them and the selector back at this
		' parameter, before any value or target is read.
		lParam.Reset()

		If lParam.CtrlObjs.Count = 0 Then
			lParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", lParam.RunEventList)
			Return IStageEvent.RunInfo.Done
		End If

		' MoveX and MoveY are read once, so every target gets the same increment in one run.
		Dim mv As New Vector(lParam.MoveX, lParam.MoveY)

		For Each ch In lParam.CtrlObjs
			Dim v As Vector = ch.SpeedVector
			' The sum replaces the object's speed outright, so the increment builds up over
			' repeated runs.
			ch.SpeedVector = VectorManage.VectorAdd(v, mv)
		Next

		Return IStageEvent.RunInfo.Done
	End Function
	Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
		Get
			Dim lParam As Param_ObjectMove = setParam
			' The list text shows the effective values, so a chosen database reference appears as
			' the number it resolves to when the list is drawn.
			Return "オブジェクトに速度を加算（X増加量：" & lParam.MoveX & ", Y増加量：" & lParam.MoveY & ")"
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
		Return New Param_ObjectMove(setEditMode)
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
	Public Class Param_ObjectMove
		Inherits EventParameter

		Protected lMoveX As Double
		Protected lMoveY As Double
		Friend lRefDataBaseX As New StageEventParam_DataBase(Me)
		Friend lRefDataBaseY As New StageEventParam_DataBase(Me)
		Protected Friend SetObj As New StageEventParam_WhoObject(Me)

		Private flgEditMode As Boolean

		Public Overrides Function DeepClone() As EventParameter
			' Unlike the other parameters in this document, the clone also relinks each copied
			' reference and the selector to itself. This keeps the copies tied to the clone rather
			' than to the source.
			Dim tParam As Param_ObjectMove = Me.MemberwiseClone
			tParam.lRefDataBaseX = Me.lRefDataBaseX.DeepClone
			tParam.lRefDataBaseX.ParentEventParameter = tParam
			tParam.lRefDataBaseY = Me.lRefDataBaseY.DeepClone
			tParam.lRefDataBaseY.ParentEventParameter = tParam
			tParam.SetObj = Me.SetObj.DeepClone
			tParam.SetObj.ParentParameter = tParam
			Return tParam
		End Function

		''' <summary>
		''' Both database references are reset whenever the event is entered, as Reset also does
		''' before each run.
		''' </summary>
		Public Overrides Sub OnIntoEvent()
			lRefDataBaseX.Reset()
			lRefDataBaseY.Reset()
		End Sub
		Public Sub New(ByVal setEditMode As Boolean)
			flgEditMode = setEditMode
			If setEditMode Then
				MakeEditListItem()
				Me.lEditListItem.Add(New EditEventItem("X成分加算量", lMoveX, EditEventItem.ParamEditMode.Text, -1))
				Me.lEditListItem.Add(New EditEventItem("    （X値の参照データアイテム）", lRefDataBaseX, EditEventItem.ParamEditMode.DataBase, -1))
				Me.lEditListItem.Add(New EditEventItem("Y成分加算量", lMoveY, EditEventItem.ParamEditMode.Text, -1))
				Me.lEditListItem.Add(New EditEventItem("    （Y値の参照データアイテム）", lRefDataBaseY, EditEventItem.ParamEditMode.DataBase, -1))
				Me.lEditListItem.Add(New EditEventItem("操作対象配置オブジェクト", Me.SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))

				' The two reference items accept only data that passes FILTER_VALUE.
				Me.lEditListItem.Item(1).DataSelectFilter = EditEventItem.FILTER_VALUE
				Me.lEditListItem.Item(3).DataSelectFilter = EditEventItem.FILTER_VALUE
			End If
			lCloneNecessary = False
		End Sub
		Public Sub Reset()
			lRefDataBaseX.Reset()
			lRefDataBaseY.Reset()
			SetObj.ParentParameter = Me
			lRefDataBaseX.ParentEventParameter = Me
			lRefDataBaseY.ParentEventParameter = Me
		End Sub
		Public Overrides Function OutputSaveStr() As String
			Dim data As String = ""
			' Written order is X literal, Y literal, X reference, Y reference, then the selector;
			' InputLoadStr depends on this order.
			data += lMoveX & ControlChars.CrLf
			data += lMoveY & ControlChars.CrLf
			data += lRefDataBaseX.OutputSaveStr & ControlChars.CrLf
			data += lRefDataBaseY.OutputSaveStr & ControlChars.CrLf
			data += SetObj.OutputSaveStr
			Return data
		End Function
		Public Overrides Sub InputLoadStr(ByVal Str As String)
			Dim sr As New System.IO.StringReader(Str)
			Try
				' The two literals convert from text implicitly. If this or any later step throws,
				' the outer handler sets both to 0 and skips the editor refresh.
				lMoveX = sr.ReadLine
				lMoveY = sr.ReadLine
				Dim Temp As String = sr.ReadToEnd
				lRefDataBaseX.InputLoadStr(Temp, 0)
				' The references read the shared remainder as entries 0 and 1, and the selector
				' reads it as its own entry 0, matching the order OutputSaveStr writes.
				lRefDataBaseY.InputLoadStr(Temp, 1)
				Try
					SetObj.InputLoadStr(Temp, 0)
				Catch ex As Exception
					' If the selector part cannot be read, the target falls back to Oneself
					' instead of aborting the whole load.
					SetObj.SelectObj = StageEventParam_WhoObject.SelectedObj.Oneself
				End Try
				If flgEditMode Then
					Me.lEditListItem(0).setValue = lMoveX
					Me.lEditListItem(1).setValue = lRefDataBaseX
					Me.lEditListItem(2).setValue = lMoveY
					Me.lEditListItem(3).setValue = lRefDataBaseY
				End If
			Catch ex As Exception
				lMoveX = 0
				lMoveY = 0
			End Try
		End Sub
		Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
			MyBase.ChangeEditValue(Index)

			Dim tAns = AcceptInfo.Err
			If flgEditMode Then
				Try
					' Index follows the editor order: 0 X literal, 1 X reference, 2 Y literal, 3 Y
					' reference, 4 selector. Other indexes return OK unchanged, and outside edit
					' mode the result is always Err.
					Select Case Index
						Case 0
							lMoveX = Me(Index).setValue
						Case 1
							Me.lRefDataBaseX = Me(Index).setValue
						Case 2
							lMoveY = Me(Index).setValue
						Case 3
							Me.lRefDataBaseY = Me(Index).setValue
						Case 4
							SetObj = Me(Index).setValue
					End Select
					tAns = AcceptInfo.OK
				Catch ex As Exception
					tAns = AcceptInfo.Err
				End Try
			End If

			Return tAns
		End Function


		Public ReadOnly Property MoveX As Double
			Get
				' This reads as (UseDataBase = None) = False, so the reference wins whenever a
				' database item is chosen. For example, with None the test becomes True = False,
				' which is False, and the literal lMoveX is returned.
				If lRefDataBaseX.UseDataBase = EditEventItem.ParamDataBaseSelect.None = False Then
					Return lRefDataBaseX.ToDouble
				End If

				Return lMoveX
			End Get
		End Property
		Public ReadOnly Property MoveY As Double
			Get
				' Same rule as MoveX, applied to the Y component.
				If lRefDataBaseY.UseDataBase = EditEventItem.ParamDataBaseSelect.None = False Then
					Return lRefDataBaseY.ToDouble
				End If

				Return lMoveY
			End Get
		End Property

		Public ReadOnly Property CtrlObjs As CounterList(Of MapPutObject)
			Get
				' Calls UsePutObjects on every read, and Invoke reads it twice: once for the empty
				' check and once for the loop.
				Return SetObj.UsePutObjects(Me)
			End Get
		End Property
	End Class
End Class
