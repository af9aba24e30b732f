''' <summary>
''' 整数値パラメータ(参照)
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class Param_If_Key
    Inherits Param_If_Int

    ''ID:4

    ''' <summary>
    ''' 固定表示文字(リストへ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PARAM_NAME As String = "押下キー情報"
    Public Const RET_STR As String = "押されたキー："

    Public Overrides Function ToString() As String
        ' lCompVal is used as the index into Projects.StageKey, so the display shows that key's
        ' name instead of the stored number.
        Return RET_STR & Projects.StageKey(lCompVal).Name
    End Function

    Public Overrides Property ID() As Integer
        Get
            ' The ID is fixed at 4.
            Return 4
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Overrides Function MakeInstance() As IParam_If_Param
        Return New Param_If_Key
    End Function

End Class
