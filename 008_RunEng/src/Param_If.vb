''' <summary>
''' If系のイベントに汎用なパラメータ
''' </summary>
<Serializable()> _
Public Class Param_If
    Inherits EventParameter

    ''' <summary>
    ''' Written between a comparison value's ID line and its body on save; on load the line after
    ''' the ID is read and discarded without being checked against this text.
    ''' </summary>
    Private Const START_COMPVAL As String = "[startcomp]"
    ''' <summary>
    ''' Ends the body of one comparison value; InputLoadStr stops collecting body lines at this line
    ''' or at the end of the string.
    ''' </summary>
    Private Const END_COMPVAL As String = "[endcomp]"
    ''' <summary>
    ''' OutputSaveStr writes this text alone when saving fails, and InputLoadStr returns at once
    ''' when the whole string equals it.
    ''' </summary>
    Private Const CMD_ERR As String = "[err!!!]"

    Protected lCompare1 As IParam_If_Param
    Protected lCompare2 As IParam_If_Param
    Protected lCompareOperator As CompareParam
#Region "プロパティ"

    Public Property CompareOperator() As CompareParam
        Get
            Return lCompareOperator
        End Get
        Set(ByVal value As CompareParam)
            lCompareOperator = value
        End Set
    End Property

    Public Property Compare2() As IParam_If_Param
        Get
            Return lCompare2
        End Get
        Set(ByVal value As IParam_If_Param)
            lCompare2 = value
        End Set
    End Property

    Public Property Compare1() As IParam_If_Param
        Get
            Return lCompare1
        End Get
        Set(ByVal value As IParam_If_Param)
            lCompare1 = value
        End Set
    End Property
    Private flgEditMode As Boolean

#End Region


    ''' <summary>
    ''' Registry of comparison value types shared by all instances; InputLoadStr looks up each
    ''' stored ID here through the list's indexer and calls MakeInstance on the result, so the list
    ''' must be filled before any load.
    ''' </summary>
    Private Shared ManageCompareParam As New ItemManageList(Of IParam_If_Param)
    ''' <summary>
    ''' 比較パラメータ一覧
    ''' </summary>
    Public Shared Sub RegistrationCompareParam()
        ' Returns early if the list is already filled, so repeated calls do not add duplicate
        ' entries.
        If ManageCompareParam.Count <> 0 Then
            Return
        End If
        With ManageCompareParam
            .Add(New Param_If_NowPushingKey)
            .Add(New Param_If_Int)
            .Add(New Param_If_Key)
            .Add(New Param_If_IntFromDataBase)
            .Add(New Param_If_RandomVal)
            .Add(New Param_If_HitObj)
            .Add(New Param_If_Object)
            .Add(New Param_If_HitHitRect)
            .Add(New Param_If_HitRect)
            .Add(New Param_If_EnumValue)
            .Add(New Param_If_ObjKindFromDataBase)
            .Add(New Param_If_PutObjectFromDataItem)
            .Add(New Param_If_HitPutObj)
            .Add(New Param_If_HitPutObjKindTag)
            .Add(New Param_If_setObjKindTag)
            .Add(New Param_If_Double)
            .Add(New Param_If_DoubleFromDataBase)
        End With
    End Sub

    ''' <summary>
    ''' The edit items are added in the order Compare1, operator, Compare2, which gives them indexes
    ''' 0, 1 and 2 to match ValueIndex; InputLoadStr and ChangeEditValue address them by those
    ''' indexes. The compare fields are still Nothing here, so the items start empty.
    ''' </summary>
    Public Sub New(ByVal setEditMode As Boolean)
        flgEditMode = setEditMode
        If flgEditMode Then
            MakeEditListItem()
            lEditListItem.Add(New EditEventItem("比較対象値１", lCompare1, EditEventItem.ParamEditMode.IfParam, -1))
            lEditListItem.Add(New EditEventItem("比較演算子", lCompareOperator, EditEventItem.ParamEditMode.IfParam, -1))
            lEditListItem.Add(New EditEventItem("比較対象値２", lCompare2, EditEventItem.ParamEditMode.IfParam, -1))
        End If
    End Sub

    Public Overrides Function DeepClone() As EventParameter
        ' MemberwiseClone leaves the clone sharing the original's comparison objects; the two
        ' steps below replace them with their own deep copies, while the operator, an enum, is
        ' already copied by value.
        Dim tmp As Param_If = MemberwiseClone()
        If tmp.Compare1 IsNot Nothing Then
            tmp.Compare1 = lCompare1.DeepClone
        End If
        If tmp.Compare2 IsNot Nothing Then
            tmp.Compare2 = lCompare2.DeepClone()
        End If
        Return tmp
    End Function

    ''' <summary>
    ''' 比較方法
    ''' </summary>
    Public Enum CompareParam
        Over ''より大きい
        Below ''より小さい
        Equal ''=
        EqualOver ''より大きいか等しい
        EqualUnder ''より小さいか等しい
        NotEqual
    End Enum

    ''' <summary>
    ''' Expects nine parts in order: ID1, a marker line, body lines up to [endcomp], ID2, a marker
    ''' line, body lines up to [endcomp], and the operator number. Each body line is re-joined with
    ''' vbNewLine, so a body saved as "5" comes back as "5" plus a newline. Any exception, such as
    ''' CInt on a non-numeric line, is swallowed and leaves the fields as assigned up to that point.
    ''' </summary>
    Public Overrides Sub InputLoadStr(ByVal Str As String)
        Dim sr As New IO.StringReader(Str)
        If Str = CMD_ERR Then Exit Sub
        Dim RCont As String = ""

        Try
            Dim setCompare1 As Integer = CInt(sr.ReadLine())
            RCont = sr.ReadLine
            Dim Compare1Str As String = ""
            Do
                RCont = sr.ReadLine
                If RCont Is Nothing OrElse RCont = END_COMPVAL Then
                    Exit Do
                End If
                Compare1Str &= RCont & vbNewLine
            Loop

            Dim setCompare2 As Integer = CInt(sr.ReadLine())
            RCont = sr.ReadLine
            Dim Compare2Str As String = ""
            Do
                RCont = sr.ReadLine
                If RCont Is Nothing OrElse RCont = END_COMPVAL Then
                    Exit Do
                End If
                Compare2Str &= RCont & vbNewLine
            Loop


            ' The stored operator is an integer that is converted back to CompareParam, so the
            ' declaration order of the enum fixes what each saved number means.
            lCompareOperator = CInt(sr.ReadLine)

            lCompare1 = ManageCompareParam(setCompare1).MakeInstance()
            lCompare1.InputLoadStr(Compare1Str)
            lCompare2 = ManageCompareParam(setCompare2).MakeInstance
            lCompare2.InputLoadStr(Compare2Str)

            ' The loaded compare objects are copied into their edit items so the editor shows
            ' them; the operator item is not updated here.
            lEditListItem(ValueIndex.Compare1Val).setValue = lCompare1
            lEditListItem(ValueIndex.Compare2Val).setValue = lCompare2
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Produces the layout that InputLoadStr reads. If either compare value is Nothing, reading .ID
    ''' throws, and the whole result becomes CMD_ERR instead of partial text.
    ''' </summary>
    Public Overrides Function OutputSaveStr() As String
        Dim Str As String = ""
        Try
            Str &= lCompare1.ID & vbNewLine
            Str &= START_COMPVAL & vbNewLine
            Str &= lCompare1.OutputSaveStr & vbNewLine
            Str &= END_COMPVAL & vbNewLine
            Str &= lCompare2.ID & vbNewLine
            Str &= START_COMPVAL & vbNewLine
            Str &= lCompare2.OutputSaveStr & vbNewLine
            Str &= END_COMPVAL & vbNewLine
            ' Concatenating the enum writes its numeric value, for example 2 for Equal.
            Str &= lCompareOperator & vbNewLine
        Catch
            Str = CMD_ERR
        End Try
        Return Str
    End Function
    ''' <summary>
    ''' The base class is called first, and then the edited value for the given index is copied into
    ''' the matching field. A value of the wrong type throws and returns Err, while an index outside
    ''' ValueIndex returns OK with no field changed.
    ''' </summary>
    Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
        MyBase.ChangeEditValue(Index)
        Try

            Select Case Index
                Case ValueIndex.Compare1Val
                    lCompare1 = Me(Index).setValue
                Case ValueIndex.CompareOperator
                    lCompareOperator = Me(Index).setValue
                Case ValueIndex.Compare2Val
                    lCompare2 = Me(Index).setValue
            End Select

            Return AcceptInfo.OK
        Catch
            Return AcceptInfo.Err
        End Try
    End Function

    ''' <summary>
    ''' These values must match the add order in the constructor: Compare1 is 0, the operator is 1
    ''' and Compare2 is 2.
    ''' </summary>
    Private Enum ValueIndex
        Compare1Val = 0
        Compare2Val = 2
        CompareOperator = 1
    End Enum
End Class
