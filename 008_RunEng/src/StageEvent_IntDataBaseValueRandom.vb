' Sets an integer data item to a random number drawn between a lower and an upper bound. It reuses
' Param_IntDBValAddEvent, with the two operands relabeled as bounds. Invoke checks the target and
' the order of the bounds before drawing from the shared Projects.RndVal generator, and the
' remaining members return fixed values.
Imports CommonTool

<Serializable()>
Public Class StageEvent_IntDataBaseValueRandom
    Implements IStageEvent

    Public Const Event_ID As Integer = 63
    Public Const Event_Name = "乱数をセットする(整数値専用)"
    ''' <summary>
    ''' A missing target gives Cancel. Bounds in the wrong order only log a debug message against
    ''' the running event list and still report Done, leaving the item unchanged; equal bounds pass
    ''' the check.
    ''' </summary>
    Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim lPara = DirectCast(Param, Param_IntDBValAddEvent)

        With lPara
            If .refItem Is Nothing Then Return IStageEvent.RunInfo.Cancel

            If .ChangeValue1ToInt > .ChangeValue2ToInt Then
                lPara.RunProject.SetDebugMsg("乱数の下限値・上限値が適切に設定されていないため、乱数の生成に失敗しました。", lPara.RunEventList)
                Return IStageEvent.RunInfo.Done
            End If

            ' Both bounds are read as integers whatever the operand modes are, unlike GetCompVal1
            ' in the calculation events. A target that is not Int is left as it is.
            If .refItem.DataTypeIs = StageDatabaseItem.DataType.Int Then
                DirectCast(.refItem.Value, StageData_Int).Value = Projects.RndVal.Next(.ChangeValue1ToInt, .ChangeValue2ToInt)
            End If
        End With

        Return IStageEvent.RunInfo.Done
    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim lPara = DirectCast(setParam, Param_IntDBValAddEvent)

            ' Shows both bounds as integers, for example lower 1 and upper 6, without the target's
            ' name.
            Return "乱数をデータアイテムにセット（下限：" & lPara.ChangeValue1ToInt & ", 上限：" & lPara.ChangeValue2ToInt & "）"
        End Get
    End Property

    Public Overridable ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property
    Public Overridable ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim lPara = New Param_IntRandom(setEditMode)

        Return lPara
    End Function
    ''' <summary>
    ''' Returns the same instance; the class has no instance fields.
    ''' </summary>
    Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property
    ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            Return EventEngine.CAT_DATABASE
        End Get
    End Property
    ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    Public ReadOnly Property ListColor As Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property

    ''' <summary>
    ''' Only the editor labels change, to lower and upper bound; save and load defer to the base
    ''' class.
    ''' </summary>
    Public Class Param_IntRandom
        Inherits Param_IntDBValAddEvent
        Sub New(setEditMode As Boolean)
            MyBase.New(setEditMode)

            If setEditMode = True Then
                setValue1Text = "乱数の下限値"
                setValue2Text = "乱数の上限値"
            End If

        End Sub

        Public Overrides Sub InputLoadStr(Str As String)
            MyBase.InputLoadStr(Str)
        End Sub
        Public Overrides Function OutputSaveStr() As String
            Return MyBase.OutputSaveStr()
        End Function

    End Class
End Class
