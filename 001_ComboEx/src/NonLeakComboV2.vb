' A custom combo control that keeps its own item list, shows it as a menu rebuilt under the
' control, and tracks the selection by item reference. Either button calls DropDown, which
' recreates the menu entries from Items. Clicking an entry stores its tagged ComboItemEx and
' raises SelectedItemChanged.
Imports System.Windows.Forms

''' <summary>
''' Non Leak ComboBox
''' </summary>
Public Class NonLeakComboV2

#Region "Declarations"

    Dim lItem As New ComboItemListEx
    Dim selItem As ComboItemEx
    Public Event SelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Constructor/Destructor"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region

#Region "Property"
    Public Property Items() As ComboItemListEx
        Get
            Return lItem
        End Get
        Set(ByVal value As ComboItemListEx)
            lItem = value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns -1 when nothing is selected. The setter matches the stored Index rather
    ''' than the list position, so an unmatched value changes nothing and raises no event.
    ''' </summary>
    Public Property SelectedIndex() As Integer
        Get
            If selItem IsNot Nothing Then
                Return selItem.Index
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            For I As Integer = 0 To lItem.Count - 1
                If lItem(I).Index = value Then
                    btnSelList.Text = lItem(I).Text
                    selItem = lItem(I)
                    RaiseEvent SelectedItemChanged(Me, New EventArgs)
                    Exit For
                End If
            Next
        End Set
    End Property
    Public ReadOnly Property SelectedItem() As ComboItemEx
        Get
            Return selItem
        End Get
    End Property
#End Region

#Region "Dropdown"
    Public Sub DropDown()
        ' Disposing the first item removes it from the collection, which is what lets this loop
        ' reach zero.
        Do Until Me.mnuItem.Items.Count = 0
            Me.mnuItem.Items(0).Dispose()
        Loop
        Me.mnuItem.Items.Clear()
        For i As Integer = 0 To (Me.lItem.Count - 1)
            Me.mnuItem.Items.Add(lItem(i).Text)
            ' Because the collection was emptied, i also indexes the new menu entry. A fixed width
            ' matches the control.
            Me.mnuItem.Items(i).AutoSize = False
            Me.mnuItem.Items(i).Width = Me.Width
            ' The item object is kept here so the click handler can recover it.
            Me.mnuItem.Items(i).Tag = lItem(i)
        Next

        Me.mnuItem.AutoSize = True
        Me.mnuItem.Show()
        '新しい座標を生成する
        Dim pos As Point = Me.PointToScreen(New Point(0, Me.Height))
        Me.mnuItem.Left = pos.X
        Me.mnuItem.Top = pos.Y

        Me.mnuItem.AutoSize = False
        Me.mnuItem.Width = Me.Width
    End Sub

    Private Sub btnDropDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDropDown.Click
        DropDown()
    End Sub

    Private Sub mnuItem_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuItem.ItemClicked
        Me.btnSelList.Text = e.ClickedItem.Text
        Me.selItem = CType(e.ClickedItem.Tag, ComboItemEx)
        RaiseEvent SelectedItemChanged(Me, New EventArgs)
    End Sub

#End Region

#Region "BUTTON"
    Private Sub btnSelList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelList.Click
        DropDown()
    End Sub
#End Region

End Class
