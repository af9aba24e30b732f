' Collects the friction vectors that collisions apply to a map object on each of its four sides,
' and turns them into the object's new speed vector. PutObjHitInfoBf holds one object's state for
' a collision pass. Initialize clears that state and snapshots the speed into firstVec.
' setFricVector then files each non-zero FricVec into the list for its side, CalculateVec averages
' each side's list into the speed, and AcceptVec writes the result back. The calls are meant to
' run in that order, and AcceptVec empties ResultVec, so it writes at most once per calculation.
Option Explicit On
Imports DxLibPackTest
''' <summary>
''' 衝突に対する摩擦ベクトル
''' </summary>
Public Class FricVec
    ''' <summary>
    ''' 摩擦の設定方向
    ''' </summary>
    Public Enum SetFricDirection
        ''' <summary>
        ''' The value decides which of the four side lists setFricVector adds to, and so which pass
        ''' of CalculateVec uses the vector.
        ''' </summary>
        Top = 0
        Bottom = 1
        Left = 2
        Right = 3
    End Enum

    ''' <summary>
    ''' 摩擦を適用するベクトル
    ''' </summary>
    Public vec As Vector

    ''' <summary>
    ''' 摩擦を受けるオブジェクト
    ''' </summary>
    Public putobj As MapPutObject

    ''' <summary>
    ''' 衝突に対するオブジェクト（自分にとって、何が摩擦を適用するのか）
    ''' </summary>
    Public pair As MapPutObject


    ''' <summary>
    ''' 設定される方向
    ''' </summary>
    Public direction As SetFricDirection


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="setvec">摩擦を適用するベクトル</param>
    ''' <param name="setpobj">摩擦を適用されるオブジェクト</param>
    ''' <param name="setpair">衝突する相手</param>
    ''' <param name="setdir">設定する方向</param>
    Public Sub New(ByVal setvec As Vector, ByVal setpobj As MapPutObject, ByVal setpair As MapPutObject, ByVal setdir As SetFricDirection)
        ' The arguments are stored as passed, with no checks, so Nothing for any of them is kept
        ' as is.
        vec = setvec
        putobj = setpobj
        pair = setpair
        direction = setdir
    End Sub

End Class


''' <summary>
''' 衝突前のデータ
''' </summary>
Public Class PutObjHitInfoBf

    ''' <summary>
    ''' Initialize sets this to Nothing, as it does beforeSpdVec_obj and beforePairSpdVec.
    ''' </summary>
    Public beforeSpdVec_chp As Vector
    ''' <summary>
    ''' 明確なフラグを含めない速度ベクトル
    ''' </summary>
    Public beforeSpdVec_obj As Vector
    ''' <summary>
    ''' 衝突相手にとっての速度ベクトル
    ''' </summary>
    Public beforePairSpdVec As Vector
    ''' <summary>
    ''' フラグから最初に作られた速度ベクトル
    ''' </summary>
    Public firstVec As Vector

    ''' <summary>
    ''' 摩擦により停止したか
    ''' </summary>
    Public flgFricStopped As Boolean = False
    ''' <summary>
    ''' Should run before each round of setFricVector calls, because the side lists only grow
    ''' otherwise and stale friction from an earlier pass would be averaged in again.
    ''' </summary>
    Public Sub Initialize(ByVal refObj As MapPutObject)
        objSpdFixedX = False
        objSpdFixedY = False
        beforeSpdVec_chp = Nothing
        beforeSpdVec_obj = Nothing
        ResultVec = New Vector
        setFricVecTopSide.Clear()
        setFricVecBottomSide.Clear()
        setFricVecLeftSide.Clear()
        setFricVecRightSide.Clear()
        ChkedVec.Clear()
        beforePairSpdVec = Nothing
        ' DeepClone gives a separate snapshot, so changes made to SpeedVector during the pass do
        ' not reach firstVec.
        firstVec = refObj.SpeedVector.DeepClone()
        flgSpdVecRefreshed = SPDVECREF_RESET
        flgFricStopped = False
        objFixedTopSide = False
        objFixedBottomSide = False
        objFixedLeftSide = False
        objFixedRightSide = False
        ModefiedPosTopSide = False
        ModefiedPosBottomSide = False
        ModefiedPosLeftSide = False
        ModefiedPosRightSide = False
    End Sub
    ''' <summary>
    ''' Initialize leaves this flag and flgChipFricCalced unchanged, so they carry over between
    ''' passes.
    ''' </summary>
    Public flg As Boolean = False
    Public flgSpdVecRefreshed As UShort = SPDVECREF_RESET
    ''' <summary>
    ''' The side codes are single bits (2, 4, 8, 16), so several can be combined with Or. The reset
    ''' value 255 has all eight low bits set, including every side bit.
    ''' </summary>
    Public Const SPDVECREF_TOP As UShort = 2
    Public Const SPDVECREF_BOTTOM As UShort = 4
    Public Const SPDVECREF_LEFT As UShort = 8
    Public Const SPDVECREF_RIGHT As UShort = 16
    Public Const SPDVECREF_RESET As UShort = 255


    ''' <summary>
    ''' 位置の修正が行われたか-上
    ''' </summary>
    Public ModefiedPosTopSide As Boolean = False
    ''' <summary>
    ''' 位置の修正が行われたか-下
    ''' </summary>
    Public ModefiedPosBottomSide As Boolean = False
    ''' <summary>
    ''' 位置の修正が行われたか-左
    ''' </summary>
    Public ModefiedPosLeftSide As Boolean = False
    ''' <summary>
    ''' 位置の修正が行われたか-右
    ''' </summary>
    Public ModefiedPosRightSide As Boolean = False

    ''' <summary>
    ''' 上面で、オブジェクト側の速度が固定されたか
    ''' </summary>
    Public objFixedTopSide As Boolean = False
    ''' <summary>
    ''' 下面で、オブジェクト側の速度が固定されたか
    ''' </summary>
    Public objFixedBottomSide As Boolean = False
    ''' <summary>
    ''' 左面で、オブジェクト側の速度が固定されたか
    ''' </summary>
    Public objFixedLeftSide As Boolean = False
    ''' <summary>
    ''' 右面で、オブジェクト側の速度が固定されたか
    ''' </summary>
    Public objFixedRightSide As Boolean = False

    ''' <summary>
    ''' オブジェクト側の、Y軸での速度ベクトルは固定されたか
    ''' </summary>
    Public objSpdFixedY As Boolean = False
    ''' <summary>
    ''' オブジェクト側の、X軸での速度ベクトルは固定されたか
    ''' </summary>
    Public objSpdFixedX As Boolean = False


    ''' <summary>
    ''' 上面に設定された摩擦ベクトル
    ''' </summary>
    Public setFricVecTopSide As List(Of FricVec) = New List(Of FricVec)()
    ''' <summary>
    ''' 下面に設定された摩擦ベクトル
    ''' </summary>
    Public setFricVecBottomSide As List(Of FricVec) = New List(Of FricVec)()
    ''' <summary>
    ''' 左面に設定された摩擦ベクトル
    ''' </summary>
    Public setFricVecLeftSide As List(Of FricVec) = New List(Of FricVec)()

    ''' <summary>
    ''' 右面に設定された摩擦ベクトル
    ''' </summary>
    Public setFricVecRightSide As List(Of FricVec) = New List(Of FricVec)()


    ''' <summary>
    ''' チェックされた摩擦ベクトル
    ''' </summary>
    Public ChkedVec As New List(Of Vector)


    ''' <summary>
    ''' 最終的な摩擦処理に寄る、オブジェクトの速度ベクトル
    ''' </summary>
    Public ResultVec As Vector

    ''' <summary>
    ''' オブジェクトの速度ベクトルを計算し終えたか
    ''' </summary>
    Public flgChipFricCalced As Boolean = False

    ''' <summary>
    ''' 摩擦ベクトルをセットする
    ''' </summary>
    ''' <param name="vec">摩擦を適用するベクトル</param>
    ''' <param name="setDirection">設定する面</param>
    ''' <returns>成功したかどうか</returns>
    Public Function setFricVector(ByVal vec As Vector, ByVal obj As MapPutObject, ByVal pair As MapPutObject, ByVal setDirection As FricVec.SetFricDirection) As Boolean
        ' A zero-length vector is not stored and gives False, so it never counts toward a side's
        ' average in CalculateVec.
        setFricVector = False
        If VectorManage.VectorLength(vec) > 0 Then
            Select Case setDirection
                Case FricVec.SetFricDirection.Top
                    setFricVecTopSide.Add(New FricVec(vec, obj, pair, setDirection))
                Case FricVec.SetFricDirection.Bottom
                    setFricVecBottomSide.Add(New FricVec(vec, obj, pair, setDirection))


                Case FricVec.SetFricDirection.Left
                    setFricVecLeftSide.Add(New FricVec(vec, obj, pair, setDirection))

                Case FricVec.SetFricDirection.Right

                    setFricVecRightSide.Add(New FricVec(vec, obj, pair, setDirection))
            End Select

            ' True is returned for any vector of positive length once the Select has run.
            setFricVector = True
        End If
    End Function


    ''' <summary>
    ''' 作用する摩擦ベクトルから、オブジェクトの速度ベクトルを計算
    ''' </summary>
    ''' <param name="myObj"></param>
    Public Sub CalculateVec(ByVal myObj As MapPutObject)
        ' Starts from the object's current speed. Each side's friction vectors are averaged rather
        ' than summed, so more contacts on one side do not multiply the push.
        ResultVec = myObj.SpeedVector

        If setFricVecTopSide.Count > 0 Then
            'チップ側の速度ベクトルを取り出す
            '衝突面相手（チップ側）
            Dim tmpVec1 As New Vector()

            ' Example: top vectors (2,0) and (4,0) are summed onto a new Vector, then divided by
            ' Count 2 to give their average. With a speed of (1,0), ResultVec becomes that average
            ' plus (1,0).
            For i As Integer = 0 To setFricVecTopSide.Count - 1
                tmpVec1 = VectorManage.VectorAdd(setFricVecTopSide(i).vec, tmpVec1)
            Next

            '摩擦ベクトル(合成)をオブジェクト側のベクトルに適用
            tmpVec1.X1 /= setFricVecTopSide.Count
            tmpVec1.Y1 /= setFricVecTopSide.Count

            ResultVec = VectorManage.VectorAdd(ResultVec, tmpVec1)

        End If

        If setFricVecBottomSide.Count > 0 Then
            'チップ側の速度ベクトルを取り出す
            '衝突面相手（チップ側）
            Dim tmpVec1 As New Vector()

            For i As Integer = 0 To setFricVecBottomSide.Count - 1
                tmpVec1 = VectorManage.VectorAdd(setFricVecBottomSide(i).vec, tmpVec1)
            Next

            '摩擦ベクトル(合成)をオブジェクト側のベクトルに適用
            tmpVec1.X1 /= setFricVecBottomSide.Count
            tmpVec1.Y1 /= setFricVecBottomSide.Count

            ResultVec = VectorManage.VectorAdd(ResultVec, tmpVec1)

        End If

        ' The check runs after the top and bottom passes only. When VectorMultiplication of the
        ' result and the original speed is negative, the X component is set to 0 before the left
        ' and right friction is added.
        If VectorManage.VectorMultiplication(ResultVec, myObj.SpeedVector) < 0 Then
            ResultVec.X1 = 0.0F
        End If

        ' Left and right use the same averaging as top and bottom, but come after the check above,
        ' so that check never clears their X contribution.
        If setFricVecLeftSide.Count > 0 Then
            'チップ側の速度ベクトルを取り出す
            '衝突面相手（チップ側）
            Dim tmpVec1 As New Vector()

            For i As Integer = 0 To setFricVecLeftSide.Count - 1
                tmpVec1 = VectorManage.VectorAdd(setFricVecLeftSide(i).vec, tmpVec1)
            Next

            '摩擦ベクトル(合成)をオブジェクト側のベクトルに適用
            tmpVec1.X1 /= setFricVecLeftSide.Count
            tmpVec1.Y1 /= setFricVecLeftSide.Count

            ResultVec = VectorManage.VectorAdd(ResultVec, tmpVec1)
        End If

        If setFricVecRightSide.Count > 0 Then
            'チップ側の速度ベクトルを取り出す
            '衝突面相手（チップ側）
            Dim tmpVec1 As New Vector()

            For i As Integer = 0 To setFricVecRightSide.Count - 1
                tmpVec1 = VectorManage.VectorAdd(setFricVecRightSide(i).vec, tmpVec1)
            Next

            '摩擦ベクトル(合成)をオブジェクト側のベクトルに適用
            tmpVec1.X1 /= setFricVecRightSide.Count
            tmpVec1.Y1 /= setFricVecRightSide.Count

            ResultVec = VectorManage.VectorAdd(ResultVec, tmpVec1)
        End If

    End Sub

    ''' <summary>
    ''' 各計算を行う前に、基本的な禁止処理
    ''' </summary>
    Public Sub ChkVec()

    End Sub


    ''' <summary>
    ''' 最終的に求まったベクトルをオブジェクトに適用
    ''' </summary>
    ''' <param name="putobj"></param>
    Public Sub AcceptVec(ByVal putobj As MapPutObject)
        ' When ResultVec is Nothing, the speed is left as it was. Clearing ResultVec afterwards
        ' means a repeat call changes nothing until CalculateVec or Initialize sets it again.
        If ResultVec IsNot Nothing Then
            putobj.SpeedVector = ResultVec
        End If
        ResultVec = Nothing
    End Sub
End Class
