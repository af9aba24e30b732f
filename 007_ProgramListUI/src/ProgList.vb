''' <summary>
''' Holds program list items, raising AddItem after each Add and RemoveItem after Clear.
''' </summary>
<ComClass()> _
Public Class ProgList
    Inherits System.Collections.Generic.List(Of ProgramListItem)

    Public Event AddItem(sender As ProgList, e As EventArgs)
    Public Event RemoveItem(sender As ProgList, e As EventArgs)

    Public Overloads Sub Add(setItem As ProgramListItem)

        MyBase.Add(setItem)
        ' Fired after the base Add, so handlers see the new item; Insert and Remove fire nothing.
        RaiseEvent AddItem(Me, New EventArgs)

    End Sub

    Public Overloads Sub Clear()

        MyBase.Clear()
        RaiseEvent RemoveItem(Me, New EventArgs)

    End Sub

End Class
