' A user control for choosing map chips. It pairs a chip tree (treChips) with a selection view
' (ChipSelect). Passing a layer to SetupFilter narrows the tree by that layer's edit width and
' height. Picking a tree node sends its chip to ChipSelect for drawing. ChipSelect's main and sub
' selections are then re-raised as this control's own events. Call SetInitialize first: it sets
' the marker images, and until a layer is set, filtering does nothing. The empty-chip checkbox
' hides the main selection without clearing it.
Imports RunEng

Public Class SelectChipUI

    Public Event SelectedMainChip(ByVal sender As SelectChipUI, ByVal e As EventArgs)
    Public Event SelectedSubChip(ByVal sender As SelectChipUI, ByVal e As EventArgs)

    Private refMap As Maps
    Private refLayer As MapLayer
    Private RefChip As MapChipList
    Property ReferenceChipList() As MapChipList
        Get
            Return RefChip
        End Get
        Set(ByVal value As MapChipList)
            ' A Nothing value is stored here but not passed on, so the tree keeps editing its
            ' previous list.
            RefChip = value
            If value IsNot Nothing Then
                treChips.EditChipList = value
            End If
        End Set
    End Property

    Property ReferenceLayer() As MapLayer
        Get
            Return refLayer
        End Get
        Set(ByVal value As MapLayer)
            ' Re-filtering here keeps the tree in step with the new layer's edit size.
            refLayer = value
            SetupFilter()
        End Set
    End Property

    Public ReadOnly Property MainSelectedChip As SelChipInfo
        Get
            ' While the empty-chip box is checked, callers get Nothing. The chip stored in
            ' ChipSelect is kept, so unchecking brings it back; the sub selection is never
            ' affected.
            If chkEmptyChip.Checked Then
                Return Nothing
            Else
                Return ChipSelect.MainSelectedChip
            End If
        End Get
    End Property

    Public ReadOnly Property SubSelectedChip As SelChipInfo
        Get
            Return ChipSelect.SubSelectedChip
        End Get
    End Property

    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Public Sub SetInitialize(ByVal setMap As Maps, ByVal setLayer As MapLayer)
        refMap = setMap
        refLayer = setLayer


        ChipSelect.MarkerShow = True
        ' The marker bitmap holds two 32x32 cells side by side: the cell at x 0 is the OK mark and
        ' the cell at x 32 is the not-OK mark.
        ChipSelect.OK_Rect = New Rectangle(0, 0, 32, 32)
        ChipSelect.Not_rect = New Rectangle(32, 0, 32, 32)

        ChipSelect.setMarker(Application.StartupPath & "\SystemImage\Marker.bmp")

        SetupFilter()
        ChipSelect.EditEnable = False

    End Sub

    
    ''' <summary>
    ''' Does nothing without a layer. If the filter leaves zero chips, the drawn chip and both
    ''' selections are cleared, and both events are raised so listeners reread empty selections.
    ''' </summary>
    Private Sub SetupFilter()
        If refLayer Is Nothing Then
            Return
        End If
        treChips.SetFilter(refLayer.EditWidth, refLayer.EditHeight)

        If treChips.ChipCount = 0 Then
            ChipSelect.DrawChip = Nothing
            ChipSelect.MainSelectedChip.ChipInfo = Nothing
            ChipSelect.SubSelectedChip.ChipInfo = Nothing

            RaiseEvent SelectedMainChip(Me, New System.EventArgs)
            RaiseEvent SelectedSubChip(Me, New System.EventArgs)
        End If

    End Sub

    Public Sub UpdateList()
        treChips.UpdateList()
    End Sub

    Private Sub ChipSelect_SelectedMainChip(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChipSelect.SelectedMainChip
        ' If the box was checked, unchecking it first runs chpEmptyChip_CheckedChanged. Listeners
        ' then get both events before this one.
        chkEmptyChip.Checked = False
        RaiseEvent SelectedMainChip(Me, New System.EventArgs)
    End Sub

    Private Sub ChipSelect_SelectedSubChip(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChipSelect.SelectedSubChip
        chkEmptyChip.Checked = False
        RaiseEvent SelectedSubChip(Me, New System.EventArgs)
    End Sub

    'チップリストの選択が変化したとき
    Private Sub treChips_ChangedSelectMapChip(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treChips.AfterSelect
        ' When the selected node gives no chip, the previously drawn chip stays shown.
        If treChips.SelectedChip Is Nothing Then
            Exit Sub
        End If
        ChipSelect.DrawChip = treChips.SelectedChip
    End Sub

    Public Sub Render()
        ChipSelect.Render()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        treChips.UpdateList()
    End Sub

    Private Sub chpEmptyChip_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEmptyChip.CheckedChanged
        ' Both events are raised because MainSelectedChip's result depends on this checkbox.
        RaiseEvent SelectedMainChip(Me, New System.EventArgs)
        RaiseEvent SelectedSubChip(Me, New System.EventArgs)
    End Sub

    Private Sub ChipSelect_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles ChipSelect.SendEditMessage
        ' The message text is wrapped again so that listeners see this control as the sender.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(e.StringInfo))
    End Sub

    Private Sub btnUpdate_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.MouseLeave
        ' Leaving the button puts the status text back to the idle message.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnUpdate_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUpdate.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("マップチップのリストを更新します。"))
    End Sub

End Class
