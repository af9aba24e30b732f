' Adds two operands and stores the sum in the parameter's reference item. This class overrides the
' identity, the list text (built with a "+" sign) and the arithmetic, and it reads the operands
' through GetCompVal1 and GetCompVal2 of StageEvent_IntDataBaseValueCalc.
Option Explicit On
Option Strict On

''' <summary>
''' データ量の加算を行う
''' </summary>
''' <remarks></remarks>
Public Class StageEvent_IntDataBaseValueAdd
    Inherits StageEvent_IntDataBaseValueCalc

    '******************************************************************
    '   定数
    '******************************************************************
    Public Const Event_ID As Integer = 65
    Public Const Event_Name As String = "加減算する"

    '******************************************************************
    '   デフォルト（消さないで）
    '******************************************************************

    Public Overrides ReadOnly Property EventID() As Integer
        Get
            Return Event_ID
        End Get
    End Property


    Public Overrides ReadOnly Property Name() As String
        Get
            Return Event_Name
        End Get
    End Property

    Public Overrides ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String
        Get
            Return MakeShowListStr(setParam, Event_Name, "+")
        End Get
    End Property

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    ''' データ用処理
    ''' </summary>
    ''' <param name="setParam"></param>
    ''' <remarks></remarks>
    '''-------------------------------------------------------------------------------------------
    Public Overrides Sub SetCalc(ByVal setParam As Param_IntDBValAddEvent)
        With setParam
            Dim Val1 As Double = GetCompVal1(setParam)
            Dim Val2 As Double = GetCompVal2(setParam)
            ' The sum is computed as a Double. For an Int target, CInt rounds halves to even, so
            ' 1.5 + 1.0 gives 2, and it throws on sums outside the Integer range. Other item types
            ' are left unchanged.
            If .refItem.DataTypeIs = StageDatabaseItem.DataType.Int Then
                DirectCast(.refItem.Value, StageData_Int).Value = CInt(Val1 + Val2)
            ElseIf .refItem.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                DirectCast(.refItem.Value, StageData_Double).Value = (Val1 + Val2)
            End If
        End With
    End Sub


End Class
