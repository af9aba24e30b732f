''' <summary>
''' Collects load errors as title and information pairs in a list exposed through ErrorPool;
''' IntoError appends one and ClearErrorPool empties it.
''' </summary>
Public Class LoadErrorCollect
    Private lErrorPool As New CounterList(Of LoadErrorItem)

    Public ReadOnly Property ErrorPool() As CounterList(Of LoadErrorItem)
        Get
            Return lErrorPool
        End Get
    End Property

    Public Sub IntoError(ByVal setTitle As String, ByVal setInfo As String)
        lErrorPool.Add(New LoadErrorItem(setTitle, setInfo))
    End Sub

    Public Sub ClearErrorPool()
        lErrorPool.Clear()
    End Sub
End Class
