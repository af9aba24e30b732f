' Turns mouse input on the edit map into a rectangular cell selection kept in
' lI_FMapEdit.SelectRect, which the edit tools share. Each mouse update goes through Checks.
' CheckSelectedRect first handles an existing selection (drag to move, sub button to act, click
' outside to cancel), then CheckMakeSelectRect draws and finishes a new one. Transitions are
' reported by the SetRect, ActionRect and CancelRect events plus two cursor hints. moX and moY
' keep a drag's grab offset between calls, and OFFSET_NONE means no offset is captured.
Option Explicit On

Imports RunEng
Imports CommonProc

Public Class RectSelect : Implements IDisposable

    ''' <summary>
    ''' An offset is captured only while the pointer is inside the selection, so a real offset is
    ''' never negative and cannot equal this marker.
    ''' </summary>
    Private Const OFFSET_NONE As Integer = -1

    Private moX As Integer = OFFSET_NONE
    Private moY As Integer = OFFSET_NONE

    Private MainMouseButton As MouseButtons = Windows.Forms.MouseButtons.Left
    Private SubMouseButton As MouseButtons = Windows.Forms.MouseButtons.Right

    Private lI_FMapEdit As MapEditInterface
    Private flgPaste As Boolean = False
    Private flgMoveEnable As Boolean = False
    Private flgAutoHideRect As Boolean = False

    ''' <summary>
    ''' 選択した矩形を移動できるかどうか
    ''' </summary>
    Public Property MoveEnable() As Boolean
        Get
            Return flgMoveEnable
        End Get
        Set(ByVal value As Boolean)
            flgMoveEnable = value
        End Set
    End Property

    ''' <summary>
    ''' This setting affects only starting a new selection in CheckMakeSelectRect; CheckSelectedRect
    ''' still reacts to the sub button.
    ''' </summary>
    Private flgSubMouseButtonEnable As Boolean = True
    ''' <summary>サブボタンを有効にするかどうか</summary>
    ''' <remarks></remarks>
    Public Property SubMouseButtonEnable() As Boolean
        Get
            Return flgSubMouseButtonEnable
        End Get
        Set(ByVal value As Boolean)
            flgSubMouseButtonEnable = value
        End Set
    End Property

    Private lShowDevice As DxDrawSet

    ''' <summary>
    ''' 矩形選択クラス
    ''' </summary>
    ''' <param name="EditInterface">対象となる編集インターフェース</param>
    ''' <param name="getShowDevice">表示先サーフェス</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal EditInterface As MapEditInterface, ByVal getShowDevice As DxDrawSet)
        lI_FMapEdit = EditInterface
        lShowDevice = getShowDevice
    End Sub

    ''' <summary>
    ''' The order matters. A click outside a selection first cancels it in CheckSelectedRect, which
    ''' clears flgSelectEnable, so the same click can then start a new rectangle in
    ''' CheckMakeSelectRect.
    ''' </summary>
    Public Sub Checks(ByVal PushedButton As MouseButtons, ByVal MouseX As Integer, ByVal MouseY As Integer)
        CheckSelectedRect(PushedButton, MouseX, MouseY)
        CheckMakeSelectRect(PushedButton, MouseX, MouseY)
    End Sub

    ''' <summary>範囲選択範囲の移動</summary>
    ''' <param name="MouseX">マウスのX座標</param>
    ''' <param name="MouseY">マウスのY座標</param>
    ''' <remarks></remarks>
    Private Sub SetMove(ByVal MouseX As Integer, ByVal MouseY As Integer)
        Dim Pasx As Integer
        Dim Pasy As Integer
        Dim Px As Integer
        Dim Py As Integer
        ' Width and Height are read before the start moves, and the end is then set from the new
        ' start plus these values.
        Px = lI_FMapEdit.SelectRect.Width
        Py = lI_FMapEdit.SelectRect.Height

        Pasx = lI_FMapEdit.GetMapPositionX(lI_FMapEdit.EditMap.Camera.X, MouseX)
        Pasy = lI_FMapEdit.GetMapPositionY(lI_FMapEdit.EditMap.Camera.Y, MouseY)

        '状態がOFFSET_NONEであればselRectの開始座標との差を取る
        If moX = OFFSET_NONE And moY = OFFSET_NONE Then
            moX = lI_FMapEdit.GetMapPositionX(lI_FMapEdit.EditMap.Camera.X, MouseX) - lI_FMapEdit.SelectRect.SelStartX
            moY = lI_FMapEdit.GetMapPositionY(lI_FMapEdit.EditMap.Camera.Y, MouseY) - lI_FMapEdit.SelectRect.SelStartY
        End If
        lI_FMapEdit.SelectRect.SelStartX = Pasx - moX
        lI_FMapEdit.SelectRect.SelStartY = Pasy - moY
        lI_FMapEdit.SelectRect.SelEndX = lI_FMapEdit.SelectRect.SelStartX + Px
        lI_FMapEdit.SelectRect.SelEndY = lI_FMapEdit.SelectRect.SelStartY + Py
        lI_FMapEdit.RenderRequest()

    End Sub

    ''' <summary>範囲選択描画</summary>
    ''' <remarks></remarks>
    Private Sub SetSelRect()
        Dim sx As Integer
        Dim sy As Integer
        Dim dx As Integer
        Dim dy As Integer

        sx = lI_FMapEdit.SelectRect.SelStartX
        sy = lI_FMapEdit.SelectRect.SelStartY
        ' The end is inclusive, so start 2 and end 5 give a width of 4.
        dx = lI_FMapEdit.SelectRect.SelEndX - sx + 1
        dy = lI_FMapEdit.SelectRect.SelEndY - sy + 1

        lShowDevice.DrawBox(&HFF0000, sx, sy, dx, dy)
    End Sub

    ''' <summary>選択済み範囲をチェック</summary>
    ''' <param name="PushedButton">押されたボタン</param>
    ''' <param name="MouseX">マウスのX座標</param>
    ''' <param name="MouseY">マウスのY座標</param>
    ''' <remarks></remarks>
    Public Sub CheckSelectedRect(ByVal PushedButton As MouseButtons, ByVal MouseX As Integer, ByVal MouseY As Integer)

        ' When no selection is active, only the final render request happens.
        If lI_FMapEdit.SelectRect.flgSelectEnable Then
            Dim x As Integer
            Dim y As Integer
            Dim sx As Integer
            Dim sy As Integer
            Dim selX As Integer
            Dim selY As Integer
            x = lI_FMapEdit.GetMapPositionX(lI_FMapEdit.EditMap.Camera.X, MouseX)
            y = lI_FMapEdit.GetMapPositionY(lI_FMapEdit.EditMap.Camera.Y, MouseY)
            sx = lI_FMapEdit.SelectRect.SelStartX
            sy = lI_FMapEdit.SelectRect.SelStartY
            selX = lI_FMapEdit.SelectRect.SelEndX + 1
            selY = lI_FMapEdit.SelectRect.SelEndY + 1
            ' End + 1 makes the hit test include the end cell: with start 2 and end 5 the bound is
            ' 6, so x 5 is inside and x 6 is not. Once an offset is captured, the pointer counts
            ' as inside even when it is off the rectangle, so a fast drag keeps moving instead of
            ' cancelling.
            If (sx <= x And selX > x And sy <= y And selY > y) Or (moX <> OFFSET_NONE And moY <> OFFSET_NONE) Then
                RaiseEvent ChangeMoveCursor(Me, New System.EventArgs())
                If PushedButton = MainMouseButton Then
                    If MoveEnable Then SetMove(MouseX, MouseY)
                    'selRect描画
                    SetSelRect()
                ElseIf PushedButton = SubMouseButton Then
                    ' The sub button inside the selection raises ActionRect, then clears the
                    ' buffer, the selection and the offset.
                    flgPaste = True
                    RaiseEvent ActionRect(Me, New System.EventArgs())
                    lShowDevice.EditBufferClear()
                    lI_FMapEdit.SelectRect.Initialize()
                    moX = OFFSET_NONE '初期化モードに
                    moY = OFFSET_NONE '初期化モードに
                ElseIf PushedButton = MouseButtons.None Then
                    ' Releasing the button ends the move. The next grab captures a fresh offset.
                    moX = OFFSET_NONE '初期化モードに
                    moY = OFFSET_NONE '初期化モードに
                End If
            Else
                RaiseEvent ChangeDefaultCursor(Me, New System.EventArgs())
                ' CancelRect is raised before flgSelectEnable and CopyData are cleared, so its
                ' handlers still see the selection and copy data. Moving outside with no button
                ' pressed only resets the cursor.
                If PushedButton <> MouseButtons.None Then
                    RaiseEvent CancelRect(Me, New System.EventArgs())
                    '範囲外クリックでコピー情報をクリア
                    lI_FMapEdit.SelectRect.flgSelectEnable = False
                    lI_FMapEdit.CopyData = Nothing
                    lShowDevice.EditBufferClear()
                    moX = OFFSET_NONE '初期化モードに
                    moY = OFFSET_NONE '初期化モードに
                End If
            End If
        End If
        ' A render is requested on every call, whether or not a selection is active.
        lI_FMapEdit.RenderRequest()

    End Sub

    ''' <summary>範囲選択をチェック</summary>
    ''' <param name="PushedButton">押されたボタン</param>
    ''' <param name="MouseX">マウスのX座標</param>
    ''' <param name="MouseY">マウスのY座標</param>
    ''' <remarks></remarks>
    Public Sub CheckMakeSelectRect(ByVal PushedButton As MouseButtons, ByVal MouseX As Integer, ByVal MouseY As Integer)
        ' These Static locals keep the drag start and drawing state between calls, with one set
        ' per instance.
        Static MouseStartX As Integer
        Static MouseStartY As Integer
        Static MouseFinishX As Integer
        Static MouseFinishY As Integer
        Static IsDrawing As Boolean = False

        Dim flgData As Boolean = False

        If PushedButton = MainMouseButton Then
            flgData = True
        ElseIf PushedButton = SubMouseButton And flgSubMouseButtonEnable Then
            flgData = True
        End If

        ' A press starts a rectangle only when none is active and none is being drawn. The screen
        ' position is kept and is converted to cells only on release and for the preview.
        If lI_FMapEdit.SelectRect.flgSelectEnable = False And IsDrawing = False And flgData Then
            'マウスクリック処理
            MouseStartX = MouseX
            MouseStartY = MouseY
            IsDrawing = True
            lI_FMapEdit.SelectRect.Initialize()

        ElseIf lI_FMapEdit.SelectRect.flgSelectEnable = False And IsDrawing = True And flgData = False Then
            'マウスクリック解除処理
            MouseFinishX = MouseX
            MouseFinishY = MouseY
            ' Any call without a qualifying button counts as a release, including the sub button
            ' when SubMouseButtonEnable is False.
            IsDrawing = False
            Dim PaStartX As Integer
            Dim PaStartY As Integer
            Dim PaFinishX As Integer
            Dim PaFinishY As Integer
            ConvertEditRectPos(MouseStartX, MouseStartY, MouseFinishX, MouseFinishY, _
                                PaStartX, PaStartY, PaFinishX, PaFinishY, False)

            ' The test compares screen positions, so a drag inside one cell still yields a 1 by 1
            ' selection, while a click without movement makes none. ConvertEditRectPos returns a
            ' size, hence the - 1 for an inclusive end: start 3 with size 4 ends at 6.
            If MouseStartX <> MouseFinishX Or MouseStartY <> MouseFinishY Then
                lI_FMapEdit.SelectRect.SelStartX = PaStartX
                lI_FMapEdit.SelectRect.SelStartY = PaStartY
                lI_FMapEdit.SelectRect.SelEndX = PaStartX + PaFinishX - 1
                lI_FMapEdit.SelectRect.SelEndY = PaStartY + PaFinishY - 1

                lI_FMapEdit.SelectRect.flgSelectEnable = True
                RaiseEvent SetRect(Me, New System.EventArgs())
            End If

        End If

        If IsDrawing Then
            Dim PaStartX As Integer
            Dim PaStartY As Integer
            Dim PaFinishX As Integer
            Dim PaFinishY As Integer
            ' While drawing, each call draws a preview from the press to the current pointer in
            ' cell units, using the size as width and height.
            ConvertEditRectPos(MouseStartX, MouseStartY, _
                                MouseX, MouseY, PaStartX, PaStartY, PaFinishX, _
                                PaFinishY, False)

            lShowDevice.DrawBox(&HFF0000, PaStartX, PaStartY, PaFinishX, PaFinishY)
        End If

    End Sub

    ''' <summary>範囲を初期化する</summary>
    ''' <remarks></remarks>
    Public Sub ResetRect()
        lI_FMapEdit.SelectRect.Initialize()
    End Sub


    ''' <summary>
    ''' 編集用の選択矩形エリアを変換する
    ''' </summary>
    ''' <param name="sX">開始X座標</param>
    ''' <param name="sY">開始Y座標</param>
    ''' <param name="fX">終了X座標</param>
    ''' <param name="fY">終了Y座標</param>
    ''' <param name="dsX">開始マップX座標</param>
    ''' <param name="dsY">開始マップY座標</param>
    ''' <param name="dfX">終了マップX座標</param>
    ''' <param name="dfY">終了マップY座標</param>
    ''' <remarks></remarks>
    Private Sub ConvertEditRectPos(ByVal sX As Integer, ByVal sY As Integer, _
                                   ByVal fX As Integer, ByVal fY As Integer, _
                                   ByRef dsX As Integer, ByRef dsY As Integer, _
                                   ByRef dfX As Integer, ByRef dfY As Integer, _
                                   ByVal NotZoom As Boolean)

        Dim d As Decimal
        Dim Pa As Integer

        If NotZoom = False Then
            d = lI_FMapEdit.EditMap.Camera.Zoom
        Else
            d = 1
        End If

        ' Both corners become map cells. Afterwards ds holds the smaller cell and df the inclusive
        ' count on each axis; cells 3 and 6 give dsX 3 and dfX 4, and so do cells 6 and 3.
        dsX = lI_FMapEdit.GetMapPositionX(lI_FMapEdit.EditMap.Camera.X, sX)
        dsY = lI_FMapEdit.GetMapPositionY(lI_FMapEdit.EditMap.Camera.Y, sY)
        dfX = lI_FMapEdit.GetMapPositionX(lI_FMapEdit.EditMap.Camera.X, fX)
        dfY = lI_FMapEdit.GetMapPositionY(lI_FMapEdit.EditMap.Camera.Y, fY)

        If dsX > dfX Then
            Pa = Math.Abs(dsX - dfX) + 1
            dsX = dfX
            dfX = Pa
        Else
            dfX += 1
            dfX = Math.Abs(dsX - dfX)
        End If

        If dsY > dfY Then
            Pa = Math.Abs(dsY - dfY) + 1
            dsY = dfY
            dfY = Pa
        Else
            dfY += 1
            dfY = Math.Abs(dsY - dfY)
        End If

    End Sub


#Region " オブジェクトの破棄 "

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Drops the references to the edit interface and the draw set without disposing them, and
        ' later calls do nothing more.
        If Not Me.disposedValue Then

            lI_FMapEdit = Nothing
            lShowDevice = Nothing

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Events are raised synchronously from CheckSelectedRect and CheckMakeSelectRect, so handlers
    ''' run before Checks returns.
    ''' </summary>
    Public Event SetRect(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ActionRect(ByVal sender As Object, ByVal e As EventArgs)

    Public Event ChangeMoveCursor(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ChangeDefaultCursor(ByVal sender As Object, ByVal e As EventArgs)

    Public Event CancelRect(ByVal sender As Object, ByVal e As EventArgs)

End Class
