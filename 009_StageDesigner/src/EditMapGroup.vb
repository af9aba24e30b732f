' Edits a collection of map groups through a picker control, cmbMapGroup, which does the listing
' and selection. Assigning EditMapGroup binds the collection to the picker. The add and delete
' buttons then change the collection directly and call UpdateList so the picker shows the change.
' Selection changes in the picker are passed on as ChangedSelectedGroupItem, with this object as
' sender.
Option Explicit On

Imports RunEng
Imports CommonProc

Public Class EditMapGroup

    Private lEditMapGroup As MapGroupDatas

    Public Event ChangedSelectedGroupItem(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Property EditMapGroup() As MapGroupDatas
        Get
            Return lEditMapGroup
        End Get
        Set(ByVal value As MapGroupDatas)
            ' Assigning Nothing only clears the field. The picker keeps whatever collection it was
            ' bound to, because SetupForm runs only for a non-null value.
            lEditMapGroup = value
            If value Is Nothing Then
            Else
                SetupForm()
            End If
        End Set
    End Property

    Public Property SelectedGroupItem() As MapGroupDataItem
        Get
            Return cmbMapGroup.SelectedGroupItem
        End Get
        Set(ByVal value As MapGroupDataItem)
            If value Is Nothing OrElse lEditMapGroup Is Nothing Then
                Exit Property
            Else
                ' Items are matched by reference, not by value. If the item is not in the
                ' collection the selection stays as it was, and if it appears twice the later
                ' index wins; for example, [A, B, A] with A selects index 2.
                For cnt As Integer = 0 To lEditMapGroup.Count - 1
                    If value Is lEditMapGroup.Item(cnt) Then
                        cmbMapGroup.SelectedIndex = cnt
                    End If
                Next
            End If
        End Set
    End Property

    Private Sub SetupForm()
        cmbMapGroup.RefMapGroup = Me.lEditMapGroup
    End Sub
    ''' <summary>
    ''' マップグループの生成(未実装)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If lEditMapGroup Is Nothing Then Exit Sub

        Using fiDiag As New frmInputDiag
            fiDiag.Text = "名称の設定"
            fiDiag.lblInfo.Text = "追加するグループの名称を入力してください。"

            ' Only OK adds an item, and the entered text becomes its name exactly as typed.
            If fiDiag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim addMGD As New MapGroupDataItem
                addMGD.Name = fiDiag.txtInput.Text
                lEditMapGroup.Add(addMGD)
                cmbMapGroup.UpdateList()
            End If
        End Using
    End Sub
    ''' <summary>
    ''' マップグループの削除(未実装)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If lEditMapGroup Is Nothing Then Exit Sub
        If cmbMapGroup.SelectedGroupItem Is Nothing Then Exit Sub

        ' The default button is No, and UpdateList below runs whichever answer is given.
        If MessageBox.Show("選択されているマップグループを削除してもいいですか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            lEditMapGroup.Remove(cmbMapGroup.SelectedGroupItem)
        End If
        cmbMapGroup.UpdateList()
    End Sub

    Private Sub cmbMapGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbMapGroup.SelectedIndexChanged
        RaiseEvent ChangedSelectedGroupItem(Me, New System.EventArgs)
    End Sub
End Class
