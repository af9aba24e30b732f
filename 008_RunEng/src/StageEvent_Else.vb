''' <summary>
''' Marks the last branch of a conditional: Invoke checks no condition and always returns
''' TrueResult, so the block under it runs whenever it is reached. It inherits the ElseIf event type
''' from StageEvent_ElseIf and lists itself by its fixed name alone, with no condition text.
''' </summary>
Public Class StageEvent_Else
    Inherits StageEvent_ElseIf
    '--------------イベント設定--------------
    Public Const Event_ID As Integer = 3
    Public Const Event_Name As String = "条件分岐（いずれにも当てはまらない場合）"

    Public Overrides Function Invoke(Param As EventParameter) As IStageEvent.RunInfo
        '何もない場合下の条件を必ず通す
        Return IStageEvent.RunInfo.TrueResult
    End Function

    Public Overrides ReadOnly Property Name As String
        Get
            Return Event_Name
        End Get
    End Property

    Public Overrides ReadOnly Property EventID As Integer
        Get
            Return Event_ID
        End Get
    End Property

    Public Overrides ReadOnly Property ShowListString(setParam As EventParameter) As String
        Get
            Return Event_Name
        End Get
    End Property
End Class
