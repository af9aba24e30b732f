' Lists the visible entries of the shared PictureResourceList. Each entry is wrapped in a
' ListViewItem whose Text is the file name and whose Tag is the resource. Selection is set either
' by resource identity or by resource ID, and both paths clear any earlier selection first.
Imports RunEng
''' <summary>
''' ピクチャリソースリストボックス
''' </summary>
''' <remarks></remarks>
Public Class PictureList
    Inherits System.Windows.Forms.ListBox
    ''' <summary>
    ''' PictureRecさんにメソッドやらプロパティが向こうにあるので、それを引き継ぎます
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectedPictureItem() As PictureResource
        Get
            ' Returns the first selected item's resource, or Nothing when nothing is selected.
            Dim source As PictureResource = Nothing
            If (Me.SelectedItems.Count > 0) Then
                source = CType(Me.SelectedItems(0).Tag, PictureResource)
            End If
            Return source
        End Get
        Set(ByVal value As PictureResource)
            Me.ResetSelItem()

            Dim index As Integer
            For index = 0 To Me.Items.Count - 1
                ' Compares by reference; if nothing matches, the list stays unselected.
                If (CType(Me.Items(index).Tag, PictureResource) Is value) Then
                    Me.SelectedIndex = index
                    Exit For
                End If
            Next index
        End Set
    End Property

    ''' <summary>
    ''' アニメーションIDから選択をマーク
    ''' </summary>
    ''' <param name="setID"></param>
    ''' <remarks></remarks>
    Public Sub SelAnimationId(ByVal setID As Integer)
        Me.ResetSelItem()
        Dim index As Integer
        For index = 0 To Me.Items.Count - 1
            ' Picks the first item with a matching ID; if none matches, nothing is selected.
            If CType(Me.Items(index).Tag, PictureResource).ID = setID Then
                Me.SelectedIndex = index
                Exit For
            End If
        Next
    End Sub

    Private Sub ResetSelItem()
        Dim index As Integer
        For index = 0 To Me.Items.Count - 1
            ' Clears the items' own Selected flags, which are separate from the ListBox selection.
            Me.Items(index).Selected = False
        Next index
        Me.ClearSelected()
    End Sub

    Public Sub UpdateList()
        Me.Items.Clear()

        Dim pic As PictureResource
        For Each pic In RunEng.PictureResourceList.ResourceItems
            ' Resources with Visible false are left out of the list.
            If pic.Visible Then
                Dim lvItem As ListViewItem = New ListViewItem
                lvItem.Text = pic.FileName
                lvItem.Tag = pic
                Me.Items.Add(lvItem)
            End If
        Next
    End Sub
    ''' <summary>
    ''' これは表示テキストをContainerに参照させます
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        ' Makes the list display each ListViewItem's Text.
        MyBase.DisplayMember = "Text"
    End Sub
End Class
