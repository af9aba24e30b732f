' Condition parameter that walks the placed objects recorded as hit in EventParam.PutHitObjects
' and yields each one's own string tag. In SelectRect mode, a hit outside the chosen rectangle
' yields "-1" instead. Its only saved setting is the Param_HitRectInfo in setRectInfo, reachable
' through both UsingRectIs and RectInfo. readCount and setRectInfo are Protected, and
' CompareValue, Name, ID and MakeInstance are Overridable, so a subclass can return another field
' of the same hits while reusing the cursor and the filter.
Option Strict On
Option Explicit On
Option Compare Binary

<Serializable()> _
Public Class Param_If_HitPutObj
    Implements IManageListItem, IParam_If_Param, IRectInfoParam, IParamIf_ObjInfo

    Public Const PARAM_NAME As String = "当たり判定配置オブジェクト"

    Public Const RET_STR As String = "（実行時に当たり判定された配置オブジェクト）"

    Protected EventParam As EventParameter

    Private flgFirst As Boolean = False
    Protected readCount As Integer = 0

    ''' <summary>
    ''' UsingRectIs and RectInfo expose this same instance, so replacing it through either property
    ''' replaces it for both.
    ''' </summary>
    Protected setRectInfo As New Param_HitRectInfo()

    Property UsingRectIs As Param_HitRectInfo Implements IRectInfoParam.UsingRectIs
        Get
            Return setRectInfo
        End Get
        Set(value As Param_HitRectInfo)
            setRectInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Read failures are swallowed. setRectInfo keeps whatever was assigned before the error, and
    ''' its mode is forced to All so the condition accepts every rectangle.
    ''' </summary>
    Public Sub InputLoadStr(setStr As String) Implements IParam_If_Param.InputLoadStr
        Dim sr As New System.IO.StringReader(setStr)

        Try

            setRectInfo.InputLoadStr(setStr)


        Catch ex As Exception
            setRectInfo.UsingRectIs = Param_HitRectInfo.RectSelectMode.All
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Param_If_HitObj, no marker line comes before the rectangle info text.
    ''' </summary>
    Public Function OutputSaveStr() As String Implements IParam_If_Param.OutputSaveStr
        Dim ret As String = ""

        ret = setRectInfo.OutputSaveStr

        Return ret
    End Function
    ''' <summary>
    ''' Reads the hit at readCount without a Nothing check, so ReadEnable must have returned True
    ''' first. readCount advances on every call, whether the hit is filtered or not.
    ''' </summary>
    Public Overridable Function CompareValue() As String Implements IParam_If_Param.CompareValue
        Dim ret As String = EventParam.PutHitObjects(readCount).StringTag

        ' Filtering uses CompareRect, so a hit counts only if one of its examined rectangles has
        ' the chosen ID and exactly the chosen tag.
        If setRectInfo.UsingRectIs = Param_HitRectInfo.RectSelectMode.SelectRect Then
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

    Public Property RectInfo As Param_HitRectInfo
        Get
            Return setRectInfo
        End Get
        Set(value As Param_HitRectInfo)
            setRectInfo = value
        End Set
    End Property

    ''' <summary>
    ''' The lookup goes through the project's object list by ObjID and then GetRect, whose tag rule
    ''' accepts an unset tag on either side. A failure at any step gives the not-found text.
    ''' </summary>
    Public Overrides Function ToString() As String Implements IParam_If_Param.ToString
        Dim p_Rect As RectInfo = Nothing
        If setRectInfo.UsingRectIs = Param_HitRectInfo.RectSelectMode.SelectRect Then
            Dim RecExist As String = CStr(True)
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
                Return "実行時に当たり判定された配置オブジェクト：矩形がみつかりません。"
            End If
            If p_Rect IsNot Nothing Then
                Return "判定矩形：" & p_Rect.Name & "内の判定された配置オブジェクト"
            End If
            Return "（判定矩形が設定されていません）"
        End If
        Return RET_STR
    End Function

    Function DeepClone() As IParam_If_Param Implements IParam_If_Param.DeepClone
        ' The copy gets its own setRectInfo.
        Dim ret As Param_If_HitPutObj = CType(MemberwiseClone(), Param_If_HitPutObj)
        ret.setRectInfo = setRectInfo.DeepClone()
        ' readCount and EventParam are still copied as they are, so the clone continues from the
        ' same position over the same hit list.
        Return ret
    End Function
    Public Sub Reset() Implements IParam_If_Param.Reset
        readCount = 0
    End Sub

    ''' <summary>
    ''' When readCount reaches the hit count, it returns to 0 and False is returned, ending one
    ''' pass. An empty hit list ends the pass at once.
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

    Public Overridable ReadOnly Property Name As String Implements IParam_If_Param.Name
        Get
            Return PARAM_NAME
        End Get
    End Property

    ''' <summary>
    ''' Type number 15. Subclasses override it with their own number.
    ''' </summary>
    Public Overridable Property ID As Integer Implements IManageListItem.ID
        Get
            Return 15
        End Get
        Set(value As Integer)

        End Set
    End Property


    Public Overridable Function MakeInstance() As IParam_If_Param Implements IParam_If_Param.MakeInstance
        Return New Param_If_HitPutObj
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

    Public Property ObjStrTag As String Implements IParamIf_ObjInfo.ObjStrTag
        Get
            Return ""
        End Get
        Set(value As String)

        End Set
    End Property
End Class
