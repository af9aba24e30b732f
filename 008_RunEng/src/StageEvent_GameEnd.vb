''' <summary>
''' ゲーム終了
''' </summary>
<Serializable()> _
Public Class StageEvent_GameEnd
    Implements IStageEvent

    ''' <summary>
    ''' IDの定義
    ''' </summary>
    Public Const Event_ID As Integer = 25
    ''' <summary>
    ''' 名前
    ''' </summary>
    Public Const Event_Name As String = "ゲームを終了する"

    ''' <summary>
    ''' The cast throws if the parameter is not a Param_GameEndEvent; only asks the running project
    ''' to end the game through ReserveGameEnd, then reports EndEvent to the caller.
    ''' </summary>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim tmpParam As Param_GameEndEvent = Param
        tmpParam.RunProject.ReserveGameEnd()
        Return IStageEvent.RunInfo.EndEvent
    End Function

    ''' <summary>
    ''' The parameter is ignored because the event carries no settings, so the list always shows the
    ''' fixed name.
    ''' </summary>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Return Event_Name
        End Get
    End Property

    Public ReadOnly Property EventID() As Integer Implements RunEng.IStageEvent.EventID
        Get
            Return StageEvent_GameEnd.Event_ID
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements RunEng.IStageEvent.Name
        Get
            Return StageEvent_GameEnd.Event_Name
        End Get
    End Property

    ''' <summary>
    ''' setEditMode is ignored; the parameter object has no fields and builds no edit items.
    ''' </summary>
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Return New Param_GameEndEvent
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' The class has no instance fields, so a shallow copy is a full copy.
        Return MemberwiseClone()
    End Function

    Public ReadOnly Property EventType() As RunEng.IStageEvent.EventTypeInfo Implements RunEng.IStageEvent.EventType
        Get
            Return RunEng.IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property CategoryLength() As Integer Implements RunEng.IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Any index, in or out of range, returns CAT_GAMERUN, which fits the single category that
    ''' CategoryLength reports.
    ''' </summary>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return EventEngine.CAT_GAMERUN
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements RunEng.IStageEvent.ListColor
        Get
            Return Color.Red
        End Get
    End Property
    ''' <summary>
    ''' 実行可能モード
    ''' </summary>
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property
    ''' <summary>
    ''' ゲーム終了パラメータ
    ''' </summary>
    <Serializable()> _
    Public Class Param_GameEndEvent
        Inherits EventParameter


        ''' <summary>
        ''' No fields of its own, so MemberwiseClone is enough.
        ''' </summary>
        Public Overrides Function DeepClone() As EventParameter
            Dim tmpClass As Param_GameEndEvent = MemberwiseClone()
            Return tmpClass
        End Function

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Saves nothing; InputLoadStr likewise ignores its input, so a save and load round trip
        ''' restores an equal parameter.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim Str As String = ""
            Return Str
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Exit Sub
        End Sub

        ''' <summary>
        ''' Only defers to the base class and always accepts, since there are no values of its own
        ''' to update.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim Accept As AcceptInfo = AcceptInfo.OK
            Return Accept
        End Function
    End Class
End Class
