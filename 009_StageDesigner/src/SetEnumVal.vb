''' <summary>
''' A control for picking one item of an enum-typed stage value from a combo box, or for opening
''' frmSetEnumVal to edit that value's item list. The rows are rebuilt from lEditItem.EnumItem names
''' in order, so a row index equals its item index. Initialize may append one extra row showing the
''' raw value, which sits past the last item. Selecting a real item raises SelectedEnumItemChanged,
''' and closing the edit dialog rebuilds the rows and raises EnumListChanged.
''' </summary>
Public Class SetEnumVal
    Private lEditItem As RunEng.StageData_EnumInt
    Private lEditEn As Boolean = True

    Public Event SelectedEnumItemChanged(sender As Object, e As EventArgs)
    Public Event EnumListChanged(sender As Object, e As EventArgs)

    Public Property EditEnable As Boolean
        Get
            Return lEditEn
        End Get
        Set(value As Boolean)
            lEditEn = value
            If value Then
                btnEdit.Enabled = True
            Else
                btnEdit.Enabled = False
            End If
        End Set
    End Property

    Public Property EditItem As RunEng.StageData_EnumInt
        Get
            Return lEditItem
        End Get
        Set(value As RunEng.StageData_EnumInt)
            lEditItem = value
            ' Rebuilding clears all rows, so any earlier selection and the raw value row are lost.
            Call UpdateList()
        End Set
    End Property

    Public Sub New(setItem As RunEng.StageData_EnumInt, selID As Integer)
        MyBase.New()
        Me.InitializeComponent()
        Call Initialize(setItem, selID)
    End Sub

    Public Sub Initialize(setItem As RunEng.StageData_EnumInt, selID As Integer)
        lEditItem = setItem
        Call UpdateList()

        Dim isSeled As Boolean = False
        For i As Integer = 0 To lEditItem.EnumItem.Count - 1
            ' In value mode nothing matches, so the raw value row is appended even when selID
            ' equals an item's ID.
            If selID = lEditItem.EnumItem.Item(i).ID AndAlso Not lEditItem.ValueModeIs Then
                cmbEnumItems.SelectedIndex = i
                isSeled = True
                Exit For
            End If
        Next
        If Not isSeled Then
            ' Add returns the new row's index, which equals EnumItem.Count; with three items the
            ' value row gets index 3.
            cmbEnumItems.SelectedIndex = cmbEnumItems.Items.Add("値：" & lEditItem.Value)
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

    Public ReadOnly Property SelectedEnumItem As RunEng.StageDataEnumItem
        Get
            If cmbEnumItems.SelectedIndex >= 0 AndAlso cmbEnumItems.SelectedIndex < lEditItem.EnumItem.Count Then
                Return lEditItem.EnumItem.Item(cmbEnumItems.SelectedIndex)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        Using frmSet As New frmSetEnumVal(lEditItem)
            frmSet.ShowDialog()
        End Using
        Call UpdateList()
        RaiseEvent EnumListChanged(Me, New EventArgs)
    End Sub

    Private Sub UpdateList()
        cmbEnumItems.Items.Clear()
        For i As Integer = 0 To lEditItem.EnumItem.Count - 1
            cmbEnumItems.Items.Add(lEditItem.EnumItem.Item(i).Name)
        Next
    End Sub

    Private Sub cmbEnumItems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbEnumItems.SelectedIndexChanged
        ' The raw value line added by Initialize is no enum item, so picking it sends nothing.
        If SelectedEnumItem Is Nothing Then Exit Sub
        RaiseEvent SelectedEnumItemChanged(Me, New EventArgs)
    End Sub

End Class
