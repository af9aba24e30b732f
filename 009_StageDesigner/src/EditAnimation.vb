' A UserControl that shows a map object's animations in an embedded list and previews the selected
' one in a picture box. The host sets EditProject, which supplies the frame rate, and EditObject;
' a non-Nothing object rebuilds the list through SetupForm. PlayAnimation clears the preview,
' starts a stopwatch and enables tmrPreview. Each tick draws one centred frame once a full frame
' period has passed, and StopAnimation only disables that timer. SplitDistance holds the splitter
' position until Load, and hover and list messages are passed on through SendEditMessage.
Imports RunEng
Imports CommonProc

''' <summary>
''' アニメーション編集UserControl
''' </summary>
''' <remarks></remarks>
Public Class EditAnimation
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>設定されたオブジェクト</summary>
    Private lEditObject As RunEng.MapObjects
    ''' <summary>
    ''' Project whose TargetFPS sets the preview frame period; the tick reads it without a null
    ''' check, so it must be set before a preview plays.
    ''' </summary>
    Private lEditProjects As RunEng.Projects
    ''' <summary>変更通知</summary>
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)
    ''' <summary>
    ''' Raised only when a SplitDistance value is actually applied to the splitter, never while it
    ''' is merely buffered.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>分割比率（遅延）</summary>
    Dim bufSplitDist As Integer = -1
    ''' <summary>
    ''' Until Load sets this, SplitDistance writes go to bufSplitDist instead of the splitter; -1
    ''' there means no value is pending.
    ''' </summary>
    Dim isLoaded As Boolean = False

    ''' <summary>
    ''' Load applies the buffered distance through the property, so it passes the same check; only
    ''' positive values are applied, and -1 or 0 are ignored.
    ''' </summary>
    Private Sub EditAnimation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        isLoaded = True
        If bufSplitDist > 0 Then
            Me.SplitDistance = bufSplitDist
        End If
    End Sub

    ''' <summary>分割比率を設定する</summary>
    ''' <remarks></remarks>
    Public Property SplitDistance() As Integer
        Get
            ' Before Load the getter returns the buffer, which is -1 if nothing was set.
            If isLoaded Then
                Return Me.spcObjectAnimation.SplitterDistance
            Else
                Return Me.bufSplitDist
            End If
        End Get
        Set(ByVal value As Integer)
            If isLoaded Then
                ' Only a Successful result moves the splitter; any other result drops the value
                ' with no event and no error.
                Select Case ChkSplitContainer.CheckIsSplitChangePossibility(Me.spcObjectAnimation, value)
                    Case ChkSplitContainer.CheckResult.Successful
                        Me.spcObjectAnimation.SplitterDistance = value
                        ' Clears the buffer once the value is on the splitter.
                        Me.bufSplitDist = -1
                        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SplitDistance"))
                End Select
            Else
                ' Before Load the last write wins: setting 120 and then 200 leaves 200 to be
                ' applied at Load.
                Me.bufSplitDist = value
            End If
        End Set
    End Property

    ''' <summary>プロジェクトを設定する</summary>
    ''' <remarks></remarks>
    Public Property EditProject() As RunEng.Projects
        Get
            Return Me.lEditProjects
        End Get
        Set(ByVal value As RunEng.Projects)
            Me.lEditProjects = value
        End Set
    End Property

    ''' <summary>編集するオブジェクトを設定する</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EditObject() As RunEng.MapObjects
        Get
            Return Me.lEditObject
        End Get
        Set(ByVal value As RunEng.MapObjects)
            Me.lEditObject = value
            ' Setting Nothing skips SetupForm, so the list keeps the previous object and the
            ' control stays enabled. It stops the preview, whose tick draws the object.
            If value IsNot Nothing Then
                Me.SetupForm()
            Else
                Me.StopAnimation()
            End If
        End Set
    End Property

    ''' <summary>オブジェクトをもとに、画面内の情報更新を行う</summary>
    ''' <remarks></remarks>
    Public Sub SetupForm()
        ' Enables the control for a real object but never disables it, so a direct call with
        ' Nothing leaves Enabled as it was.
        If Me.lEditObject IsNot Nothing Then
            Me.Enabled = True
        End If

        ' The list gets the same object reference and rebuilds its rows from it.
        Me.mainAnimationList.MapObject = Me.lEditObject
        Me.mainAnimationList.UpdateList()

        ' Every setup hides the debug label and the string-tag button.
        Me.lblDebugInfo.Visible = False

        'デバッグ状態はFalseに設定しておく
        Me.btnSetStrTag.Visible = False
    End Sub

    ''' <summary>アニメーションテストボタンを押したときの処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPlayAnimation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayAnimation.Click
        Me.PlayAnimation()
    End Sub

    Dim flgAnimationStop As Boolean = False
    Private PlayThread As System.Threading.Thread

    Public Sub PlayAnimation()
        ' With no object or no animations, play does nothing and any running preview keeps going.
        If Me.lEditObject Is Nothing Then Exit Sub
        If Me.lEditObject.Animations.Count = 0 Then Exit Sub
        Dim flg As Boolean
        Dim playIndex As Integer

        flg = False
        Me.lEditObject.Animations.Item(playIndex).ResetFrameCounter()

        ' Playback starts only when a list row is selected; with no selection the timer is left as
        ' it was.
        If Me.mainAnimationList.SelectedIndex <> -1 Then
            playIndex = Me.mainAnimationList.SelectedIndex
            flg = True
        End If

        If flg Then
            If (Me.PlayThread IsNot Nothing) AndAlso (Me.PlayThread.IsAlive) Then
                StopAnimation()
            End If

            Me.flgAnimationStop = False
            DebugTools.SetLogData("アニメーションプレビュー再生終了（10_AddAnimation）")

            ' Clears the last frame of an earlier preview with a short-lived Graphics, because
            ' each tick creates and disposes its own.
            Dim cg As System.Drawing.Graphics = Me.picPreview.CreateGraphics()
            cg.Clear(Me.picPreview.BackColor)
            cg.Dispose()

            ' The tick compares this stopwatch's elapsed time with the frame period.
            Me.TimeKeeper.Start()
            ' Stores the local index in the field of the same name, which is what the tick reads.
            Me.playIndex = playIndex

            Me.tmrPreview.Enabled = True

        End If
    End Sub

    ''' <summary>キーを検出する</summary>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Public Sub SetKey(ByVal key As System.Windows.Forms.Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        ' Keys are passed straight to the animation list.
        Me.mainAnimationList.SetKey(key, flgAlt, flgCtrl)
    End Sub


    Dim TimeKeeper As New RunEng.StopWatcher
    ''' <summary>
    ''' Index into lEditObject.Animations that the tick draws; -1 until the first play.
    ''' </summary>
    Dim playIndex As Integer = -1

    Private Sub tmrPreview_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPreview.Tick
        Dim tempFrameTime As Integer
        Dim g As System.Drawing.Graphics
        Dim passTime As Integer

        ' Frame period in milliseconds, rounded by CInt: 60 FPS gives 1000/60 = 16.67, so 17, and
        ' 30 FPS gives 33.
        tempFrameTime = CInt(1000 / Me.lEditProjects.TargetFPS)

        g = Me.picPreview.CreateGraphics
        passTime = Me.TimeKeeper.Time
        ' Ticks that arrive before a full period has passed draw nothing and leave the stopwatch
        ' running.
        If passTime >= tempFrameTime Then
            Dim posX, posY As Integer
            ' Centres the object: a 200-pixel-wide preview and a 64-pixel-wide object give 100 -
            ' 32 = 68.
            posX = CInt(Me.picPreview.Width / 2) - CInt(Me.lEditObject.Width / 2)
            posY = CInt(Me.picPreview.Height / 2) - CInt(Me.lEditObject.Height / 2)

            ' Stops when the stored index no longer exists, for example after animations were
            ' removed. The draw below still runs this tick, and any exception it throws is caught
            ' and also stops the timer.
            If Me.lEditObject.Animations.Count <= Me.playIndex Then
                Me.StopAnimation()
            End If

            Try
                Me.lEditObject.Animations.Item(Me.playIndex).CheckAndDrawAnimation(g, posX, posY)
            Catch
                Me.StopAnimation()
            End Try

            ' Restarts timing from this draw, so overrun is not carried over: 20 ms elapsed
            ' against a 17 ms period drops the extra 3 ms.
            Me.TimeKeeper.Reset()
            Me.TimeKeeper.Start()
        End If

        ' Each tick disposes its own Graphics so none are left open between ticks.
        If g IsNot Nothing Then
            g.Dispose()
        End If
    End Sub

    Private Sub play()

    End Sub

    ''' <summary>
    ''' Only the timer stops; the last frame stays in the picture box and the stopwatch is not
    ''' reset.
    ''' </summary>
    Public Sub StopAnimation()
        Me.tmrPreview.Enabled = False
    End Sub

    ''' <summary>アニメーションストップボタンが押された場合の処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnStopAnimation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopAnimation.Click
        Me.StopAnimation()
    End Sub

    ''' <summary>Formの処理が完了したときの処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EditAnimation_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Disables the timer so that no tick runs after the control is disposed.
        StopAnimation()
    End Sub

    ''' <summary>picAnimationPreviewをクリックしたときの処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub picAnimationPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>mainAnimationList.BeginEditが発生した場合の処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mainAnimationList_BeginEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainAnimationList.BeginEdit
        ' Opening an edit stops the preview before the animation changes under it.
        Me.StopAnimation()
    End Sub
    ''' <summary>mainAnimationList.DeleteItemが発生した場合の処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mainAnimationList_DeleteItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainAnimationList.DeleteItem
        ' Deleting stops the preview so the tick does not index an animation that was removed.
        Me.StopAnimation()
    End Sub
    ''' <summary>mainAnimationList.SelectedItemChangedが発生した場合の処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mainAnimationList_SelectedItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainAnimationList.SelectedItemChanged
        ' With no selection the label keeps its previous text.
        If Me.mainAnimationList.SelectedAnimation IsNot Nothing Then
            Me.lblDebugInfo.Text = Me.mainAnimationList.SelectedAnimation.StringTag
        End If
    End Sub


    ''' <summary>btnSetStrTagが押された場合の処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSetStrTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetStrTag.Click
        If Me.mainAnimationList.SelectedAnimation IsNot Nothing Then
            ' Rebuilds the selected animation's tag first, then shows the new value.
            Me.mainAnimationList.SelectedAnimation.CreateStringTag()
            Me.lblDebugInfo.Text = Me.mainAnimationList.SelectedAnimation.StringTag
        End If
    End Sub

    ''' <summary>btnPlayAnimation.MouseLeaveが発生した場合の処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPlayAnimation_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlayAnimation.MouseLeave
        ' Leaving either button resets the status text to the idle message.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    ''' <summary>btnPlayAnimation.MouseMoveが発生した時の処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPlayAnimation_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPlayAnimation.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されたアニメーションをテスト再生します。"))
    End Sub

    ''' <summary>btnStopAnimation.MouseLeaveが発生した時の処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnStopAnimation_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStopAnimation.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    ''' <summary>btnStopAnimation.MouseMoveが発生した時の処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnStopAnimation_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnStopAnimation.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("アニメーションの再生を停止します。"))
    End Sub

    ''' <summary>mainAnimationList.SendEditMessageが発生した場合の処理を行う</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mainAnimationList_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles mainAnimationList.SendEditMessage
        ' Passes the list's message on with this control as sender, wrapped in new event args.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(e.StringInfo))
    End Sub

End Class
