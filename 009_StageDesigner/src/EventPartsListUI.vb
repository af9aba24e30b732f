''' <summary>
''' Shows every item of an assigned event database by name in a plain list, with each row's Tag
''' holding its item. Assigning a non-null database through ShowParts clears and rebuilds the rows,
''' while assigning Nothing keeps the old rows on screen. SelectedParts scans the rows in order and
''' returns the Tag of the first selected row, or Nothing when no row is selected.
''' </summary>
Public Class EventPartsListUI
    Inherits System.Windows.Forms.ListView

    Public Sub New()
        MyBase.New()

        Me.View = Windows.Forms.View.List

    End Sub

    Private lShowParts As RunEng.EventDataBase


    Public ReadOnly Property SelectedParts() As RunEng.EventDBItem
        Get
            For i As Integer = 0 To Items.Count - 1
                If Items(i).Selected = True Then
                    Return DirectCast(Items(i).Tag, RunEng.EventDBItem)
                End If
            Next

            Return Nothing

        End Get
    End Property

    Public Property ShowParts() As RunEng.EventDataBase
        Get
            Return lShowParts
        End Get
        Set(ByVal value As RunEng.EventDataBase)
            lShowParts = value

            If value Is Nothing = False Then
                UpdateList()

            End If
        End Set
    End Property


    Private Sub UpdateList()
        Me.Items.Clear()

        For Each p As RunEng.EventDBItem In lShowParts

            Dim lstItem As New Windows.Forms.ListViewItem()

            lstItem.Text = p.RunEventObject.Name
            lstItem.Tag = p

            Me.Items.Add(lstItem)

        Next
    End Sub


End Class
