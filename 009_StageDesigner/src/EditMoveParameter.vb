''' <summary>
''' Shows the move parameters of a route item in a list and lets one be edited at a time in a panel
''' below it. Selecting a row loads its value into a reused text box (Int and Dbl modes) or a yes/no
''' combo box (YesNo mode) hosted in pnlEditArea. AcceptEdit writes the editor's value back to the
''' row's MoveParam, asks the route item to accept it, and on success rebuilds the list and raises
''' AcceptedEdit. SetKey lets an outside caller drive the same steps from the keyboard.
''' </summary>
Public Class EditMoveParameter
    ''' <summary>
    ''' 編集対象のルートアイテム
    ''' </summary>
    Private lEditRouteItem As RunEng.RouteStack
    ''' <summary>
    ''' 数値、文字編集用テキストボックス
    ''' </summary>
    Private WithEvents txtInput As New TextBox

    ''' <summary>
    ''' 真偽値編集用コンボボックス
    ''' </summary>
    Private WithEvents cmbYesNo As New ComboBox
    ''' <summary>
    ''' Cleared by SetKey while it selects a row in code, so SelectedIndexChanged does not run
    ''' SetEditItem a second time.
    ''' </summary>
    Private flgListSelEvent As Boolean = True
    ''' <summary>
    ''' Set once SetEditItem has loaded an editor; keyboard digit and minus entry into the text box
    ''' waits for it, and nothing shown resets it.
    ''' </summary>
    Private flgEditEn As Boolean = False
    Private Const CMBSEL_YES As String = "はい"
    Private Const CMBSEL_NO As String = "いいえ"
    ''' <summary>
    ''' 反映ボタンが押された時発生します。
    ''' </summary>
    Public Event AcceptedEdit(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Assigning Nothing only clears the reference and leaves the current rows on screen; any other
    ''' value rebuilds the list.
    ''' </summary>
    Public Property EditRouteItem() As RunEng.RouteStack
        Get
            Return lEditRouteItem
        End Get
        Set(ByVal value As RunEng.RouteStack)
            lEditRouteItem = value
            If value Is Nothing = False Then Call SetupForm()
        End Set
    End Property

    ''' <summary>
    ''' The two editors are swapped in and out of pnlEditArea, so they are disposed here whether or
    ''' not they are currently in the panel.
    ''' </summary>
    Protected Sub DisposeComponents()
        txtInput.Dispose()
        cmbYesNo.Dispose()
    End Sub

    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        cmbYesNo.Items.Add(CMBSEL_YES)
        ' Order matters: index 0 is yes and index 1 is no, which SetEditItem and SetKey rely on.
        cmbYesNo.Items.Add(CMBSEL_NO)

    End Sub

    Private Sub SetupForm()
        ' Reset so the first row selected for a new route item is always loaded, even if it has
        ' the same index as before.
        beforeSelIndex = -1
        Call UpdateList()
    End Sub
    ''' <summary>
    ''' Row index last loaded into the editor; reselecting that row leaves the editor's unsaved text
    ''' untouched.
    ''' </summary>
    Private beforeSelIndex As Integer = -1
    ''' <summary>
    ''' Rebuilds every row from lEditListItem, keeping each MoveParam in its row's Tag; modes other
    ''' than Int, Dbl and YesNo get no value column. A selIndex in range is reselected, and the
    ''' default -1 selects nothing.
    ''' </summary>
    Private Sub UpdateList(Optional ByVal selIndex As Integer = -1)
        If lEditRouteItem Is Nothing Then Exit Sub
        If lEditRouteItem.lEditListItem Is Nothing Then Exit Sub
        lstEditParam.Items.Clear()
        For i As Integer = 0 To lEditRouteItem.lEditListItem.Count - 1
            Dim mp As RunEng.MoveParam = lEditRouteItem.lEditListItem.Item(i)
            Dim newItem As New ListViewItem
            newItem.Text = mp.Name
            Select Case mp.EditMode
                Case RunEng.MoveParam.MoveItemEditMode.Int, RunEng.MoveParam.MoveItemEditMode.Dbl
                    newItem.SubItems.Add(CStr(mp.setValue))
                Case RunEng.MoveParam.MoveItemEditMode.YesNo
                    Dim vb As Boolean = CBool(mp.setValue)
                    If vb Then
                        newItem.SubItems.Add(CMBSEL_YES)
                    Else
                        newItem.SubItems.Add(CMBSEL_NO)
                    End If
            End Select
            newItem.Tag = mp
            lstEditParam.Items.Add(newItem)
        Next
        If selIndex >= 0 And selIndex < lstEditParam.Items.Count Then
            lstEditParam.Items.Item(selIndex).Selected = True
        End If
    End Sub


    Private Sub lstEditParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstEditParam.Click
    End Sub

    Private Sub lstEditParam_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstEditParam.SelectedIndexChanged
        If flgListSelEvent Then Call SetEditItem()
    End Sub

    Private Sub SetEditItem()
        If lstEditParam.SelectedItems.Count = 0 Then Exit Sub
        ' After AcceptEdit rebuilds the list and reselects the same row, this check stops the
        ' editor from being reloaded.
        If lstEditParam.SelectedItems(0).Index = beforeSelIndex Then Exit Sub
        Dim mp As RunEng.MoveParam = lstEditParam.SelectedItems(0).Tag
        If mp Is Nothing Then Exit Sub
        ' The editors are reused rather than recreated, so clearing the panel only detaches them.
        pnlEditArea.Controls.Clear()
        Select Case mp.EditMode
            Case RunEng.MoveParam.MoveItemEditMode.Int, RunEng.MoveParam.MoveItemEditMode.Dbl
                Call txtInput_Setup()
                txtInput.Text = mp.setValue
            Case RunEng.MoveParam.MoveItemEditMode.YesNo
                Call cmbYesNo_Setup()
                If CBool(mp.setValue) Then cmbYesNo.SelectedIndex = 0 Else cmbYesNo.SelectedIndex = 1
        End Select

        ' Recorded only after the editor is filled, so an early exit above leaves the last loaded
        ' index unchanged.
        beforeSelIndex = lstEditParam.SelectedItems(0).Index
        flgEditEn = True
    End Sub


    ''' <summary>
    ''' Any exception, such as reading SelectedItems(0) with no row selected, is caught and ignored,
    ''' so a key with nothing to act on does nothing.
    ''' </summary>
    Public Sub SetKey(ByVal key As Keys, ByVal flgShift As Boolean)
        Try
            ' =====================================================================
            ' 説　　明 : キーを設定します。
            ' 変　　数 : key  ... キー値
            '          : flgShift ... Shiftキーの押下状態
            ' =====================================================================
            Dim selMp As RunEng.MoveParam
            Dim selIdx As Integer
            Dim mp As RunEng.MoveParam
            Select Case key
                Case Keys.Enter
                    Call AcceptEdit()
                Case Keys.OemMinus
                    ' Shiftキー押下状態無関係に「-」が入力された時
                    selMp = lstEditParam.SelectedItems(0).Tag
                    If selMp Is Nothing Then Exit Sub
                    If selMp.EditMode = RunEng.MoveParam.MoveItemEditMode.Int Or selMp.EditMode = RunEng.MoveParam.MoveItemEditMode.Dbl Then
                        If txtInput.Focused = False And flgEditEn = True Then
                            ' Starts a negative number: the text becomes "-", the caret moves
                            ' after it, and focus goes to the box so later keys keep typing there.
                            txtInput.Text = "-"
                            txtInput.SelectionStart = 1
                            txtInput.Focus()
                            Application.DoEvents()
                        End If
                    End If
                Case Keys.D0 To Keys.D9        ' 0 ～ 9
                    If flgShift Then
                        ' Shiftキー押下時、リストの位置を移動
                        selIdx = key - Keys.D1
                        If selIdx >= 0 And lstEditParam.Items.Count > selIdx Then
                            flgListSelEvent = False
                            lstEditParam.Select()
                            lstEditParam.Items(selIdx).Selected = True
                            SetEditItem()
                            flgListSelEvent = True
                        End If
                    Else
                        ' Shiftキーが押されていない場合、項目の値を更新
                        mp = lstEditParam.SelectedItems(0).Tag
                        If mp Is Nothing Then Exit Sub
                        Select Case mp.EditMode
                            Case RunEng.MoveParam.MoveItemEditMode.Int, RunEng.MoveParam.MoveItemEditMode.Dbl
                                If txtInput.Focused = False And flgEditEn = True Then
                                    ' Pressing 7 gives 7 - 0 = 7, so the text becomes "7" with the
                                    ' caret after it and further digits are appended.
                                    txtInput.Text = key - Keys.D0
                                    txtInput.SelectionStart = 1
                                    txtInput.Focus()
                                    Application.DoEvents()
                                End If
                            Case RunEng.MoveParam.MoveItemEditMode.YesNo
                                cmbYesNo.Focus()
                                ' 1 picks yes; every other digit picks no.
                                If key = Keys.D1 Then
                                    cmbYesNo.SelectedIndex = 0
                                Else
                                    cmbYesNo.SelectedIndex = 1
                                End If
                        End Select
                    End If
            End Select
        Catch
        End Try
    End Sub

    Private Sub txtInput_Setup()
        pnlEditArea.Controls.Add(txtInput)
        txtInput.Dock = DockStyle.Fill
    End Sub
    Private Sub cmbYesNo_Setup()
        pnlEditArea.Controls.Add(cmbYesNo)
        cmbYesNo.Dock = DockStyle.Fill
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        ' [適用]ボタンをクリックした時
        Call AcceptEdit()
    End Sub

    ''' <summary>
    ''' Writes the editor's value into the selected MoveParam, then lets the route item validate it
    ''' by row index.
    ''' </summary>
    Private Sub AcceptEdit()
        If lstEditParam.SelectedItems.Count = 0 Then Exit Sub
        Dim mp As RunEng.MoveParam = lstEditParam.SelectedItems(0).Tag
        If mp Is Nothing Then Exit Sub
        Select Case mp.EditMode
            Case RunEng.MoveParam.MoveItemEditMode.Int, RunEng.MoveParam.MoveItemEditMode.Dbl
                ' The text box content is stored as entered; checking it is left to
                ' lEditRouteItem.AcceptEdit.
                mp.setValue = txtInput.Text
            Case RunEng.MoveParam.MoveItemEditMode.YesNo
                If cmbYesNo.SelectedItem = CMBSEL_YES Then
                    mp.setValue = True
                Else
                    mp.setValue = False
                End If
        End Select

        ' On OK the list is redrawn with the same row selected before the event is raised. Any
        ' other result only shows a warning, and mp.setValue keeps the value written above.
        Select Case lEditRouteItem.AcceptEdit(lstEditParam.SelectedItems(0).Index)
            Case RunEng.RouteStack.AcceptInfo.OK
                Call UpdateList(lstEditParam.SelectedItems(0).Index)
                RaiseEvent AcceptedEdit(Me, New System.EventArgs)
            Case Else
                MessageBox.Show("設定値が不正です。正しい値を入力してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select

    End Sub
End Class
