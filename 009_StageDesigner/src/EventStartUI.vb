''' <summary>
''' Offers the start entries of an EventStartList in a drop-down list, wrapping each entry in an
''' EventStartComboItem whose Text is what the box displays. UpdateList rebuilds the entries
''' whenever the list, IsHideDefaultEventStartItem or ShowEventNothingEnable is set. An entry with
''' at least one event gets a leading "*" mark, entries whose IsNotConst is False are left out while
''' hiding is on, and an optional last entry holding Nothing stands for choosing no start entry.
''' SelectedStartItem reads the wrapped entry and, when set, selects the matching box entry by
''' reference.
''' </summary>
Public Class EventStartUI
    Inherits System.Windows.Forms.ComboBox
    Private flgShowEventNothing As Boolean = False
    Private lShowEventStartList As RunEng.EventStartList

    Const EVENTSTART_MARK As String = "*"

    Private flgHideDefaultEventStartItem As Boolean = False
    Public Property IsHideDefaultEventStartItem() As Boolean
        Get
            Return flgHideDefaultEventStartItem

        End Get
        Set(ByVal value As Boolean)
            flgHideDefaultEventStartItem = value
            UpdateList()

        End Set
    End Property

    ''' <summary>
    ''' The no-selection entry is always added last, so the last index identifies it. When no list
    ''' is assigned, the box is empty, and SelectedIndex -1 equals Count - 1, so this also returns
    ''' True.
    ''' </summary>
    Public ReadOnly Property SelectedNothingEventItem() As Boolean
        Get
            If flgShowEventNothing = True Then
                If Me.SelectedIndex = Me.Items.Count - 1 Then
                    Return True

                Else
                    Return False

                End If

            Else
                Return False

            End If

        End Get
    End Property

    Public Property ShowEventNothingEnable() As Boolean
        Get
            Return flgShowEventNothing

        End Get
        Set(ByVal value As Boolean)
            flgShowEventNothing = value
            UpdateList()

        End Set
    End Property

    Public Property ShowEventStartList() As RunEng.EventStartList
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

    ''' <summary>
    ''' The getter gives Nothing both when nothing is selected and when the no-selection entry is
    ''' chosen. The setter ignores Nothing, so it cannot be used to select that entry.
    ''' </summary>
    Public Property SelectedStartItem() As RunEng.EventStartList.EventStartListItem
        Get
            If lShowEventStartList Is Nothing = False And Me.SelectedItem Is Nothing = False Then
                Return (DirectCast(Me.SelectedItem, EventStartComboItem)).Item

            Else
                Return Nothing

            End If

        End Get
        Set(ByVal value As RunEng.EventStartList.EventStartListItem)
            If value Is Nothing = False Then
                Me.SetSelectedItem(value)

            End If

        End Set
    End Property


    Public Sub New()
        MyBase.New()

        DropDownStyle = ComboBoxStyle.DropDownList
        ' Makes the box show each EventStartComboItem by its Text property.
        Me.DisplayMember = "Text"


    End Sub

    ''' <summary>
    ''' Matches the box entries by reference, so entries hidden by IsHideDefaultEventStartItem
    ''' are not counted. When nothing matches, the selection stays unchanged.
    ''' </summary>
    Private Sub SetSelectedItem(ByVal findItem As RunEng.EventStartList.EventStartListItem)

        For Cnt As Integer = 0 To Me.Items.Count - 1
            If DirectCast(Me.Items(Cnt), EventStartComboItem).Item Is findItem Then
                Me.SelectedIndex = Cnt
                Exit For

            End If

        Next

    End Sub

    Public Sub UpdateList()
        ' Clearing the items also drops the current selection, so callers must select again after
        ' any rebuild.
        Me.Items.Clear()

        If lShowEventStartList Is Nothing Then Exit Sub


        Dim addEventMark As String, stringAdd As Boolean

        For Each Item As RunEng.EventStartList.EventStartListItem In lShowEventStartList
            ' Both values are reset for every entry, so a mark or a skip never carries over to the
            ' next one.
            addEventMark = "" : stringAdd = True

            ' An entry named "Start" with two events is shown as "*Start", while one whose Events
            ' is Nothing or empty is shown as "Start".
            If Item.Events Is Nothing = False AndAlso Item.Events.Count > 0 Then addEventMark = EVENTSTART_MARK

            If flgHideDefaultEventStartItem = True AndAlso Item.IsNotConst = False Then stringAdd = False

            If stringAdd = True Then
                Dim setCMDItem As New EventStartComboItem(addEventMark & Item.Name, Item)

                Me.Items.Add(setCMDItem)
            End If

        Next

        ' Appended after all start entries, which SelectedNothingEventItem depends on.
        If flgShowEventNothing = True Then
            Dim setCMDItem As New EventStartComboItem("なにも選択しない", Nothing)

            Me.Items.Add(setCMDItem)
        End If

    End Sub

End Class

''' <summary>
''' Pairs the display text, including any "*" mark, with the start entry it stands for; Item is
''' Nothing for the no-selection entry.
''' </summary>
Public Class EventStartComboItem
    Private lText As String
    Private lItem As RunEng.EventStartList.EventStartListItem

    Public Property Text() As String
        Get
            Return lText
        End Get
        Set(ByVal value As String)
            lText = value
        End Set
    End Property

    Public Property Item() As RunEng.EventStartList.EventStartListItem
        Get
            Return lItem
        End Get
        Set(ByVal value As RunEng.EventStartList.EventStartListItem)
            lItem = value
        End Set
    End Property


    Public Sub New(ByVal setText As String, _
                   ByVal setItem As RunEng.EventStartList.EventStartListItem)
        lText = setText
        lItem = setItem

    End Sub

End Class
