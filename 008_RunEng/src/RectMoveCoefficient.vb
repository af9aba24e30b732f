' Holds movement coefficients for the four sides of a rectangle: kinetic friction, static friction
' and repulsion, each for top, bottom, left and right, plus a lift-mode flag. Values persist as
' plain text, one per line. OutputSaveStr writes thirteen lines, and InputLoadStr reads them back
' in the same order, tolerating a malformed lift line or static block. Clone makes a
' field-for-field copy, which is independent because every field is a Double or Boolean. Dispose
' releases nothing and only records that it ran.
Imports System.IO

<Serializable()> _
Public Class RectMoveCoefficient
    Implements ICloneable, IDisposable
    ''' <summary>
    ''' Defaults: kinetic friction 0.01 on every side, static friction and repulsion 0, and lift
    ''' mode off.
    ''' </summary>
    Const DEFAULT_FRIC As Double = 0.01
    Const DEFAULT_REPL As Double = 0
    Const DEFAULT_STAT As Double = 0
    Private lTopFricVal As Double = DEFAULT_FRIC, lBottomFricVal As Double = DEFAULT_FRIC
    Private lLeftFricVal As Double = DEFAULT_FRIC, lRightFricVal As Double = DEFAULT_FRIC
    Private lStaticTopFricVal As Double = DEFAULT_STAT, lStaticBottomFricVal As Double = DEFAULT_STAT
    Private lStaticLeftFricVal As Double = DEFAULT_STAT, lStaticRightFricVal As Double = DEFAULT_STAT
    Private lTopRepulsionVal As Double = DEFAULT_REPL, lBottomRepulsionVal As Double = DEFAULT_REPL
    Private lLeftRepulsionVal As Double = DEFAULT_REPL, lRightRepulsionVal As Double = DEFAULT_REPL
    Private lLiftMode As Boolean = False

    Public Property LiftMode() As Boolean
        Get
            Return lLiftMode
        End Get
        Set(value As Boolean)
            lLiftMode = value
        End Set
    End Property

    Public Property StaticRightFricValue() As Double
        Get
            Return lStaticRightFricVal
        End Get
        Set(ByVal value As Double)
            lStaticRightFricVal = value
        End Set
    End Property

    Public Property StaticLeftFricValue() As Double
        Get
            Return lStaticLeftFricVal
        End Get
        Set(ByVal value As Double)
            lStaticLeftFricVal = value
        End Set
    End Property

    Public Property StaticBottomFricValue() As Double
        Get
            Return lStaticBottomFricVal
        End Get
        Set(ByVal value As Double)
            lStaticBottomFricVal = value
        End Set
    End Property

    Public Property StaticTopFricValue() As Double
        Get
            Return lStaticTopFricVal
        End Get
        Set(ByVal value As Double)
            lStaticTopFricVal = value
        End Set
    End Property

    Public Property TopFrictionValue() As Double
        Get
            Return lTopFricVal
        End Get
        Set(ByVal value As Double)
            lTopFricVal = value
        End Set
    End Property
    Public Property BottomFrictionValue() As Double
        Get
            Return lBottomFricVal
        End Get
        Set(ByVal value As Double)
            lBottomFricVal = value
        End Set
    End Property
    Public Property LeftFrictionValue() As Double
        Get
            Return lLeftFricVal
        End Get
        Set(ByVal value As Double)
            lLeftFricVal = value
        End Set
    End Property
    Public Property RightFrictionValue() As Double
        Get
            Return lRightFricVal
        End Get
        Set(ByVal value As Double)
            lRightFricVal = value
        End Set
    End Property

    Public Property TopRepulsionValue() As Double
        Get
            Return lTopRepulsionVal
        End Get
        Set(ByVal value As Double)
            lTopRepulsionVal = value
        End Set
    End Property
    Public Property BottomRepulsionValue() As Double
        Get
            Return lBottomRepulsionVal
        End Get
        Set(ByVal value As Double)
            lBottomRepulsionVal = value
        End Set
    End Property
    Public Property LeftRepulsionValue() As Double
        Get
            Return lLeftRepulsionVal
        End Get
        Set(ByVal value As Double)
            lLeftRepulsionVal = value
        End Set
    End Property
    Public Property RightRepulsionValue() As Double
        Get
            Return lRightRepulsionVal
        End Get
        Set(ByVal value As Double)
            lRightRepulsionVal = value
        End Set
    End Property
    ''' <summary>
    ''' Expects the layout OutputSaveStr produces: four friction lines, four repulsion lines, the
    ''' lift line, then four static lines. The first eight lines must convert with CDbl, or the
    ''' exception leaves the object partly updated. Both directions convert numbers with the current
    ''' culture, so text should be loaded under the culture it was saved with.
    ''' </summary>
    Public Sub InputLoadStr(ByRef setStr As String)
        Dim lineTemp As String
        Dim lReader As New StringReader(setStr)

        lTopFricVal = CDbl(lReader.ReadLine)
        lBottomFricVal = CDbl(lReader.ReadLine)
        lLeftFricVal = CDbl(lReader.ReadLine)
        lRightFricVal = CDbl(lReader.ReadLine)
        lTopRepulsionVal = CDbl(lReader.ReadLine)
        lBottomRepulsionVal = CDbl(lReader.ReadLine)
        lLeftRepulsionVal = CDbl(lReader.ReadLine)
        lRightRepulsionVal = CDbl(lReader.ReadLine)
        lineTemp = lReader.ReadLine

        ' Anything other than exactly True or False leaves the lift mode unchanged, but the line
        ' is still consumed, so the static values are always read from the tenth line on.
        If lineTemp = "True" Or lineTemp = "False" Then
            lLiftMode = CBool(lineTemp)
        End If
        ' If any static line fails to convert, all four static values fall back to 0, including
        ' ones already read.
        Try
            lStaticTopFricVal = CDbl(lReader.ReadLine)
            lStaticBottomFricVal = CDbl(lReader.ReadLine)
            lStaticLeftFricVal = CDbl(lReader.ReadLine)
            lStaticRightFricVal = CDbl(lReader.ReadLine)
        Catch ex As Exception
            lStaticTopFricVal = 0
            lStaticBottomFricVal = 0
            lStaticLeftFricVal = 0
            lStaticRightFricVal = 0
        End Try

    End Sub
    ''' <summary>
    ''' Produces thirteen CRLF-separated lines with no trailing break; the Boolean is written as
    ''' True or False, the exact words InputLoadStr accepts.
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim setStr As String = ""

        setStr &= lTopFricVal & vbCrLf & lBottomFricVal & vbCrLf & lLeftFricVal & vbCrLf & lRightFricVal & vbCrLf
        setStr &= lTopRepulsionVal & vbCrLf & lBottomRepulsionVal & vbCrLf & lLeftRepulsionVal & vbCrLf & lRightRepulsionVal & vbCrLf
        setStr &= lLiftMode & vbCrLf
        setStr &= lStaticTopFricVal & vbCrLf & lStaticBottomFricVal & vbCrLf & lStaticLeftFricVal & vbCrLf & lStaticRightFricVal
        Return setStr
    End Function
#Region " IDisposable Support "
    ' 重複する呼び出しを検出するには
    Private disposedValue As Boolean
    ''' <summary>
    ''' Shallow MemberwiseClone. Since all fields are values, changing the copy never affects the
    ''' original; the copy also carries the disposed flag.
    ''' </summary>
    Public Function Clone() As RectMoveCoefficient
        Return CType(bClone(), RectMoveCoefficient)
    End Function
    Private Function bClone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone
    End Function

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' No resources are held, so the call only marks the object as disposed, and repeated calls
        ' change nothing.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic により追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
