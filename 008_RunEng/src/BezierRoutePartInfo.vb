' Holds the numbers for one part of a Bezier route and maps a distance travelled along the route
' to the curve parameter for that part. SetParam or InputLoadStr fills all six fields.
' OutputSaveStr writes them back as one comma-separated line in the same order, and GetTt does the
' mapping.
Option Explicit On
Option Strict On


Public Class BezierRoutePartInfo
    Implements ICloneable
    Private lVelocity As Double
    Private lPartLength As Double
    Private lStartLength As Double
    Private lConstA As Double 'tn-tn-1を関数化したもの
    Private tn_0 As Double 'tn-1
    Private tn As Double 'tn
    Public Sub New()
    End Sub

#Region "FileLoadSave"
    ''' <summary>
    ''' Reads the six values by index 0 to 5, in the order OutputSaveStr writes them. CDbl and
    ''' StringBuilder.Append both follow the current culture.
    ''' </summary>
    Public Sub InputLoadStr(ByVal setCmd As String)
        Dim lcount As Integer
        Dim cmdResult As String() = LoadCommaCmd.InputLoadStr(setCmd, 5, lcount)
        Me.lVelocity = CDbl(cmdResult(0))
        Me.lPartLength = CDbl(cmdResult(1))
        Me.lStartLength = CDbl(cmdResult(2))
        Me.lConstA = CDbl(cmdResult(3))
        Me.tn_0 = CDbl(cmdResult(4))
        Me.tn = CDbl(cmdResult(5))
    End Sub

    Public Function OutputSaveStr() As String
        Dim sb As New System.Text.StringBuilder
        sb.Append(Me.lVelocity)
        sb.Append(","c)
        sb.Append(Me.lPartLength)
        sb.Append(","c)
        sb.Append(Me.lStartLength)
        sb.Append(","c)
        sb.Append(Me.lConstA)
        sb.Append(","c)
        sb.Append(Me.tn_0)
        sb.Append(","c)
        sb.Append(Me.tn)

        Return sb.ToString
    End Function
#End Region

#Region "プロパティ"
    ReadOnly Property TargetVelocity() As Double
        Get
            Return lVelocity
        End Get
    End Property

    ReadOnly Property PartLength() As Double
        Get
            Return lPartLength
        End Get
    End Property

    ReadOnly Property ConstA() As Double
        Get
            Return lConstA
        End Get
    End Property

    ReadOnly Property tn_first() As Double
        Get
            Return tn_0
        End Get
    End Property

    ReadOnly Property tn_last() As Double
        Get
            Return tn
        End Get
    End Property
#End Region

    Public Sub SetParam(ByVal setVelocity As Double, ByVal setPartLength As Double, ByVal setStartLength As Double, ByVal setConstA As Double, ByVal settn_first As Double, ByVal settn_last As Double)
        Me.lVelocity = setVelocity
        Me.lPartLength = setPartLength
        Me.lStartLength = setStartLength
        Me.lConstA = setConstA
        Me.tn_0 = settn_first
        Me.tn = settn_last
    End Sub

    ''' <summary>
    ''' The result is linear in distance and equals tn_first at the start length. For ConstA 0.01,
    ''' start length 100 and tn_first 0.2, a length of 150 gives 0.01 * 50 + 0.2 = 0.7.
    ''' </summary>
    Public Function GetTt(ByVal LengthNow As Double) As Double
        Return lConstA * (LengthNow - lStartLength) + tn_0
    End Function

    ''' <summary>
    ''' Every field is a Double, so the member copy shares nothing with the original. The ICloneable
    ''' version below returns the same kind of copy typed as Object.
    ''' </summary>
    Public Function [Clone]() As BezierRoutePartInfo
        Return CType(Me.MemberwiseClone(), BezierRoutePartInfo)
    End Function
    Private Function [Clone2]() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
End Class
