''' <summary>
''' Shows every map chip in RunEng.Projects.ChipPictures as a list entry whose Tag holds the chip
''' object, so a selected row maps straight back to its chip. The base selection-change notice is
''' forwarded as ChangedSelectMapChip, so listeners can then read SelectedChip.
''' </summary>
Public Class MapChipsListUI
    Inherits System.Windows.Forms.ListView

    '選択中のマップチップ
    Public ReadOnly Property SelectedChip() As RunEng.MapChips
        Get
            If Me.SelectedItems.Count = 0 Then
                Return Nothing
            Else
                ' When several rows are selected, only the first selected row's chip is returned,
                ' taken from the Tag that UpdateList set.
                Return CType(Me.SelectedItems(0).Tag, RunEng.MapChips)
            End If
        End Get
    End Property

    '選択中のマップチップが変更された場合に発生するイベント
    Public Shadows Event ChangedSelectMapChip(ByVal sende As MapChipsListUI, _
                                              ByVal e As System.EventArgs)

    ''' <summary>
    ''' コンストラクタ.
    ''' </summary>
    Public Sub New()
        '表示スタイルを指定
        Me.View = View.List
    End Sub

    ''' <summary>
    ''' 内部のマップチップ一覧を更新する.
    ''' </summary>
    Public Sub UpdateList()
        '一旦クリア
        Me.Items.Clear()

        ' Rows are rebuilt in collection order and keep no link to the collection, so this must be
        ' called again after the project's chips change.
        For Each lChip As RunEng.MapChips In RunEng.Projects.ChipPictures
            Dim lItem As New ListViewItem
            lItem.Text = lChip.Name
            lItem.Tag = lChip

            Me.Items.Add(lItem)
        Next
    End Sub

    ''' <summary>
    ''' 選択中のマップチップが変更されたとき、上位にイベントを通知する.
    ''' </summary>
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectedIndexChanged(e)

        ' Raised after the base handler for every index change, including a deselect, when
        ' SelectedChip then returns Nothing.
        RaiseEvent ChangedSelectMapChip(Me, New System.EventArgs)
    End Sub
End Class
