' Divides the first operand by the second and stores the quotient in the target data item. It
' reuses the operand handling, run flow and list label of StageEvent_IntDataBaseValueCalc, and its
' nested parameter class only changes the operand labels in the editor.
Imports CommonTool

Public Class StageEvent_IntDataBaseValueDivision
    Inherits StageEvent_IntDataBaseValueCalc


    ''' <summary>
    ''' Hides the base constant; the overridden EventID and Name are what expose 67 and this name.
    ''' </summary>
    Public Const Event_ID As Integer = 67
    Public Const Event_Name = "割り算をする"

    Public Overrides Function CreateParamObject(setEditMode As Boolean) As EventParameter
        Dim lPara = New Param_IntDiv(setEditMode)

        Return lPara
    End Function

    Public Overrides ReadOnly Property EventID As Integer
        Get
            Return Event_ID
        End Get
    End Property
    Public Overrides ReadOnly Property Name As String
        Get
            Return Event_Name
        End Get
    End Property
    ''' <summary>
    ''' Gives labels such as event name(Score=7/2), with a data item name in place of a literal
    ''' where an operand is linked.
    ''' </summary>
    Public Overrides ReadOnly Property ShowListString(setParam As EventParameter) As String
        Get
            Return Me.MakeShowListStr(setParam, Event_Name, "/")
        End Get
    End Property

    ''' <summary>
    ''' The quotient is computed as a Double even for two Int operands, so 7 / 2 = 3.5 before it is
    ''' stored. A zero divisor yields Infinity or NaN rather than an exception; an Int target then keeps its value.
    ''' </summary>
    Public Overrides Sub SetCalc(setParam As Param_IntDBValAddEvent)
        Dim lPara = setParam
        Dim val1 = GetCompVal1(setParam)
        Dim val2 = GetCompVal2(setParam)

        If lPara.refItem.DataTypeIs = StageDatabaseItem.DataType.Int Then
            Dim lQuot As Double = val1 / val2
            If Not Double.IsNaN(lQuot) AndAlso Not Double.IsInfinity(lQuot) Then
                DirectCast(lPara.refItem.Value, StageData_Int).Value = lQuot
            End If
        Else
            ' A Double target stores the quotient as it is, so 1 / 0 is written as positive
            ' infinity.
            DirectCast(lPara.refItem.Value, StageData_Double).Value = val1 / val2
        End If
    End Sub

    ''' <summary>
    ''' Save and load pass straight to the base class, so the stored text has the same layout as the
    ''' other calculation events.
    ''' </summary>
    Public Class Param_IntDiv
        Inherits Param_IntDBValAddEvent
        Sub New(setEditMode As Boolean)
            MyBase.New(setEditMode)

            If setEditMode = True Then
                setValue1Text = "割られる数"
                setValue2Text = "割る数"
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
