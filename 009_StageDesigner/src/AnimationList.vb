Imports RunEng

''' <summary>
''' オブジェクトのアニメーション一覧。追加・編集は frmAddAnimation、他のオブジェクトからの複写は
''' frmObjectAnimations で行う。行 i は MapObject.Animations の i 番目
''' </summary>
Public Class AnimationList
    Private lMapObject As MapObjects

    Public Event BeginEdit(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DeleteItem(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)

    Public Property MapObject As MapObjects
        Get
            Return lMapObject
        End Get
        Set(ByVal value As MapObjects)
            ' Setting the object rebuilds the rows at once; Nothing leaves the list empty.
            lMapObject = value
            UpdateList()
        End Set
    End Property

    ''' <summary>編集用ツールバーを表示するか</summary>
    Private flgEditEnable As Boolean = True
    Public Property EditEnable As Boolean
        Get
            Return flgEditEnable
        End Get
        Set(ByVal value As Boolean)
            flgEditEnable = value
            ' Hiding the toolbar removes the buttons from view; SetKey and the double-click
            ' handler check EditEnable separately.
            tolEditTools.Visible = value
        End Set
    End Property

    ''' <summary>選択行の番号（Animations 内の位置）。選択がなければ -1</summary>
    Public ReadOnly Property SelectedIndex As Integer
        Get
            If lstAnimation.SelectedIndices.Count = 0 Then Return -1
            ' Rows are added in Animations order, so the first selected row's index is also the
            ' animation's position in Animations.
            Return lstAnimation.SelectedIndices(0)
        End Get
    End Property

    Public ReadOnly Property SelectedAnimation As ObjectAnimationInfo
        Get
            If lstAnimation.SelectedItems.Count = 0 Then Return Nothing
            Return CType(lstAnimation.SelectedItems(0).Tag, ObjectAnimationInfo)
        End Get
    End Property

    ''' <summary>一覧を作り直す。選択位置は残る範囲で保つ</summary>
    Public Sub UpdateList()
        ' The index is read before Items.Clear removes the selection, then clamped. With 5 rows
        ' and row 4 selected, a deletion leaves 4 rows, so row 3 is selected. An empty list gives
        ' -1 and nothing is selected.
        Dim idx As Integer = SelectedIndex
        lstAnimation.Items.Clear()
        If lMapObject Is Nothing Then Exit Sub
        For i As Integer = 0 To lMapObject.Animations.Count - 1
            Dim anim As ObjectAnimationInfo = lMapObject.Animations.Item(i)
            Dim lvi As New ListViewItem(anim.Name)
            ' The columns are name, ID and the number of animation rectangles. Tag holds the
            ' animation itself, which SelectedAnimation returns.
            lvi.SubItems.Add(CStr(anim.ID))
            lvi.SubItems.Add(CStr(anim.AnimationRects.Count))
            lvi.Tag = anim
            lstAnimation.Items.Add(lvi)
        Next
        If idx >= lstAnimation.Items.Count Then idx = lstAnimation.Items.Count - 1
        If idx >= 0 Then lstAnimation.Items(idx).Selected = True
    End Sub

    Public Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean)
        ' Keys act only while the list has focus and editing is on. Delete works on its own, while
        ' the new and edit keys also need Ctrl.
        If Not lstAnimation.Focused OrElse Not EditEnable Then Exit Sub
        Select Case key
            Case EditInformation.Key_Del.KeyInfo
                DeleteAnimation()
            Case EditInformation.KeyC_New.KeyInfo
                If flgCtrl Then AddAnimation()
            Case EditInformation.KeyC_Edit.KeyInfo
                If flgCtrl Then EditSelectedAnimation()
        End Select
    End Sub

    ''' <summary>新しいアニメーションを加える。ID は Animations.Add が振り直す</summary>
    Private Sub AddNewAnimation(ByVal anim As ObjectAnimationInfo, ByVal msg As String)
        ' BeginEdit is raised before Animations changes, so handlers see the state from before the
        ' addition.
        RaiseEvent BeginEdit(Me, New EventArgs)
        lMapObject.Animations.Add(anim)
        ' After joining Animations, the animation gets a string tag through CreateStringTag, and
        ' the object is marked unsaved.
        anim.CreateStringTag()
        lMapObject.EditSaved = False
        UpdateList()
        ' UpdateList restored the old selection, so it is cleared first. That leaves the last row
        ' as the only selected one, which relies on Add appending at the end, and SelectedIndex
        ' and SelectedAnimation then point at the new animation.
        lstAnimation.SelectedItems.Clear()
        lstAnimation.Items(lstAnimation.Items.Count - 1).Selected = True
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(msg, True))
    End Sub

    Private Sub AddAnimation()
        If lMapObject Is Nothing Then Exit Sub
        Using diag As New frmAddAnimation(lMapObject)
            diag.ShowDialog()
            ' Nothing is added unless the dialog closed with OK and produced an animation.
            If diag.PushedButton = frmAddAnimation.Buttons.OK AndAlso diag.EditAnimation IsNot Nothing Then
                AddNewAnimation(diag.EditAnimation, "アニメーション「" & diag.EditAnimation.Name & "」を追加しました。")
            End If
        End Using
    End Sub

    ''' <summary>frmAddAnimation は複製を編集するので、OK のときだけ同じ位置へ置き換える（ID は同じ）</summary>
    Private Sub EditSelectedAnimation()
        ' The index is taken before the dialog opens. An empty list, which is also the case when
        ' no object is set, gives -1, and nothing happens.
        Dim idx As Integer = SelectedIndex
        If idx < 0 Then Exit Sub
        Using diag As New frmAddAnimation(lMapObject, SelectedAnimation)
            diag.ShowDialog()
            If diag.PushedButton = frmAddAnimation.Buttons.OK AndAlso diag.EditAnimation IsNot Nothing Then
                RaiseEvent BeginEdit(Me, New EventArgs)
                ' The edited copy replaces the entry at the same position, so the row keeps its
                ' place.
                lMapObject.Animations.Item(idx) = diag.EditAnimation
                lMapObject.EditSaved = False
                UpdateList()
                RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("アニメーションを変更しました。", True))
            End If
        End Using
    End Sub

    Private Sub DeleteAnimation()
        If SelectedAnimation Is Nothing Then Exit Sub
        ' Nothing changes unless the user answers Yes. DeleteItem is raised before removal, and
        ' UpdateList then moves the selection to the nearest remaining row.
        If MessageBox.Show("アニメーション「" & SelectedAnimation.Name & "」を削除しますか？", "削除の確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        RaiseEvent DeleteItem(Me, New EventArgs)
        lMapObject.Animations.Remove(SelectedAnimation)
        lMapObject.EditSaved = False
        UpdateList()
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("アニメーションを削除しました。", True))
    End Sub

    ''' <summary>オブジェクトを選び、そのアニメーションから一つ選んで複写を加える</summary>
    Private Sub CopyAnimationFromObject()
        ' This uses two dialogs: first a source object is chosen from the project's object files,
        ' then one of that object's animations.
        If lMapObject Is Nothing OrElse MapEditInterface.EditProjects Is Nothing Then Exit Sub
        Dim objList As New EditObjectList
        Dim srcObj As MapObjects
        objList.ObjectFileList = MapEditInterface.EditProjects.ObjectFileList
        Using diag As New frmStandardDiag(objList)
            diag.Information = "アニメーションを複写するオブジェクトを選択してください。"
            diag.Text = "オブジェクトの選択"
            If diag.ShowDialog <> DialogResult.OK Then Exit Sub
            ' objList holds the selection after the dialog closes with OK. Cancel ends the whole
            ' copy, and an empty selection ends it at the next check.
            srcObj = objList.SelectedObject
        End Using
        If srcObj Is Nothing Then Exit Sub
        Using animDiag As New frmObjectAnimations(srcObj)
            animDiag.ShowDialog()
            If animDiag.PushedButton = frmObjectAnimations.Buttons.OK AndAlso animDiag.SelectedAnimation IsNot Nothing Then
                ' A Clone is added, so the source object's animation stays untouched.
                ' AddNewAnimation then gives the copy its own ID and string tag.
                AddNewAnimation(animDiag.SelectedAnimation.Clone, "アニメーション「" & animDiag.SelectedAnimation.Name & "」を複写しました。")
            End If
        End Using
    End Sub

    Private Sub btnAddAnimation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAnimation.Click
        AddAnimation()
    End Sub

    Private Sub btnEditAnimation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditAnimation.Click
        EditSelectedAnimation()
    End Sub

    Private Sub btnDeleteAnimation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteAnimation.Click
        DeleteAnimation()
    End Sub

    Private Sub btnCopyAnimation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopyAnimation.Click
        CopyAnimationFromObject()
    End Sub

    Private Sub lstAnimation_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAnimation.DoubleClick
        ' A double-click edits only while editing is enabled, the same as the keyboard shortcuts.
        If EditEnable Then EditSelectedAnimation()
    End Sub

    Private Sub lstAnimation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAnimation.SelectedIndexChanged
        RaiseEvent SelectedItemChanged(Me, New EventArgs)
    End Sub

    Private Sub ToolButtons_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAddAnimation.MouseMove, btnEditAnimation.MouseMove, btnDeleteAnimation.MouseMove, btnCopyAnimation.MouseMove
        ' Hovering over a tool button shows its text as the status message; leaving the button
        ' resets it to the waiting message.
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(CType(sender, ToolStripItem).Text))
    End Sub

    Private Sub ToolButtons_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAnimation.MouseLeave, btnEditAnimation.MouseLeave, btnDeleteAnimation.MouseLeave, btnCopyAnimation.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub
End Class
