''' <summary>
''' A serializable two-dimensional point or direction with Double coordinates. Assigning X1 or Y1
''' raises ChangeValue with the old and new pairs before the field changes, even when the value is
''' the same; the constructors set the fields without raising it. The = operator is False and
''' &lt;&gt; is True whenever either side is Nothing, so two Nothing vectors count as unequal. Unary
''' minus returns a new negated vector. DeepClone copies through bClone, ICloneable.Clone returns a
''' shallow MemberwiseClone, and Dispose only marks the instance as disposed.
''' </summary>
<Serializable()> _
Public Class Vector
    Implements ICloneable
    Implements IDisposable
    Private lX1 As Double '座標
    Private lY1 As Double '座標
    Public Overrides Function ToString() As String
        Dim ansStr As String
        Dim getString1 As String = (X1).ToString
        Dim getString2 As String = ","
        Dim getString3 As String = (Y1).ToString
        ansStr = getString1 + getString2 + getString3

        Return ansStr


    End Function

    Public Sub New(ByVal setX1 As Double, ByVal setY1 As Double)
        lX1 = setX1
        lY1 = setY1

    End Sub

    ''' <summary>
    ''' 零ベクトル(0,0)を作ります。
    ''' </summary>
    Public Sub New()
        Me.New(0, 0)
    End Sub

    Public Overloads Shared Operator =(ByVal vec1 As Vector, ByVal vec2 As Vector) As Boolean
        If vec1 Is Nothing Then
            Return False

        ElseIf vec2 Is Nothing Then
            Return False

        ElseIf vec1.X1 = vec2.X1 And vec1.Y1 = vec2.Y1 Then
            Return True

        Else
            Return False

        End If

    End Operator
    Public Overloads Shared Operator <>(ByVal vec1 As Vector, ByVal vec2 As Vector) As Boolean
        If vec1 Is Nothing Then
            Return True

        ElseIf vec2 Is Nothing Then
            Return True

        ElseIf vec1.X1 <> vec2.X1 Or vec1.Y1 <> vec2.Y1 Then
            Return True

        Else
            Return False

        End If

    End Operator
    ''' <summary>
    ''' 座標を逆に
    ''' </summary>
    ''' <param name="vec"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator -(ByVal vec As Vector) As Vector
        Return New Vector(-vec.X1, -vec.Y1)


    End Operator

    Public Function DeepClone() As Vector
        Return bClone(Me)
    End Function

    Private disposedValue As Boolean

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function


    ''' <summary>
    ''' 購読者は複製(DeepClone)には引き継がれません。購読側がシリアル化できない型でも複製できます。
    ''' </summary>
    <NonSerialized()> Public Event ChangeValue(ByVal sender As Object, ByVal e As vecChangeValueEventArgs)

    Public Property X1 As Double
        Get
            Return lX1
        End Get
        Set(ByVal value As Double)
            RaiseEvent ChangeValue(Me, New vecChangeValueEventArgs(lX1, lY1, value, lY1))
            lX1 = value

        End Set

    End Property
    Public Property Y1 As Double
        Get
            Return lY1
        End Get
        Set(ByVal value As Double)
            RaiseEvent ChangeValue(Me, New vecChangeValueEventArgs(lX1, lY1, lX1, value))
            lY1 = value

        End Set

    End Property
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' ディスポーザブル オブジェクトの状態を解放します (マネージ オブジェクト)。
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' このコードは Visual Basic が正しく実装できるように追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
