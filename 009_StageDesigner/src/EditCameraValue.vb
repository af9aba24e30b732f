''' <summary>
''' Edits a camera route's name, X, Y and auto-position flag through three text boxes and a check
''' box, writing each change straight back to the route object. Assigning EditCameraWork loads the
''' route into the controls through SetupForm. After that, every TextChanged or CheckedChanged
''' handler goes to SetEditValue, which copies all four values back and raises SetValue. The two
''' paths share flgTextChange, so filling the controls from the route does not come back as edits.
''' </summary>
Public Class EditCameraValue

    ''' <summary>カメラワーク操作の内容に変化があったことを通知する</summary>
    Public Event SetValue(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>編集中のカメラワーク</summary>
    Private lEditCameraWork As RunEng.CameraRoute
    ''' <summary>テキストフィールドの変化で設定を変更した場合、再描画の頻発を抑えるためのフラグ</summary>
    Private flgTextChange As Boolean = True

    ''' <summary>対象となるイベントを設定するプロパティ</summary>
    ''' <value>現在そのコントロールが操作対象としているイベント</value>
    ''' <returns>現在操作対象としているイベント</returns>
    Public Property EditCameraWork() As RunEng.CameraRoute
        Set(ByVal value As RunEng.CameraRoute)
            lEditCameraWork = value
            SetupForm()
        End Set
        Get
            Return lEditCameraWork
        End Get
    End Property

    ''' <summary>設定された名称</summary>
    Public ReadOnly Property SetName() As String
        Get
            Return txtName.Text
        End Get
    End Property

    ''' <summary>設定されたX座標</summary>
    ''' <remarks>座標は演算上マスの中心を表す</remarks>
    Public ReadOnly Property SetX() As Integer
        Get
            ' The box's text is converted implicitly to Integer when this is read; SetY works the
            ' same way.
            Return txtX.Text
        End Get
    End Property

    ''' <summary>設定されたY座標</summary>
    ''' <remarks>座標は演算上マスの中心を表す</remarks>
    Public ReadOnly Property SetY() As Integer
        Get
            Return txtY.Text
        End Get
    End Property

    ''' <summary>
    ''' フォームに対象イベントを反映させる
    ''' </summary>
    Public Sub SetupForm()
        ' With no route assigned, the whole control is disabled and the fields keep whatever they
        ' last showed.
        If lEditCameraWork Is Nothing Then
            Me.Enabled = False

            Exit Sub
        End If

        Me.Enabled = True
        ' Filling the fields below fires their change handlers. With the flag cleared,
        ' SetEditValue returns at once, so loading a route neither writes it back nor raises
        ' SetValue four times.
        flgTextChange = False

        txtName.Text = lEditCameraWork.Name
        txtX.Text = lEditCameraWork.X
        txtY.Text = lEditCameraWork.Y
        chkSetAutoPos.Checked = lEditCameraWork.SetPositionEnable

        ' The flag is set again only after all four controls are filled, so later user edits are
        ' written through.
        flgTextChange = True
    End Sub

    ''' <summary>
    ''' 対象イベントに現在の値を書き込む
    ''' </summary>
    Private Sub SetEditValue()
        If lEditCameraWork Is Nothing Then
            Exit Sub
        End If
        If Not flgTextChange Then
            Exit Sub
        End If

        lEditCameraWork.Name = txtName.Text
        ' X and Y are converted from text on assignment. If the assignment throws, the box is
        ' marked gold; if it succeeds, the box is reset to white. Either way, Name and the check
        ' box are still written and SetValue is still raised.
        Try
            txtX.BackColor = Color.White
            lEditCameraWork.X = txtX.Text
        Catch vE As Exception
            txtX.BackColor = Color.Gold
        End Try
        Try
            txtY.BackColor = Color.White
            lEditCameraWork.Y = txtY.Text
        Catch vE As Exception
            txtY.BackColor = Color.Gold
        End Try

        lEditCameraWork.SetPositionEnable = chkSetAutoPos.Checked

        RaiseEvent SetValue(Me, New System.EventArgs())
    End Sub

    Private Sub txtX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtX.KeyDown
    End Sub

    Private Sub txtX_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtX.TextChanged
        SetEditValue()
    End Sub

    Private Sub txtY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtY.TextChanged
        SetEditValue()
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        SetEditValue()
    End Sub

    Private Sub chkSetAutoPos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSetAutoPos.CheckedChanged
        SetEditValue()
    End Sub
End Class
