''' <summary>
''' Lists start entries in a two-column details view, with the entry name and a "○" mark in the
''' second column when the entry's CameraOutEnable is set. Assigning a non-null list rebuilds the
''' rows through UpdateList(), which adds only entries whose Events is not Nothing, so row positions
''' can differ from list positions. UpdateList(Index) refreshes the text of one existing row from
''' the entry held in its Tag.
''' </summary>
Public Class EventStartListView
    Inherits System.Windows.Forms.ListView

    Private lShowEventStartList As RunEng.EventStartList

    Public Property ReferenceEventStartList() As RunEng.EventStartList
        Get
            Return lShowEventStartList

        End Get
        Set(ByVal value As RunEng.EventStartList)
            lShowEventStartList = value

            If value Is Nothing = False Then
                UpdateList()

            End If

        End Set
    End Property

    Public ReadOnly Property SelectedStartItem() As RunEng.EventStartList.EventStartListItem
        Get
            ' Only the first selected row counts when several rows are selected.
            If lShowEventStartList Is Nothing = False And Me.SelectedItems.Count > 0 Then
                Return DirectCast(Me.SelectedItems(0).Tag, RunEng.EventStartList.EventStartListItem)

            Else
                Return Nothing

            End If

        End Get
    End Property

    Public Sub New()
        MyBase.New()

        Me.View = Windows.Forms.View.Details

        Me.Columns.Add("名称", 200, HorizontalAlignment.Left)
        Me.Columns.Add("画面外実行", 100, HorizontalAlignment.Left)

    End Sub

    ''' <summary>
    ''' Index is a row index, not a position in the start list, and it must be an existing row; the
    ''' row is expected to have the second cell that UpdateList() adds.
    ''' </summary>
    Public Sub UpdateList(ByVal Index As Integer)
        Dim setItem As System.Windows.Forms.ListViewItem = Me.Items(Index)
        Dim setEventItem As RunEng.EventStartList.EventStartListItem = DirectCast(Me.Items(Index).Tag, RunEng.EventStartList.EventStartListItem)

        setItem.Text = setEventItem.Name

        If setEventItem.CameraOutEnable = True Then
            setItem.SubItems(1).Text = "○"

        Else
            setItem.SubItems(1).Text = ""

        End If


    End Sub

    Public Sub UpdateList()
        Me.Items.Clear()

        For Each p As RunEng.EventStartList.EventStartListItem In lShowEventStartList
            If p.Events Is Nothing = False Then
                Dim lstItem As New System.Windows.Forms.ListViewItem()

                lstItem.Text = p.Name
                lstItem.Tag = p

                If p.CameraOutEnable = True Then
                    lstItem.SubItems.Add("○")

                Else
                    lstItem.SubItems.Add("")

                End If

                Me.Items.Add(lstItem)

            End If

        Next

    End Sub
End Class
