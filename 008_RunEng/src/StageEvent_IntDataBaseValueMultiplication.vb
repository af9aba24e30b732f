' Multiplies the two operands and stores the product in the target data item. It reuses the
' operand handling, run flow and list label of StageEvent_IntDataBaseValueCalc, and the nested
' parameter class only relabels the operands.
Imports CommonTool

Public Class StageEvent_IntDataBaseValueMultiplication
    Inherits StageEvent_IntDataBaseValueCalc


    Public Const Event_ID As Integer = 66
    Public Const Event_Name = "掛け算をする"

    Public Overrides Function CreateParamObject(setEditMode As Boolean) As EventParameter
        Dim lPara = New Param_IntMultiplication(setEditMode)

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
    Public Overrides ReadOnly Property ShowListString(setParam As EventParameter) As String
        Get
            Return Me.MakeShowListStr(setParam, Event_Name, "*")
        End Get
    End Property

    ''' <summary>
    ''' Both operands arrive as Double, so the product is computed in floating point for either
    ''' target; for example, 3 * 2.5 gives 7.5 before the assignment.
    ''' </summary>
    Public Overrides Sub SetCalc(setParam As Param_IntDBValAddEvent)
        Dim lPara = setParam
        Dim val1 = GetCompVal1(setParam)
        Dim val2 = GetCompVal2(setParam)

        If lPara.refItem.DataTypeIs = StageDatabaseItem.DataType.Int Then
            DirectCast(lPara.refItem.Value, StageData_Int).Value = val1 * val2
        Else
            DirectCast(lPara.refItem.Value, StageData_Double).Value = val1 * val2
        End If
    End Sub

    ''' <summary>
    ''' Save and load defer to the base class unchanged; only the editor labels differ.
    ''' </summary>
    Public Class Param_IntMultiplication
        Inherits Param_IntDBValAddEvent
        Sub New(setEditMode As Boolean)
            MyBase.New(setEditMode)

            If setEditMode = True Then
                setValue1Text = "かけられる数"
                setValue2Text = "かける数"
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
