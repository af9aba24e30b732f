' Two controls list the value types held in a reference StageDatabase's DataItems.
' StageDataTypeCombo shows every name in a drop-down. StageDataTypeList shows them in a one-column
' list with an exclusion filter and selection by ID. Both rebuild when RefBase is set to a
' database that is not Nothing.
Imports RunEng

Public Class StageDataTypeCombo
	Inherits ComboBox

	Dim lRefBase As StageDatabase

	Public Property RefBase As StageDatabase
		Get
			Return Me.lRefBase
		End Get
		Set(ByVal value As StageDatabase)
			lRefBase = value
			If value IsNot Nothing Then UpdateList()
		End Set
	End Property

	Public ReadOnly Property SelectedDataItem As IDataValue
		Get
			' The combo index maps straight to DataItems because UpdateList adds one entry per
			' item, in order and without filtering.
			If Me.SelectedIndex >= 0 Then Return lRefBase.DataItems(SelectedIndex)
			Return Nothing
		End Get
	End Property

	Public Sub SetDataType(ByVal setType As StageDatabaseItem)
		Dim idx As Integer

		For idx = 0 To Items.Count - 1
            If setType.Value.DataReferenceIs = Me.RefBase.DataItems(idx).DataReferenceIs Then
            End If
        Next
    End Sub

    Private Sub UpdateList()
		Dim idx As Integer

        Items.Clear()
        For idx = 0 To Me.RefBase.DataItems.Count - 1
            Items.Add(RefBase.DataItems(idx).Name)
        Next
    End Sub

End Class


Public Class StageDataTypeList
	Inherits ListView

	Dim lRefBase As StageDatabase

	Public Sub New()
		Me.View = Windows.Forms.View.Details
		Me.Columns.Add("データタイプ", 250, HorizontalAlignment.Left)

		Me.HideSelection = False
	End Sub

    Dim flgEdit As Boolean = False
	''' <summary>
	''' An exclusion list: any data item whose runtime type name (GetType.ToString) matches an entry
	''' is left out. Assigning it does not rebuild the list.
	''' </summary>
	Dim lTypeNameFilter As New List(Of String)
    Public Property Filter As List(Of String)
        Get
            Return lTypeNameFilter
        End Get
        Set(ByVal value As List(Of String))
            lTypeNameFilter = value
        End Set
    End Property

    Public Property RefBase As StageDatabase
        Get
            Return Me.lRefBase
        End Get
        Set(ByVal value As StageDatabase)
            lRefBase = value
            If value IsNot Nothing Then UpdateList()
        End Set
	End Property

    Public ReadOnly Property SelectedDataItem As IDataValue
        Get
            If Me.SelectedItems.Count = 0 Then Return Nothing
            Return SelectedItems(0).Tag
        End Get
    End Property

	''' <summary>
	''' Selects every row whose value ID equals the given item's value ID. flgEdit keeps the
	''' resulting selection changes from raising SelectedIndexChanged.
	''' </summary>
	Public Sub SetDataType(ByVal setType As StageDatabaseItem)
        flgEdit = True
		For Each Item As ListViewItem In Items
            Item.Selected = False
            If CType(Item.Tag, IDataValue).ID = setType.Value.ID Then Item.Selected = True
        Next
		flgEdit = False
	End Sub

    Public Sub UpdateList()
        Dim flgAdd As Boolean
        Dim newItem As ListViewItem
		Items.Clear()
		For idx = 0 To Me.RefBase.DataItems.Count - 1
            newItem = New ListViewItem
            flgAdd = True
            For Each tName In lTypeNameFilter
                If RefBase.DataItems(idx).GetType.ToString = tName Then
                    flgAdd = False
                    Exit For
                End If
            Next
            If flgAdd Then
                newItem.Text = RefBase.DataItems(idx).Name
                newItem.Tag = RefBase.DataItems(idx)
                Items.Add(newItem)
            End If

		Next
	End Sub

	''' <summary>
	''' Rows are recolored on every change, but the event is passed on only when the change did not
	''' come from SetDataType.
	''' </summary>
	Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        For Each Item As ListViewItem In Items
            If Item.Selected Then
                Item.BackColor = Color.Aqua
            Else
                Item.BackColor = Color.White
            End If
        Next
        If flgEdit = False Then MyBase.OnSelectedIndexChanged(e)
    End Sub
End Class
