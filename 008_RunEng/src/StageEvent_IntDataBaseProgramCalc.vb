' Evaluates a stored arithmetic expression at run time and writes the result into an Int or Dbl
' database item. The expression is a flat list of operands and operators, read left to right with
' no precedence. An operand can be a literal, a database item, or a nested list with an optional
' function applied to it. Param_ProgramCalc holds the expression, the target item and the source
' text, and saves them as text sections that InputLoadStr reads back in the same order. In edit
' mode it also builds an edit list with one entry per database operand that needs rebinding, and
' the target entry always comes last.
Imports System.IO

<Serializable>
Public Class StageEvent_IntDataBaseProgramCalc
    Implements IStageEvent

    'イベント名設定
    <NonSerialized()> Public Const Event_ID = 48      'イベントID

    <NonSerialized()> Public Const Event_Name = "プログラム計算"

    ''' <summary>
    ''' Set by Invoke so that RunProgramCalc and GetCalcVal can report errors and bind data items.
    ''' DeepClone returns this same instance, so the field holds whichever parameter ran last.
    ''' </summary>
    Private ParentParam As EventParameter

    ''' <summary>
    ''' Advice attached to the NaN error that Invoke reports.
    ''' </summary>
    Private Const NANADVICE = "・根（Sqrt関数など）の中の計算結果が負号となるとこのエラーが発生します。" & vbCrLf &
                                "・逆三角関数（asin関数など）の中の計算結果の絶対値が1より大きいとこのエラーが発生します。"

    ''' <summary>
    ''' The result is assigned before the NaN check, so the error is reported after the target has
    ''' been written. An Int target keeps its value when the result does not fit an Integer (NaN
    ''' included), and that is reported as an error too. Done is returned either way.
    ''' </summary>
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim SetParam As Param_ProgramCalc = Param
        ParentParam = SetParam
        Dim CalcResult As Double

        CalcResult = RunProgramCalc(SetParam.ProgramCalcList)

        With SetParam.SetDataItem.ReferenceDataItem
            If .DataTypeIs = StageDatabaseItem.DataType.Int Then
                Try
                    DirectCast(.Value, StageData_Int).Value = CalcResult
                Catch ex As OverflowException
                    ' NaN is reported below; any other result outside the Integer range here.
                    If Not Double.IsNaN(CalcResult) Then ParentParam.RunProject.SetError(New ErrBaseItem("数式処理プログラムエラー", "計算結果が整数の範囲を超えました。", -1, ""))
                End Try
            ' A Dbl target stores NaN or an infinity unchanged. A target of any other data type is
            ' left untouched, and no error is raised.
            ElseIf .DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                DirectCast(.Value, StageData_Double).Value = CalcResult
            End If
        End With

        If Double.IsNaN(CalcResult) Then
            'Nanエラー発生エラー
            ParentParam.RunProject.SetError(New ErrBaseItem("数式処理プログラムエラー", "計算結果が非数となりました。",
                                                            -1, NANADVICE))
        End If


        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' Evaluates strictly left to right with no operator precedence. For the items [2, +, 3, *, 4]
    ''' the result is (2+3)*4 = 20, not 14. The list must alternate operand, operator, operand, so a
    ''' valid length is odd.
    ''' </summary>
    Private Function RunProgramCalc(CalcItems As CounterList(Of ProgCalc)) As Double
        Dim NowCalcPos As Integer
        Dim Result As Double = 0

        NowCalcPos = 0
        ' An empty list gives 0 and reports no error.
        If NowCalcPos = CalcItems.Count Then Return 0
        Result = GetCalcVal(CalcItems(NowCalcPos))

        ' A list with a single operand skips the loop and returns that operand's value.
        Do Until NowCalcPos >= CalcItems.Count - 1       '演算が全部処理されたら終了
            Dim CalcLeft As ProgCalc = CalcItems(NowCalcPos)

            ' A list of even length ends on an operator. For four items the first pair is
            ' consumed, then pos 2 + 2 >= 4 reports the error, and the partial result is thrown
            ' away in favour of 0.
            If NowCalcPos + 2 >= CalcItems.Count Then
                ParentParam.RunProject.SetError(New ErrBaseItem("数式処理プログラムエラー", "数式が正常に登録されていません。",
                                                         -1, ""))
                Return 0
            End If

            NowCalcPos += 1     '次の処理へ
            ' The middle item is read only for its CalcOperator, and its data kind is not checked.
            Dim CalcOpe As ProgCalc.OperatorKind = CalcItems(NowCalcPos).CalcOperator      '演算子を取得
            NowCalcPos += 1     '演算子の次に進める
            Dim CalcRight As Double = GetCalcVal(CalcItems(NowCalcPos))     '計算値

            Result = Calculation(Result, CalcOpe, CalcRight)
        Loop

        Return Result
    End Function

    Private Function GetCalcVal(CalcItem As ProgCalc) As Double
        Dim TempVal As Double

        Select Case CalcItem.CalcDataKind
            Case ProgCalc.DataKind.Value
                '値を直接取り出す
                TempVal = CalcItem.Value
            Case ProgCalc.DataKind.DataItem
                'データアイテム状態の値を取り出す
                CalcItem.SetParentParam(ParentParam)
                TempVal = CalcItem.Value
            Case ProgCalc.DataKind.Child
                '子要素としてある演算を再度行う
                TempVal = RunProgramCalc(CalcItem.ChildCalcList)
                '計算関数を適用
                If CalcItem.CalcOperator >= 20 Then
                    TempVal = ProgCalc.CalcFunc(TempVal, CalcItem.CalcOperator)
                End If
        End Select

        ' A data kind that is not listed leaves TempVal at its default of 0.
        Return TempVal
    End Function

    Private Function Calculation(Val1 As Double, CalcOperator As ProgCalc.OperatorKind, Val2 As Double) As Double
        Dim Result As Double

        Select Case CalcOperator
            Case ProgCalc.OperatorKind.Add              '足し算
                Result = Val1 + Val2
            Case ProgCalc.OperatorKind.Division         '割り算
                ' Double division never throws: 1/0 gives positive infinity and 0/0 gives NaN,
                ' which Invoke then reports.
                Result = Val1 / Val2
            Case ProgCalc.OperatorKind.Multiplication   '掛け算
                Result = Val1 * Val2
            Case ProgCalc.OperatorKind.Subtraction      '引き算
                Result = Val1 - Val2
            Case ProgCalc.OperatorKind.Pow              '累乗
                ' A negative base with a fractional exponent gives NaN, for example (-8)^(1/3).
                Result = Math.Pow(Val1, Val2)
            Case ProgCalc.OperatorKind.Modulo           'あまりを求める
                ' Mod on Doubles keeps the sign of the dividend, so -7 Mod 3 is -1, and x Mod 0 is
                ' NaN.
                Result = Val1 Mod Val2
        End Select

        ' An operator that matches no case leaves Result at 0.
        Return Result
    End Function

    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' Any failure while building the detailed text, such as a parameter of another type or
            ' a missing reference, falls back to the bare name.
            Try
                Dim calcParam As Param_ProgramCalc = setParam
                Return Event_Name & "[代入先]" & calcParam.SetDataItem.ReferenceDataItem.Name & "  [式]" & calcParam.CalcCommand
            Catch ex As Exception
                Return Event_Name
            End Try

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
        Dim SetParam As New Param_ProgramCalc(setEditMode)
        Return SetParam
    End Function

    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' Every copy shares this instance, including its ParentParam field.
        Return Me
    End Function

    Public ReadOnly Property EventType As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Only index 0 has a category, and other indexes return 0.
            Select Case index
                Case 0
                    Return 4
            End Select
        End Get
    End Property

    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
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
    Public Class Param_ProgramCalc
        Inherits EventParameter
        Implements IOutputDataItem

        ''' <summary>
        ''' The expression as a flat operand and operator list; nested lists hang off the
        ''' ChildCalcList of its items.
        ''' </summary>
        Protected Friend CalcList As ProgCalcList = New ProgCalcList
        Protected Friend CalcCmd As String

        ''' <summary>
        ''' The target database item, created with this parameter as its owner and given the clone
        ''' as its owner in DeepClone.
        ''' </summary>
        Friend lsetDataItem As New StageEventParam_DataBase(Me)

        ''' <summary>
        ''' Database operands found by MakeEditDataItemList, each with its index path into CalcList.
        ''' Its order matches the first edit-list entries, and it is Nothing after
        ''' CleanEventParameter or EndInObjCommonDataItem.
        ''' </summary>
        Private DataItemList As List(Of Param_ProgCalcOutInfo)

        ''' <summary>
        ''' Section terminators in the saved text. Each one must stand on its own line for
        ''' InputLoadStr to find it.
        ''' </summary>
        Const CMD_DATAITEMEND = "[pcalc_refdataend]"
        Const CMD_CALCLISTEND = "[clstend]"
        Const CMD_INPUTOBJ = "[lstinputobjst]"

        ''' <summary>
        ''' Set only by the constructor. When true, the edit list is kept in step with the target
        ''' and with loaded operands.
        ''' </summary>
        Private flgEditMode As Boolean = False

        ''' <summary>
        ''' MemberwiseClone alone would share the target item and the expression with the original,
        ''' so both are cloned and owned by the copy. DataItemList is still the same list object as
        ''' the original's.
        ''' </summary>
        Public Overloads Overrides Function DeepClone() As EventParameter
            Dim cloneObj As Param_ProgramCalc
            cloneObj = MemberwiseClone()
            cloneObj.SetDataItem = SetDataItem.DeepClone
            ' Without this, the cloned target would still name the original parameter as its
            ' owner.
            cloneObj.SetDataItem.ParentEventParameter = cloneObj
            cloneObj.CalcList = CalcList.DeepClone(cloneObj)

            Return cloneObj
        End Function

        ''' <summary>
        ''' Builds edit entries only for operands that read from the common database.
        ''' </summary>
        Public Overloads Overrides Sub OutObjItem()
            MyBase.OutObjItem()

            MakeEditDataItemList(EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase)
        End Sub

        ''' <summary>
        ''' Used for editing from the object side, and picks operands on ObjectBaseFromMe or
        ''' InsideBase.
        ''' </summary>
        Protected Overloads Sub MakeEditDataItemList()
            MakeEditDataItemList(EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe,
                                 EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase)
        End Sub

        Private Sub MakeEditEventParameter() Implements IOutputDataItem.MakeEditEventParameter
            Me.MakeEditDataItemList()
        End Sub

        ''' <summary>
        ''' Rebuilds DataItemList from scratch, then replaces the whole edit list from it.
        ''' </summary>
        Public Overloads Sub MakeEditDataItemList(ParamArray UseBaseFilter As EventParameter.EditEventItem.ParamDataBaseSelect())
            DataItemList = New List(Of Param_ProgCalcOutInfo)

            MakeProgCalcOutInfo(CalcList, Nothing, UseBaseFilter)

            MakeEditParamFromProgCalcOutInfo()
        End Sub

        ''' <summary>
        ''' An index below DataItemList.Count writes the chosen item into the matching operand by
        ''' following its stored path. For Location [2, 0, 3] it descends into
        ''' CalcList(2).ChildCalcList(0).ChildCalcList and sets item 3. Any other index, including
        ''' when DataItemList is Nothing, takes the last edit entry as the new target.
        ''' </summary>
        Public Overrides Sub InObjCommonDataItem(index As Integer)
            Dim noCmnData As Boolean = False

            If DataItemList IsNot Nothing AndAlso index < DataItemList.Count Then
                MyBase.InObjCommonDataItem(index)

                '外部共通データベースのデータを入力
                Dim targetLocation As List(Of Integer) = DataItemList(index).Location
                Dim targetCalcList As ProgCalcList = CalcList
                Dim maxLv As Integer = targetLocation.Count - 1
                For calcLevel = 0 To maxLv - 1
                    targetCalcList = targetCalcList(targetLocation(calcLevel)).ChildCalcList
                Next

                targetCalcList(targetLocation(maxLv)).DataItem =
                        lEditListItem(index).setValue
                ' Drops whatever reference was resolved for the old item, so that the newly set
                ' item is the one used.
                targetCalcList(targetLocation(maxLv)).ResetReferenceDataItem()

                noCmnData = True        '共通データベースからのデータでないことを通知
            End If

            If Not noCmnData Then
                '単一データの取得
                lsetDataItem = lEditListItem(lEditListItem.Count - 1).setValue
            End If
        End Sub

        ''' <summary>
        ''' Leaves only the target entry in the edit list and forgets the operand paths, so a later
        ''' save writes no input-object section.
        ''' </summary>
        Private Sub CleanEventParameter() Implements IOutputDataItem.CleanEventParameter
            lEditListItem.Clear()

            '代入されたデータベース先を作成
            lEditListItem.Add(New EventParameter.EditEventItem("代入されるデータベース", lsetDataItem, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
            lEditListItem(lEditListItem.Count - 1).setValue = lsetDataItem

            DataItemList = Nothing
        End Sub

        Public Overrides Sub EndInObjCommonDataItem()
            MyBase.EndInObjCommonDataItem()

            Me.DataItemList = Nothing
        End Sub

        ''' <summary>
        ''' Entry i maps to DataItemList(i), which InObjCommonDataItem relies on. The target is
        ''' appended last, at index Count-1, where ChangeEditValue and SetDataItem look for it.
        ''' </summary>
        Private Sub MakeEditParamFromProgCalcOutInfo()
            lEditListItem.Clear()

            'プログラム計算で使用する値の分の項目を作成
            For i = 0 To DataItemList.Count - 1
                lEditListItem.Add(New EventParameter.EditEventItem("データ" & i,
                                                                   DataItemList(i).ParamDB,
                                                                   EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem(lEditListItem.Count - 1).setValue = DataItemList(i).ParamDB
            Next

            '代入されたデータベース先を作成
            lEditListItem.Add(New EventParameter.EditEventItem("代入されるデータベース", lsetDataItem, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
            lEditListItem(lEditListItem.Count - 1).setValue = lsetDataItem
        End Sub

        ''' <summary>
        ''' Walks the expression depth first, with LocationList as the index path to the current
        ''' item. An index is pushed before recursing or recording and popped afterwards, so the
        ''' path is balanced on return. The children of an item are visited before its own DataItem
        ''' check.
        ''' </summary>
        Private Sub MakeProgCalcOutInfo(progList As ProgCalcList, LocationList As List(Of Integer), ParamArray ParamsBase As EventParameter.EditEventItem.ParamDataBaseSelect())
            Dim calcItem As ProgCalc

            If LocationList Is Nothing Then LocationList = New List(Of Integer)

            For i = 0 To progList.Count - 1
                calcItem = progList(i)

                If calcItem.ChildCalcList.Count > 0 Then
                    '子要素に要素があるので再帰
                    LocationList.Add(i)

                    MakeProgCalcOutInfo(calcItem.ChildCalcList, LocationList, ParamsBase)

                    LocationList.RemoveAt(LocationList.Count - 1)
                End If

                If calcItem.CalcDataKind = ProgCalc.DataKind.DataItem Then
                    Dim isParamUse As Boolean = False
                    '値を取得するデータベースがデータベース指定の場合

                    '値を取得するデータベースの内容が必要か調べる
                    If calcItem.DataItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe Then
                        calcItem.DataItem.ResetReferenceDataItem()
                        If EditObject IsNot Nothing Then
                            calcItem.DataItem.ReferenceBase = EditObject.ObjectDataBase
                        End If
                    ElseIf calcItem.DataItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase Then
                        calcItem.DataItem.ResetReferenceDataItem()
                        calcItem.DataItem.ReferenceBase = EventParamDB
                    End If
                    For Each checkParamBase In ParamsBase
                        If checkParamBase = calcItem.DataItem.UseDataBase Then
                            isParamUse = True
                            Exit For
                        End If
                    Next

                    '新しい付け替えが必要なデータならば環境を構築
                    If isParamUse Then
                        LocationList.Add(i)
                        DataItemList.Add(New Param_ProgCalcOutInfo(calcItem.DataItem, LocationList))
                        LocationList.RemoveAt(LocationList.Count - 1)
                    End If
                End If
            Next
        End Sub

        Public Overrides Sub OnIntoEvent()
            Me.lsetDataItem.Reset()
            Me.CalcList.ResetReferenceDataItem()
        End Sub

        ''' <summary>
        ''' In edit mode the edit list starts with only the target entry, at index 0, with the
        ''' FILTER_VALUE filter. flgEditParameterDirect is turned off in both modes.
        ''' </summary>
        Public Sub New(setEditMode As Boolean)
            flgEditMode = setEditMode
            If flgEditMode Then
                MakeEditListItem()

                lEditListItem.Add(New EventParameter.EditEventItem("代入されるデータベース", lsetDataItem, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem(0).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE
            End If

            Me.flgEditParameterDirect = False
        End Sub

        ''' <summary>
        ''' The layout is: target text, CMD_DATAITEMEND, expression text, CMD_CALCLISTEND, then
        ''' optionally CMD_INPUTOBJ, a count and one line per operand path, and last the source
        ''' text. The source text may span several lines, since it is read back with ReadToEnd.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim OutputStr As String = ""
            OutputStr &= SetDataItem.OutputSaveStr & vbCrLf
            OutputStr &= CMD_DATAITEMEND & vbCrLf
            OutputStr &= CalcList.OutputSaveStr & vbCrLf
            OutputStr &= CMD_CALCLISTEND & vbCrLf

            If DataItemList IsNot Nothing AndAlso DataItemList.Count > 0 Then
                OutputStr &= CMD_INPUTOBJ & vbCrLf
                OutputStr &= DataItemList.Count & vbCrLf

                For i = 0 To DataItemList.Count - 1
                    OutputStr &= DataItemList(i).OutputSaveStr & vbCrLf
                Next
            End If

            OutputStr &= CalcCmd

            Return OutputStr
        End Function

        ''' <summary>
        ''' Reads the sections in the order OutputSaveStr writes them. The line after
        ''' CMD_CALCLISTEND decides the format: CMD_INPUTOBJ introduces the operand paths, and
        ''' otherwise that line is already the first line of the source text and is joined to the
        ''' rest.
        ''' </summary>
        Public Overrides Sub InputLoadStr(Str As String)
            Dim stringReader As StringReader = New StringReader(Str)
            Dim strData As String
            Dim strLine As String
            Dim strcmd As String   '参照変数するコマンドを分離
            Dim listCount As Integer '参照数するリストの参照を取得
            Dim i As Integer


            Try

                '格納されたデータベースの参照値を取得
                strData = ""
                Do
                    strLine = stringReader.ReadLine
                    If strLine = CMD_DATAITEMEND Then Exit Do
                    strData &= strLine & vbCrLf
                Loop
                SetDataItem.InputLoadStr(strData, 0)

                '数式リストの設定を取得
                strData = ""
                Do
                    strLine = stringReader.ReadLine
                    If strLine = CMD_CALCLISTEND Then Exit Do
                    strData &= strLine & vbCrLf
                Loop

                CalcList.InputLoadStr(strData)

                '共通データベースオブジェクトの情報を取得する
                strData = ""
                strLine = stringReader.ReadLine
                If strLine = CMD_INPUTOBJ Then
                    DataItemList = New List(Of Param_ProgCalcOutInfo)

                    ' The count is read as text and converted implicitly, so a line that is not a
                    ' number throws and lands in the Catch.
                    listCount = stringReader.ReadLine
                    For i = 0 To listCount - 1
                        DataItemList.Add(New Param_ProgCalcOutInfo(stringReader.ReadLine))
                    Next

                    If flgEditMode Then
                        MakeEditParamFromProgCalcOutInfo()
                    End If

                    strLine = stringReader.ReadToEnd

                    CalcCmd = strLine
                Else
                    strcmd = strLine
                    strLine = stringReader.ReadToEnd
                    ' The comparison uses string semantics, so an empty remainder equals Nothing.
                    ' A one-line source such as "a+b" is followed by no newline, which leaves
                    ' ReadToEnd empty and stores just "a+b".
                    If strLine <> Nothing Then
                        CalcCmd = strcmd & vbCrLf & strLine
                    Else
                        CalcCmd = strcmd

                    End If
                End If

                ' Points the last edit entry at the loaded target, matching the layout that
                ' MakeEditParamFromProgCalcOutInfo builds.
                If flgEditMode AndAlso lEditListItem.Count > 0 Then
                    Me(lEditListItem.Count - 1).setValue = SetDataItem
                End If

            Catch ex As Exception
                Debugger.Break()

            End Try
        End Sub

        ''' <summary>
        ''' Only the last index, which is the target, changes state here; operand entries are
        ''' applied by InObjCommonDataItem. Outside edit mode the result is always Err.
        ''' </summary>
        Public Overrides Function ChangeEditValue(Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)

            Dim AcceptInfo As EventParameter.AcceptInfo = EventParameter.AcceptInfo.Err

            If flgEditMode Then
                Try
                    Select Case Index
                        Case lEditListItem.Count - 1
                            lsetDataItem = Me(Index).setValue
                    End Select

                    AcceptInfo = EventParameter.AcceptInfo.OK
                Catch ex As Exception
                    AcceptInfo = EventParameter.AcceptInfo.Err
                End Try
            End If

            Return AcceptInfo
        End Function

        Public Property SetDataItem As StageEventParam_DataBase
            Get
                Return lsetDataItem
            End Get
            Set(value As StageEventParam_DataBase)
                ' In edit mode, the target entry at the end of the edit list is also updated.
                lsetDataItem = value
                If flgEditMode Then
                    Me(lEditListItem.Count - 1).setValue = value
                End If
            End Set
        End Property

        Public Property ProgramCalcList As CounterList(Of ProgCalc)
            Get
                Return CalcList
            End Get
            Set(value As CounterList(Of ProgCalc))
                CalcList = value
            End Set
        End Property

        ''' <summary>
        ''' The source text of the expression, used for display and saving. Invoke evaluates
        ''' ProgramCalcList and never parses this string.
        ''' </summary>
        Public Property CalcCommand As String
            Get
                Return CalcCmd
            End Get
            Set(value As String)
                CalcCmd = value
            End Set
        End Property
    End Class


End Class
