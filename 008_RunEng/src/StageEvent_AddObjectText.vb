''' <summary>
''' Adds a text command to the string data of every placed object a selector picks, and turns string
''' display on for each one. Invoke rebinds the selector via Reset, resolves the targets, and for
''' each one sets StringEnable and passes TextCommand to its ObjectInformation.AddString. The nested
''' parameter class stores the command and the selector and exposes them as editor items 0 and 1. It
''' saves them as the command on the first line, followed by the selector's own text. The event
''' object holds no state, so DeepClone returns the same instance.
''' </summary>
<Serializable>
Public Class StageEvent_AddObjectText
	Implements IStageEvent

	Public Const Event_ID As Integer = 45
	Public Const Event_Name As String = "配置オブジェクトの文字列を追加する"

	Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
		Dim lParam As Param_AddTextEvent = Param
		' The selector has to be rebound to this parameter before CtrlObjects resolves the
		' targets.
		lParam.Reset()

		' With no targets, a debug message is logged and the event finishes as Done with nothing
		' changed.
		If lParam.CtrlObjects.Count = 0 Then
			lParam.RunProject.SetDebugMsg("配置オブジェクトが見つからないか、存在しません。", lParam.RunEventList)
			Return IStageEvent.RunInfo.Done
		End If

		For Each ch In lParam.CtrlObjects
			' Nothing removes text added earlier, so each run adds TextCommand again to every
			' target.
			ch.StringEnable = True
			ch.ObjectInformation.AddString(lParam.TextCommand)
		Next

		Return IStageEvent.RunInfo.Done
	End Function
	Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
		Get
			Dim lParam As Param_AddTextEvent = setParam
			' Only the first 15 characters of the command appear in the event list.
			Return "オブジェクト文字列を追加（コマンド：" + Left(lParam.TextCommand, 15)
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

	Public Function CreateParamObject(flgEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
		Return New Param_AddTextEvent(flgEditMode)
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
					Return EventEngine.CAT_OBJECT_STR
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
	Public Class Param_AddTextEvent
		Inherits EventParameter

		Protected lCommand As String
		Protected Friend SetObj As New StageEventParam_WhoObject(Me)

		Private flgEditMode As Boolean

		Public Overrides Function DeepClone() As EventParameter
			' The selector is deep-copied so the clone does not share it, while the command string
			' is carried over by MemberwiseClone.
			Dim tParam As Param_AddTextEvent = Me.MemberwiseClone
			tParam.SetObj = Me.SetObj.DeepClone
			Return tParam
		End Function

		Public Sub New(ByVal setEditMode As Boolean)
			flgEditMode = setEditMode
			If flgEditMode Then
				Me.MakeEditListItem()
				Me.lEditListItem.Add(New EditEventItem("テキスト", Me.lCommand, EditEventItem.ParamEditMode.RichText, -1))
				Me.lEditListItem.Add(New EditEventItem("操作対象オブジェクト", Me.SetObj, EditEventItem.ParamEditMode.CtrlPutObjSelect, -1))
			End If
			lCloneNecessary = False
		End Sub
		Public Sub Reset()
			SetObj.ParentParameter = Me
		End Sub
		Public Overrides Function OutputSaveStr() As String
			Dim data As String = ""
			data += lCommand + ControlChars.CrLf
			data += SetObj.OutputSaveStr
			Return data
		End Function
		Public Overrides Sub InputLoadStr(ByVal Str As String)
			Dim sr As New System.IO.StringReader(Str)
			Try
				' The first line is the command, and everything after it belongs to the selector,
				' which reads it as its entry 0. Any failure is swallowed and keeps the prior
				' values.
				lCommand = sr.ReadLine
				SetObj.InputLoadStr(sr.ReadToEnd, 0)
				If flgEditMode Then
					Me.lEditListItem(0).setValue = Me.lCommand
					Me.lEditListItem(1).setValue = Me.SetObj
				End If
			Catch ex As Exception

			End Try
		End Sub
		Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
			MyBase.ChangeEditValue(Index)

			' This runs without an edit-mode check, unlike the other parameters here. Index 0 is
			' the text and 1 the selector; other indexes return OK with nothing changed, and any
			' exception returns Err.
			Try
				Select Case Index
					Case 0
						lCommand = Me(Index).setValue
					Case 1
						Me.SetObj = Me(Index).setValue
				End Select
				Return AcceptInfo.OK
			Catch ex As Exception
				Return AcceptInfo.Err
			End Try
		End Function

		Public Property TextCommand As String
			Get
				Return lCommand
			End Get
			Set(value As String)
				' Lets code outside the editor set the command directly, bypassing
				' ChangeEditValue.
				lCommand = value
			End Set
		End Property

		Public ReadOnly Property CtrlObjects As CounterList(Of MapPutObject)
			Get
				' Targets are whatever the selector resolves relative to this parameter, so Reset
				' must have bound it first.
				Return Me.SetObj.UsePutObjects(Me)
			End Get
		End Property
	End Class

End Class
