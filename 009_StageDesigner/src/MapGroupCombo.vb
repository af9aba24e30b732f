''' <summary>
''' Shows the names of a map group list's entries in a fixed drop-down and maps the selected row
''' back to its entry by index. Assigning RefMapGroup rebuilds the rows; assigning Nothing leaves
''' the old rows in place.
''' </summary>
Public Class MapGroupCombo
    Inherits System.Windows.Forms.ComboBox

    Private lRefMapGroup As RunEng.MapGroupDatas '参照マップグループデータ

    ''' <summary>参照マップグループデータ</summary>
    Public Property RefMapGroup() As RunEng.MapGroupDatas
        Set(ByVal value As RunEng.MapGroupDatas)
            lRefMapGroup = value

            If value Is Nothing = False Then
                UpdateList()
            End If
        End Set
        Get
            Return lRefMapGroup
        End Get
    End Property

    ''' <summary>選択されたグループデータ項目</summary>
    Public ReadOnly Property SelectedGroupItem() As RunEng.MapGroupDataItem
        Get
            ' Row i is entry i, so this is only right while the rows match the group data; no
            ' selection returns Nothing.
            If MyBase.SelectedIndex >= 0 Then
                Return CType(lRefMapGroup.Item(MyBase.SelectedIndex), RunEng.MapGroupDataItem)
            End If

            Return Nothing
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        Me.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    ''' <summary>リストを更新する</summary>
    Public Sub UpdateList()
        Me.Items.Clear()

        For inti As Integer = 0 To lRefMapGroup.Count - 1
            Me.Items.Add(lRefMapGroup.Item(inti).Name)
        Next
    End Sub
End Class
