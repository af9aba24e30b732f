' Dialog for creating or editing the frame animation of a map object. The user picks a project
' picture, clicks grid cells on it to add frames, then reorders, retimes or deletes them and
' previews the result. DrawPicture_Buffer loads the picture into the off-screen bitmap bufPicture,
' PutMarker paints frame markers onto that bitmap, and DrawPicture copies the scrolled part of it
' to picPicture, so redraws must follow that order, as DrawAll does. All edits go into
' EditAnimation, which exists only once a picture is chosen or an existing animation is passed in.
' flgEditEnable and flgPictListIndexEventEnable mute change handlers while controls are filled by
' code, and flgStop ends the preview loop started by btnPlay.
Imports RunEng
Imports CommonProc

Public Class frmAddAnimation
    ''' <summary>
    ''' The map object whose Width and Height set the first frame size and centre the preview; its
    ''' Animations.SetID is passed when a new animation is created.
    ''' </summary>
    Private EditObject As MapObjects
    ''' <summary>
    ''' Animation being edited; in add mode it stays Nothing until a picture is selected, so
    ''' handlers that touch it check for Nothing or run only after a selection.
    ''' </summary>
    Public EditAnimation As ObjectAnimationInfo
    ''' <summary>
    ''' Set by Stop, OK, Cancel and FormClosing; the btnPlay loop checks it after each drawn frame
    ''' and exits when it is True.
    ''' </summary>
    Private flgStop As Boolean
    Private flgPictureDispose As Boolean

    'アニメーションの開始座標を示すオフセット変数
    Private OffsetX, OffsetY As Integer
    ''' <summary>
    ''' Size of the loaded source image, or 0×0 when none could be loaded; MouseUp rejects frames
    ''' that would reach past it.
    ''' </summary>
    Private readPictureSize As Size
    ''' <summary>
    ''' Turned off while the list selection is restored by code, so the restore does not re-enter
    ''' the change handler and ask again.
    ''' </summary>
    Private flgPictListIndexEventEnable As Boolean = True
    ''' <summary>
    ''' Picture ID selected before the latest change, used to put the selection back when the user
    ''' declines to discard frames.
    ''' </summary>
    Private beforePictureItemId As Integer
    ''' <summary>
    ''' While False, the split, loop and picture-selection handlers ignore events, so filling
    ''' controls in Me_Load does not write back into EditAnimation.
    ''' </summary>
    Private flgEditEnable As Boolean = False
    Private Const MSG_INFO_CHANGEPICTURE As String = _
"現在編集中のフレームがあります。ここで編集画像を変更すると今まで設定したフレームデータが" & vbCrLf & _
"削除されてしまいます。編集画像を変更しますか？"  '編集ファイルを変更するときの警告メッセージ
    ''' <summary>
    ''' Tracked through KeyDown and KeyUp; while it is held, the mouse wheel scrolls horizontally
    ''' instead of vertically.
    ''' </summary>
    Private flgPushedShiftkey As Boolean = False
    ''' <summary>
    ''' Redraws the visible part of the buffer once per second (Interval 1000), so the view recovers
    ''' from anything painted over it.
    ''' </summary>
    Private WithEvents renderTmr As New Timer

    ''' <summary>
    ''' Frame cell size in pixels, replaced by the object's size on load and by the width and height
    ''' boxes; 0 turns off adding frames and drawing the grid.
    ''' </summary>
    Private FrameSizeX As Integer = 1
    Private FrameSizeY As Integer = 1
    Public PenColor As System.Drawing.Color = Color.Blue  '描画色
    ''' <summary>
    ''' Marker styling used by PutMarker: an outlined rectangle per frame plus a small filled box of
    ''' MarkerStrWidth × MarkerStrheight holding the frame number.
    ''' </summary>
    Private MarkerColor As System.Drawing.Color = Color.Orange  'マーカー色
    Private MarkerLineWidth As Integer = 2
    Private MarkerFont As New System.Drawing.Font("FixedSys", 8)
    Private MarkerStrWidth As Integer = 9
    Private MarkerStrheight As Integer = 9
    ''' <summary>
    ''' Becomes True after the first DrawPicture_Buffer call; until then DrawPicture and PutMarker
    ''' return at once because bufPicture has not been built.
    ''' </summary>
    Private Initialize As Boolean = False
    Public Enum Buttons
        OK = 0
        Cancel = 1
    End Enum
    ''' <summary>
    ''' Defaults to Cancel, so closing the window any way other than a successful OK reports Cancel.
    ''' </summary>
    Public PushedButton As Buttons = Buttons.Cancel

    '選択されたメニューの識別用ID変数
    Public getID As Integer

    '描画用バッファ
    Private bufPicture As Bitmap

    '選択・および入力されたファイル名を格納する変数
    Private OpenPictureFileName As String

    ''' <summary>
    ''' Fills lstProjectPicture and starts the redraw timer. When an animation is passed, the form
    ''' works on its Clone, not on the given instance, and preselects its picture while
    ''' flgEditEnable is still False, so the selection handler ignores that change.
    ''' </summary>
    Public Sub New(ByVal getEditObject As MapObjects, _
                   Optional ByVal Animation As ObjectAnimationInfo = Nothing)
        InitializeComponent()
        Me.EditObject = getEditObject
        Me.picPicture.SetRenderMode(PictureBoxEx.RenderMode.User)
        renderTmr.Interval = 1000
        renderTmr.Enabled = True
        Me.lstProjectPicture.UpdateList()

        If Animation IsNot Nothing Then
            Me.EditAnimation = Animation.Clone
            lstProjectPicture.SelAnimationId(Animation.PictureID)
            beforePictureItemId = Animation.PictureID
        End If
    End Sub

    ''' <summary>
    ''' Stops a running preview loop so it does not keep drawing onto a closing form.
    ''' </summary>
    Private Sub frmAddAnimation_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        flgStop = True
    End Sub

    Private Sub frmAddAnimation_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.ShiftKey
                flgPushedShiftkey = True
        End Select
    End Sub

    Private Sub frmAddAnimation_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.ShiftKey
                flgPushedShiftkey = False
        End Select
    End Sub

    ''' <summary>
    ''' Fills the controls with flgEditEnable False so their change handlers do not write into
    ''' EditAnimation, and re-enables editing at the end. Setting txtFrameWidth and txtFrameHeight
    ''' also fires their TextChanged handlers, which rebuild the buffer using the object's size.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim flgFirstSelect As Boolean = False

        flgEditEnable = False
        FrameSizeX = EditObject.Width
        FrameSizeY = EditObject.Height
        txtFrameWidth.Text = EditObject.Width
        txtFrameHeight.Text = EditObject.Height

        '編集モードならば情報を表示する
        If Me.EditAnimation IsNot Nothing Then
            ' Edit mode: the stored picture path and frame list are loaded before drawing, so the
            ' buffer and markers show the existing frames.
            picPicture.Refresh()
            Me.OpenPictureFileName = Me.EditAnimation.FullPictureFileName

            Me.txtName.Text = EditAnimation.Name
            UpdateFrameList()

            DrawAll()
            ToolStripContainer1.TopToolStripPanel.Visible = True
            tolAnimation.Visible = True

            '分割情報の反映
            chkSplitEnable.Checked = Me.EditAnimation.SplitEnable

            'ループ再生
            chkReplay.Checked = Me.EditAnimation.LoopPlay

            ' Copies the split values into the text boxes; if reading them throws, the boxes keep
            ' their current text.
            Try
                txtSplitXLeft.Text = Me.EditAnimation.PictureSplitLines.XLeft
                txtSplitXRight.Text = Me.EditAnimation.PictureSplitLines.XRight
                txtSplitYTop.Text = Me.EditAnimation.PictureSplitLines.YTop
                txtSplitYBottom.Text = Me.EditAnimation.PictureSplitLines.YBottom
            Catch
            End Try

        Else
            ' Add mode starts with looping on; flgFirstSelect asks for the first listed picture to
            ' be selected below.
            chkReplay.Checked = True
            flgFirstSelect = True
        End If

        '描画するファイルの選択
        UpdatePictureList()
        If flgFirstSelect = True Then
            If lstProjectPicture.Items.Count > 0 Then
                ' Editing is switched on before selecting index 0 so the selection handler runs
                ' and creates EditAnimation for that picture.
                flgEditEnable = True
                lstProjectPicture.SelectedIndex = 0
                beforePictureItemId = lstProjectPicture.SelectedPictureItem.ID
            End If
        End If
        DrawAll()
        flgEditEnable = True
    End Sub

    Public Sub UpdatePictureList()
        lstProjectPicture.UpdateList()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole split line from the four text boxes whenever any of them or the split
    ''' checkbox changes. Each box is converted on its own; a box that fails to convert turns orange
    ''' and its field is left unassigned, while the other fields are still stored.
    ''' </summary>
    Private Sub AcceptSplitInfo(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSplitXLeft.TextChanged, _
                                                                    txtSplitXRight.TextChanged, _
                                                                    txtSplitYTop.TextChanged, _
                                                                    txtSplitYBottom.TextChanged, chkSplitEnable.CheckedChanged
        If flgEditEnable = False Then Exit Sub
        If Me.EditAnimation Is Nothing Then Exit Sub

        '分割左上座標の設定
        Me.EditAnimation.SplitEnable = chkSplitEnable.Checked

        ' The highlight is reset first so a box corrected since the last edit loses its orange
        ' colour.
        txtSplitYBottom.BackColor = Color.White
        txtSplitYTop.BackColor = Color.White
        txtSplitXRight.BackColor = Color.White
        txtSplitXLeft.BackColor = Color.White

        Dim SplitLine As ObjectAnimationInfo.SplitLine
        Try
            SplitLine.XLeft = CInt(txtSplitXLeft.Text)
        Catch
            txtSplitXLeft.BackColor = Color.Orange
        End Try
        Try
            SplitLine.XRight = CInt(txtSplitXRight.Text)
        Catch ex As Exception
            txtSplitXRight.BackColor = Color.Orange
        End Try
        Try
            SplitLine.YTop = CInt(txtSplitYTop.Text)
        Catch ex As Exception
            txtSplitYTop.BackColor = Color.Orange
        End Try
        Try
            SplitLine.YBottom = CInt(txtSplitYBottom.Text)
        Catch ex As Exception
            txtSplitYBottom.BackColor = Color.Orange
        End Try

        Me.EditAnimation.PictureSplitLines = SplitLine

    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    '関数名：btnCancel_Click()
    '概  要：「キャンセル」ボタンを押した時の処理
    '引  数：sender : オブジェクトEventArgs : イベント引数
    '戻り値：なし
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Stops the preview and closes; PushedButton reports Cancel.
        PushedButton = Buttons.Cancel
        flgStop = True
        Me.Close()
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    '関数名：btnOK_Click()
    '概  要：「OK」ボタンを押した時の処理
    '引  数：sender : オブジェクトEventArgs : イベント引数
    '戻り値：なし
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Stops the preview first; the dialog closes with OK only when at least one frame exists
        ' and a name is entered, otherwise it stays open after the message.
        flgStop = True

        If Me.EditAnimation Is Nothing OrElse Me.EditAnimation.AnimationRects.Count = 0 Then
            MessageBox.Show("アニメーションのフレームが設定されていません。一つ以上のフレームを設定してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If Me.txtName.Text = "" Then
            MessageBox.Show("名称を設定してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Me.EditAnimation.Name = Me.txtName.Text
        'ダイアログを非表示にする()
        PushedButton = Buttons.OK
        Me.Close()
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    '関数名：lstProjectPicture_SelectedIndexChanged()
    '概  要：画像一覧の選択が変わった時の処理
    '引  数：sender : オブジェクトEventArgs : イベント引数
    '戻り値：なし
    '-----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub lstProjectPicture_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstProjectPicture.SelectedIndexChanged
        ' Ignored during restores done by code and while Me_Load fills the form.
        If flgPictListIndexEventEnable = False Then Exit Sub
        If flgEditEnable = False Then Exit Sub

        If lstProjectPicture.SelectedPictureItem IsNot Nothing Then
            If Me.EditAnimation IsNot Nothing Then
                ' Changing the picture clears all frames, so confirmation is asked only when
                ' frames exist; answering No puts the previous picture back with this handler
                ' muted.
                If Me.EditAnimation.AnimationRects.Count > 0 Then
                    If MessageBox.Show(MSG_INFO_CHANGEPICTURE, "", MessageBoxButtons.YesNo, _
                                                                MessageBoxIcon.Information, _
                                                                MessageBoxDefaultButton.Button2) = _
                                                                Windows.Forms.DialogResult.No Then
                        flgPictListIndexEventEnable = False
                        lstProjectPicture.SelAnimationId(beforePictureItemId)
                        flgPictListIndexEventEnable = True
                        Exit Sub
                    End If
                End If
            End If

            picPicture.Refresh()
            Me.OpenPictureFileName = lstProjectPicture.SelectedPictureItem.FullFileName

            ' The first picture choice in add mode creates the animation; later choices keep it
            ' but clear its frames and switch its picture ID.
            If Me.EditAnimation Is Nothing Then
                Me.EditAnimation = New ObjectAnimationInfo(lstProjectPicture.SelectedPictureItem.ID, EditObject.Animations.SetID, True)
            Else
                Me.EditAnimation.AnimationRects.Clear()
                Me.EditAnimation.PictureID = lstProjectPicture.SelectedPictureItem.ID
            End If

            'フレームの状態を描画
            DrawPicture_Buffer()

            '一覧を更新する
            UpdateFrameList()
        End If
        DrawPicture(ScrX.Value, ScrY.Value)
        ' Recorded so a later refusal to discard frames can return to this picture.
        beforePictureItemId = lstProjectPicture.SelectedPictureItem.ID
    End Sub
    ''' <summary>
    ''' Draws the current preview frame centred in picPlay; for example, a 200-pixel-wide picPlay
    ''' and a 32-pixel-wide object give StartX = 100 − 16 = 84. Frame timing and selection are left
    ''' to CheckAndDrawAnimation, called once per loop pass from btnPlay_Click.
    ''' </summary>
    Public Sub DrawAnimation()
        '描画開始座標を求める
        Dim StartX As Integer = CInt((picPlay.Width / 2) - (EditObject.Width / 2))
        Dim StartY As Integer = CInt((picPlay.Height / 2) - (EditObject.Height / 2))

        'グラフィク描画クラスを取得
        Dim g As Graphics = picPlay.CreateGraphics

        'オブジェクトにアニメーション描画を依頼
        Try
            Me.EditAnimation.CheckAndDrawAnimation(g, StartX, StartY)
        Finally
            ' Disposed in Finally so a failing draw still releases the graphics object created for
            ' this single call.
            g.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Copies the part of bufPicture that starts at (OffsetX, OffsetY), the scroll position every
    ''' caller passes, to the top-left of picPicture. In this DrawImage overload the rectangle is
    ''' the destination and the four numbers are the source area, so SampleRect is where the image
    ''' lands and Destrect is what is taken from the buffer.
    ''' </summary>
    Public Sub DrawPicture(ByVal OffsetX As Integer, ByVal OffsetY As Integer)
        ' Skipped after disposal because timer and paint events can still arrive, and before
        ' Initialize because bufPicture does not exist yet.
        If Me.IsDisposed Then Exit Sub
        If Initialize = False Then Exit Sub

        Dim GraphicType As GraphicsUnit = GraphicsUnit.Pixel

        '描画する
        Dim g As Graphics = picPicture.CreateGraphics

        '領域の大きさより大きければ、領域の大きさに合わせる

        Dim SampleRect As Rectangle
        SampleRect.X = 0
        SampleRect.Y = 0
        ' Both sizes are clipped to the smaller of box and buffer; for example, a 300×200 box over
        ' a 1000×150 buffer copies 300×150 pixels.
        If Me.picPicture.Width > bufPicture.Width Then
            SampleRect.Width = bufPicture.Width
        Else
            SampleRect.Width = Me.picPicture.Width
        End If
        If Me.picPicture.Height > bufPicture.Height Then
            SampleRect.Height = bufPicture.Height
        Else
            SampleRect.Height = Me.picPicture.Height
        End If

        Dim Destrect As New Rectangle
        Destrect.X = OffsetX
        Destrect.Y = OffsetY
        If Me.picPicture.Width > bufPicture.Width Then
            Destrect.Width = bufPicture.Width
        Else
            Destrect.Width = Me.picPicture.Width
        End If
        If Me.picPicture.Height > bufPicture.Height Then
            Destrect.Height = bufPicture.Height
        Else
            Destrect.Height = Me.picPicture.Height
        End If
        g.DrawImage(bufPicture, SampleRect, Destrect.X, Destrect.Y, Destrect.Width, Destrect.Height, GraphicType)

        g.Dispose()
    End Sub

    Private Sub lstPictureResource_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Initialize = True Then
            DrawPicture_Buffer()
            PutMarker()
            DrawPicture(ScrX.Value, ScrY.Value)
        End If
    End Sub

    Private Sub picPicture_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPicture.MouseWheel
        ' One wheel notch reports Delta 120, so each notch moves the scroll value by 10 pixels,
        ' and rolling forward (positive Delta) decreases it. For example, one notch forward with
        ' ScrY at 50 gives 40; the result is clamped to 0..Maximum.
        Dim Delta As Integer = CInt(e.Delta / 120)
        If flgPushedShiftkey Then
            Dim NewScrValue As Integer = -1 * Delta * 10 + ScrX.Value
            If NewScrValue < 0 Then NewScrValue = 0
            If NewScrValue > ScrX.Maximum Then NewScrValue = ScrX.Maximum
            ScrX.Value = NewScrValue
        Else
            Dim NewScrValue As Integer = -1 * Delta * 10 + ScrY.Value
            If NewScrValue < 0 Then NewScrValue = 0
            If NewScrValue > ScrY.Maximum Then NewScrValue = ScrY.Maximum
            ScrY.Value = NewScrValue
        End If

        DrawPicture(ScrX.Value, ScrY.Value)

    End Sub

    Private PicturePushX, PicturePushY As Integer 'カーソルキーによるスクロールと同じ量スクロールバーの変数を変えるための差を記録する変数
    ''' <summary>
    ''' A middle-button drag pans the view: the scroll moves opposite to the mouse by the pixels
    ''' moved since the previous event, so dragging 5 pixels right lowers ScrX by 5, clamped to
    ''' 0..Maximum. PrevX and PrevY are Static, start at the first event's position and are updated
    ''' on every move, pressed or not, so a drag does not jump.
    ''' </summary>
    Private Sub picPicture_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPicture.MouseMove
        Static PrevX As Integer = e.X
        Static PrevY As Integer = e.Y
        Dim SubX, SubY As Integer
        Dim NewScroll_X, NewScroll_Y As Integer

        ' Focus is taken on hover so wheel input reaches the picture box.
        If picPicture.Focused = False Then
            picPicture.Focus()
        End If

        If e.Button = Windows.Forms.MouseButtons.Middle Then

            SubX = -1 * e.X + PrevX
            SubY = -1 * e.Y + PrevY
            NewScroll_X = SubX + ScrX.Value
            NewScroll_Y = SubY + ScrY.Value
            If NewScroll_X < 0 Then NewScroll_X = 0
            If NewScroll_X > ScrX.Maximum Then NewScroll_X = ScrX.Maximum
            If NewScroll_Y < 0 Then NewScroll_Y = 0
            If NewScroll_Y > ScrY.Maximum Then NewScroll_Y = ScrY.Maximum

            ScrX.Value = NewScroll_X
            ScrY.Value = NewScroll_Y

            If Me.Cursor <> Cursors.NoMove2D Then Me.Cursor = Cursors.NoMove2D

            DrawPicture(ScrX.Value, ScrY.Value)
        Else
            Me.Cursor = Cursors.Default
        End If

        'マウス押されている間の数値を取得
        PrevX = e.X
        PrevY = e.Y

    End Sub

    ''' <summary>
    ''' Any button except the middle one adds one frame. The click is moved into buffer coordinates
    ''' by adding the scroll position, then snapped down to the grid set by frame size and offset.
    ''' Example: FrameSizeX 32, OffsetX 8, e.X 50 and ScrX 20 give (50+20−8)\32 = 1, so X = 1×32+8 =
    ''' 40. Integer division truncates toward zero, so clicks left of the offset snap to the cell
    ''' that starts at the offset.
    ''' </summary>
    Private Sub picPicture_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPicture.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            Exit Sub
        End If

        '----------アニメーションに追加　　---------'
        Dim possiblePush As Boolean = True   '追加できる状態かどうかを表すフラグ
        If bufPicture.Width < e.X Or bufPicture.Height < e.Y Then Exit Sub
        If FrameSizeX = 0 Or FrameSizeY = 0 Then Exit Sub
        '実際のマップ座標を求める
        Dim DrawMapPos_X As Integer = ((e.X + ScrX.Value - OffsetX) \ FrameSizeX) * FrameSizeX + OffsetX
        Dim DrawMapPos_Y As Integer = ((e.Y + ScrY.Value - OffsetY) \ FrameSizeY) * FrameSizeY + OffsetY

        '描画領域からはみ出ていたら追加を許可しない
        If DrawMapPos_X + FrameSizeX > readPictureSize.Width Or DrawMapPos_Y + FrameSizeY > readPictureSize.Height Then possiblePush = False

        If possiblePush = True Then
            Dim frameWait As Integer
            Try
                ' The wait comes from txtFramePerSec; text that does not convert cancels the add
                ' without a message.
                frameWait = CInt(txtFramePerSec.Text)
            Catch
                Exit Sub
            End Try
            Me.EditAnimation.AnimationRects.Add(DrawMapPos_X, DrawMapPos_Y, FrameSizeX, FrameSizeY, frameWait, -1)

            '描画を更新
            PutMarker()
            DrawPicture(ScrX.Value, ScrY.Value)

            'フレーム一覧を更新
            UpdateFrameList()
        End If
        '-----------------------------------------------------------------'
    End Sub
    '概要　：　フレームリストの更新を行う
    Public Sub UpdateFrameList()
        ' Rebuilt from scratch so each row index equals the frame index in AnimationRects, which
        ' DelFrame, FrameChange and btnSetWait rely on; the columns are number, X, Y and
        ' FrameCycle.
        lstFrame.Items.Clear()
        For n As Integer = 0 To Me.EditAnimation.AnimationRects.Count - 1
            lstFrame.Items.Add(CStr(n))
            lstFrame.Items(n).SubItems.Add(EditAnimation.AnimationRects.Item(n).X)
            lstFrame.Items(n).SubItems.Add(EditAnimation.AnimationRects.Item(n).Y)
            lstFrame.Items(n).SubItems.Add(EditAnimation.AnimationRects.Item(n).FrameCycle)
        Next
    End Sub
    ''' <summary>
    ''' Paints each frame's outline and index label straight into bufPicture, so markers survive
    ''' scrolling but are erased whenever DrawPicture_Buffer rebuilds the buffer; this is why
    ''' DrawAll calls it right after the rebuild.
    ''' </summary>
    Public Sub PutMarker()
        If Initialize = False Then Exit Sub

        Dim g As Graphics = Graphics.FromImage(bufPicture)
        Try
            With g
                For n As Integer = 0 To Me.EditAnimation.AnimationRects.Count - 1

                    Dim CurPos_X As Integer = EditAnimation.AnimationRects.Item(n).X
                    Dim CurPos_Y As Integer = EditAnimation.AnimationRects.Item(n).Y
                    Dim CurSize_X As Integer = EditAnimation.AnimationRects.Item(n).Width
                    Dim CurSize_Y As Integer = EditAnimation.AnimationRects.Item(n).Height

                    Dim myPen As New Pen(MarkerColor)   'ペン

                    myPen.Width = MarkerLineWidth
                    .DrawRectangle(myPen, CurPos_X, CurPos_Y, CurSize_X, CurSize_Y)
                    .FillRectangle(Brushes.Orange, CurPos_X, CurPos_Y, MarkerStrWidth, MarkerStrheight)
                    .DrawString(CStr(n), MarkerFont, Brushes.Black, CurPos_X - 1, CurPos_Y - 1)

                    myPen.Dispose()
                Next

            End With
        Finally
            g.Dispose()
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        DrawPicture(ScrX.Value, ScrY.Value)
    End Sub

    Private Sub ScrX_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrX.Scroll
        DrawPicture(ScrX.Value, ScrY.Value)
    End Sub

    Private Sub ScrY_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrY.Scroll
        DrawPicture(ScrX.Value, ScrY.Value)
    End Sub

    ''' <summary>
    ''' Runs the preview on the UI thread. Each pass pumps pending messages with DoEvents, so Stop,
    ''' OK, Cancel or closing can set flgStop, then draws one frame. The loop has no delay between
    ''' passes, and ResetFrameCounter is called once before it starts.
    ''' </summary>
    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        If Me.EditAnimation Is Nothing OrElse Me.EditAnimation.AnimationRects.Count = 0 Then Exit Sub

        flgStop = False

        Me.EditAnimation.ResetFrameCounter()

        DebugTools.SetLogData("アニメーションプレビュー再生開始（10_AddAnimation）")
        While True
            Application.DoEvents()
            DrawAnimation()
            If flgStop Then Exit While
        End While
        DebugTools.SetLogData("アニメーションプレビュー再生終了（10_AddAnimation）")
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        flgStop = True
    End Sub

    ''' <summary>
    ''' Removes every selected row together with its frame. Each pass finds the first selected row,
    ''' removes it from AnimationRects and from the list at the same index, and starts over, because
    ''' a removal shifts the later indexes. The loop ends when a full pass finds no selected row or
    ''' the list is empty; the view is then redrawn so deleted markers disappear.
    ''' </summary>
    Public Sub DelFrame()
        Dim ElementFound As Boolean = False
        Do
            For i As Integer = 0 To lstFrame.Items.Count - 1
                If lstFrame.Items.Item(i).Selected = True Then
                    '選択されていた場合、該当座標の削除を行う
                    Me.EditAnimation.AnimationRects.RemoveAt(i)
                    lstFrame.Items.RemoveAt(i)
                    ElementFound = False
                    Exit For
                Else
                    ElementFound = True
                End If
            Next
            If lstFrame.Items.Count = 0 Then ElementFound = True
            If ElementFound = True Then
                Exit Do
            End If
        Loop
        '一覧表示を更新する
        UpdateFrameList()
        '再描画する
        DrawAll()
        UpdateFrameList()
    End Sub
    ''' <summary>
    ''' Rebuilds the buffer from the image, paints the markers onto it and then copies it to the
    ''' screen; a different order would show a stale or unmarked picture.
    ''' </summary>
    Public Sub DrawAll()
        DrawPicture_Buffer()
        PutMarker()
        DrawPicture(ScrX.Value, ScrY.Value)
    End Sub

    ''' <summary>
    ''' 編集画像を描画用バッファへ描き直し、フレームの大きさとオフセットで区切った枠線を重ねる
    ''' </summary>
    Public Sub DrawPicture_Buffer()
        Dim srcPicture As Bitmap = Nothing
        ' A missing or empty path leaves srcPicture Nothing; the buffer is then a plain background
        ' and readPictureSize is 0×0, which blocks adding frames.
        If Not String.IsNullOrEmpty(OpenPictureFileName) AndAlso IO.File.Exists(OpenPictureFileName) Then
            srcPicture = ImageLoad.LoadBitmap(OpenPictureFileName)
        End If

        If srcPicture IsNot Nothing Then
            readPictureSize = srcPicture.Size
        Else
            readPictureSize = New Size(0, 0)
        End If

        '表示領域より小さい画像でも、表示領域分のバッファを確保する
        Dim bufWidth As Integer = Math.Max(Math.Max(readPictureSize.Width, picPicture.Width), 1)
        ' The floor of 1 keeps the Bitmap size above zero when both the image and the box are
        ' empty; the old buffer is disposed before it is replaced.
        Dim bufHeight As Integer = Math.Max(Math.Max(readPictureSize.Height, picPicture.Height), 1)
        If bufPicture IsNot Nothing Then bufPicture.Dispose()
        bufPicture = New Bitmap(bufWidth, bufHeight)

        Dim g As Graphics = Graphics.FromImage(bufPicture)
        Try
            g.Clear(picPicture.BackColor)
            If srcPicture IsNot Nothing Then
                g.DrawImage(srcPicture, 0, 0, readPictureSize.Width, readPictureSize.Height)

                'フレームの区切り線
                If FrameSizeX > 0 AndAlso FrameSizeY > 0 Then
                    Using gridPen As New Pen(PenColor)
                        ' Grid lines start at the offset reduced into 0..FrameSize−1 so the grid
                        ' lines up with the offset. For example, OffsetX −5 with FrameSizeX 32
                        ' gives −5 Mod 32 = −5, corrected to 27, with further lines at 59, 91 and
                        ' so on.
                        Dim x As Integer = OffsetX Mod FrameSizeX
                        If x < 0 Then x += FrameSizeX
                        ' Using <= also draws a closing line on the image edge when the remaining
                        ' width is an exact multiple of the step.
                        Do While x <= readPictureSize.Width
                            g.DrawLine(gridPen, x, 0, x, readPictureSize.Height)
                            x += FrameSizeX
                        Loop
                        Dim y As Integer = OffsetY Mod FrameSizeY
                        If y < 0 Then y += FrameSizeY
                        Do While y <= readPictureSize.Height
                            g.DrawLine(gridPen, 0, y, readPictureSize.Width, y)
                            y += FrameSizeY
                        Loop
                    End Using
                End If
            End If
        Finally
            g.Dispose()
            If srcPicture IsNot Nothing Then srcPicture.Dispose()
        End Try

        'スクロール範囲を画像に合わせる
        ScrX.Maximum = Math.Max(0, bufWidth - picPicture.Width)
        ' Each scroll range equals how far the buffer exceeds the box, and current values are
        ' pulled back into range, so DrawPicture never reads past the buffer.
        ScrY.Maximum = Math.Max(0, bufHeight - picPicture.Height)
        If ScrX.Value > ScrX.Maximum Then ScrX.Value = ScrX.Maximum
        If ScrY.Value > ScrY.Maximum Then ScrY.Value = ScrY.Maximum

        Initialize = True
    End Sub

    Private Sub btnDeleteFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteFrame.Click
        DelFrame()
    End Sub

    Private Sub btnFrameTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFrameTop.Click
        FrameChange(-1)
    End Sub
    ''' <summary>
    ''' Swaps each selected frame with its neighbour Val places away (−1 up, +1 down), skipping any
    ''' move that would leave the list, through AnimationRects cast to List(Of IManageListItem). The
    ''' list is rebuilt afterwards and the row at the last moved position is selected; when nothing
    ''' moved, newSelectedIndex stays 0 and the first row is selected if one exists.
    ''' </summary>
    Public Sub FrameChange(ByVal Val As Integer)
        Dim SelectedItems As AnimationRectInfo
        Dim newSelectedIndex As Integer

        For i As Integer = 0 To lstFrame.Items.Count - 1
            If lstFrame.Items.Item(i).Selected = True Then
                ' Selection flags are read from the rows as they were before the swaps, since
                ' lstFrame is rebuilt only after the loop.
                If i + Val < lstFrame.Items.Count And i + Val >= 0 Then
                    SelectedItems = DirectCast(CType(Me.EditAnimation.AnimationRects, List(Of IManageListItem))(i + Val), AnimationRectInfo)
                    CType(Me.EditAnimation.AnimationRects, List(Of IManageListItem))(i + Val) = CType(Me.EditAnimation.AnimationRects, List(Of IManageListItem))(i)
                    CType(Me.EditAnimation.AnimationRects, List(Of IManageListItem))(i) = SelectedItems
                    newSelectedIndex = i + Val
                End If
            End If
        Next
        DrawAll()
        UpdateFrameList()
        If newSelectedIndex < lstFrame.Items.Count Then
            lstFrame.Items.Item(newSelectedIndex).Selected = True
        End If
    End Sub
    Private Sub btnFrameUnder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFrameUnder.Click
        FrameChange(1)
    End Sub

    ''' <summary>
    ''' Sets FrameCycle of every selected frame to the value in txtEditWait; empty text or text that
    ''' does not convert changes nothing, because the conversion runs before the loop.
    ''' </summary>
    Private Sub btnSetWait_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetWait.Click
        'データの受け入れをする
        If txtEditWait.Text = "" Then Exit Sub

        Dim frameWait As Integer
        Try
            frameWait = CInt(txtEditWait.Text)
            For i As Integer = 0 To lstFrame.Items.Count - 1
                If lstFrame.Items.Item(i).Selected = True Then
                    '選択されていた場合、該当座標のフレームレートの変換を行う
                    Me.EditAnimation.AnimationRects.Item(i).FrameCycle = frameWait
                End If
            Next
        Catch
            Exit Sub
        End Try

        UpdateFrameList()
    End Sub

    ''' <summary>
    ''' DoEvents lets the tab switch finish painting first, so the picture drawn afterwards is not
    ''' covered by it.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
        Application.DoEvents()
        DrawPicture(ScrX.Value, ScrY.Value)
    End Sub

    ''' <summary>
    ''' Each valid size rebuilds the buffer with the new grid; text that fails to convert turns the
    ''' box orange and keeps the previous FrameSizeX.
    ''' </summary>
    Private Sub txtFrameWidth_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFrameWidth.TextChanged
        Try
            txtFrameWidth.BackColor = Color.White
            FrameSizeX = CInt(txtFrameWidth.Text)
            DrawPicture_Buffer()
            DrawPicture(ScrX.Value, ScrY.Value)
        Catch
            txtFrameWidth.BackColor = Color.Orange
        End Try
    End Sub

    ''' <summary>
    ''' Same handling as the width box, for FrameSizeY.
    ''' </summary>
    Private Sub txtFrameHeight_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFrameHeight.TextChanged
        Try
            txtFrameHeight.BackColor = Color.White
            FrameSizeY = CInt(txtFrameHeight.Text)
            DrawPicture_Buffer()
            DrawPicture(ScrX.Value, ScrY.Value)
        Catch
            txtFrameHeight.BackColor = Color.Orange
        End Try
    End Sub

    ''' <summary>
    ''' Redraws from the buffer when the picture box raises PaintEx.
    ''' </summary>
    Private Sub picPicture_PaintEx(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picPicture.PaintEx
        DrawPicture(ScrX.Value, ScrY.Value)
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------------
    '関数名：txtOffsetX_TextChanged()
    '概  要：オフセットXを変更した時の処理
    '引  数：sender() : オブジェクトE() : イベント引数
    '戻り値：無し
    '-----------------------------------------------------------------------------------------------------------------------------------------

    Private Sub txtOffsetX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOffsetX.TextChanged
        ' A valid offset moves the grid lines and the snapping used when adding frames; text that
        ' fails to convert turns the box orange and keeps the previous OffsetX.
        Try
            txtOffsetX.BackColor = Color.White
            OffsetX = CInt(txtOffsetX.Text)
            DrawPicture_Buffer()
            DrawPicture(ScrX.Value, ScrY.Value)
        Catch ex As Exception
            txtOffsetX.BackColor = Color.Orange
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------------------
    '関数名：txtOffsetY_TextChanged()
    '概  要：オフセットYを変更した時の処理
    '引  数：sender() : オブジェクトE() : イベント引数
    '戻り値：無し
    '-----------------------------------------------------------------------------------------------------------------------------------------

    Private Sub txtOffsetY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOffsetY.TextChanged
        ' Same handling as the X offset box, for OffsetY.
        Try
            txtOffsetY.BackColor = Color.White
            OffsetY = CInt(txtOffsetY.Text)
            DrawPicture_Buffer()
            DrawPicture(ScrX.Value, ScrY.Value)
        Catch ex As Exception
            txtOffsetY.BackColor = Color.Orange
        End Try
    End Sub

    ''' <summary>
    ''' Writes the loop flag only after loading, so setting the checkbox in Me_Load does not
    ''' overwrite the stored value.
    ''' </summary>
    Private Sub chkReplay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReplay.CheckedChanged
        If Me.EditAnimation Is Nothing Then Exit Sub

        If flgEditEnable = True Then
            Me.EditAnimation.LoopPlay = chkReplay.Checked
        End If
    End Sub

    Private Sub frmAddAnimation_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        DrawPicture(ScrX.Value, ScrY.Value)
    End Sub

    Private Sub renderTmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles renderTmr.Tick
        DrawPicture(ScrX.Value, ScrY.Value)
    End Sub

    Private Sub picPicture_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPicture.Resize
    End Sub

    ''' <summary>
    ''' A resized box needs a buffer at least as large as itself and new scroll limits.
    ''' </summary>
    Private Sub picPicture_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPicture.SizeChanged
        DrawPicture_Buffer()
    End Sub
End Class
