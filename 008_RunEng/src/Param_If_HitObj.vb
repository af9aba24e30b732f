' Condition parameter that walks the objects recorded as hit in EventParam.PutHitObjects and
' yields each one's information string tag. It can optionally filter to hits inside one chosen
' rectangle, whose choice lives in a Param_HitRectInfo exposed as UsingRectIs. ReadEnable,
' CompareValue and Reset share the readCount cursor, so a caller must check ReadEnable before each
' CompareValue. Saved text is a V2_TAG line followed by the rectangle info text.
Option Strict On
Option Explicit On
Option Compare Binary

<Serializable()> _
Public Class Param_If_HitObj
    Implements IManageListItem, IParam_If_Param, IRectInfoParam, IParamIf_ObjInfo

    Public Const PARAM_NAME As String = "当たり判定オブジェクト"

    ''' <summary>
    ''' OutputSaveStr writes this marker line first, and InputLoadStr uses its presence to set
    ''' retValMode.
    ''' </summary>
    Private Const V2_TAG As String = "[v2]"

    Enum ReturnValMode
        IDVal
        StrTag
    End Enum
    Public Const RET_STR As String = "（実行時に当たり判定されたオブジェクト）"

    Protected EventParam As EventParameter

    Private flgFirst As Boolean = False
    Private readCount As Integer = 0

    ''' <summary>
    ''' Each new instance starts with its own rectangle info, with mode All and an unset tag.
    ''' </summary>
    Private setRectInfo As New Param_HitRectInfo()


    Private retValMode As ReturnValMode

    Property UsingRectIs As Param_HitRectInfo Implements IRectInfoParam.UsingRectIs
        Get
            Return setRectInfo
        End Get
        Set(value As Param_HitRectInfo)
            setRectInfo = value
        End Set
    End Property

    ''' <summary>
    ''' The whole text, marker line included, is passed to setRectInfo, which finds its own -v2
    ''' marker in it. If an exception occurs while reading, earlier assignments stay and only the
    ''' mode is forced back to All, so a broken entry accepts every rectangle.
    ''' </summary>
    Public Sub InputLoadStr(setStr As String) Implements IParam_If_Param.InputLoadStr
        Dim sr As New System.IO.StringReader(setStr)

        Try

            Dim chk As String = sr.ReadLine
            If chk = V2_TAG Then
                retValMode = ReturnValMode.StrTag
            Else
                retValMode = ReturnValMode.IDVal
            End If

            setRectInfo.InputLoadStr(setStr)


        Catch ex As Exception
            setRectInfo.UsingRectIs = Param_HitRectInfo.RectSelectMode.All
        End Try
    End Sub

    Public Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        Dim ret As String = ""

        ret = V2_TAG & vbCrLf &
              setRectInfo.OutputSaveStr

        Return ret
    End Function
    ''' <summary>
    ''' Returns the tag of the hit object at readCount, or an empty string when that slot is
    ''' Nothing. readCount then always advances, so each call uses up one slot even when the hit is
    ''' filtered out.
    ''' </summary>
    Public Function CompareValue() As String Implements IParam_If_Param.CompareValue
        Dim ret As String
        If EventParam.PutHitObjects(readCount) IsNot Nothing Then
            ret = EventParam.PutHitObjects(readCount).ObjectInformation.StringTag
        Else
            ret = ""
        End If

        ' In SelectRect mode, a hit yields "-1" instead of its tag when none of its examined
        ' rectangles matches by ID and exact tag. For example, with rectangle 2 chosen, a hit
        ' touching only rectangles 1 and 3 returns "-1".
        If setRectInfo.UsingRectIs = Param_HitRectInfo.RectSelectMode.SelectRect AndAlso
           EventParam.PutHitObjects(readCount) IsNot Nothing Then
            'この場合ヒットした配置オブジェクトの内指定判定矩形内に入っている物のみを返す。
            Dim setF As Boolean = False
            For Each p_rect In EventParam.PutHitObjects(readCount).HitExamJudgeRectList
                If setRectInfo.CompareRect(p_rect) Then
                    setF = True
                    Exit For
                End If
            Next
            If setF = False Then
                ret = CStr(-1)
            End If
        End If

        readCount += 1
        Return ret
    End Function

    Public ReadOnly Property FirstCheck As Boolean Implements IParam_If_Param.FirstCheck
        Get
            Return flgFirst
        End Get
    End Property
    ''' <summary>
    ''' RecExist stays "True" until the project, the object named by ObjID and a matching rectangle
    ''' are all found, and only then is the rectangle's name shown. This lookup uses GetRect's
    ''' looser tag rule, unlike the strict CompareRect used at run time.
    ''' </summary>
    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        If setRectInfo.UsingRectIs = Param_HitRectInfo.RectSelectMode.SelectRect Then
            Dim RecExist As String = CStr(True)
            Dim p_Rect As RectInfo = Nothing
            If EventParam IsNot Nothing AndAlso EventParam.RunProject IsNot Nothing Then
                Dim p_obj As MapObjects = EventParam.RunProject.ObjectFileList(setRectInfo.ObjID)
                If p_obj IsNot Nothing Then
                    p_Rect = setRectInfo.GetRect(p_obj)
                    If p_Rect IsNot Nothing Then
                        RecExist = CStr(False)
                    End If
                End If
            End If
            If CBool(RecExist) = True Then
                Return "実行時にあたり判定された配置オブジェクト：指定された矩形がみつかりません"
            Else
                Return "判定矩形：" & p_Rect.Name & "内の判定されたオブジェクト"
            End If
        Else
            Return RET_STR
        End If
    End Function

    ''' <summary>
    ''' This is a shallow copy: the clone shares setRectInfo and EventParam with the original, so
    ''' changing the rectangle choice through one changes it for both.
    ''' </summary>
    Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        Return CType(MemberwiseClone(), IParam_If_Param)
    End Function
    Public Sub Reset() Implements IParam_If_Param.Reset
        readCount = 0
    End Sub

    ''' <summary>
    ''' readCount goes back to 0 when it reaches the hit count, so the caller's next loop starts
    ''' again from the first hit. With 3 hits, reads at 0, 1 and 2 succeed and the fourth check
    ''' returns False.
    ''' </summary>
    ReadOnly Property ReadEnable As Boolean Implements IParam_If_Param.ReadEnable
        Get
            If readCount >= EventParam.PutHitObjects.Count Then
                readCount = 0
                Return False
            End If
            Return True
        End Get
    End Property

    ReadOnly Property CompareType As IParam_If_Param.CompareValueType Implements IParam_If_Param.CompareType
        Get
            Return IParam_If_Param.CompareValueType.ListValue
        End Get
    End Property


    Public ReadOnly Property CompareKind As IParam_If_Param.CompareValueKind Implements IParam_If_Param.CompareKind
        Get
            Return IParam_If_Param.CompareValueKind.Str
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property

    Property ID As Integer Implements IManageListItem.ID
        Get
            Return 12
        End Get
        Set(value As Integer)

        End Set
    End Property


    Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_HitObj
    End Function


    Public Sub SetEventParam(setParam As EventParameter) Implements IParam_If_Param.SetEventParam
        EventParam = setParam
    End Sub

    Public Sub setEditInformation(setObj As MapObjects) Implements IParam_If_Param.setEditInformation

    End Sub

    Public Property ObjID As Integer Implements IParamIf_ObjInfo.ObjID
        Get
            Return setRectInfo.ObjID
        End Get
        Set(value As Integer)
            setRectInfo.ObjID = value
        End Set
    End Property

    ''' <summary>
    ''' No tag is stored here: reads return an empty string and writes are ignored.
    ''' </summary>
    Public Property ObjStrTag As String Implements IParamIf_ObjInfo.ObjStrTag
        Get
            Return ""
        End Get
        Set(value As String)

        End Set
    End Property
End Class
