' Variant of the placed-object hit parameter that yields each hit's kind tag instead of its string
' tag. It reuses the base class's cursor, rectangle filter and saved text.
Option Strict On
Option Explicit On

Public Class Param_If_HitPutObjKindTag
    Inherits Param_If_HitPutObj


    Public Const PARAM_NAME As String = "あたり判定配置オブジェクトの識別タグ"

    ''' <summary>
    ''' A hit outside the chosen rectangle yields an empty string here, not "-1" as in the base
    ''' class.
    ''' </summary>
    Public Overrides Function CompareValue() As String
        Dim ret As String = EventParam.PutHitObjects(readCount). _
                                       ObjectInformation.KindTag

        If setRectInfo.UsingRectIs = Param_HitRectInfo.RectSelectMode.SelectRect Then
            'この場合ヒットした配置オブジェクトの内指定判定矩形内に入っている物のみを返す。
            Dim setF As Boolean = False
            For Each p_rect In EventParam.PutHitObjects(readCount).HitExamJudgeRectList
                If setRectInfo.CompareRect(p_rect) = True Then
                    setF = True
                    Exit For
                End If
            Next
            If setF = False Then
                ret = ""
            End If
        End If

        readCount += 1
        Return ret
    End Function

    Public Overrides Function MakeInstance() As IParam_If_Param
        Return New Param_If_HitPutObjKindTag()
    End Function

    Public Overrides Property ID As Integer
        Get
            Return 17
        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Const PARAM_NAME_M As String = "あたり判定配置オブジェクトの識別タグ"


    ''' <summary>
    ''' PARAM_NAME here resolves to this class's constant, which hides the base class's constant of
    ''' the same name.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return PARAM_NAME
        End Get
    End Property
End Class
