' Plays frame-based sprite animations. Each ObjectAnimationInfo holds a picture ID and an
' AnimationRectLists of source rectangles, and each rectangle has its own display time in
' milliseconds. The current frame is drawn either through DxDrawSet chips or into a System.Drawing
' Graphics. Every CheckAndDrawAnimation overload first calls CheckFrameIncrement, which advances
' the frame index from timeGetTime and, for a non-looping animation, raises SendEndAnimation once
' at the end. It then draws that frame as one chip, as a grid of tiled chips or as a nine-part
' split. ObjectAnimationList and AnimationRectLists take IDs from the base list's SetID and
' dispose their items in cascade.
Option Strict On

Imports System.Runtime.InteropServices.DllImportAttribute
Imports DxLib.DxVector
Imports RunEng.RunPictureInf

''' <summary>
''' Owns a set of animations. Both Add overloads overwrite the item's ID with one from SetID, so an
''' ID set beforehand is not kept.
''' </summary>
<Serializable()> Public Class ObjectAnimationList
    Inherits ItemManageList(Of ObjectAnimationInfo)
    Implements IDisposable

    ''' <summary>
    ''' getDrawEn is stored and handed to each animation created by Add(Integer) as its initial
    ''' DrawEnable.
    ''' </summary>
    Public Sub New(ByVal getDrawEn As Boolean)
        Me.flgDrawEnable = getDrawEn
    End Sub

    Public Overloads Sub Add(ByVal getPictureID As Integer)
        MyBase.Add(New ObjectAnimationInfo(getPictureID, Me.SetID, Me.flgDrawEnable))
    End Sub

    ''' <summary>
    ''' The passed item's existing ID is replaced, so an item moved here from another list gets a
    ''' new ID.
    ''' </summary>
    Public Overloads Sub Add(ByVal getItem As ObjectAnimationInfo)
        getItem.ID = Me.SetID
        MyBase.Add(getItem)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Dim i As Integer
                For i = 0 To Me.Count - 1
                    Me.Item(i).Dispose()
                Next
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' One animation: a picture, its frame rectangles, and the playback state (frame index, end-sent
''' flag and the tick kept in CheckFrameIncrement) that persists between draws.
''' </summary>
<Serializable()> Public Class ObjectAnimationInfo
    Implements ICloneable
    Implements IManageListItem
    Implements IDisposable

    ''' <summary>
    ''' Default StringTag until CreateStringTag or the setter replaces it.
    ''' </summary>
    Public Const STRTAG_NONE As String = "[strtagnone]"

    Public lID As Integer
    Private lPictureID As Integer
    Private lAnimationRects As New AnimationRectLists
    Private lFrameIncrementCycle As Integer
    Private lName As String
    Private lNextEventStartID As Integer
    Private lStrTag As String = ObjectAnimationInfo.STRTAG_NONE

    Public Declare Function timeGetTime Lib "WINMM.dll" () As Integer

    Public Property StringTag As String
        Get
            Return Me.lStrTag
        End Get
        Set(ByVal value As String)
            Me.lStrTag = value
        End Set
    End Property

    'Event
    'オブジェクトアニメーション終了時のイベントハンドラ
    Public Delegate Sub EndAnimation(ByVal Index As Integer)
    ''' <summary>
    ''' Called with NextEventStartID when a non-looping animation runs past its last frame. It may
    ''' be Nothing, in which case only the end flag is set.
    ''' </summary>
    Public SendEndAnimation As EndAnimation

    'オブジェクトアニメーション終了を発生させたかを表すフラグ
    Private flgSentEndAnimation As Boolean = False

    Public DrawEnable As Boolean
    ''' <summary>
    ''' Set to -1 by the constructor and passed unchanged to SendEndAnimation.
    ''' </summary>
    Public Property NextEventStartID As Integer
        Get
            Return Me.lNextEventStartID
        End Get
        Set(ByVal value As Integer)
            Me.lNextEventStartID = value
        End Set
    End Property
    Public DrawRectangle As Boolean = False

    ''' <summary>
    ''' When False, the animation holds on its last frame after raising SendEndAnimation. The
    ''' default is True.
    ''' </summary>
    Public Property LoopPlay As Boolean
        Get
            Return Me.flgLoop
        End Get
        Set(ByVal value As Boolean)
            Me.flgLoop = value
        End Set
    End Property

    '+++ 追加 +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    Public Property ID As Integer Implements IManageListItem.ID
        Get
            Return Me.lID
        End Get
        Set(ByVal value As Integer)
            Me.lID = value
        End Set
    End Property

    ''' <summary>
    ''' Border widths in pixels for SplitDraw. XLeft, XRight, YTop and YBottom are cut from each
    ''' side of the frame and drawn at fixed size, and the parts between them are tiled to fill the
    ''' object size.
    ''' </summary>
    Structure SplitLine
        Public XLeft As Integer
        Public XRight As Integer
        Public YTop As Integer
        Public YBottom As Integer
    End Structure

    ''' <summary>
    ''' The CHIP()(,) overload of CheckAndDrawAnimation draws only when this is True, but the frame
    ''' still advances when it is False.
    ''' </summary>
    Private flgSplitEnable As Boolean = False

    Private lPictureSplitLines As SplitLine

    Public Property PictureSplitLines As SplitLine
        Get
            Return Me.lPictureSplitLines
        End Get
        Set(ByVal value As SplitLine)
            Me.lPictureSplitLines = value
        End Set
    End Property

    Public Property SplitEnable As Boolean
        Get
            Return Me.flgSplitEnable
        End Get
        Set(ByVal value As Boolean)
            Me.flgSplitEnable = value
        End Set
    End Property


    '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    Public Enum DrawMode
        DDraw
        System_Graphics
    End Enum

    Public Property Name As String
        Get
            Return Me.lName
        End Get
        Set(ByVal value As String)
            Me.lName = value
        End Set
    End Property

    Public Property PictureID As Integer
        Get
            Return Me.lPictureID
        End Get
        Set(ByVal value As Integer)
            Me.lPictureID = value
        End Set
    End Property

    ''' <summary>
    ''' Looks the file name up through PictureResourceList.IDPicture by PictureID on every read.
    ''' </summary>
    Public ReadOnly Property FullPictureFileName() As String
        Get
            FullPictureFileName = PictureResourceList.IDPicture(Me.PictureID).FullFileName
        End Get
    End Property

    Public Property FrameIncrementCycle As Integer
        Get
            Return Me.lFrameIncrementCycle
        End Get
        Set(ByVal value As Integer)
            Me.lFrameIncrementCycle = value
        End Set
    End Property

    Public Property AnimationRects As AnimationRectLists
        Get
            Return Me.lAnimationRects
        End Get
        Set(ByVal value As AnimationRectLists)
            Me.lAnimationRects = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces StringTag with a newly generated tag from CommonProc.CreateStrTag.
    ''' </summary>
    Public Sub CreateStringTag()

        Me.StringTag = CommonProc.CreateStrTag.CreateStringTag

    End Sub

    ''' <summary>
    ''' Index into lAnimationRects of the frame being shown. CheckFrameIncrement keeps it between 0
    ''' and Count-1 and resets it to 0 on any error.
    ''' </summary>
    Private PlayFrameIndex As Integer = 0   'アニメーションの再生のために使用する
    Private flgLoop As Boolean = True   'アニメーションをループ再生するかを表すフラグ True:ループ再生する False:しない
    Private BeforeTime As Integer

    ''' <summary>
    ''' Only the index and the end flag are reset, not the tick stored in CheckFrameIncrement. If
    ''' more than frame 0's FrameCycle has passed since the last advance, the next call moves
    ''' straight to frame 1.
    ''' </summary>
    Public Sub ResetFrameCounter()
        PlayFrameIndex = 0
        'フレームを0にしたらEnd_Animationが呼ばれる可能性があるので
        '必ずfalseに戻す
        flgSentEndAnimation = False
    End Sub

    Public Sub Initialize()
        flgSentEndAnimation = False
        ResetFrameCounter()
    End Sub

    ''' <summary>
    ''' Split borders start at 10 pixels on every side, and NextEventStartID starts at -1.
    ''' </summary>
    Public Sub New(ByVal getPictureID As Integer, ByVal getID As Integer, ByVal getDrawEnable As Boolean)
        PictureID = getPictureID
        DrawEnable = getDrawEnable
        Me.lNextEventStartID = -1
        Me.ID = getID

        lPictureSplitLines.XRight = 10
        lPictureSplitLines.XLeft = 10
        lPictureSplitLines.YBottom = 10
        lPictureSplitLines.YTop = 10
    End Sub

    '各フレームの描画を行う
    'Return値 : 正常終了時 True
    '           正常終了できなかった場合 False
    Public Function Draw(ByRef lShowDevice As DxDrawSet, ByRef setChip As CHIP, ByVal Frame As Integer, _
                         Optional ByVal TexWidthOffset As Integer = 0, Optional ByVal TexHeightOffset As Integer = 0) As Boolean

        ' Draws one frame as a single chip. The source edges are the frame rectangle's left and
        ' top plus its width and height, adjusted by the offsets: X 64, Width 32 and
        ' TexWidthOffset -28 give PastX1 64 and PastX2 68. Returns False only when the chip has no
        ' texture. In wrap mode nothing is drawn, but True is still returned.
        Dim PastY1 As Integer
        Dim PastY2 As Integer
        Dim PastX1 As Integer
        Dim PastX2 As Integer

        If setChip.Texture Is Nothing Then
            Return False
        End If

        PastY1 = CInt(Me.lAnimationRects.Item(Frame).Y)
        PastY2 = PastY1 + Me.lAnimationRects.Item(Frame).Height + TexHeightOffset
        PastX1 = CInt(Me.lAnimationRects.Item(Frame).X)
        PastX2 = PastX1 + Me.lAnimationRects.Item(Frame).Width + TexWidthOffset

        'ポリゴンを描く
        If setChip.WrapMode = False Then

            lShowDevice.DxObj.SetChip(setChip, PastX1, PastX2, PastY1, _
                                      PastY2)

        End If

        Return True


    End Function

    ''' <summary>
    ''' Copies the frame rectangle out of the resource bitmap into a temporary bitmap cleared to
    ''' black, then draws that at destX, destY on g, so transparent source pixels show as black. The
    ''' temporary Graphics and Bitmap are disposed here, while the source image stays with the
    ''' resource list.
    ''' </summary>
    Public Sub DrawToBitmap(ByRef g As System.Drawing.Graphics, ByVal destX As Integer, ByVal destY As Integer, ByVal Frame As Integer)

        Dim srcGrp As System.Drawing.Graphics
        Dim srcBmp As System.Drawing.Bitmap
        Dim srcPct As System.Drawing.Image
        Dim srcRect As System.Drawing.Rectangle

        srcPct = PictureResourceList.ResourceItems(lPictureID).PictureBitMap
        srcBmp = New System.Drawing.Bitmap(Me.lAnimationRects.Item(Frame).Width, Me.lAnimationRects.Item(Frame).Height)
        srcRect = New System.Drawing.Rectangle(CInt(Me.lAnimationRects.Item(Frame).X), CInt(Me.lAnimationRects.Item(Frame).Y), Me.lAnimationRects.Item(Frame).Width, Me.lAnimationRects.Item(Frame).Height)
        srcGrp = System.Drawing.Graphics.FromImage(srcBmp)
        srcGrp.Clear(System.Drawing.Color.Black)
        srcGrp.DrawImage(srcPct, 0, 0, srcRect, System.Drawing.GraphicsUnit.Pixel)

        g.DrawImage(srcBmp, destX, destY)

        srcGrp.Dispose()
        srcBmp.Dispose()

    End Sub

    'ディスプレイへのアニメーション描画を行う(関数が発生)
    Public Sub CheckAndDrawAnimation(ByRef lShowDevice As DxDrawSet, ByRef setChip As CHIP)
        ' Advances the timer-driven frame first, then draws it with no size offsets.
        Dim PicCount As Integer

        PicCount = Me.CheckFrameIncrement

        Me.Draw(lShowDevice, setChip, PicCount, 0, 0)

    End Sub

    ''' <summary>
    ''' Same frame advance as the chip overloads, but drawn through DrawToBitmap onto a Graphics.
    ''' </summary>
    Public Sub CheckAndDrawAnimation(ByRef g As System.Drawing.Graphics, ByVal destX As Integer, ByVal destY As Integer)
        Dim PicCount As Integer

        PicCount = Me.CheckFrameIncrement
        Me.DrawToBitmap(g, destX, destY, PicCount)
    End Sub

    'ディスプレイへのアニメーション描画を行う(関数が発生)
    'エラー時 : False,正常終了時　: True を返す
    Public Function CheckAndDrawAnimation(ByVal RenderPutObj As MapPutObject, ByRef lShowDevice As DxDrawSet, ByRef setChip As CHIP(,), _
                                          ByVal CountX As Integer, ByVal CountY As Integer) As Boolean
        ' Tiles the current frame over a CountX by CountY chip grid with one Draw per cell. Only
        ' the last Draw's result is returned, and the result is False when setChip is Nothing or
        ' the grid is empty.
        Dim PicCount As Integer
        Dim WidthOffset As Integer
        Dim HeightOffset As Integer
        Dim WrapMode As Boolean
        Dim flgResult As Boolean

        If setChip Is Nothing Then
            Exit Function
        End If

        PicCount = Me.CheckFrameIncrement

        WidthOffset = 0
        HeightOffset = 0
        flgResult = False

        WrapMode = RenderPutObj.ObjectInformation.WrapMode

        ' In wrap mode the last column and row are trimmed to the object size. Object width 100,
        ' frame width 32 and CountX 4 give WidthOffset 100 - 4*32 = -28 at i = 3, so that column
        ' shows 4 of 32 pixels and the row totals 100. The sizes come from frame 0, not from the
        ' current frame.
        For i As Integer = 0 To CountX - 1
            For i2 As Integer = 0 To CountY - 1
                If i = (CountX - 1) Then
                    If WrapMode = True Then
                        WidthOffset = CInt(RenderPutObj.Width - (i + 1) * Me.lAnimationRects.Item(0).Width)
                    End If
                Else
                    WidthOffset = 0
                End If

                If i2 = (CountY - 1) Then
                    If WrapMode = True Then
                        HeightOffset = CInt(RenderPutObj.Height - (i2 + 1) * Me.lAnimationRects.Item(0).Height)
                    End If
                Else
                    HeightOffset = 0
                End If

                flgResult = Me.Draw(lShowDevice, setChip(i, i2), PicCount, WidthOffset, HeightOffset)


            Next
        Next

        CheckAndDrawAnimation = flgResult

    End Function

    'ディスプレイへのアニメーション描画を行う(関数が発生)
    Public Sub CheckAndDrawAnimation(ByVal RenderPutObj As MapPutObject, ByRef lShowDevice As DxDrawSet, ByRef setChip As CHIP()(,), _
                                     ByVal PolArraySizeX As Integer, ByVal PolArraySizeY As Integer)
        ' The frame advances even when splitting is off, so animation time keeps running while
        ' nothing is drawn.
        Dim PicCount As Integer

        PicCount = Me.CheckFrameIncrement

        If Me.flgSplitEnable = True Then
            Me.SplitDraw(RenderPutObj, lShowDevice, setChip, PolArraySizeX, PolArraySizeY, PicCount)
        End If

    End Sub

    ''' <summary>
    ''' Nine-part draw. The CHIP_ constants index setChips in reading order, with rows U, C, D and
    ''' columns L, C, R. SetChip receives the source left, right, top and bottom edges, so srcX1 and
    ''' srcY1 hold the left and top while x1 and y1 hold the right and bottom. Corners use the
    ''' border sizes only, and edge and center parts are repeated across PolArraySizeX or
    ''' PolArraySizeY chips.
    ''' </summary>
    Private Sub SplitDraw(ByVal RenderPutObj As MapPutObject, ByRef lShowDevice As DxDrawSet, ByRef setChips As CHIP()(,), _
                          ByVal PolArraySizeX As Integer, ByVal PolArraySizeY As Integer, ByVal Frame As Integer)
        Const CHIP_LU As Integer = 0
        Const CHIP_CU As Integer = 1
        Const CHIP_RU As Integer = 2
        Const CHIP_LC As Integer = 3
        Const CHIP_CC As Integer = 4
        Const CHIP_RC As Integer = 5
        Const CHIP_LD As Integer = 6
        Const CHIP_CD As Integer = 7
        Const CHIP_RD As Integer = 8

        Dim PastY1 As Integer
        Dim PastY2 As Integer
        Dim PastX1 As Integer
        Dim PastX2 As Integer
        Dim ArrayCountX As Integer
        Dim ArrayCountY As Integer

        Dim x1 As Integer
        Dim x2 As Integer
        Dim y1 As Integer
        Dim y2 As Integer

        Dim srcDrawWidth As Integer
        Dim srcDrawHeight As Integer
        Dim DestDrawHeight As Integer
        Dim DestDrawWidth As Integer
        Dim srcY1 As Integer
        Dim srcX1 As Integer

        For i As Integer = CHIP_LU To CHIP_RD

            PastX1 = CInt(Me.lAnimationRects.Item(Frame).X)
            PastY1 = CInt(Me.lAnimationRects.Item(Frame).Y)
            PastX2 = CInt(Me.lAnimationRects.Item(Frame).Right)
            PastY2 = CInt(Me.lAnimationRects.Item(Frame).Bottom)

            ' The top row takes YTop pixels from the frame's top, the bottom row takes YBottom
            ' pixels from its bottom, and the middle row takes what lies between.
            Select Case i

                'Y軸に関しては下につながる部分以外の作業は同じ

                Case CHIP_LU, CHIP_CU, CHIP_RU
                    srcY1 = PastY1
                    y1 = PastY1 + Me.lPictureSplitLines.YTop
                    srcDrawHeight = Me.lPictureSplitLines.YTop
                    DestDrawHeight = Me.lPictureSplitLines.YTop

                Case CHIP_LC, CHIP_CC, CHIP_RC

                    '書く座標としてのY1を計算する
                    srcY1 = PastY1 + Me.lPictureSplitLines.YTop
                    y1 = PastY2 - Me.lPictureSplitLines.YBottom

                    'Srcの幅の計算
                    srcDrawHeight = Me.lAnimationRects.Item(0).Height - Me.lPictureSplitLines.YBottom - _
                    Me.lPictureSplitLines.YTop

                    ' The middle band's target height is the object height minus both borders,
                    ' while its source height comes from frame 0's height. A taller source is
                    ' clamped: frame height 64, borders of 10 and object height 40 give a source
                    ' of 44, clamped to 20, with y1 = srcY1 + 20.
                    DestDrawHeight = RenderPutObj.Height - Me.lPictureSplitLines.YBottom - Me.lPictureSplitLines.YTop

                    If srcDrawHeight > (RenderPutObj.Height - Me.lPictureSplitLines.YBottom - Me.lPictureSplitLines.YTop) Then
                        srcDrawHeight = RenderPutObj.Height - Me.lPictureSplitLines.YBottom - Me.lPictureSplitLines.YTop
                        y1 = srcY1 + (RenderPutObj.Height - Me.lPictureSplitLines.YBottom - Me.lPictureSplitLines.YTop)
                    End If

                Case CHIP_LD, CHIP_CD, CHIP_RD
                    srcY1 = PastY2 - Me.lPictureSplitLines.YBottom
                    y1 = PastY2
                    srcDrawHeight = Me.lPictureSplitLines.YBottom
                    DestDrawHeight = Me.lPictureSplitLines.YBottom

            End Select


            Select Case i

                Case CHIP_LU, CHIP_LC, CHIP_LD
                    srcX1 = PastX1
                    x1 = PastX1 + Me.lPictureSplitLines.XLeft
                    srcDrawWidth = Me.lPictureSplitLines.XLeft
                    DestDrawWidth = Me.lPictureSplitLines.XLeft

                Case CHIP_CU, CHIP_CC, CHIP_CD
                    srcX1 = PastX1 + Me.lPictureSplitLines.XLeft
                    x1 = PastX2 - Me.lPictureSplitLines.XRight
                    ' Same rule across the width: frame 0 width 64, borders of 10 and object width
                    ' 150 give a source width of 44 and a target width of 130.
                    srcDrawWidth = Me.lAnimationRects.Item(0).Width - Me.lPictureSplitLines.XRight - Me.lPictureSplitLines.XLeft
                    DestDrawWidth = RenderPutObj.Width - Me.lPictureSplitLines.XRight - Me.lPictureSplitLines.XLeft
                    If srcDrawWidth > (RenderPutObj.Width - Me.lPictureSplitLines.XRight - Me.lPictureSplitLines.XLeft) Then
                        srcDrawWidth = RenderPutObj.Width - Me.lPictureSplitLines.XRight - Me.lPictureSplitLines.XLeft
                        x1 = srcX1 + RenderPutObj.Width - Me.lPictureSplitLines.XRight - Me.lPictureSplitLines.XLeft
                    End If

                Case CHIP_RU, CHIP_RC, CHIP_RD
                    srcX1 = PastX2 - Me.lPictureSplitLines.XRight
                    x1 = PastX2
                    srcDrawWidth = Me.lPictureSplitLines.XRight
                    DestDrawWidth = Me.lPictureSplitLines.XRight

            End Select

            ' Corners get one chip. The top and bottom centers repeat along X, the left and right
            ' centers repeat along Y, and the center repeats along both.
            ArrayCountX = 1
            ArrayCountY = 1

            If (i = CHIP_CU) Or (i = CHIP_CD) Then
                ArrayCountX = PolArraySizeX
                ArrayCountY = 1
            ElseIf (i = CHIP_LC) Or (i = CHIP_RC) Then
                ArrayCountX = 1
                ArrayCountY = PolArraySizeY
            ElseIf i = CHIP_CC Then
                ArrayCountX = PolArraySizeX
                ArrayCountY = PolArraySizeY

            End If

            'Width と Heightは現時点では1になる
            'ArrayCount別げんざいちに描きこむために、今X1,Y1を再計算する必要がある
            'また、Array毎にテクスチャを書き分ける必要がある。
            '一直線状に並ぶケースであれば、横に連続する場合、最後尾に、縦に連続する場合、上側に、
            '急に張り付ける場所が出てくる場合があるので（二回目以降の場所決定を誤り、被らないように
            '書く場合）createrect等を使う

            For ArrayX As Integer = 0 To ArrayCountX - 1
                For ArrayY As Integer = 0 To ArrayCountY - 1

                    '------条件１ X座標を求める-------------
                    If ArrayX = (ArrayCountX - 1) Then
                        ' Only the last chip in a run is shortened to the leftover width. With
                        ' source 44, target 130 and 3 chips, the leftover is 130 - 2*44 = 42, so
                        ' x2 = x1 - 2. For a single chip the formula becomes x1 - (src - dest),
                        ' which equals x1 when both widths are the border size.
                        x2 = x1 - (srcDrawWidth - (DestDrawWidth - (ArrayCountX - 1) * srcDrawWidth))
                    Else
                        x2 = x1
                    End If

                    '--------条件２　Y座標を求める-----
                    If ArrayY = (ArrayCountY - 1) Then
                        y2 = y1 - (srcDrawHeight - (DestDrawHeight - (ArrayCountY - 1) * srcDrawHeight))
                    Else
                        y2 = y1
                    End If


                    lShowDevice.DxObj.SetChip(setChips(i)(ArrayX, ArrayY), CInt(srcX1), CInt(x2), CInt(srcY1), CInt(y2))


                Next
            Next
        Next

    End Sub

    'End_Animationイベントハンドラと連動してアニメーションの制御を行う
    Private Function CheckFrameIncrement() As Integer

        ' Returns the frame index to draw now. The Static BeforeTime keeps the tick of the last
        ' advance for this instance, and the first call only records it. After that, the index
        ' moves by at most one per call once the elapsed milliseconds reach the current frame's
        ' FrameCycle, so a long pause still advances only one frame.
        Dim DeltaTime As Integer

        Static BeforeTime As Integer = 0

        Dim flgSetFrame As Boolean
        Dim NowTime As Integer

        NowTime = timeGetTime()

        flgSetFrame = False

        Try

            If BeforeTime = 0 Then
                flgSetFrame = True
            Else
                DeltaTime = NowTime - BeforeTime

                ' Example with three frames of 100 ms and no loop: at index 2, once 100 ms have
                ' passed, the index becomes 3 and equals Count. SendEndAnimation fires once, and
                ' the index is put back to 2 so the last frame stays on screen.
                If DeltaTime >= Me.lAnimationRects.Item(Me.PlayFrameIndex).FrameCycle Then

                    ' フレーム加算
                    Me.PlayFrameIndex = Me.PlayFrameIndex + 1

                    'フレームが一定数に達していたら終了イベントを発生させる
                    'もしくは最初に戻す
                    If Me.lAnimationRects.Count = Me.PlayFrameIndex Then
                        If Me.flgLoop = True Then
                            Me.PlayFrameIndex = 0
                        Else
                            ' flgSentEndAnimation stops the event from firing on every later call
                            ' while the index is held on the last frame. ResetFrameCounter clears
                            ' it.
                            If Not Me.flgSentEndAnimation = True Then
                                If Not SendEndAnimation Is Nothing Then
                                    SendEndAnimation(Me.lNextEventStartID)

                                End If
                                Me.flgSentEndAnimation = True
                            End If
                            Me.PlayFrameIndex -= 1
                        End If
                    End If

                    flgSetFrame = True

                End If
            End If

            If flgSetFrame = True Then
                ' The tick is refreshed only when the frame advances, so elapsed time builds up
                ' across calls that do not advance.
                BeforeTime = timeGetTime()
            End If

        Catch
            ' Any exception here, for example from indexing an empty frame list, restarts playback
            ' at frame 0.
            Me.PlayFrameIndex = 0
        End Try


        Return (Me.PlayFrameIndex)
    End Function

    '+++ 追加 +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function Clone() As ObjectAnimationInfo

        ' Shallow copy except for the frame list. lAnimationRects is deep-cloned, so frame edits
        ' on the copy leave the original alone, while SendEndAnimation, playback state and the
        ' SplitLine value are copied as they are.
        Dim r As ObjectAnimationInfo

        r = CType(MyBase.MemberwiseClone, ObjectAnimationInfo)
        r.lAnimationRects = Me.lAnimationRects.DeepClone

        Return (r)

    End Function
    '+++ 追加 +++++ Cloneメソッドの追加　元々埋め込んでいた物の外出し　++++++++++++++++++++++++
    Private Function IclnClone() As Object Implements System.ICloneable.Clone
        Return (Me.Clone())
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the frame list whatever the value of disposing and sets it to Nothing, so draw
        ' and frame methods must not be called after Dispose.
        If Not Me.disposedValue Then
            Me.lAnimationRects.Dispose()
            Me.lAnimationRects = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' Frame list in which item order is playback order, since CheckFrameIncrement steps through
''' indices 0 to Count-1.
''' </summary>
<Serializable()> Public Class AnimationRectLists
    Inherits ItemManageList(Of AnimationRectInfo)
    Implements IDisposable

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds a new list from each item's own Clone, so rectangles are not shared with the source
    ''' list.
    ''' </summary>
    Public Function DeepClone() As AnimationRectLists

        Dim r As New AnimationRectLists

        For i As Integer = 0 To Me.Count - 1
            r.Add(CType(Me.Item(i).Clone(), AnimationRectInfo))
        Next

        Return (r)

    End Function

    ''' <summary>
    ''' A getID of -1 asks the base list's SetID for a new ID, and any other value is used as given.
    ''' getFrameCycle is how many milliseconds the frame stays before CheckFrameIncrement advances.
    ''' </summary>
    Public Overloads Sub Add(ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer, _
                             ByVal getFrameCycle As Integer, Optional ByVal getID As Integer = -1)
        Dim IDNo As Integer

        If getID = -1 Then
            IDNo = Me.SetID
        Else
            IDNo = getID
        End If

        MyBase.Add(New AnimationRectInfo(X, Y, Width, Height, IDNo, getFrameCycle))
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Disposes each rectangle item only on the Dispose() path.
        If Not Me.disposedValue Then
            If disposing Then
                For Each al As AnimationRectInfo In Me
                    al.Dispose()
                Next
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' Frame rectangle plus FrameCycle, which CheckFrameIncrement compares against differences in
''' timeGetTime.
''' </summary>
<Serializable()> Public Class AnimationRectInfo
    Inherits RectInfo

    'アニメーション対応　フレームあたりの再生スピード
    Public FrameCycle As Integer

    Public Sub New(ByVal getX As Integer, ByVal getY As Integer, ByVal getWidth As Integer, ByVal getHeight As Integer, _
                   ByVal getID As Integer, ByVal getFrameCycle As Integer)
        MyBase.New(getX, getY, getWidth, getHeight, getID)

        Me.FrameCycle = getFrameCycle

    End Sub

    Public Overrides Property ID As Integer
        Get
            Return MyBase.ID
        End Get
        Set(ByVal value As Integer)
            MyBase.ID = value
        End Set
    End Property

End Class
