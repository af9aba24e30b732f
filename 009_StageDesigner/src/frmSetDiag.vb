''' <summary>
''' Popup that can place itself at the mouse cursor when it loads and closes itself after tmrClose's
''' interval passes with no activity. Moving the mouse over the form, its panel or its picture boxes
''' restarts the countdown. On each tick the countdown restarts instead if the cursor is inside the
''' form's bounds. When AutoClose is true, ClosedForm is raised before Close. Otherwise the timer
''' just keeps restarting. CloseTime reads and writes the timer interval directly, and
''' AutoPutPosition only matters if it is set before Load.
''' </summary>
Public Class frmSetDiag
    Private flgAutoPutPosition As Boolean = True
    Private flgAutoClose As Boolean = True

    Public Property AutoPutPosition As Boolean
        Get
            Return flgAutoPutPosition
        End Get
        Set(value As Boolean)
            flgAutoPutPosition = value
        End Set
    End Property
    Public Property CloseTime As Integer
        Get
            Return tmrClose.Interval
        End Get
        Set(value As Integer)
            tmrClose.Interval = value
        End Set
    End Property
    Public Property AutoClose As Boolean
        Get
            Return flgAutoClose
        End Get
        Set(value As Boolean)
            flgAutoClose = value
        End Set
    End Property
    Public Event ClosedForm(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub tmrClose_Tick(sender As Object, e As EventArgs) Handles tmrClose.Tick
        '自身の上にマウスカーソルが存在している場合、一時停止
        If Me.Left < Cursor.Position.X And Me.Top < Cursor.Position.Y And Me.Left + Me.Width > Cursor.Position.X And Me.Top + Me.Height > Cursor.Position.Y = True Then
            ' Stopping then starting restarts the countdown from the full interval.
            tmrClose.Stop() : tmrClose.Start()
            Exit Sub
        End If
        '自動消去が有効の場合フォーム消去
        If flgAutoClose = True Then
            RaiseEvent ClosedForm(Me, New EventArgs)
            Me.Close()
        Else
            tmrClose.Stop() : tmrClose.Start() : Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer so no Tick runs against the disposed form.
    ''' </summary>
    Private Sub frmSetDiag_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        tmrClose.Stop()
        tmrClose.Enabled = False
    End Sub

    Private Sub frmSetDiag_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove, PictureBox1.MouseMove, PictureBox2.MouseMove, PictureBox3.MouseMove, PictureBox4.MouseMove, PictureBox5.MouseMove, PictureBox6.MouseMove, pnlFrame.MouseMove, PictureBox7.MouseMove, PictureBox8.MouseMove, PictureBox9.MouseMove
        tmrClose.Stop() : tmrClose.Start()
    End Sub

    Private Sub frmSetDiag_Load(sender As Object, e As EventArgs) Handles Me.Load
        If flgAutoPutPosition = True Then
            ' For a cursor at (500, 400) and a height of 100, Left becomes 480 and Top becomes
            ' 335, putting the cursor 20 px in from the left and 65 px below the top.
            Me.Left = Cursor.Position.X - 20
            Me.Top = Cursor.Position.Y - Me.Height + 35
        End If

    End Sub
End Class
