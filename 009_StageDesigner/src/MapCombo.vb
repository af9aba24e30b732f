''' <summary>
''' Lists the file names of a project's maps in a drop-down and turns the selected row back into a
''' map ID. Assigning RefProject fills the list, and row i holds MapFileList item i, so
''' SelectedMapID is only right while the rows still match that list.
''' </summary>
Public Class MapCombo
    Inherits System.Windows.Forms.ComboBox

    Dim lRefProject As RunEng.Projects '参照プロジェクト

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>参照プロジェクト</summary>
    Public Property RefProject() As RunEng.Projects
        Set(ByVal value As RunEng.Projects)
            lRefProject = value

            If value Is Nothing = False Then
                Me.DropDownStyle = ComboBoxStyle.DropDownList

                UpdateList()
            End If
        End Set
        Get
            Return lRefProject
        End Get
    End Property

    ''' <summary>選択されているマップID</summary>
    Public ReadOnly Property SelectedMapID() As Integer
        Get
            ' With map IDs 5 and 9 in the list, picking the second row gives 9; no selection gives
            ' 0.
            If MyBase.SelectedIndex >= 0 Then
                Return CType(lRefProject.MapFileList.Item(MyBase.SelectedIndex), RunEng.MapListItem).ID
            End If

            Return 0
        End Get
    End Property

    ''' <summary>リストを更新する</summary>
    Public Sub UpdateList()
        Dim mItem As RunEng.MapListItem

        Items.Clear()

        ' RefProject must be set first; the setter skips this call for Nothing and leaves the old
        ' rows.
        For inti As Integer = 0 To lRefProject.MapFileList.Count - 1
            mItem = CType(lRefProject.MapFileList.Item(inti), RunEng.MapListItem)

            Items.Add(mItem.FileName)
        Next

    End Sub
End Class
