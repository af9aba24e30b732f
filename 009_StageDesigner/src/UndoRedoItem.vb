''' <summary>X=Y、Y=Xのデータを蓄えるクラス</summary>
Public Class UndoRedoItem : Implements IDisposable

    Public Event Invoked(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Undo calls this with BeforeData and redo calls lRedoInvoke with NewData; ManageUndoRedo.Add
    ''' assigns both directly, sometimes to the same method.
    ''' </summary>
    Public lUndoInvoke As DoEvent
    Public lRedoInvoke As DoEvent
    Private lBeforeData As New ArrayList
    Private lNewData As New ArrayList

    Public Property BeforeData As ArrayList
        Get
            Return lBeforeData
        End Get
        Set(value As ArrayList)
            lBeforeData = value
        End Set
    End Property

    Public Property NewData As ArrayList
        Get
            Return lNewData
        End Get
        Set(value As ArrayList)
            lNewData = value
        End Set
    End Property

    ''' <summary>
    ''' Raises Invoked before the callback runs, then passes it BeforeData; the callback's return
    ''' value is discarded.
    ''' </summary>
    Public Sub InvokeUndoEvent()
        RaiseEvent Invoked(Me, New EventArgs)
        lUndoInvoke.Invoke(lBeforeData)
    End Sub

    ''' <summary>
    ''' Same path as undo, but passes NewData to the redo callback.
    ''' </summary>
    Public Sub InvokeRedoEvent()
        RaiseEvent Invoked(Me, New EventArgs)
        lRedoInvoke.Invoke(lNewData)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' After the first call, the data lists and delegates are released, so the item must not be
        ' invoked again; later calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                For j = 0 To lBeforeData.Count - 1
                    lBeforeData.Item(j) = Nothing
                Next
                For j = 0 To lNewData.Count - 1
                    lNewData.Item(j) = Nothing
                Next
            End If
            lBeforeData.Clear()
            lNewData.Clear()
            lUndoInvoke = Nothing
            lRedoInvoke = Nothing
            lBeforeData = Nothing
            lNewData = Nothing
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Receives the data list to apply and returns an Object that both invoke methods ignore.
    ''' </summary>
    Public Delegate Function DoEvent(ByVal Value As ArrayList) As Object

End Class
