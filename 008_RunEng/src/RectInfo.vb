' Describes one map rectangle: a Double position, an integer size, an ID, a name, a colour, a
' type, a string tag, hit tags, anchors and optional move coefficients. A cached centre is
' refreshed when the position or size changes. The comma-separated hit-tag text is parsed into
' integers, which CompareTag matches between two rectangles. Render draws the outline as four
' lines, ConvertAnchorSize follows container resizes, and OutputSaveStr writes the line layout
' that InputLoadStr reads back.
Imports System.Windows.Forms
Imports System.IO

Imports DxLib
Imports CommonProc.CommonConst
Imports CommonProc.EventCommonProc

<Serializable()> _
Public Class RectInfo
    Implements ICloneable
    Implements IManageListItem
    Implements IDisposable
    Private lX As Double '実座標
    Private lY As Double '実座標
    Private lWidth As Integer
    Private lHeight As Integer
    Private lID As Integer '管理用
    ''' <summary>
    ''' This default means no tag has been assigned; CreateNewStringTag or the second field of the
    ''' loaded ID line replaces it.
    ''' </summary>
    Public Const STRTAG_NONE = "[strtagnone]"
    Private lStrTag As String = STRTAG_NONE
    Private lName As String
    ''' <summary>
    ''' This default text is never parsed, so a rectangle made by the numeric constructor has an
    ''' empty HitTags until HitTagString is set, and CompareTag matches nothing for it.
    ''' </summary>
    Private lHitTag As String = CStr(0)
    Private lHitObjChk As Boolean = True
    Private lColorTag As Integer = Color.Black.ToArgb
    Private lTrafficRect As RectType
    Private MoveValInfo As RectMoveCoefficient
    Public Enum RectType
        Traffic     '移動矩形
        ObjHit      '判定矩形
        NonSetting  '指定なし
    End Enum
    ''' <summary>
    ''' These fields cache the centre, both on the map and relative to the rectangle itself. The
    ''' getters below return 0 while flgCenterPoint is still False.
    ''' </summary>
    Private bufCenterPointX As Double = 0.0#
    Private bufCenterPointY As Double = 0.0#
    Private bufCenterPointWithoutPosX As Double = 0.0#
    Private bufCenterPointWithoutPosY As Double = 0.0#
    Private flgCenterPoint As Boolean
    ''' <summary>
    ''' [判定用]判定タグIDリスト
    ''' </summary>
    ''' <remarks></remarks>
    Private lHitTags As New CounterList(Of Integer)
    Private RectFrame(4) As DxVector.CHIP
    ''' <summary>
    ''' The position and size setters and ConvertAnchorSize set this flag. Render rebuilds the lines
    ''' whenever it is True and never sets it back to False.
    ''' </summary>
    Private flgReDraw As Boolean = True
    Private RECT_COLOR As Integer = Color.Blue.ToArgb
    ''' <summary>
    ''' Only left and top are anchored by default, so ConvertAnchorSize changes nothing until right
    ''' or bottom is set.
    ''' </summary>
    Private lAnchorLeft As Boolean = True
    Private lAnchorTop As Boolean = True
    Private lAnchorRight As Boolean = False
    Private lAnchorBottom As Boolean = False
    ''' <summary>
    ''' Computes the centre at once, as setting a position or size property does.
    ''' </summary>
    Public Sub New(ByVal getX As Integer, ByVal getY As Integer, ByVal getWidth As Integer, ByVal getHeight As Integer, ByVal getID As Integer)
        lX = getX
        lY = getY
        lWidth = getWidth
        lHeight = getHeight
        lID = getID
        Call setCenterPoint()

    End Sub
    Public Sub New(ByVal setStr As String)
        InputLoadStr(setStr)

    End Sub
    Public Sub setCenterPoint()
        ' Width and height must both be positive, or the cached centre keeps its previous values.
        ' Example: X 10 and Width 30 give CenterPointWithoutPositionX 15 and CenterPointX 25.
        If lWidth > 0 And lHeight > 0 Then
            bufCenterPointWithoutPosX = lWidth / 2
            bufCenterPointWithoutPosY = lHeight / 2
            bufCenterPointX = lX + bufCenterPointWithoutPosX
            bufCenterPointY = lY + bufCenterPointWithoutPosY
            flgCenterPoint = True

        End If

    End Sub
    Public Property StringTag As String
        Get
            Return lStrTag


        End Get
        Set(value As String)
            lStrTag = value

        End Set

    End Property

    Public Property TrafficHitObjEnable As Boolean
        Get
            Return lHitObjChk

        End Get
        Set(value As Boolean)
            lHitObjChk = value

        End Set

    End Property
    Public Property AnchorRight As Boolean
        Get
            Return lAnchorRight

        End Get
        Set(value As Boolean)
            lAnchorRight = value

        End Set

    End Property
    Public Property AnchorBottom As Boolean
        Get
            Return lAnchorBottom

        End Get
        Set(value As Boolean)
            lAnchorBottom = value

        End Set

    End Property
    Public Property AnchorLeft As Boolean
        Get
            Return lAnchorLeft

        End Get
        Set(value As Boolean)
            lAnchorLeft = value

        End Set

    End Property
    Public Property AnchorTop As Boolean
        Get
            Return lAnchorTop

        End Get
        Set(value As Boolean)
            lAnchorTop = value

        End Set

    End Property

    Public Property MoveValueInformation As RectMoveCoefficient
        Get
            Return MoveValInfo

        End Get
        Set(value As RectMoveCoefficient)
            MoveValInfo = value

        End Set

    End Property
    ReadOnly Property CenterPointWithoutPositionY As Double
        Get
            If flgCenterPoint = True Then
                Return bufCenterPointWithoutPosY

            Else
                Return 0

            End If

        End Get

    End Property
    ReadOnly Property CenterPointWithoutPositionX As Double
        Get
            If flgCenterPoint = True Then
                Return bufCenterPointWithoutPosX

            Else
                Return 0

            End If

        End Get

    End Property
    ReadOnly Property CenterPointY As Double
        Get
            If flgCenterPoint = True Then
                Return bufCenterPointY

            Else
                Return 0

            End If

        End Get

    End Property

    ReadOnly Property CenterPointX As Double
        Get
            If flgCenterPoint = True Then
                Return bufCenterPointX

            Else
                Return 0

            End If

        End Get

    End Property

    Public Property HitTagString As String
        Get
            Return lHitTag

        End Get
        Set(value As String)
            ' Setting the text rebuilds HitTags at once, so the two agree after this setter.
            lHitTag = value
            '親判定タグリスト作成
            MakeHitTag()

        End Set


    End Property
    ''' <summary>
    ''' [判定用]判定タグIDリスト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property HitTags As CounterList(Of Integer)
        Get
            Return lHitTags

        End Get

    End Property
    Public Property ColorTag As Integer
        Get
            Return lColorTag
        End Get
        Set(value As Integer)
            lColorTag = value
        End Set
    End Property
    Public Overridable Property ID As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property
    Public Property RectangleType As RectType
        Get
            Return lTrafficRect

        End Get
        Set(value As RectType)
            lTrafficRect = value

        End Set


    End Property
    Public Property Name As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property
    Public Property X As Double
        Get
            Return lX
        End Get
        Set(ByVal value As Double)
            lX = value
            flgReDraw = True
            Call setCenterPoint()
            ' Clearing the flag makes the next right-anchored ConvertAnchorSize use this new X as
            ' its base.
            flgSetBufferX = False

        End Set

    End Property
    Public Property Y As Double
        Get
            Return lY
        End Get
        Set(ByVal value As Double)
            lY = value
            Call setCenterPoint()
            flgReDraw = True
            flgSetBufferY = False

        End Set

    End Property
    Public Property Width As Integer
        Get
            Return lWidth

        End Get
        Set(ByVal value As Integer)
            lWidth = value
            flgReDraw = True
            Call setCenterPoint()

        End Set

    End Property
    Public Property Height As Integer
        Get
            Return lHeight

        End Get
        Set(value As Integer)
            lHeight = value
            flgReDraw = True
            Call setCenterPoint()

        End Set

    End Property
    ReadOnly Property Bottom As Double
        Get
            Return lY + lHeight

        End Get

    End Property
    ReadOnly Property Right As Double
        Get
            Return lX + lWidth

        End Get

    End Property
    ''' <summary>
    ''' Rectangle型オブジェクトを取得します
    ''' </summary>
    ''' <returns>Rectangle型オブジェクト</returns>
    Public Function getRectangleObject() As Rectangle
        ' CInt rounds X and Y to the nearest integer, with halves going to even.
        Dim setRect As New Rectangle(CInt(lX), CInt(lY), _
                                 lWidth, lHeight)

        Return setRect
    End Function

    Public Sub CreateNewStringTag()
        lStrTag = CommonProc.CreateStrTag.CreateStringTag

    End Sub

    ''' <summary>
    ''' Copies through bClone, whereas ICloneable.Clone below returns a MemberwiseClone that shares
    ''' lHitTags, RectFrame and MoveValInfo with this instance.
    ''' </summary>
    Public Function Clone() As RectInfo
        Return bClone(Me)

    End Function

    ''' <summary>
    ''' These hold the position from before the first anchored shift, so later resizes are measured
    ''' from it instead of piling up.
    ''' </summary>
    Private flgSetBufferX As Boolean = False
    Private flgSetBufferY As Boolean = False
    Private bufX As Integer
    Private bufY As Integer

    Public Sub Render(ByVal lShowDevice As DxDrawSet, ByVal setX As Integer, ByVal setY As Integer)
        Dim posX, posY As Integer
        If flgReDraw = True Then
            posX = setX + lX
            posY = setY + lY
            lShowDevice.DxObj.AddLine(RectFrame(0), posX, posY, _
                                      posX + lWidth, posY, 1, RECT_COLOR)
            lShowDevice.DxObj.AddLine(RectFrame(1), posX, posY, _
                                      posX, posY + lHeight, 1, RECT_COLOR)
            lShowDevice.DxObj.AddLine(RectFrame(2), posX + lWidth, posY, _
                                      posX + lWidth, posY + lHeight, 1, RECT_COLOR)
            lShowDevice.DxObj.AddLine(RectFrame(3), posX, posY + lHeight, _
                          posX + lWidth, posY + lHeight, 1, RECT_COLOR)

        End If
        For i = 0 To 3
            lShowDevice.DxObj.RenderPolygone(RectFrame(i))
        Next


    End Sub
    ''' <summary>
    ''' Returns True when the two HitTags lists share any value, for example 1,3 and 3,5, and False
    ''' if either list is empty. Exit For leaves only the inner loop, but ans stays True once set.
    ''' </summary>
    Public Shared Function CompareTag(ByVal comp1 As RectInfo, ByVal comp2 As RectInfo) As Boolean
        Dim ans As Boolean = False
        For Each HitTag1 In comp1.HitTags
            For Each HitTag2 In comp2.HitTags
                If HitTag1 = HitTag2 Then
                    ans = True
                    Exit For

                End If

            Next

        Next
        Return ans

    End Function
    ''' <summary>
    ''' The base size is the container size the rectangle was laid out for. Anchored left and right,
    ''' the width takes the size difference: base 800, new 1000, width 100 gives 300, and this uses
    ''' the current width. Anchored right only, X moves instead: a buffered X of 600 becomes 800,
    ''' and a later new size of 1200 gives 1000. Height and Y behave the same way.
    ''' </summary>
    Public Sub ConvertAnchorSize(ByVal setBaseWidth As Integer, ByVal setBaseHeight As Integer, ByVal setWidth As Integer, ByVal setHeight As Integer)
        flgReDraw = True
        If lAnchorRight = True Then
            If lAnchorLeft = True Then
                lWidth = setWidth - (setBaseWidth - lWidth)

            Else
                If flgSetBufferX = False Then
                    bufX = CInt(lX)
                    flgSetBufferX = True

                End If
                ' lX is written directly, because the X setter would clear flgSetBufferX and lose
                ' the base position.
                lX = bufX + (setWidth - setBaseWidth)

            End If

        End If

        If lAnchorBottom = True Then
            If lAnchorTop = True Then
                lHeight = setHeight - (setBaseHeight - lHeight)

            Else
                If flgSetBufferY = False Then
                    bufY = CInt(lY)
                    flgSetBufferY = True

                End If
                lY = bufY + (setHeight - setBaseHeight)


            End If

        End If
        ' The direct writes above skip the setters, so the centre is recomputed here.
        Call setCenterPoint()

    End Sub
    ''' <summary>
    ''' 判定タグリスト作成処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MakeHitTag()
        ' Splits lHitTag at each CMD_TAGSPLIT and converts each piece with CInt, so 1,3,12 gives
        ' 1, 3 and 12. Any piece CInt rejects, such as the empty piece from empty text or a
        ' trailing comma, leads to the Catch, which leaves the single tag 0.
        Dim HitTag As String
        Try
            lHitTags.Clear()

            Dim pasteStr As String = ""
            For i As Integer = 0 To lHitTag.Length - 1
                HitTag = lHitTag.Substring(i, 1)
                If HitTag = CMD_TAGSPLIT Then
                    lHitTags.Add(CInt(pasteStr))
                    pasteStr = ""

                Else
                    pasteStr += HitTag

                End If

            Next
            lHitTags.Add(CInt(pasteStr))

        Catch ex As Exception
            lHitTags.Clear()
            lHitTags.Add(0)

        End Try


    End Sub
    ''' <summary>
    ''' 得られた文字列を解析し、パラメータ入力を行います
    ''' </summary>
    ''' <param name="setStr"></param>
    ''' <remarks></remarks>
    Public Sub InputLoadStr(ByRef setStr As String)
        ' Reads one value per line: X, Y, width, height, ID with the string tag, name, type as an
        ' integer, colour, hit-tag text, anchors top, bottom, left and right, then the hit-object
        ' flag. OutputSaveStr writes the same order, so any new field must go into both at the
        ' same position.
        Dim setReader As New StringReader(setStr)
        Dim bufStr As String
        Dim setStrSplitted() As String
        Dim lLoadCnt As Integer
        lX = CDbl(setReader.ReadLine)
        lY = CDbl(setReader.ReadLine)
        lWidth = CInt(setReader.ReadLine)
        lHeight = CInt(setReader.ReadLine)
        bufStr = setReader.ReadLine
        ' lLoadCnt receives the number of fields found; with fewer than two, the string tag keeps
        ' its current value.
        setStrSplitted = LoadCommaCmd.InputLoadStr(bufStr, 2, lLoadCnt)
        lID = CInt(setStrSplitted(0))
        If lLoadCnt >= 2 Then
            lStrTag = setStrSplitted(1)

        End If
        lName = setReader.ReadLine
        lTrafficRect = CType(CInt(setReader.ReadLine), RectType)
        lColorTag = CInt(setReader.ReadLine)
        lHitTag = setReader.ReadLine
        lAnchorTop = CBool(setReader.ReadLine)
        lAnchorBottom = CBool(setReader.ReadLine)
        lAnchorLeft = CBool(setReader.ReadLine)
        lAnchorRight = CBool(setReader.ReadLine)
        lHitObjChk = CBool(setReader.ReadLine)

        bufStr = setReader.ReadLine
        ' Without the marker, MoveValInfo keeps its previous value. With it, all remaining text,
        ' end marker included, goes to RectMoveCoefficient.
        If bufStr = CMD_MOVEVALSTART Then
            MoveValInfo = New RectMoveCoefficient
            MoveValInfo.InputLoadStr(setReader.ReadToEnd)

        End If
        '親判定タグリスト作成
        MakeHitTag()
        ' Loading writes fields directly, so the hit tags and the centre are rebuilt here instead
        ' of by the setters.
        Call setCenterPoint()

    End Sub
    ''' <summary>
    ''' 文字列保存用データを取得します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OutputSaveStr() As String
        ' CStr here, like CDbl and CBool in InputLoadStr, follows the current culture, so saved
        ' text reads back under the same culture.
        Dim outputStr As String = ""
        outputStr += CStr(lX) + vbCrLf
        outputStr += CStr(lY) + vbCrLf
        outputStr += CStr(lWidth) + vbCrLf
        outputStr += CStr(lHeight) + vbCrLf
        outputStr += CStr(lID) + CMD_TAGSPLIT + lStrTag + vbCrLf
        outputStr += CStr(lName) + vbCrLf
        outputStr += CStr(lTrafficRect) + vbCrLf
        outputStr += CStr(lColorTag) + vbCrLf
        outputStr += CStr(lHitTag) + vbCrLf
        outputStr += CStr(lAnchorTop) + vbCrLf
        outputStr += CStr(lAnchorBottom) + vbCrLf
        outputStr += CStr(lAnchorLeft) + vbCrLf
        outputStr += CStr(lAnchorRight) + vbCrLf
        ' The last core line has no line break unless a move block follows.
        outputStr += CStr(lHitObjChk)
        If MoveValInfo IsNot Nothing Then
            outputStr += vbCrLf
            outputStr += CMD_MOVEVALSTART + vbCrLf
            outputStr += MoveValInfo.OutputSaveStr + vbCrLf
            outputStr += CMD_MOVEVALEND + vbCrLf

        End If

        Return outputStr
    End Function


    Private disposedValue As Boolean

    Public Const CMD_TAGSPLIT = ","


    Private Const CMD_MOVEVALSTART = "[movvalstart]"
    Private Const CMD_MOVEVALEND = "[movvalend]"
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes repeated calls do nothing. MoveValInfo is disposed only when
        ' disposing, while the references are dropped either way.
        If Not Me.disposedValue Then
            If disposing Then
                ' ディスポーザブル オブジェクトの状態を解放します (マネージ オブジェクト)。

                If MoveValInfo IsNot Nothing Then
                    MoveValInfo.Dispose()

                End If

                For i = 0 To 4
                    RectFrame = Nothing
                Next

            End If
            lHitTags = Nothing
            RectFrame = Nothing
            MoveValInfo = Nothing

            ' 大きなフィールドを null に設定します。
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
