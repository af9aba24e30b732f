Imports System
''' <summary>
''' ベクトル演算
''' </summary>
''' <remarks></remarks>
Public Class VectorManage
    Enum Direction
        Front = 0
        Back = 1

    End Enum
    ''' <summary>
    ''' Returns a unit vector at right angles to Vec1. Front points along (Y1, -X1) and Back the
    ''' opposite way. Example: Front for (1,1) is about (0.707, -0.707).
    ''' </summary>
    Public Shared Function RectangularVector(ByVal Vec1 As Vector, ByVal setDirection As Direction) As Vector
        Dim Base As Double
        Dim Mul As Double
        Dim Center As Double
        Dim newX As Double
        Dim newY As Double
        Dim ans As Vector

        ' An X1 within 0.001 of zero is treated as lying on the Y axis, which avoids dividing by
        ' almost nothing. A Y1 of zero or less, including the zero vector, yields (-1, 0).
        If Vec1.X1 > -0.001 And Vec1.X1 < 0.001 Then
            'X軸と並行なら
            If Vec1.Y1 > 0 Then
                ans = New Vector(1, 0)

            Else
                ans = New Vector(-1, 0)

            End If

        Else
            'X軸と並行でなければ
            Base = CDbl(Vec1.Y1 / Vec1.X1)
            Mul = 0.0#
            Center = Base
            newX = Center
            newY = -1.0#
            If Vec1.X1 < 0 Then
                newX = -newX
                newY = -newY
            End If
            ans = New Vector(newX, newY)

        End If

        '正規化
        ans = VectorNormalize(ans)

        '再度正規化を行う事で
        '誤差を減らす
        ans = VectorNormalize(ans)
        If setDirection = VectorManage.Direction.Back Then
            ans.X1 = -ans.X1
            ans.Y1 = -ans.Y1

        End If
        Return ans

    End Function
    ''' <summary>
    ''' ベクトルの角度を求める
    ''' </summary>
    ''' <param name="vec1"></param>
    ''' <param name="vec2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function VectorAngle(ByVal vec1 As Vector, ByVal vec2 As Vector) As Double
        '-----------------------------------
        '各ベクトルの長さを求め
        'かけ算
        '-----------------------------------
        Dim vec1Length As Double = VectorLength(vec1)
        ' Returns the angle in radians. The dot product and the length product are floored to
        ' hundredths first. For example, (3,0) and (0,4) give 0 and 1200, so Acos(0) is about
        ' 1.571.
        Dim vec2Length As Double = VectorLength(vec2)
        Dim KakeLen As Double = CDbl(vec1Length * vec2Length)

        Dim Kake As Double
        Dim arcCos As Double
        '各ベクトルの内積を求める
        Kake = VectorMultiplication(vec1, vec2)

        '--------------------------
        '値を丸める
        '--------------------------
        Dim numKake As Double
        Dim numKakeLen As Double
        Dim keta As Double
        keta = 100.0#
        numKake = CDbl(Math.Floor(Kake * keta))
        numKakeLen = CDbl(Math.Floor(KakeLen * keta))
        '--------------------------
        If numKakeLen = 0.0# Then
            ' Returning Nothing from a Double function yields 0, so a zero-length vector reports
            ' an angle of 0.
            Return Nothing

        End If
        '-------------------------

        If numKake - 3 < numKakeLen And _
            numKakeLen < numKake + 3 Then
            ' When the dot product is within 3 hundredths of the length product, the result is
            ' forced to 0, and to pi when it is within 3 hundredths of its negative. This keeps
            ' Acos away from ratios just past 1 or -1 after rounding.
            Return 0.0#
        End If
        If -numKake - 3 < numKakeLen And _
            numKakeLen < -numKake + 3 Then
            Return Math.PI
        End If

        Try
            arcCos = CDbl(Math.Acos(numKake / numKakeLen))
        Catch
            Return 0.0#
        End Try
        '--------------------------
        Return arcCos

    End Function
    ''' <summary>
    ''' ベクトル内積を求める
    ''' </summary>
    ''' <param name="vec1"></param>
    ''' <param name="vec2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function VectorMultiplication(ByVal vec1 As Vector, ByVal vec2 As Vector) As Double
        Dim Kake As Double '掛け算用
        Kake = vec1.X1 * vec2.X1 + vec1.Y1 * vec2.Y1
        Return Kake

    End Function
    ''' <summary>
    ''' ベクトルのスカラー倍を求める
    ''' </summary>
    ''' <param name="Vec1">ベクトル</param>
    ''' <param name="Value">倍率</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function VectorScalarMultiplication(ByVal Vec1 As Vector, ByVal Value As Double) As Vector
        Dim ans As New Vector(0, 0)
        ans.X1 = CDbl(Vec1.X1 * Value)
        ans.Y1 = CDbl(Vec1.Y1 * Value)
        Return ans
    End Function
    ''' <summary>
    ''' ベクトルの足算を行う
    ''' </summary>
    ''' <param name="Vec1">足算を行うベクトル</param>
    ''' <param name="Vec2">足算を行うベクトル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function VectorAdd(ByVal Vec1 As Vector, ByVal Vec2 As Vector) As Vector
        Dim newX1 As Double = CDbl(Vec2.X1 + Vec1.X1)
        Dim newY1 As Double = CDbl(Vec2.Y1 + Vec1.Y1)
        Dim ans As New Vector(newX1, newY1)
        Return ans
    End Function

    ''' <summary>
    ''' ベクトルの方向を逆にする
    ''' </summary>
    ''' <param name="Vec1"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function VectorReverse(ByVal Vec1 As Vector) As Vector
        Dim ans As New Vector(-Vec1.X1, -Vec1.Y1)

        Return ans

    End Function
    ''' <summary>
    ''' ベクトルの引き算を行う
    ''' </summary>
    ''' <param name="Vec1">引くベクトル</param>
    ''' <param name="Vec2">引かれるベクトル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function VectorSubtraction(ByVal Vec1 As Vector, ByVal Vec2 As Vector) As Vector
        ' The result is Vec2 minus Vec1: Vec1 (1,2) and Vec2 (5,3) give (4,1).
        Dim newX1 As Double = CDbl(Vec2.X1 - Vec1.X1)
        Dim newY1 As Double = CDbl(Vec2.Y1 - Vec1.Y1)
        Dim ans As New Vector(newX1, newY1)
        Return ans
    End Function
    ''' <summary>
    ''' ベクトルの正規化を行う
    ''' </summary>
    ''' <param name="Vec">正規化されるベクトル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function VectorNormalize(ByVal Vec As Vector) As Vector
        Dim nX, nY As Double
        Dim Len As Double
        Dim ans As Vector

        Len = VectorLength(Vec)
        ' Axis-aligned input gets exact ±1 components. (0,0) falls into the first branch and
        ' returns (0,1).
        If Vec.X1 = 0 Then
            If Vec.Y1 < 0 Then
                nY = -1

            Else
                nY = 1

            End If
            nX = 0

        ElseIf Vec.Y1 = 0 Then
            If Vec.X1 < 0 Then
                nX = -1
            Else
                nX = 1
            End If
            nY = 0
        Else
            nX = Vec.X1 / Len
            nY = Vec.Y1 / Len

        End If
        ans = New Vector(nX, nY)

        Return ans

    End Function
    ''' <summary>
    ''' ベクトルのスケーリングを行う
    ''' </summary>
    ''' <param name="Vec">スケーリングするベクトル</param>
    ''' <param name="Scale">スケール倍率</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function VectorScaling(ByVal Vec As Vector, ByVal Scale As Double) As Vector
        ' Passes through Single, so results keep only about seven significant digits, unlike
        ' VectorScalarMultiplication.
        Dim nX As Single
        Dim nY As Single
        nX = CSng(Vec.X1 * Scale)
        nY = CSng(Vec.Y1 * Scale)
        Dim ans As New Vector(nX, nY)
        Return ans
    End Function
    ''' <summary>
    ''' ベクトルの長さを求める
    ''' </summary>
    ''' <param name="Vec">長さを求めるベクトル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function VectorLength(ByVal Vec As Vector) As Double
        Dim Ans As Double
        Ans = CDbl(Math.Pow(Math.Pow(Vec.X1, 2) + Math.Pow(Vec.Y1, 2), 0.5))
        Return Ans
    End Function

End Class
