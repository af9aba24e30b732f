Imports RunEng

''' <summary>
''' プロジェクト共通のマップチップ（MapChipList）の作成・名称変更・削除と、通行可否の編集。
''' 一覧は MapChipsListUI、チップの表示と通行可否の設定は ChipView に任せる。
''' ChipView の描画は BeginEdit から EndEdit の間だけ行う
''' </summary>
Public Class EditCommonChip
    ''' <summary>
    ''' The chip list being edited. NewChip and DeleteChip change it directly.
    ''' </summary>
    Private lEditChipList As MapChipList
    Private lEditProject As Projects
    ''' <summary>
    ''' True between BeginEdit and EndEdit. Render and selection changes touch viewChip only while
    ''' it is set.
    ''' </summary>
    Private flgEditing As Boolean = False
    ''' <summary>
    ''' A splitter distance set before Load, applied in EditCommonChip_Load. The value -1 means none
    ''' was set.
    ''' </summary>
    Private bufSplitDist As Integer = -1
    Private isLoaded As Boolean = False

    Public Event UpdateChips(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    Public Sub New()
        InitializeComponent()
        ' 通行可否マーカーは SelectChipUI と同じ画像・配置を使う
        viewChip.MarkerShow = True
        ' OK_Rect takes the left 32x32 cell of the marker image, and Not_rect takes the cell to
        ' its right.
        viewChip.OK_Rect = New Rectangle(0, 0, 32, 32)
        viewChip.Not_rect = New Rectangle(32, 0, 32, 32)
        viewChip.setMarker(Application.StartupPath & "\SystemImage\Marker.bmp")
        viewChip.EditEnable = True
    End Sub

    Public Property EditChipList As MapChipList
        Get
            Return lEditChipList
        End Get
        Set(ByVal value As MapChipList)
            lEditChipList = value
            lstChips.UpdateList()
        End Set
    End Property

    Public Property EditProject As Projects
        Get
            Return lEditProject
        End Get
        Set(ByVal value As Projects)
            lEditProject = value
        End Set
    End Property

    Public Property SplitDist As Integer
        Get
            ' Before Load this returns the buffered value, which is -1 when nothing was set.
            If isLoaded Then Return spcMain.SplitterDistance
            Return bufSplitDist
        End Get
        Set(ByVal value As Integer)
            If isLoaded Then
                ' After Load the value is applied only when it is positive and respects both
                ' panels' minimum sizes. Otherwise it is dropped, not buffered.
                ChkSplitContainer.SetSplitDist(spcMain, value)
            Else
                bufSplitDist = value
            End If
        End Set
    End Property

    Private Sub EditCommonChip_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set first, so that later SplitDist writes go to the splitter instead of the buffer.
        isLoaded = True
        ' A -1 buffer is skipped by SetSplitDist, which leaves the designer's distance.
        ChkSplitContainer.SetSplitDist(spcMain, bufSplitDist)
    End Sub

    ''' <summary>リソースのタブが開かれた。一覧を更新し、選択中のチップの描画を始める</summary>
    Public Sub BeginEdit()
        flgEditing = True
        lstChips.UpdateList()
        ' With no chip selected, viewChip keeps whatever DrawChip it had before.
        If lstChips.SelectedChip IsNot Nothing Then viewChip.DrawChip = lstChips.SelectedChip
    End Sub

    ''' <summary>タブから離れた。描画をやめ、描画用のデバイスを手放す</summary>
    Public Sub EndEdit()
        flgEditing = False
        ' flgEditing is cleared first, so Render stops calling viewChip once its drawing objects
        ' are released.
        viewChip.DisposeDrawObj()
    End Sub

    Public Sub Render()
        If flgEditing Then viewChip.Render()
    End Sub

    Public Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        ' Shortcut keys act only while the chip list has focus.
        If Not lstChips.Focused Then Exit Sub
        Select Case key
            Case EditInformation.Key_Del.KeyInfo
                DeleteChip()
            Case EditInformation.KeyC_New.KeyInfo
                If flgCtrl Then NewChip()
            Case EditInformation.KeyC_Edit.KeyInfo
                If flgCtrl Then RenameChip()
        End Select
    End Sub

    Private Sub ChipsChanged(ByVal msg As String)
        ' The common tail of every chip change: refresh the list, tell listeners to reload chips,
        ' and post msg as an edit message.
        lstChips.UpdateList()
        RaiseEvent UpdateChips(Me, New EventArgs)
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(msg, True))
    End Sub

    Private Sub NewChip()
        If lEditChipList Is Nothing Then Exit Sub
        Using diag As New frmCreateChip()
            If diag.ShowDialog = DialogResult.OK AndAlso diag.EditChip IsNot Nothing Then
                lEditChipList.Add(diag.EditChip)
                ChipsChanged("マップチップ「" & diag.EditChip.Name & "」を作成しました。")
                ' Selects the last list row to follow the chip that Add just appended.
                lstChips.Items(lstChips.Items.Count - 1).Selected = True
            End If
        End Using
    End Sub

    Private Sub RenameChip()
        Dim chip As MapChips = lstChips.SelectedChip
        If chip Is Nothing Then Exit Sub
        Using diag As New frmInputDiag("名称の変更", "マップチップの名称を入力してください。")
            diag.txtInput.Text = chip.Name
            ' Cancel or an empty name leaves the chip unchanged.
            If diag.ShowDialog = DialogResult.OK AndAlso diag.InputText <> "" Then
                chip.Name = diag.InputText
                ChipsChanged("マップチップの名称を変更しました。")
            End If
        End Using
    End Sub

    ''' <summary>マップに置かれたチップは ID で参照されるため、消すと置いた箇所は表示されなくなる</summary>
    Private Sub DeleteChip()
        Dim chip As MapChips = lstChips.SelectedChip
        If chip Is Nothing OrElse lEditChipList Is Nothing Then Exit Sub
        If MessageBox.Show("マップチップ「" & chip.Name & "」を削除しますか？" & vbCrLf & _
                           "マップに配置されているこのチップは表示されなくなります。", "削除の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Exit Sub
        ' viewChip stops drawing the chip before the chip is removed from the list.
        viewChip.DrawChip = Nothing
        lEditChipList.Remove(chip)
        ChipsChanged("マップチップを削除しました。")
    End Sub

    Private Sub lstChips_ChangedSelectMapChip(ByVal sender As MapChipsListUI, ByVal e As System.EventArgs) Handles lstChips.ChangedSelectMapChip
        ' Ignored outside BeginEdit/EndEdit. A change to no selection keeps the previous chip in
        ' view.
        If flgEditing AndAlso lstChips.SelectedChip IsNot Nothing Then viewChip.DrawChip = lstChips.SelectedChip
    End Sub

    Private Sub viewChip_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles viewChip.SendEditMessage
        ' Messages from viewChip are passed on with this control as the sender.
        RaiseEvent SendEditMessage(Me, e)
    End Sub

    Private Sub btnNewChip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewChip.Click
        NewChip()
    End Sub

    Private Sub btnRenameChip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRenameChip.Click
        RenameChip()
    End Sub

    Private Sub btnDeleteChip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteChip.Click
        DeleteChip()
    End Sub

    Private Sub ToolButtons_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewChip.MouseMove, btnRenameChip.MouseMove, btnDeleteChip.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(CType(sender, ToolStripItem).Text))
    End Sub

    Private Sub ToolButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewChip.MouseLeave, btnRenameChip.MouseLeave, btnDeleteChip.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub
End Class
