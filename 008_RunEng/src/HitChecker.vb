' Models collision lines as finite segments and keeps a spatial grid of them for lookups near the
' camera. Every change to a HitLine end point goes through GenerateFunctionParam, which refreshes
' the slope-intercept and general-form coefficients and the padded bounding box. HitCheck,
' getCrossPoint, getDistance_point and the normal-arrow drawing all read those values. HitCheck
' intersects the segment's infinite line with a rectangle's two diagonals to report whether the
' line crosses the rectangle's upper or lower half. HitLineList owns the lines, builds the cell
' grid on the first getLinesAtCameraPos call, and reads and writes the lines as marker-delimited
' text blocks; the small classes at the end keep de-duplicated placement records and paired map
' objects.
Partial Public Class HitLine
    Implements IManageListItem, ICloneable
    '計算は以下のサイトに因る
    '平面上の直線の方程式：（直線をy=ax+bに求める公式）http://keisan.casio.jp/exec/system/1343200185

    Private lID As Integer
    Private lName As String

    Private lStartPosX As Integer
    Private lStartPosY As Integer
    Private lEndPosX As Integer
    Private lEndPosY As Integer


    ''' <summary>
    ''' Slope a and intercept b of y = ax + b; for a vertical segment a is positive infinity and b
    ''' is 0.
    ''' </summary>
    Private lparamA As Double
    Private lparamB As Double
    ''' <summary>
    ''' U, V and W are the coefficients of Ux + Vy + W = 0 that getDistance_point and
    ''' getNormalVector read; they match the end points only after GenerateFunctionParam has run for
    ''' them.
    ''' </summary>
    Private lparamU As Double
    Private lparamV As Double
    Private lparamW As Double

    ''' <summary>
    ''' Line is the segment itself, LineX1/LineY1 and LineX2/LineY2 are the cross marks at the start
    ''' and end points, and LineNorm with LineNormP1/LineNormP2 form the normal arrow;
    ''' MakeLineObject refills all of them on every Render.
    ''' </summary>
    Private Line As DxLib.DxVector.CHIP
    Private flgDrawLineInitialize As Boolean = True
    Private lMarkColor As Integer = Color.Red.ToArgb
    Private LineX1 As DxLib.DxVector.CHIP
    Private LineY1 As DxLib.DxVector.CHIP
    Private lMarkColor1 As Integer = Color.Red.ToArgb
    Private LineX2 As DxLib.DxVector.CHIP
    Private LineY2 As DxLib.DxVector.CHIP
    Private lMarkColor2 As Integer = Color.Red.ToArgb
    Private LineNorm As DxLib.DxVector.CHIP
    Private lMarkColornorm As Integer = Color.Blue.ToArgb
    Private LineNormP1 As DxLib.DxVector.CHIP
    Private LineNormP2 As DxLib.DxVector.CHIP
    Private lMarkColornormP As Integer = Color.Blue.ToArgb
    ''' <summary>
    ''' True when both end points share an X, which makes getCrossPoint take the x = start X branch
    ''' and getNormalVector use (-1, 0).
    ''' </summary>
    Private flgAinfinite As Boolean = False
    Private lSelectedMarkColor As Integer = Color.Lime.ToArgb
    Private lIsSelected As Boolean = False
    Private Const MARKSIZE_NORM_LEN As Integer = 12
    Private Const MARKSIZE_LEN As Integer = 8
    Private Const MARKSIZE_LINEW As Integer = 1

    ''' <summary>
    ''' Serialized after the line's own comma record, so InputLoadStr and OutputSaveStr read and
    ''' write it as the trailing text of each line's block.
    ''' </summary>
    Private lMoveCoefficient As New RectMoveCoefficient

    Public ReadOnly Property LineRect As Rectangle
        Get
            Return lRectLine
        End Get
    End Property

    ''' <summary>
    ''' End-point bounding box inflated by MARKSIZE_LEN on each side; it is recomputed only inside
    ''' GenerateFunctionParam.
    ''' </summary>
    Private lRectLine As Rectangle

    Public Const FACEDIR_DEFAULT As dirInfo = dirInfo.Up
    ''' <summary>
    ''' Chooses which side of the line the normal arrow drawn by MakeLineObject points to; it does
    ''' not affect HitCheck.
    ''' </summary>
    Private lFaceDirection As dirInfo = dirInfo.Up
    Public Enum dirInfo
        Up
        Dn
    End Enum

    ''' <summary>
    ''' Upside and Downside tell whether the crossing point lies above or below the rectangle's
    ''' center in screen coordinates; Null means no crossing within the padded rectangle.
    ''' </summary>
    Public Enum HitCheckResult
        Upside
        Downside
        Null
    End Enum

    Public Property FaceDirection As dirInfo
        Get
            Return lFaceDirection
        End Get
        Set(value As dirInfo)
            lFaceDirection = value
        End Set
    End Property

    Public Property IsSelected As Boolean
        Get
            Return lIsSelected
        End Get
        Set(value As Boolean)
            lIsSelected = value
        End Set
    End Property

    Public ReadOnly Property PointRectangle2 As Rectangle
        Get
            ' A 16 by 16 square centered on the end point; for example an end point of (100, 50)
            ' gives X 92 and Y 42.
            Dim rett As New Rectangle
            With rett
                .X = lEndPosX - 8
                .Y = lEndPosY - 8
                .Width = 16
                .Height = 16
            End With
            Return rett
        End Get
    End Property
    Public ReadOnly Property PointRectangle1 As Rectangle
        Get
            Dim rett As New Rectangle
            With rett
                .X = lStartPosX - 8
                .Y = lStartPosY - 8
                .Width = 16
                .Height = 16
            End With
            Return rett
        End Get
    End Property

    Public Property MoveCoefficient As RectMoveCoefficient
        Get
            Return lMoveCoefficient
        End Get
        Set(value As RectMoveCoefficient)
            lMoveCoefficient = value
        End Set
    End Property

    ''' <summary>
    ''' Each coordinate setter recomputes the coefficients at once, so changing both X and Y this
    ''' way runs GenerateFunctionParam twice; the Set...Position methods below assign first and
    ''' recompute once.
    ''' </summary>
    Public Property StartPosX As Integer
        Get
            Return lStartPosX
        End Get
        Set(value As Integer)
            lStartPosX = value
            GenerateFunctionParam()
        End Set
    End Property
    Public Property StartPosY As Integer
        Get
            Return lStartPosY
        End Get
        Set(value As Integer)
            lStartPosY = value
            GenerateFunctionParam()
        End Set
    End Property
    Public Property EndPosX As Integer
        Get
            Return lEndPosX
        End Get
        Set(value As Integer)
            lEndPosX = value
            GenerateFunctionParam()
        End Set
    End Property
    Public Property EndPosY As Integer
        Get
            Return lEndPosY
        End Get
        Set(value As Integer)
            lEndPosY = value
            GenerateFunctionParam()
        End Set
    End Property
    Public ReadOnly Property paramA As Double
        Get
            Return lparamA
        End Get
    End Property
    Public ReadOnly Property paramB As Double
        Get
            Return lparamB
        End Get
    End Property
    Public ReadOnly Property paramU As Double
        Get
            Return lparamU
        End Get
    End Property
    Public ReadOnly Property paramV As Double
        Get
            Return lparamV
        End Get
    End Property
    Public ReadOnly Property paramW As Double
        Get
            Return lparamW
        End Get
    End Property


    ''' <summary>
    ''' 端点から直線の係数を求め直します。y = ax + b の傾き a と切片 b、それを移項した
    ''' ax - y + b = 0 の U(=a), V(=-1), W(=b)、および直線を囲む矩形 LineRect を設定します。
    ''' 法線 (U, V) は常に画面の上向きになります。
    ''' 垂直な直線(始点と終点のXが同じ)は傾きが無限大となるため flgAinfinite を立て、
    ''' x - 始点X = 0 として U=1, V=0, W=-始点X を設定します。
    ''' LineRect は端点の外接矩形を端点マークの大きさ(MARKSIZE_LEN)だけ広げたもので、
    ''' 水平な直線でも高さを持ちます。
    ''' </summary>
    Private Sub GenerateFunctionParam()
        Dim dx As Integer = lEndPosX - lStartPosX
        Dim dy As Integer = lEndPosY - lStartPosY
        If dx = 0 Then
            flgAinfinite = True
            lparamA = Double.PositiveInfinity
            lparamB = 0
            lparamU = 1
            lparamV = 0
            lparamW = -lStartPosX
        Else
            flgAinfinite = False
            ' For a start of (0, 10) and an end of (10, 0), dx is 10 and dy is -10, giving a = -1,
            ' b = 10 and U = -1, V = -1, W = 10.
            lparamA = dy / dx
            lparamB = lStartPosY - lparamA * lStartPosX
            lparamU = lparamA
            lparamV = -1
            lparamW = lparamB
        End If
        ' Continuing that example, the box from (0, 0) to (10, 10) inflated by 8 becomes X -8, Y
        ' -8, width 26, height 26.
        lRectLine = Rectangle.FromLTRB(Math.Min(lStartPosX, lEndPosX), Math.Min(lStartPosY, lEndPosY), _
                                       Math.Max(lStartPosX, lEndPosX), Math.Max(lStartPosY, lEndPosY))
        lRectLine.Inflate(MARKSIZE_LEN, MARKSIZE_LEN)
    End Sub

    Public Sub SetEndPointPosition(ByVal endX As Integer, ByVal endY As Integer)
        lEndPosX = endX
        lEndPosY = endY
        GenerateFunctionParam()
    End Sub
    Public Sub SetStartPointPosition(ByVal startX As Integer, ByVal startY As Integer)
        lStartPosX = startX
        lStartPosY = startY
        GenerateFunctionParam()
    End Sub
    Public Sub SetPointPosition(ByVal startX As Integer, ByVal startY As Integer, ByVal endX As Integer, ByVal endY As Integer)
        lStartPosX = startX
        lStartPosY = startY
        lEndPosX = endX
        lEndPosY = endY
        ' All four fields are set before the single recompute, so the coefficients never reflect a
        ' half-updated segment.
        GenerateFunctionParam()
    End Sub

    Public Function getNormalVector() As Vector
        ' For a non-vertical line V is -1, so the normalized vector has a negative Y and points
        ' toward smaller screen Y; the vertical case uses (-1, 0) in place of (U, V).
        Dim result As New Vector(lparamU, lparamV)
        If flgAinfinite Then
            result.X1 = -1
            result.Y1 = 0
        End If
        result = VectorManage.VectorNormalize(result)
        Return result
    End Function
    Public Function getLineVector() As Vector
        ' Unit direction from the start point toward the end point; MakeLineObject combines it
        ' with the normal to shape the arrowhead.
        Dim result As New Vector(lEndPosX - lStartPosX, lEndPosY - lStartPosY)
        result = VectorManage.VectorNormalize(result)
        Return result
    End Function

    Private Function IsSegmentNearRect(ByVal rect As Rectangle, ByVal rectOffset As Integer) As Boolean
        ' Tests whether the segment's end-point bounding box overlaps the rectangle grown by
        ' rectOffset on every side. The comparisons are strict, so a box that only touches the
        ' grown edge does not count.
        Return Math.Max(lStartPosX, lEndPosX) > rect.X - rectOffset AndAlso Math.Min(lStartPosX, lEndPosX) < rect.Right + rectOffset AndAlso _
            Math.Max(lStartPosY, lEndPosY) > rect.Y - rectOffset AndAlso Math.Min(lStartPosY, lEndPosY) < rect.Bottom + rectOffset
    End Function


    ''' <summary>
    ''' 矩形とのあたり判定（返す値は矩形直線において直線の罹り方（上、下））
    ''' </summary>
    ''' <param name="rect">対象の矩形</param>
    ''' <param name="rectOffset">矩形サイズの検査範囲広げ</param>
    ''' <remarks></remarks>
    Public Function HitCheck(ByVal rect As Rectangle, ByVal rectOffset As Integer) As HitCheckResult
        ' The two diagonals below stand in for the rectangle: LineA runs from top-left to
        ' bottom-right and LineB from top-right to bottom-left, and the segment's infinite line is
        ' intersected with each in turn.
        Dim result As HitCheckResult = HitCheckResult.Null
        '逆Z型の矩形Z型の矩形を作る
        Dim LineA As New HitLine
        With LineA
            .lStartPosX = rect.X
            .lStartPosY = rect.Y
            .lEndPosX = rect.Right
            ' The last coordinate goes through the EndPosY property so that its setter runs
            ' GenerateFunctionParam for the temporary line. The three direct field writes before
            ' it do not recompute, and the cross point needs the line's slope and intercept.
            .EndPosY = rect.Bottom
        End With
        Dim LineB As New HitLine
        With LineB
            .lStartPosX = rect.Right
            .lStartPosY = rect.Y
            .lEndPosX = rect.X
            .EndPosY = rect.Bottom
        End With
        Dim CrossPointA As New Vector(0, 0) '交差地点
        ' When the lines are parallel, the Boolean result is False and the crossing is not tested
        ' against the rectangle.
        Dim flgCrossA As Boolean = getCrossPoint(LineA, CrossPointA.X1, CrossPointA.Y1)
        Dim CrossPointB As New Vector(0, 0) '交差地点
        Dim flgCrossB As Boolean = getCrossPoint(LineB, CrossPointB.X1, CrossPointB.Y1)
        Dim flgHit As Boolean = False
        Dim flgHitU As Boolean = True
        ' A hit needs the crossing inside the padded rectangle and also needs the segment's own
        ' box to reach it, because getCrossPoint works on the infinite lines and would otherwise
        ' report crossings past the segment ends.
        If flgCrossA And _
                CrossPointA.X1 > rect.X - rectOffset And _
                CrossPointA.X1 < rect.Right + rectOffset And _
                CrossPointA.Y1 > rect.Y - rectOffset And _
                CrossPointA.Y1 < rect.Bottom + rectOffset And _
                IsSegmentNearRect(rect, rectOffset) Then '接するならば
            flgHit = True
        End If
        If Not flgHit Then
            ' LineB is checked only when LineA gave no hit, and flgHitU records which crossing
            ' point decides the side below.
            If flgCrossB And _
                CrossPointB.X1 > rect.X - rectOffset And _
                CrossPointB.X1 < rect.Right + rectOffset And _
                CrossPointB.Y1 > rect.Y - rectOffset And _
                CrossPointB.Y1 < rect.Bottom + rectOffset And _
                IsSegmentNearRect(rect, rectOffset) Then '接するならば
                flgHit = True
                flgHitU = False
            End If
        End If

        If flgHit Then
            ' Example: for rect (0, 0, 10, 10) and a horizontal segment y = 8 from x -5 to 20,
            ' LineA has a = 1 and b = 0. The crossing is x = (0 - 8) / (0 - 1) = 8, y = 8, and 8
            ' is greater than the center Y of 5, so the result is Downside.
            Dim rectCenter As New Point(rect.X + rect.Width / 2, rect.Y + rect.Height / 2)
            If flgHitU Then
                If CrossPointA.Y1 > rectCenter.Y Then '矩形の下をかすれ
                    result = HitCheckResult.Downside
                Else
                    result = HitCheckResult.Upside
                End If
            Else
                If CrossPointB.Y1 > rectCenter.Y Then
                    result = HitCheckResult.Downside
                Else
                    result = HitCheckResult.Upside
                End If
            End If
        End If
        Return result
    End Function

    '******************************************************************************************************<<<処理部分
    ''' <summary>
    ''' 二つの直線の交点を割り出す関数（交点がないorそもそも同一直線上ならfalseを返す）
    ''' </summary>
    ''' <param name="setLine">相手方の直線</param>
    ''' <param name="returnX">戻す場合においてX座標を戻す</param>
    ''' <param name="returnY">戻す場合においてY座標を戻す</param>
    ''' <remarks>http://keisan.casio.jp/exec/system/1343200185</remarks>
    Public Function getCrossPoint(ByVal setLine As HitLine, ByRef returnX As Double, ByRef returnY As Double) As Boolean
        '直線1: y = ax + b
        '直線2: y = cx + dと置き、交点を求める式。※a≠c
        '　x = (d-b)/(a-c)
        '　y = ax + b

        Dim result As Boolean = True
        ' Equal slopes mean parallel or identical lines, and the output arguments are left as they
        ' were. Otherwise x = (d - b) / (a - c), using this line's a and b and the other line's c
        ' and d, and y comes from this line's equation.
        If lparamA - setLine.paramA = 0 Then
            result = False '交差地点なし
        ElseIf flgAinfinite Then
            ' This line is x = start X, so its own slope cannot be used; y is taken from the other
            ' line's equation at that X.
            returnX = lStartPosX
            returnY = setLine.paramA * returnX + setLine.paramB '相手の傾き、切片を割り出してそこから導き出す。
        Else
            returnX = (setLine.paramB - lparamB) / (lparamA - setLine.paramA)
            returnY = lparamA * returnX + lparamB
        End If
        Return result
    End Function
    '******************************************************************************************************<<<<<<<<<<<<<<<<<<<<<<<終了

    '******************************************************************************************************<<<処理部分
    ''' <summary>
    ''' 二つの直線の角度を求めて、ラジアンで戻す
    ''' </summary>
    ''' <remarks>http://oshiete.goo.ne.jp/qa/3423870.html</remarks>
    Public Function getSlope_rad() As Double
        ' The Y difference is negated because screen Y grows downward, so an end point up and to
        ' the right gives a positive angle; start (0, 0) to end (10, -10) returns Atan2(10, 10) =
        ' π/4.
        Return Math.Atan2(lStartPosY - lEndPosY, lEndPosX - lStartPosX) '動径と偏角を戻す
    End Function
    '******************************************************************************************************<<<<<<<<<<<<<<<<<<<<<<<終了


    '******************************************************************************************************<<<処理部分
    ''' <summary>
    ''' 直線と点の長さをとるための関数
    ''' </summary>
    ''' <remarks>
    ''' http://atarimae.biz/archives/659
    ''' </remarks>
    Public Function getDistance_point(ByVal point As Vector) As Double
        ' Gives the distance |Ux + Vy + W| / sqrt(U² + V²) from the point to the infinite line,
        ' not to the segment. For the horizontal line y = 0 (U 0, V -1, W 0) the point (3, 4)
        ' gives 4, and for the vertical line x = 5 (U 1, V 0, W -5) the point (8, 2) gives 3.
        Return Math.Abs(lparamU * point.X1 + lparamV * point.Y1 + lparamW) / Math.Sqrt((Math.Pow(lparamU, 2) + Math.Pow(lparamV, 2)))
    End Function
    '******************************************************************************************************<<<<<<<<<<<<<<<<<<<<<<<終了

#Region "基本操作関数"
    Public Property Name As String
        Get
            Return lName
        End Get
        Set(value As String)
            lName = value
        End Set
    End Property
    Public Property ID As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(value As Integer)
            lID = value
        End Set
    End Property
    Public Sub Render(ByVal lShowDevice As DxDrawSet)
        ' The chips are rebuilt from the current end points and selection state before each draw,
        ' so position or selection changes show on the next Render without any other call.
        MakeLineObject(lShowDevice)
        lShowDevice.DxObj.RenderPolygone(Line)
        lShowDevice.DxObj.RenderPolygone(LineX1)
        lShowDevice.DxObj.RenderPolygone(LineY1)
        lShowDevice.DxObj.RenderPolygone(LineX2)
        lShowDevice.DxObj.RenderPolygone(LineY2)
        lShowDevice.DxObj.RenderPolygone(LineNorm)
        lShowDevice.DxObj.RenderPolygone(LineNormP1)
        lShowDevice.DxObj.RenderPolygone(LineNormP2)
    End Sub

    ''' <summary>
    ''' ポインタ用のラインリストを作ります。
    ''' </summary>
    ''' <param name="lShowDevice">表示デバイス</param>
    ''' <remarks></remarks>
    Private Sub MakeLineObject(ByVal lShowDevice As DxDrawSet)
        '(A)法線と交差線を作る
        Dim BoA As Vector = getNormalVector() '法線ベクトルをもってくる
        ' The normal and the direction are unit vectors here; they are scaled below into a
        ' 12-pixel shaft and 5-pixel arrowhead barbs.
        Dim LnA As Vector = getLineVector() '直線の方向ベクトルをもってくる

        'XY１
        Dim lc1 As Integer
        ' Selection switches the segment and both end-point crosses to the lime color.
        If lIsSelected Then
            lc1 = lSelectedMarkColor
        Else
            lc1 = lMarkColor1
        End If

        lShowDevice.DxObj.AddLine(Line, lStartPosX, lStartPosY, lEndPosX, lEndPosY, MARKSIZE_LINEW, lc1)

        lShowDevice.DxObj.AddLine(LineX1, lStartPosX - MARKSIZE_LEN, lStartPosY, lStartPosX + MARKSIZE_LEN, lStartPosY, MARKSIZE_LINEW, lc1)
        lShowDevice.DxObj.AddLine(LineY1, lStartPosX, lStartPosY - MARKSIZE_LEN, lStartPosX, lStartPosY + MARKSIZE_LEN, MARKSIZE_LINEW, lc1)

        lShowDevice.DxObj.AddLine(LineX2, lEndPosX - MARKSIZE_LEN, lEndPosY, lEndPosX + MARKSIZE_LEN, lEndPosY, MARKSIZE_LINEW, lc1)
        lShowDevice.DxObj.AddLine(LineY2, lEndPosX, lEndPosY - MARKSIZE_LEN, lEndPosX, lEndPosY + MARKSIZE_LEN, MARKSIZE_LINEW, lc1)

        lShowDevice.DxObj.AddLine(LineX2, lEndPosX - MARKSIZE_LEN, lEndPosY, lEndPosX + MARKSIZE_LEN, lEndPosY, MARKSIZE_LINEW, lc1)

        '(B)法線の先端点を作る
        Dim NorP1 As Vector = VectorManage.VectorAdd(BoA, LnA)   '１
        Dim NorP2 As Vector = VectorManage.VectorSubtraction(BoA, LnA)   '２
        NorP1 = VectorManage.VectorScaling(NorP1, 5)    '１
        NorP2 = VectorManage.VectorScaling(NorP2, 5)    '２
        If lFaceDirection = dirInfo.Up Then
            NorP1 = VectorManage.VectorReverse(NorP1)
            NorP2 = VectorManage.VectorReverse(NorP2)
        End If

        ' Example: a segment from (0, 0) to (20, 0) facing Up has normal (0, -1) and direction (1,
        ' 0). The shaft goes from the center (10, 0) to (10, -12), and the reversed barbs (-5, 5)
        ' and (5, 5) end at (5, -7) and (15, -7), an arrow pointing up. Facing Dn, the shaft ends
        ' at (10, 12) and the barbs at (15, 7) and (5, 7).
        BoA = VectorManage.VectorScaling(BoA, MARKSIZE_NORM_LEN) '法線ベクトルを拡大
        If lFaceDirection = dirInfo.Dn Then '向きが反対向きならば向きを変える
            BoA = VectorManage.VectorReverse(BoA)
        End If


        ' Integer midpoint of the segment, used as the base of the normal arrow.
        Dim PosCentor As Point = New Point(lStartPosX + (lEndPosX - lStartPosX) / 2, lStartPosY + (lEndPosY - lStartPosY) / 2) '基準点を割り出す
        '(C)法線とその先端を仕上げる
        'BOA
        lShowDevice.DxObj.AddLine(LineNorm, PosCentor.X, PosCentor.Y, PosCentor.X + BoA.X1, PosCentor.Y + BoA.Y1, 2, lMarkColornorm)
        'PointA
        lShowDevice.DxObj.AddLine(LineNormP1, PosCentor.X + BoA.X1, PosCentor.Y + BoA.Y1, PosCentor.X + BoA.X1 + NorP1.X1, PosCentor.Y + BoA.Y1 + NorP1.Y1, 2, lMarkColornorm)
        'PointB
        lShowDevice.DxObj.AddLine(LineNormP2, PosCentor.X + BoA.X1, PosCentor.Y + BoA.Y1, PosCentor.X + BoA.X1 + NorP2.X1, PosCentor.Y + BoA.Y1 + NorP2.Y1, 2, lMarkColornorm)

        flgDrawLineInitialize = False
    End Sub
#End Region

#Region "読込・保存"
    ''' <summary>
    ''' The first line is a comma record of ID, name, start X, start Y, end X, end Y and an optional
    ''' face direction; everything after it belongs to the move coefficient.
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim lr As New System.IO.StringReader(setStr) '保存したコマンドを取得
        Dim encodestr As String = lr.ReadLine '有効にするコマンドを
        Dim extractCommand As String = lr.ReadToEnd

        '指定個数のカンマコマンドを取得
        Dim GetCommandInfo(6) As String
        Dim ReturnCommand As Integer
        GetCommandInfo = LoadCommaCmd.InputLoadStr(encodestr, 7, ReturnCommand)
        lID = GetCommandInfo(0)
        lName = GetCommandInfo(1)
        ' The coordinates are written to the fields directly, and the coefficients are computed
        ' once afterwards, when all four are known.
        lStartPosX = GetCommandInfo(2)
        lStartPosY = GetCommandInfo(3)
        lEndPosX = GetCommandInfo(4)
        lEndPosY = GetCommandInfo(5)
        ' When ReturnCommand is below 6 the direction is not read and keeps its current value,
        ' which is Up for a new HitLine.
        If ReturnCommand >= 6 Then
            lFaceDirection = GetCommandInfo(6)
        End If

        GenerateFunctionParam() '係数決定
        '移動データロード
        lMoveCoefficient.InputLoadStr(extractCommand)
    End Sub

    Public Function OutputSaveStr() As String
        Dim result As New System.Text.StringBuilder
        ' Fields are written in the same order InputLoadStr reads them, followed by a line break
        ' and the move-coefficient text.
        result.Append(lID) 'ID
        result.Append(",")
        result.Append(lName) '名前
        result.Append(",")
        result.Append(lStartPosX)
        result.Append(",")
        result.Append(lStartPosY)
        result.Append(",")
        result.Append(lEndPosX)
        result.Append(",")
        result.Append(lEndPosY)
        result.Append(",")
        result.Append(lFaceDirection)
        result.Append(vbCrLf)
        result.Append(lMoveCoefficient.OutputSaveStr) '移動法
        Return result.ToString
    End Function
#End Region

#Region "複製"
    Public Shadows Function Clone() As HitLine
        Return bClone()
    End Function

    Public Function bClone() As Object Implements ICloneable.Clone
        ' MemberwiseClone makes a shallow copy, so reference-type fields are shared with the
        ' original rather than duplicated.
        Return Me.MemberwiseClone()
    End Function
#End Region
End Class

Public Class HitLineList
    Inherits ItemManageList(Of HitLine)

    Private Const CMD_START As String = "[connectpointstr]"
    Private Const CMD_END As String = "[connectpointend]"
    Private Const CMD_STOP As String = "[constp]"

    ''' <summary>
    ''' Grid of cells, each listing the lines whose end-point cell range covers it; indexed by cell
    ''' X, then cell Y.
    ''' </summary>
    Private lLinePosMap As List(Of HitLine)(,) '高速化の為に経由を描きこんだ配列を用意する。
    Private flgMadeLinePosMap As Boolean = False '高速化地図は作ったの？って意味
    Private flgLineMapChanged As Boolean = False
    ''' <summary>
    ''' Rebuilt by getLinesAtCameraPos whenever the camera changes cell. A line covering several of
    ''' the scanned cells is added once per cell, so it can appear more than once.
    ''' </summary>
    Private lCameraInLines As New List(Of HitLine)() 'カメラ範囲内の当たり判定ライン判定（通り抜けたら即座に消える）

    Private posMapCellSizeX As Integer
    Private posMapCellSizey As Integer
    Private mapXsize As Integer
    Private mapYsize As Integer

    Public ReadOnly Property CameraInLines As List(Of HitLine)
        Get
            Return lCameraInLines
        End Get
    End Property

    Default Public Property LinePosMap(ByVal x As Integer, ByVal y As Integer) As List(Of HitLine)
        Get
            Return lLinePosMap(x, y)
        End Get
        Set(ByVal value As List(Of HitLine))
            lLinePosMap(x, y) = value
        End Set
    End Property

    ''' <summary>
    ''' カメラ周辺に存在しているラインを取得する
    ''' </summary>
    ''' <param name="refMap">表示中の地図</param>
    ''' <remarks></remarks>
    Public Sub getLinesAtCameraPos(ByVal refMap As Maps)
        ' The grid is built only once; lines added afterwards enter it only when MakeLineMap is
        ' called again.
        If flgMadeLinePosMap = False Then
            MakeLineMap(refMap)
        End If
        Dim xSize As Integer = 2, ySize As Integer = 2
        ' Cell index of the camera position; with 320 by 240 cells, a camera at (700, 250) is in
        ' cell (2, 1).
        Dim camPos As Point = New Point(Math.Floor(refMap.Camera.X / posMapCellSizeX), Math.Floor(refMap.Camera.Y / posMapCellSizey))
        ' Outside the grid the method returns, and CameraInLines keeps whatever it held before.
        If camPos.X < 0 Or camPos.X > mapXsize Then Return
        If camPos.Y < 0 Or camPos.Y > mapYsize Then Return
        ' Static locals in an instance method are kept per list instance. The set is rebuilt only
        ' when the camera enters another cell or the grid has been rebuilt.
        Static pastX As Integer = -1, pastY As Integer = -1
        If flgLineMapChanged Or camPos.X <> pastX Or camPos.Y <> pastY Then
            lCameraInLines.Clear()
            flgLineMapChanged = False

            ' The scan covers the camera cell and the two cells after it on each axis, clamped to
            ' the grid; for cell (2, 1) on a grid with maximum indexes 4 and 3, that is X 2 to 4
            ' and Y 1 to 3.
            Dim xTo As Integer = camPos.X + xSize
            Dim yTo As Integer = camPos.Y + ySize
            If xTo > mapXsize Then xTo = mapXsize
            If yTo > mapYsize Then yTo = mapYsize
            For systemX = camPos.X To xTo
                For systemY = camPos.Y To yTo
                    lCameraInLines.AddRange(lLinePosMap(systemX, systemY))
                Next
            Next
            pastX = camPos.X
            pastY = camPos.Y
        End If
    End Sub

    ''' <summary>
    ''' 地図上の観る物の座標により参照を減らすためにあらかじめ領域を分けたものを作る（地図のサイズによって作り方を検討必要
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MakeLineMap(ByVal refMap As Maps)
        ' Cells are half the camera's size, so the three-cell window in getLinesAtCameraPos spans
        ' one and a half camera widths and heights from the corner of the camera's cell.
        posMapCellSizeX = refMap.Camera.Width / 2 '横半分のサイズ
        posMapCellSizey = refMap.Camera.Height / 2 '縦半分のサイズ

        ' Example: a 640 by 480 camera gives 320 by 240 cells, and a 1000 by 500 canvas gives
        ' mapXsize = Ceiling(3.125) = 4 and mapYsize = Ceiling(2.08) = 3.
        mapXsize = Math.Ceiling(refMap.CampusWidth / posMapCellSizeX) '二で割る必要がない。分解するだけだから
        mapYsize = Math.Ceiling(refMap.CampusHeight / posMapCellSizey)

        ' VB array bounds are inclusive, so this holds (mapXsize + 1) by (mapYsize + 1) cells, 5
        ' by 4 in that example, and each cell gets an empty list.
        ReDim lLinePosMap(mapXsize, mapYsize) '地図サイズ格納

        For x = 0 To mapXsize
            For y = 0 To mapYsize
                lLinePosMap(x, y) = New List(Of HitLine)
            Next
        Next

        For Each lHitLine As HitLine In Me
            ' End points outside the canvas are clamped to the edge cells, so such lines still
            ' land in the border cells.
            Dim startCell As Point = New Point(Math.Floor(lHitLine.StartPosX / posMapCellSizeX), Math.Floor(lHitLine.StartPosY / posMapCellSizey))
            Dim lastCell As Point = New Point(Math.Floor(lHitLine.EndPosX / posMapCellSizeX), Math.Floor(lHitLine.EndPosY / posMapCellSizey))
            If startCell.X < 0 Then startCell.X = 0
            If startCell.Y < 0 Then startCell.Y = 0
            If startCell.X > mapXsize Then startCell.X = mapXsize
            If startCell.Y > mapYsize Then startCell.Y = mapYsize
            If lastCell.X < 0 Then lastCell.X = 0
            If lastCell.Y < 0 Then lastCell.Y = 0
            If lastCell.X > mapXsize Then lastCell.X = mapXsize
            If lastCell.Y > mapYsize Then lastCell.Y = mapYsize

            ' The line is added to every cell of the rectangle spanned by its two end-point cells,
            ' which can include cells the segment itself never passes through. A line from (100,
            ' 50) to (700, 300) in the example grid goes to cells X 0 to 2 and Y 0 to 1, six in
            ' all.
            Dim Mx1 As Integer = Math.Min(startCell.X, lastCell.X), Mx2 As Integer = Math.Max(startCell.X, lastCell.X)
            Dim My1 As Integer, My2 As Integer
            If lastCell.Y > startCell.Y Then
                My1 = startCell.Y
                My2 = lastCell.Y
            Else
                My1 = lastCell.Y
                My2 = startCell.Y
            End If
            For x As Integer = Mx1 To Mx2
                For y As Integer = My1 To My2
                    lLinePosMap(x, y).Add(lHitLine)
                Next
            Next
        Next
        flgMadeLinePosMap = True
        ' Forces the next getLinesAtCameraPos call to rebuild CameraInLines even if the camera
        ' cell is unchanged.
        flgLineMapChanged = True
    End Sub

    Public Shadows Sub Add(ByVal setLine As HitLine)
        ' A fresh ID from the base list replaces whatever ID the line had; Add_nonSetId keeps the
        ' existing one.
        setLine.ID = SetID()
        MyBase.Add(setLine)
    End Sub
    Public Sub Add_nonSetId(ByVal setLine As HitLine)
        MyBase.Add(setLine)
    End Sub

    Public Sub Render(ByVal lShowDev As DxDrawSet)
        For Each item As HitLine In Me
            item.Render(lShowDev)
        Next
    End Sub

    Public Overloads Sub InputLoadStr(ByVal setStr As String)
        Dim lr As New System.IO.StringReader(setStr) '保存したコマンドを取得
        Dim CmdStr As String = ""
        ' Each block starts with one line that is skipped without being checked, then collects
        ' lines up to the end marker; the stop marker or the end of the text ends the outer loop.
        Do
            CmdStr = lr.ReadLine
            If CmdStr Is Nothing OrElse CmdStr = CMD_STOP Then Exit Do
            Dim ExtractCmd As String = ""
            Do
                CmdStr = lr.ReadLine
                ' Text that ends before an end marker stops loading, and the unfinished block is
                ' dropped.
                If CmdStr Is Nothing Then Exit Sub
                If CmdStr = CMD_END Then Exit Do
                ExtractCmd &= CmdStr & vbCrLf
            Loop
            Dim lHitLine As New HitLine
            lHitLine.InputLoadStr(ExtractCmd)
            ' Loaded lines are appended through the base Add, so their saved IDs are kept, and
            ' existing items are not cleared first.
            MyBase.Add(lHitLine)
        Loop
    End Sub

    Public Overloads Function OutputSaveStr() As String
        Dim result As String = ""
        For Each lLine As HitLine In Me
            ' Produces the layout InputLoadStr reads: a start marker, the record and an end marker
            ' for each line, then the stop marker after the last block to end its outer loop.
            result &= CMD_START & vbCrLf
            result &= lLine.OutputSaveStr & vbCrLf
            result &= CMD_END & vbCrLf
        Next
        result &= CMD_STOP
        Return result
    End Function

    ''' <summary>
    ''' ロード関数
    ''' </summary>
    ''' <param name="FileName">ファイルネーム</param>
    ''' <remarks></remarks>
    Public Overloads Sub Load(ByVal FileName As String)
        ' A missing file is ignored, and the list is left unchanged.
        If System.IO.File.Exists(FileName) = False Then Exit Sub
        Dim file As System.IO.StreamReader
        file = New System.IO.StreamReader(FileName)
        Dim CmdStr As String = ""
        CmdStr = file.ReadToEnd
        file.Close()
        file.Dispose()
        InputLoadStr(CmdStr)
    End Sub

    ''' <summary>
    ''' セーブ関数
    ''' </summary>
    ''' <param name="FileName">ファイルネーム</param>
    ''' <remarks></remarks>
    Public Overloads Sub Save(ByVal FileName As String)
        Dim file As System.IO.StreamWriter
        ' A StreamWriter opened on a path replaces any existing file content.
        file = New System.IO.StreamWriter(FileName)
        file.Write(OutputSaveStr())
        file.Close()
        file.Dispose()
    End Sub
End Class

Public Class MadePutObjList
    Inherits CounterList(Of MadePutObjInfo)

    ''' <summary>
    ''' Matches when any item has the object's FirstID as its PutObjID and the object's FirstMapID
    ''' as its PutMapID; the map name is not compared here.
    ''' </summary>
    Public Function FindTestPutObj(ByVal setItem As MapPutObject) As Boolean
        Dim flg As Boolean = False
        For Each item As MadePutObjInfo In Me
            If item.PutObjID = setItem.FirstID AndAlso _
                item.PutMapID = setItem.FirstMapID Then
                flg = True
                Exit For
            End If
        Next
        Return flg
    End Function

    Public Shadows Sub Add(ByVal setItem As MadePutObjInfo)
        ' An item whose map ID, object ID and first map name all equal those of an existing item
        ' is not added, and no error is raised.
        Dim flgAdd As Boolean = True
        For Each item As MadePutObjInfo In Me
            If item.PutMapID = setItem.PutMapID AndAlso _
            item.PutObjID = setItem.PutObjID AndAlso _
            item.FirstPutMapName = setItem.FirstPutMapName Then
                flgAdd = False
                Exit For
            End If
        Next
        If flgAdd = True Then
            MyBase.Add(setItem)
        End If
    End Sub

    Public Sub ClearMaps()
        ' Empties the list one item at a time from the front, clearing each slot before removing
        ' it.
        While Me.Count <> 0
            Me(0) = Nothing
            Me.RemoveAt(0)
        End While
    End Sub
End Class

Public Class MadePutObjInfo
    Public PutObjID As Integer
    Public PutMapID As Integer
    Public FirstPutMapName As String
    ''' <summary>
    ''' FirstPutMapName is left unset here, and VB string comparison treats Nothing as equal to an
    ''' empty string in the duplicate check in Add.
    ''' </summary>
    Public Sub New(ByVal setPutObjId As Integer, ByVal setMapID As Integer)
        PutMapID = setMapID
        PutObjID = setPutObjId
    End Sub
End Class

Public Class LiftModePair
    Public MyObj As MapPutObject
    Public PairObj As MapPutObject
    Public beforeSpdVecPair As Vector
    Public HitInfo As MapPutObject.RelateHits
    Public Sub New(ByVal setMy As MapPutObject, ByVal setPair As MapPutObject, ByVal setHitInfo As MapPutObject.RelateHits)
        MyObj = setMy
        PairObj = setPair
        ' The stored pair speed vector starts at zero rather than being left unassigned.
        beforeSpdVecPair = New Vector(0, 0)
        HitInfo = setHitInfo
    End Sub
End Class
