''' <summary>
''' An integer parameter whose value is a fresh random draw, inclusive of both limits. IntValue and
''' CompareValue each call DrawValue, so two reads in one evaluation can differ, and the IntValue
''' setter is ignored. The limits are saved as two lines, High first and Low second, and loaded in
''' that same order.
''' </summary>
<Serializable()> Public Class Param_If_RandomVal
    Inherits Param_If_Int

    ''ID:8

    ''' <summary>
    ''' 固定表示文字(リストへ)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PARAM_NAME As String = "ランダムな整数値"
    Public Const RET_STR As String = "乱数"

    ''' <summary>
    ''' The two limits may be stored in either order, because DrawValue sorts them before drawing.
    ''' </summary>
    Protected lHigh As Integer
    Protected lLow As Integer

    Public Overrides Function ToString() As String
        ToString = "乱数(最小値：" & lLow & "  最大値：" & lHigh & ")"
    End Function

    Public Overrides Function DeepClone() As IParam_If_Param
        Return DirectCast(Me.MemberwiseClone, IParam_If_Param)
    End Function
    Public Overrides Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New System.IO.StringReader(setStr)

        ' The lines are read High first, matching OutputSaveStr. A missing line or non-numeric
        ' text throws while converting.
        lHigh = sr.ReadLine
        lLow = sr.ReadLine
    End Sub
    Public Overrides Function OutputSaveStr() As String
        OutputSaveStr = ""

        OutputSaveStr &= lHigh & vbCrLf
        OutputSaveStr &= lLow
    End Function

    Public Property Low() As Integer
        Get
            Return lLow
        End Get
        Set(ByVal value As Integer)
            lLow = value
        End Set
    End Property
    Public Property High() As Integer
        Get
            Return lHigh
        End Get
        Set(ByVal value As Integer)
            lHigh = value
        End Set
    End Property

    ''' <summary>
    ''' Reading draws a new number each time. The setter discards the value, so lCompVal is not used
    ''' by this type.
    ''' </summary>
    Public Overrides Property IntValue() As Integer
        Get
            Return DrawValue()
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property
    Public Overrides Function CompareValue() As String
        Return DrawValue()
    End Function

    ''' <summary>
    ''' The bounds are sorted first, so Low 3 and High 1 behave like 1 to 3. The width hi - lo + 1
    ''' is computed as a Long, so the full Integer range does not overflow. NextDouble is below 1,
    ''' so hi is the largest possible result. With lo 1, hi 3 and a draw of 0.5, the result is 1 +
    ''' Floor(1.5) = 2.
    ''' </summary>
    Private Function DrawValue() As Integer
        Dim lo As Integer = Math.Min(lLow, lHigh)
        Dim hi As Integer = Math.Max(lLow, lHigh)
        Return CInt(lo + Math.Floor(Projects.RndVal.NextDouble() * (CLng(hi) - lo + 1)))
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return PARAM_NAME
        End Get
    End Property

    Public Overrides Property ID() As Integer
        Get
            ' The ID is fixed at 8.
            Return 8
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Public Overrides Function MakeInstance() As IParam_If_Param
        Return New Param_If_RandomVal
    End Function
End Class
