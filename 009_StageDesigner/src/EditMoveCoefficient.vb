''' <summary>
''' A panel that edits one RunEng.RectMoveCoefficient: it shows four friction values, four repulsion
''' values and a lift-mode check box. Assigning a non-null object to EditValInformation copies its
''' values into the controls through SetupForm. After that, each control's change handler writes its
''' new value straight back into the same object. flgSetup keeps the handlers from writing anything
''' until the first load has finished. A setter that rejects a friction or repulsion value turns
''' that control orange instead of raising an error.
''' </summary>
Public Class EditMoveCoefficient

    ''' <summary>
    ''' The object being edited. Every change handler writes into it directly, so there is no
    ''' separate save step.
    ''' </summary>
    Private lEditValInfo As RunEng.RectMoveCoefficient

    Public Property EditValInformation() As RunEng.RectMoveCoefficient
        Get
            Return Me.lEditValInfo
        End Get
        Set(ByVal Value As RunEng.RectMoveCoefficient)
            Me.lEditValInfo = Value
            ' Assigning Nothing stores it but leaves the controls showing the previous object's
            ' values. The handlers then ignore edits because of their null checks.
            If Value Is Nothing = False Then
                SetupForm()
            End If
        End Set
    End Property

#Region "メンバー変数宣言"
    ''' <summary>読込済みフラグ</summary>
    Private flgSetup As Boolean = False
    ''' <summary>リフトモード選択オブジェクトの表示制御フラグ</summary>
    Private flgShowLiftMode As Boolean = True
#End Region

#Region "Custom Method"
    ''' <summary>
    ''' This changes only the check box's visibility. SetupForm still loads LiftMode into it, and
    ''' its handler still writes changes back while it is hidden.
    ''' </summary>
    Public Sub ShowLiftMode(ByVal setMode As Boolean)
        Me.flgShowLiftMode = setMode
        Me.chkLiftMode.Visible = setMode
    End Sub
#End Region

    Private Sub SetupForm()
        ' Called only from the EditValInformation setter, after the field has been assigned.
        If Me.lEditValInfo Is Nothing Then Return

        'コントロールに設定情報を展開
        Me.numTopFrictionVal.Value = Me.lEditValInfo.TopFrictionValue
        Me.numBottomFrictionVal.Value = Me.lEditValInfo.BottomFrictionValue
        Me.numLeftFrictionVal.Value = Me.lEditValInfo.LeftFrictionValue
        Me.numRightFrictionVal.Value = Me.lEditValInfo.RightFrictionValue

        Me.numTopRepulsionVal.Value = Me.lEditValInfo.TopRepulsionValue
        Me.numBottomRepulsionVal.Value = Me.lEditValInfo.BottomRepulsionValue
        Me.numLeftRepulsionVal.Value = Me.lEditValInfo.LeftRepulsionValue
        Me.numRightRepulsionVal.Value = Me.lEditValInfo.RightRepulsionValue

        Me.chkLiftMode.Checked = Me.lEditValInfo.LiftMode

        ' The flag is set last, so the change events raised while the controls are filled on the
        ' first load are ignored. On later assignments the flag is already True, so each fill
        ' raises handlers that write the just-loaded value back into the new object.
        Me.flgSetup = True
    End Sub

#Region "摩擦定数コントロール制御"
    ''' <summary>
    ''' Every friction and repulsion handler follows this pattern: guard on setup and null, reset
    ''' the colour, then assign.
    ''' </summary>
    Private Sub numTopFrictionVal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numTopFrictionVal.ValueChanged
        If Me.flgSetup = False Then Return
        If Me.lEditValInfo Is Nothing Then Return

        Try
            ' White is set before the assignment, so a control left orange by an earlier rejected
            ' value clears as soon as a value is accepted.
            Me.numTopFrictionVal.BackColor = Color.White
            Me.lEditValInfo.TopFrictionValue = Me.numTopFrictionVal.Value
        Catch ex As Exception
            ' The object keeps its previous value while the control shows the rejected one in
            ' orange. The two stay out of step until a later value is accepted.
            Me.numTopFrictionVal.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub numBottomFrictionVal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numBottomFrictionVal.ValueChanged
        If Me.flgSetup = False Then Return
        If Me.lEditValInfo Is Nothing Then Return

        Try
            Me.numBottomFrictionVal.BackColor = Color.White
            Me.lEditValInfo.BottomFrictionValue = Me.numBottomFrictionVal.Value
        Catch ex As Exception
            Me.numBottomFrictionVal.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub numLeftFrictionVal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numLeftFrictionVal.ValueChanged
        If Me.flgSetup = False Then Return
        If Me.lEditValInfo Is Nothing Then Return

        Try
            Me.numLeftFrictionVal.BackColor = Color.White
            Me.lEditValInfo.LeftFrictionValue = Me.numLeftFrictionVal.Value
        Catch ex As Exception
            Me.numLeftFrictionVal.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub numRightFrictionVal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRightFrictionVal.ValueChanged
        If Me.flgSetup = False Then Return
        If Me.lEditValInfo Is Nothing Then Return

        Try
            Me.numRightFrictionVal.BackColor = Color.White
            Me.lEditValInfo.RightFrictionValue = Me.numRightFrictionVal.Value
        Catch ex As Exception
            Me.numRightFrictionVal.BackColor = Color.Orange
        End Try
    End Sub
#End Region

#Region "斥力定数コントロール制御"
    ''' <summary>
    ''' Same guard-and-colour handling as the friction handlers, applied to the repulsion values.
    ''' </summary>
    Private Sub numTopRepulsionVal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numTopRepulsionVal.ValueChanged
        If Me.flgSetup = False Then Return
        If Me.lEditValInfo Is Nothing Then Return

        Try
            Me.numTopRepulsionVal.BackColor = Color.White
            Me.lEditValInfo.TopRepulsionValue = Me.numTopRepulsionVal.Value
        Catch ex As Exception
            Me.numTopRepulsionVal.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub numBottomRepulsionVal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numBottomRepulsionVal.ValueChanged
        If Me.flgSetup = False Then Return
        If Me.lEditValInfo Is Nothing Then Return

        Try
            Me.numBottomRepulsionVal.BackColor = Color.White
            Me.lEditValInfo.BottomRepulsionValue = Me.numBottomRepulsionVal.Value
        Catch ex As Exception
            Me.numBottomRepulsionVal.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub numLeftRepulsionVal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numLeftRepulsionVal.ValueChanged
        If Me.flgSetup = False Then Return
        If Me.lEditValInfo Is Nothing Then Return

        Try
            Me.numLeftRepulsionVal.BackColor = Color.White
            Me.lEditValInfo.LeftRepulsionValue = Me.numLeftRepulsionVal.Value
        Catch ex As Exception
            Me.numLeftRepulsionVal.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub numRightRepulsionVal_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numRightRepulsionVal.ValueChanged
        If Me.flgSetup = False Then Return
        If Me.lEditValInfo Is Nothing Then Return

        Try
            Me.numRightRepulsionVal.BackColor = Color.White
            Me.lEditValInfo.RightRepulsionValue = Me.numRightRepulsionVal.Value
        Catch ex As Exception
            Me.numRightRepulsionVal.BackColor = Color.Orange
        End Try
    End Sub
#End Region

#Region "オブジェクト単体制御"
    Private Sub chkLiftMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLiftMode.CheckedChanged
        If Me.flgSetup = False Then Return
        If Me.lEditValInfo Is Nothing Then Return

        ' Unlike the numeric handlers, there is no Try here, so an exception from the LiftMode
        ' setter escapes the event handler.
        Me.lEditValInfo.LiftMode = Me.chkLiftMode.Checked
    End Sub
#End Region

    ''' <summary>
    ''' Does nothing. Controls stay at their designer values until an object is assigned through
    ''' EditValInformation.
    ''' </summary>
    Private Sub EditMoveCoefficient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
