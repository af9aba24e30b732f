''' <summary>
''' Holds a list of RectangleItem objects and disposes each item as it leaves the list through
''' Clear, Remove or RemoveAt. Remove disposes its argument even when it is not in the list, and
''' RemoveAt ignores out-of-range indexes. Because these methods shadow rather than override, calls
''' made through a List(Of RectangleItem) reference skip disposal.
''' </summary>
<Serializable(), ComClass()> Public Class RectangleList : Inherits List(Of RectangleItem)
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overloads Sub Clear()
        Dim i As Integer
        For i = 0 To Count - 1
            If Me.Item(i) IsNot Nothing Then
                Me.Item(i).Dispose()
            End If
        Next
        MyBase.Clear()
    End Sub
    Public Overloads Sub Remove(ByVal setItem As RectangleItem)
        If setItem IsNot Nothing Then
            setItem.Dispose()
        End If
        MyBase.Remove(setItem)
    End Sub
    Public Overloads Sub RemoveAt(ByVal Index As Integer)
        If Index >= 0 And Index < Me.Count Then
            If Me.Item(Index) IsNot Nothing Then
                Me.Item(Index).Dispose()
            End If
            MyBase.RemoveAt(Index)
        End If
    End Sub
End Class
