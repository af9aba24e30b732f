''' <summary>
''' Conditional branch event; StageEvent_ElseIf and StageEvent_Else derive from it. Invoke returns
''' TrueResult or FalseResult, or an error code when a compare value is not set.
''' </summary>
<Serializable>
Public Class StageEvent_If
    Implements IStageEvent

    '--------------イベント設定--------------
    Public Const Event_ID = 1
    Public Const Event_Name = "条件分岐"

    ''' <summary>
    ''' Tolerance used by Equal, EqualOver and EqualUnder on decimals. 0.1 + 0.2 and 0.3 differ by
    ''' about 5.5e-17, so they count as equal. NotEqual compares exactly.
    ''' </summary>
    Private Const DBLCOMP_ERR_T = 0.0000001
    Private flgEditMode As Boolean
    ''' <summary>
    ''' Returns a fresh Param_If on every call and passes the edit-mode flag through; InvokeIf later
    ''' casts whatever parameter it receives back to Param_If.
    ''' </summary>
    Public Overridable Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        'EditMode用パラメータの生成条件を記入
        Return New Param_If(setEditMode)
    End Function

    Public Overridable Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' MemberwiseClone makes a shallow copy, so any reference-type fields are shared between
        ' the clone and its source.
        Return MemberwiseClone()
    End Function

    Public Overridable ReadOnly Property EventID As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ''' <summary>
    ''' Overridable so that derived branch events can report their own event type while reusing
    ''' InvokeIf.
    ''' </summary>
    Public Overridable ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.IfEvent
        End Get
    End Property

    Public Overridable Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' Invoke only forwards to the protected InvokeIf, so a subclass that overrides Invoke can
        ' still reach the shared comparison logic.
        Return InvokeIf(Param)
    End Function

    ''' <summary>
    ''' A ListValue parameter is read repeatedly until ReadEnable turns false; a Value parameter is
    ''' read once. Every Compare1 value is tried against every Compare2 value, and the result is
    ''' TrueResult as soon as one pair matches. A list that cannot be read at all gives FalseResult.
    ''' </summary>
    Protected Function InvokeIf(Param As EventParameter) As IStageEvent.RunInfo
        Dim SetParam As IParam_If_Param, SetParam2 As IParam_If_Param
        ' CType throws an InvalidCastException if Param is not a Param_If, so callers must pass
        ' the object that CreateParamObject produced.
        Dim CompareParam As Param_If = CType(Param, Param_If)
        ' Starts as FalseResult so that, when a list side has nothing to read and no comparison
        ' runs, the method still ends with FalseResult.
        Dim CompResult As IStageEvent.RunInfo = IStageEvent.RunInfo.FalseResult
        Dim Compare1V As String, Compare2V As String

        '判定を行う値が選択されているか否か調べる
        If CompareParam.Compare1 Is Nothing Then Return IStageEvent.RunInfo.Err_ObjectReferenceNotSet
        If CompareParam.Compare2 Is Nothing Then Return IStageEvent.RunInfo.Err_ObjectReferenceNotSet

        'パラメータ取得
        SetParam = CompareParam.Compare1
        SetParam2 = CompareParam.Compare2


        'パラメータの再設定
        SetParam.Reset()
        SetParam2.Reset()

        ' Both sides are reset and given the current event parameter before any value is read, and
        ' the reference-data setup below depends on this having happened first.
        SetParam.SetEventParam(Param)
        SetParam2.SetEventParam(Param)

        '逐次再設定型のデータならば再設定
        If SetParam.FirstCheck AndAlso TypeOf SetParam Is IParam_If_ReferenceDataBase Then
            ' A side gets SetReferenceParam only when its FirstCheck is set and it implements
            ' IParam_If_ReferenceDataBase; Compare2 follows the same rule in the next block.
            Dim setDB As IParam_If_ReferenceDataBase = SetParam
            setDB.SetReferenceParam(Param)
        End If

        If SetParam2.FirstCheck AndAlso TypeOf SetParam2 Is IParam_If_ReferenceDataBase Then
            Dim setDB As IParam_If_ReferenceDataBase = SetParam2
            setDB.SetReferenceParam(Param)
        End If

        ' The outer loop reads a Compare1 value, and the inner loop compares it with Compare2
        ' values. Its Until test is true after one pass for a Value side, so a Value body runs
        ' once. Example: Compare1 is a list 1,2, Compare2 is the Value 2, and the operator is
        ' Equal. Pass one compares 1 with 2, gives FalseResult, and leaves the inner loop. The
        ' outer loop then reads 2, gets TrueResult, and both loops stop.
        Do
            ' ReadEnable is tested before reading, so an exhausted list leaves the loop without a
            ' read and keeps the last CompResult.
            If SetParam.CompareType = IParam_If_Param.CompareValueType.ListValue AndAlso Not SetParam.ReadEnable Then Exit Do
            Try
                Compare1V = SetParam.CompareValue
            Catch ex As Exception
                ' A failed read reports an error and treats the branch as false.
                Projects.RunningProject.SetError(New ErrBaseItem("参照エラー", "条件分岐の比較値の取得に失敗しました。", -1, ""))
                Return IStageEvent.RunInfo.FalseResult
            End Try

            Do
                ' The inner loop stops on the first TrueResult, and the outer Until sees the same
                ' CompResult and stops as well.
                If SetParam2.CompareType = IParam_If_Param.CompareValueType.ListValue AndAlso Not SetParam2.ReadEnable Then Exit Do
                Try
                    Compare2V = SetParam2.CompareValue
                Catch ex As Exception
                    Projects.RunningProject.SetError(New ErrBaseItem("参照エラー", "条件分岐の比較値の取得に失敗しました。", -1, ""))
                    Return IStageEvent.RunInfo.FalseResult
                End Try

                'データ型により簡易化して比較
                If SetParam.CompareKind = IParam_If_Param.CompareValueKind.Int And SetParam2.CompareKind = IParam_If_Param.CompareValueKind.Int Then
                    ' Integer comparison is used only when both kinds are Int. Otherwise the sum
                    ' of the two kind values decides the path: below 100 both texts go through the
                    ' Double overload, and anything else is compared as text.
                    CompResult = Me.Compare(CInt(Compare1V), CInt(Compare2V), CompareParam.CompareOperator)
                ElseIf CInt(SetParam.CompareKind) + CInt(SetParam2.CompareKind) < 100 Then
                    '一方でも小数点扱いなら数字として処理
                    Dim camp1 As Double = CDbl(Compare1V)
                    Dim camp2 As Double = CDbl(Compare2V)
                    ' CDbl converts both texts, so "3" on an Int side and "3.0" on a decimal side
                    ' compare as Equal here.
                    CompResult = Me.Compare(CDbl(Compare1V), CDbl(Compare2V), CompareParam.CompareOperator)
                Else
                    ' Text comparison is on the raw strings, so "3" and "03" are not Equal on this
                    ' path even though they would be numerically.
                    CompResult = Me.CompareStr(Compare1V, Compare2V, CompareParam.CompareOperator)
                End If

            Loop Until SetParam2.CompareType = IParam_If_Param.CompareValueType.Value Or CompResult = IStageEvent.RunInfo.TrueResult
        Loop Until SetParam.CompareType = IParam_If_Param.CompareValueType.Value Or CompResult = IStageEvent.RunInfo.TrueResult

        ' Returns TrueResult if any pair matched; otherwise returns whatever the last comparison
        ' produced, or the initial FalseResult if none ran.
        Return CompResult
    End Function

    ''' <summary>
    ''' An operator outside the six listed cases falls through the Select and returns FalseResult,
    ''' and the same holds for the other two comparers.
    ''' </summary>
    Private Function Compare(val1 As Integer, val2 As Integer, CompOperator As Param_If.CompareParam) As IStageEvent.RunInfo
        Dim CompResult As IStageEvent.RunInfo = IStageEvent.RunInfo.FalseResult

        Select Case CompOperator
            Case Param_If.CompareParam.Equal
                If val1 = val2 Then CompResult = IStageEvent.RunInfo.TrueResult
            Case Param_If.CompareParam.Below
                If val1 < val2 Then CompResult = IStageEvent.RunInfo.TrueResult
            Case Param_If.CompareParam.Over
                If val1 > val2 Then CompResult = IStageEvent.RunInfo.TrueResult
            Case Param_If.CompareParam.EqualOver
                If val1 >= val2 Then CompResult = IStageEvent.RunInfo.TrueResult
            Case Param_If.CompareParam.EqualUnder
                If val1 <= val2 Then CompResult = IStageEvent.RunInfo.TrueResult
            Case Param_If.CompareParam.NotEqual
                If val1 <> val2 Then CompResult = IStageEvent.RunInfo.TrueResult
        End Select

        Return CompResult
    End Function

    Private Function Compare(val1 As Double, val2 As Double, CompOperator As Param_If.CompareParam) As IStageEvent.RunInfo
        Dim CompResult As IStageEvent.RunInfo = IStageEvent.RunInfo.FalseResult


        Select Case CompOperator
            Case Param_If.CompareParam.Equal
                ' Only a difference below 1e-7 counts as equal. For example, 1.0000002 against 1.0
                ' differs by 2e-7 and is not Equal.
                If Math.Abs(val1 - val2) < DBLCOMP_ERR_T Then
                    CompResult = IStageEvent.RunInfo.TrueResult
                End If
            Case Param_If.CompareParam.Below
                If val1 < val2 Then CompResult = IStageEvent.RunInfo.TrueResult
            Case Param_If.CompareParam.Over
                If val1 > val2 Then CompResult = IStageEvent.RunInfo.TrueResult
            Case Param_If.CompareParam.EqualOver
                ' EqualOver is strictly greater or within tolerance. So 0.99999995 against 1.0, a
                ' difference of 5e-8, passes even though val1 is slightly smaller.
                If val1 > val2 Or Math.Abs(val1 - val2) < DBLCOMP_ERR_T Then
                    CompResult = IStageEvent.RunInfo.TrueResult
                End If
            Case Param_If.CompareParam.EqualUnder
                ' EqualUnder mirrors EqualOver: 1.00000005 against 1.0 passes because the 5e-8
                ' difference is inside the tolerance.
                If val1 < val2 Or Math.Abs(val1 - val2) < DBLCOMP_ERR_T Then
                    CompResult = IStageEvent.RunInfo.TrueResult
                End If
            Case Param_If.CompareParam.NotEqual
                If val1 <> val2 Then CompResult = IStageEvent.RunInfo.TrueResult
        End Select

        Return CompResult
    End Function

    ''' <summary>
    ''' Text has no ordering here, so Below, Over, EqualOver and EqualUnder are always false.
    ''' </summary>
    Private Function CompareStr(val1 As String, val2 As String, CompOperator As Param_If.CompareParam) As IStageEvent.RunInfo
        Dim CompResult As IStageEvent.RunInfo = IStageEvent.RunInfo.FalseResult

        Select Case CompOperator
            Case Param_If.CompareParam.Equal
                If val1 = val2 Then CompResult = IStageEvent.RunInfo.TrueResult
            Case Param_If.CompareParam.Below
                CompResult = IStageEvent.RunInfo.FalseResult
            Case Param_If.CompareParam.Over
                CompResult = IStageEvent.RunInfo.FalseResult
            Case Param_If.CompareParam.EqualOver
                CompResult = IStageEvent.RunInfo.FalseResult
            Case Param_If.CompareParam.EqualUnder
                CompResult = IStageEvent.RunInfo.FalseResult
            Case Param_If.CompareParam.NotEqual
                If val1 <> val2 Then CompResult = IStageEvent.RunInfo.TrueResult
        End Select

        Return CompResult

    End Function

    Public Overridable ReadOnly Property Name As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ''' <summary>
    ''' Any index other than 0 or 1 returns 0.
    ''' </summary>
    Public Overridable ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            Select Case index
                Case 0
                    Return 3
                Case 1
                    Return 12
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Reports 2 to match the two indices, 0 and 1, that Category answers.
    ''' </summary>
    Public Overridable ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            ' Not Overridable, so every derived branch event reports Both.
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string unless both compare values are set.
    ''' </summary>
    Public Function MakeIfStr(setParam As EventParameter) As String
        Dim IfStr As String
        Dim ifParam As Param_If = setParam

        '比較方法を選択
        IfStr = ""
        ' An operator that matches no case leaves IfStr empty, and the sentence is still built
        ' without a comparison word.
        Select Case ifParam.CompareOperator
            Case Param_If.CompareParam.Below
                IfStr = "未満"
            Case Param_If.CompareParam.Equal
                IfStr = "と等しい"
            Case Param_If.CompareParam.EqualOver
                IfStr = "以上"
            Case Param_If.CompareParam.EqualUnder
                IfStr = "以下"
            Case Param_If.CompareParam.NotEqual
                IfStr = "と等しくない"
            Case Param_If.CompareParam.Over
                IfStr = "よりおおきい"
        End Select


        ' Both operands are plain Is Nothing tests, so the non-short-circuit And cannot throw
        ' here.
        If Not ifParam.Compare1 Is Nothing And Not ifParam.Compare2 Is Nothing Then

            ' Each compare parameter's ToString supplies the shown names, and the operator word
            ' comes after the second value. Example: Compare1 shows A, Compare2 shows B, and the
            ' operator is Over, giving （『A』が『B』よりおおきいなら以下の命令を実行）.
            Return "（『" & ifParam.Compare1.ToString & "』が" & "『" & ifParam.Compare2.ToString() & "』" & IfStr & "なら以下の命令を実行）"


        Else
            Return ""
        End If
    End Function

    Public Overridable ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' When either compare value is unset, MakeIfStr returns empty, so the list line shows
            ' only the event name.
            Return Event_Name & MakeIfStr(setParam)
        End Get
    End Property

    Public Overridable ReadOnly Property ListColor As Color Implements IStageEvent.ListColor
        Get
            Return Color.Blue
        End Get
    End Property
End Class
