' Shows a HitLineList in a details-view ListView, one row per line: name, both endpoint
' coordinates and top friction. Setting the list rebuilds every row. Each row keeps its HitLine in
' Tag, so the selection can be read back and one row refreshed.
Imports RunEng

Public Class HitLineListUI
    Inherits ListView

    Private lEditLineList As HitLineList
    Public Property EditHitLineList() As HitLineList
        Get
            Return lEditLineList
        End Get
        Set(ByVal setHitLineList As HitLineList)
            lEditLineList = setHitLineList
            UpdateList()
        End Set
    End Property

    Public ReadOnly Property SelectedItem() As HitLine
        Get
            If SelectedItems.Count > 0 Then
                ' Only the first selected row counts, and its Tag holds the HitLine that
                ' SetListItemInfo stored.
                Return SelectedItems(0).Tag
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Sub New()
        MyBase.View = Windows.Forms.View.Details
        Columns.Add("名称", 100)
        Columns.Add("点1X", 50)
        Columns.Add("点1Y", 50)
        Columns.Add("点2X", 50)
        Columns.Add("点2Y", 50)
        Columns.Add("摩擦", 50)
    End Sub

    Public Sub SelectedItemUpdate()
        If lEditLineList Is Nothing Then Exit Sub
        If SelectedItems.Count = 0 Then Exit Sub

        ' Refreshes just the first selected row from its tagged HitLine, so an edited line shows
        ' without rebuilding the list.
        SetListItemInfo(SelectedItem, SelectedItems.Item(0))
    End Sub

    Private Sub SetListItemInfo(ByVal setItem As HitLine, ByVal setListItem As ListViewItem)
        ' Clearing first stops a refresh from adding a second set of columns, and Text then
        ' restores the name column.
        setListItem.SubItems.Clear()
        setListItem.Text = setItem.Name
        setListItem.SubItems.Add(setItem.StartPosX)
        setListItem.SubItems.Add(setItem.StartPosY)
        setListItem.SubItems.Add(setItem.EndPosX)
        setListItem.SubItems.Add(setItem.EndPosY)
        If (Not (setItem.MoveCoefficient Is Nothing)) Then
            setListItem.SubItems.Add(setItem.MoveCoefficient.TopFrictionValue)
        Else
            ' A line with no movement coefficients shows "-" as its friction.
            setListItem.SubItems.Add("-")
        End If
        setListItem.Tag = setItem

        '方向のチェック
        If setItem.FaceDirection = HitLine.dirInfo.Up Then
            ' State image 0 marks upward-facing lines, and 1 marks any other direction.
            setListItem.StateImageIndex = 0
        Else
            setListItem.StateImageIndex = 1
        End If
    End Sub

    Public Sub UpdateList()
        If lEditLineList Is Nothing Then Exit Sub

        'リストの更新
        '上書き処理は面倒なのでアイテムを一旦クリアして再構成  
        Items.Clear()
        Dim lItem As HitLine
        Dim lAddItem As ListViewItem
        For Each lItem In lEditLineList
            lAddItem = New ListViewItem()
            SetListItemInfo(lItem, lAddItem)
            '設定された情報をリストへ追加
            Items.Add(lAddItem)
        Next
    End Sub

End Class
