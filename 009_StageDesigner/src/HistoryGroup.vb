' Holds the UndoRedoItems recorded for one user-visible step and replays them as a unit: undo runs
' them newest first, redo oldest first. ManageUndoRedo keeps these groups in its undo and redo
' lists and disposes them, and disposing a group disposes each of its items.
Imports RunEng

''' <summary>Undo/Redoの1処理を行うクラス</summary>
Public Class HistoryGroup : Inherits CounterList(Of UndoRedoItem) : Implements ICloneable, IDisposable

    ''' <summary>
    ''' Assumes the group is non-empty; the last item is the one ManageUndoRedo.AddItem has just
    ''' appended.
    ''' </summary>
    Public Property LastItem As UndoRedoItem
        Get
            Return Me.Item(Me.Count - 1)
        End Get
        Set(value As UndoRedoItem)
            Me.Item(Me.Count - 1) = value
        End Set
    End Property

    Public Property Text As String

#Region "Method"

    Public Sub InvokeUndoGroup()
        ' Walks backwards so an item recorded after another is undone first: with items A then B,
        ' B's undo runs before A's.
        For j As Integer = Me.Count - 1 To 0 Step -1
            Me.Item(j).InvokeUndoEvent()
        Next j
    End Sub

    Public Sub InvokeRedoGroup()
        ' Redo replays the step in the order it was made.
        For j As Integer = 0 To Me.Count - 1
            Me.Item(j).InvokeRedoEvent()
        Next j
    End Sub

    Public Function Clone() As HistoryGroup
        Return DirectCast(MyBase.MemberwiseClone(), HistoryGroup)
    End Function

#End Region

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return MyBase.MemberwiseClone
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                For l As Integer = 0 To Me.Count - 1
                    Me.Item(l).Dispose()
                    Me.Item(l) = Nothing
                Next
            End If
            Me.Clear()
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
