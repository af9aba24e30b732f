''' <summary>
''' Keeps a list of rectangles, each stored as a RectInfo with an ID, on top of ItemManageList. Add
''' builds a rectangle from position and size and uses either the caller's ID or one from SetID.
''' DeepClone copies the list entry by entry, and Dispose disposes each rectangle it holds.
''' </summary>
<Serializable()>
Public Class ObjectHitRectList
    Inherits ItemManageList(Of RectInfo)
    Implements IDisposable

    ''' <summary>
    ''' Fills a new list with the result of each entry's Clone, in index order, so the copy keeps
    ''' the same order and IDs.
    ''' </summary>
    Public Function DeepClone() As ObjectHitRectList
        Dim buf As New ObjectHitRectList
        For i As Integer = 0 To Count - 1
            buf.Add(Item(i).Clone)
        Next
        Return buf
    End Function

    Public Overloads Sub Add(ByVal sX As Integer, ByVal sY As Integer, ByVal sWidth As Integer, ByVal sHeight As Integer, Optional sID As Integer = -1)
        Dim bufID As Integer
        ' An ID below 1, including the default -1 and an explicit 0, counts as not given, so SetID
        ' allocates one instead.
        If sID >= 1 Then
            bufID = sID
        Else
            bufID = SetID()
        End If
        MyBase.Add(New RectInfo(sX, sY, sWidth, sHeight, bufID))
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                For Each chip As RectInfo In Me
                    chip.Dispose()
                Next
            End If
        End If
        ' The flag is set even when it is already true, so a second Dispose call skips the loop.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
