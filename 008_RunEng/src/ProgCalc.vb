''' <summary>
''' Models an arithmetic expression as a tree of ProgCalc nodes held in ProgCalcList collections,
''' and saves and loads that tree as line-based text. Each ProgCalc node yields a number, either
''' from a literal or from a referenced database item. The node can pass that number through a unary
''' function and can own a child list of further nodes. ProgCalcList wraps each node's text in
''' [plsi]/[plei] inside [plstartlist]/[plendlist], and a node embeds its child list in the same
''' format, so loading recurses through ProgCalc.InputLoadStr and ProgCalcList.InputLoadStr in turn.
''' Param_ProgCalcOutInfo separately pairs a database parameter with an integer list saved as a
''' count-prefixed comma string.
''' </summary>
Public Class Param_ProgCalcOutInfo
    Public ParamDB As New StageEventParam_DataBase(Nothing)
    Public Location As New List(Of Integer)

    ''' <summary>
    ''' Copies setLocation element by element, so later changes to the caller's list do not reach
    ''' this instance.
    ''' </summary>
    Public Sub New(ByVal setParam As StageEventParam_DataBase, ByVal setLocation As List(Of Integer))
        ParamDB = setParam
        Location.Clear()
        For pi As Integer = 0 To setLocation.Count - 1
            Location.Add(setLocation(pi))
        Next
    End Sub

    ''' <summary>
    ''' Only Location is stored in the text, so ParamDB is set to the common database after loading.
    ''' </summary>
    Public Sub New(ByVal InputStr As String)
        InputLoadStr(InputStr)
        ParamDB.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase

    End Sub

    ''' <summary>
    ''' Writes the count first and then each value, e.g. Location {3, 5} gives "2,3,5"; ParamDB is
    ''' not written.
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim ret As String = Location.Count & ","
        For pi As Integer = 0 To Location.Count - 1
            ret &= Location(pi)
            If pi <> Location.Count - 1 Then ret &= ","
        Next
        Return ret

    End Function

    ''' <summary>
    ''' The first comma field is the count, which is handed to LoadCommaCmd.InputLoadStr; entries 1
    ''' through setint - 1 of its result are appended to Location without clearing it.
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim cmow As Integer
        Dim setLoadStr() As String
        Dim setint As Integer
        Dim strList() As String
        strList = setStr.Split(",")
        cmow = strList(0)

        setLoadStr = LoadCommaCmd.InputLoadStr(setStr, cmow, setint)
        For pi As Integer = 1 To setint - 1
            Location.Add(setLoadStr(pi))
        Next

    End Sub


End Class

Public Class ProgCalcList
    Inherits CounterList(Of ProgCalc)

    Private Const CMD_ENDITEM As String = "[plei]"
    Private Const CMD_STARTITEM As String = "[plsi]"
    Private Const CMD_ENDLIST As String = "[plendlist]"
    Private Const CMD_STARTLIST As String = "[plstartlist]"

    Public Sub ResetReferenceDataItem()
        For I As Integer = 0 To Count - 1
            Me.Item(I).ResetReferenceDataItem()
        Next
    End Sub

    Public Function DeepClone(Optional ByVal ParentParam As EventParameter = Nothing) As ProgCalcList
        Dim setParam As ProgCalc

        Dim ret As New ProgCalcList

        For I As Integer = 0 To Count - 1
            setParam = Me.Item(I).DeepClone(ParentParam)
            ret.Add(setParam)
        Next

        Return ret
    End Function

    ''' <summary>
    ''' nowLoadLevel counts list markers; an empty list, saved as the start marker followed directly
    ''' by the end marker, exits on the second line with no items added.
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New IO.StringReader(setStr)
        Dim nowLoadLevel As Integer = 0
        Dim dstr As String
        Dim ss As String


        Do
            dstr = sr.ReadLine
            If dstr = CMD_STARTLIST Then
                nowLoadLevel += 1
                dstr = sr.ReadLine
            End If
            If dstr = CMD_ENDLIST Then
                nowLoadLevel -= 1
                If nowLoadLevel = 0 Then Exit Do
            End If

            ' dic tracks [plsi]/[plei] nesting so markers of a child list inside the node are
            ' copied rather than ending the item, e.g. [plsi] (1, skipped), 0, [child],
            ' [plstartlist], [plsi] (2), ..., [plei] (1), [plendlist], [plei] (0, exit), so
            ' everything between the outer pair goes to the node.
            Dim dic As Integer = 0
            ss = ""
            Dim flgCopyOK As Boolean = True
            Do
                flgCopyOK = True
                If dstr = CMD_ENDITEM Then
                    dic -= 1
                    If dic = 0 Then
                        '自分のレベルであればEndlistを読んでループを抜ける
                        Exit Do
                    End If
                ElseIf dstr = CMD_STARTITEM Then
                    If dic = 0 Then
                        '最初のSTART行はコピーしない
                        flgCopyOK = False
                    End If
                    dic += 1
                End If

                If flgCopyOK = True Then
                    ss &= dstr & vbCrLf
                End If
                dstr = sr.ReadLine
            Loop

            Dim setParam As New ProgCalc
            setParam.InputLoadStr(ss)

            Add(setParam)

        Loop
    End Sub

    ''' <summary>
    ''' The list ends without a trailing line break; when nested, the enclosing list's writer adds
    ''' it after the node text.
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim ret As String = ""
        ret &= CMD_STARTLIST & vbCrLf

        For I As Integer = 0 To Count - 1
            ret &= CMD_STARTITEM & vbCrLf
            ret &= Me.Item(I).OutputSaveStr() & vbCrLf
            ret &= CMD_ENDITEM & vbCrLf
        Next
        ret &= CMD_ENDLIST
        Return ret
    End Function

End Class

Public Class ProgCalc
    ''' <summary>
    ''' Operator codes at or above this value are unary functions applied to the node's own value;
    ''' lower codes are the binary operators.
    ''' </summary>
    Public Const FUNC_START As Integer = 20

    Public Enum DataKind As Integer
        Value
        DataItem
        OperatorItem
        Child
    End Enum

    ''' <summary>
    ''' Binary operators are 0 to 5 and functions start at 20, so Sin is 20, Sqrt 26 and Abs 27;
    ''' these numbers are what the save text stores.
    ''' </summary>
    Public Enum OperatorKind As Integer
        None = -1
        Add
        Subtraction
        Multiplication
        Division
        Pow
        Modulo
        Sin = FUNC_START
        Cos
        Tan
        ASin
        ACos
        ATan
        Sqrt
        Abs
    End Enum

    Private lDataKind As DataKind
    Private lParamDataItem As StageEventParam_DataBase
    Private lValueDbl As Double
    Private lOperator As OperatorKind
    Private lChild As New ProgCalcList

    Private Const CMD_ENDLIST As String = "[endlst]"
    Private Const CMD_DATAITEMEND As String = "[dend]"
    Private Const CMD_CHILD As String = "[child]"
    Private Const CMD_FUNC As String = "[func]"

    Public Sub ResetReferenceDataItem()
        If lParamDataItem IsNot Nothing Then
            lParamDataItem.Reset()
        End If
        lChild.ResetReferenceDataItem()
    End Sub

    ''' <summary>
    ''' MemberwiseClone shares the data item and child list with the original, so both are replaced
    ''' with deep copies; the copy's data item takes ParentParam only when one is given.
    ''' </summary>
    Public Function DeepClone(Optional ByVal ParentParam As EventParameter = Nothing) As ProgCalc
        Dim ret As ProgCalc = MemberwiseClone()

        If lParamDataItem IsNot Nothing Then
            ret.DataItem = lParamDataItem.DeepClone()
            If ParentParam IsNot Nothing Then
                ret.DataItem.ParentEventParameter = ParentParam
            End If
        End If

        ret.lChild = lChild.DeepClone(ParentParam)

        Return ret
    End Function

    ''' <summary>
    ''' Requires DataItem to be set; otherwise this throws NullReferenceException.
    ''' </summary>
    Public Sub SetParentParam(ByVal ParentParam As EventParameter)
        lParamDataItem.ParentEventParameter = ParentParam
    End Sub

    Public Property ChildCalcList As ProgCalcList
        Set(ByVal value As ProgCalcList)
            lChild = value
        End Set
        Get
            Return lChild
        End Get
    End Property

    Public Property CalcDataKind As DataKind
        Set(ByVal value As DataKind)
            lDataKind = value
        End Set
        Get
            Return lDataKind
        End Get
    End Property

    Public Property DataItem As StageEventParam_DataBase
        Set(ByVal value As StageEventParam_DataBase)
            lParamDataItem = value
        End Set
        Get
            Return lParamDataItem
        End Get
    End Property

    Public Property Value As Double
        Set(ByVal value As Double)
            lValueDbl = value
        End Set
        Get
            ' Operator and child nodes leave ret at 0, so only a function code can change their
            ' result, e.g. Cos gives 1.
            Dim ret As Double
            If CalcDataKind = DataKind.DataItem Then
                Dim setDI As StageDatabaseItem = DataItem.ReferenceDataItem
                If setDI IsNot Nothing Then
                    If setDI.DataTypeIs = StageDatabaseItem.DataType.Int Then
                        ret = DataItem.ToInteger
                    ElseIf setDI.DataTypeIs = StageDatabaseItem.DataType.Dbl Then
                        ret = DataItem.ToDouble
                    End If
                Else
                    'データアイテムがnullの場合でも計算は実施するため0を返す
                    ret = 0
                End If

            ElseIf CalcDataKind = DataKind.Value Then
                ret = lValueDbl
            End If

            ' Applies the node's function to its own value, e.g. a literal 4 with Sqrt gives 2.
            If CalcOperator >= FUNC_START Then
                ret = CalcFunc(ret, CalcOperator)
            End If

            Return ret

        End Get
    End Property

    Public Property CalcOperator As OperatorKind
        Set(ByVal value As OperatorKind)
            lOperator = value
        End Set
        Get
            Return lOperator
        End Get
    End Property

    ''' <summary>
    ''' Every function code is handled; any other operator falls through and returns the Double
    ''' default of 0. Angles are in radians, as Math uses them.
    ''' </summary>
    Public Shared Function CalcFunc(ByVal setVal As Double, ByVal setOperator As OperatorKind) As Double
        Select Case setOperator
            Case OperatorKind.Sin
                Return Math.Sin(setVal)
            Case OperatorKind.Cos
                Return Math.Cos(setVal)
            Case OperatorKind.Tan
                Return Math.Tan(setVal)

            Case OperatorKind.ASin
                Return Math.Asin(setVal)
            Case OperatorKind.ACos
                Return Math.Acos(setVal)
            Case OperatorKind.ATan
                Return Math.Atan(setVal)

            Case OperatorKind.Sqrt
                Return Math.Sqrt(setVal)
            Case OperatorKind.Abs
                Return Math.Abs(setVal)
        End Select
    End Function

    ''' <summary>
    ''' Line order: kind number, then its payload (data item text closed by [dend], the operator
    ''' number, or the literal), then an optional [func] with the function code, then an optional
    ''' [child] with the child list; e.g. a literal 2.5 with Sqrt saves as 0, 2.5, [func], 26.
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim ret As String = ""

        ret &= CalcDataKind & vbCrLf
        Select Case CalcDataKind
            Case DataKind.DataItem
                ret &= DataItem.OutputSaveStr & vbCrLf
                ret &= CMD_DATAITEMEND & vbCrLf
            Case DataKind.OperatorItem
                ret &= CalcOperator & vbCrLf
            Case DataKind.Value
                ret &= lValueDbl & vbCrLf
        End Select

        If CalcOperator >= FUNC_START Then
            ret &= CMD_FUNC & vbCrLf
            ret &= CalcOperator & vbCrLf
        End If

        If lChild.Count > 0 Then
            ret &= CMD_CHILD & vbCrLf
            ret &= lChild.OutputSaveStr()
        End If

        Return ret

    End Function

    Public Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New IO.StringReader(setStr)
        Dim ds, s As String

        CalcDataKind = sr.ReadLine
        Select Case CalcDataKind
            Case DataKind.Value
                lValueDbl = sr.ReadLine
            Case DataKind.OperatorItem
                lOperator = sr.ReadLine
            Case DataKind.DataItem
                ' Data item text can span lines, so everything up to [dend] is gathered and parsed
                ' by a fresh parameter with no parent.
                Dim d As String = ""
                Do
                    ds = sr.ReadLine
                    If ds = CMD_DATAITEMEND Then Exit Do
                    d &= ds & vbCrLf
                Loop
                Dim setParam As New StageEventParam_DataBase(Nothing)

                setParam.InputLoadStr(d, 0)

                lParamDataItem = setParam

        End Select

        ' The function line is optional, so the line read after it is checked again for [child],
        ' and the rest of the text is parsed as the child list.
        s = sr.ReadLine
        If s = CMD_FUNC Then
            CalcOperator = sr.ReadLine
            s = sr.ReadLine
        End If

        If s = CMD_CHILD Then
            Dim chStr As String = sr.ReadToEnd
            lChild.InputLoadStr(chStr)

        End If

    End Sub

End Class
