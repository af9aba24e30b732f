''' <summary>
''' Keeps a list of RouteInformation entries, and every route it creates gets the edit-mode flag
''' fixed at construction. Add allocates an ID through SetID and names the route, with "NewRoute" as
''' the default. SetControlObject points every route's NavigateItem at one MapPutObject, and Dispose
''' disposes each route.
''' </summary>
Public Class ObjectRouteList
    Inherits ItemManageList(Of RouteInformation)
    Implements IDisposable

    Dim flgEditMode As Boolean

    Public Sub New(ByVal setEditMode As Boolean)
        flgEditMode = setEditMode
    End Sub

    Public Sub Add(Optional setName As String = "NewRoute")
        Dim newID As Integer = SetID()
        ' The route gets Nothing as its first argument; its ID and name are set after construction
        ' and before it joins the list.
        Dim addItem As New RouteInformation(Nothing, flgEditMode)
        addItem.ID = newID
        addItem.Name = setName
        MyBase.Add(addItem)
    End Sub

    Public Sub SetControlObject(ByVal setPutObj As MapPutObject)
        For i As Integer = 0 To Count - 1
            Item(i).NavigateItem = setPutObj
        Next
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            For i As Integer = 0 To Count - 1
                Item(i).Dispose()
            Next
        End If
        ' The flag is set after the loop, so repeated Dispose calls leave the routes alone.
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
