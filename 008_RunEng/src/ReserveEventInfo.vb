''' <summary>
''' Holds a deferred request to run an event list on the map object whose ID equals PutObjID, along
''' with the object that made the request and a second object ID. EventEngine.IntoReserveEventList
''' stores it, and CheckReserveEvent consumes it once that object appears on a map. Dispose only
''' drops the references to the list and the calling object.
''' </summary>
Public Class ReserveEventInfo
    Implements IDisposable

    Sub New(ByVal setObjID As Integer, ByVal setPutObjectID As Integer, ByVal setList As EventList, ByVal setCallPutObj As MapPutObject)
        lsetObjID = setObjID
        Me.setPutObjID = setPutObjectID
        lsetEventList = setList
        lCallPutObj = setCallPutObj
    End Sub

    Public ReadOnly Property CallPutObj() As MapPutObject
        Get
            Return lCallPutObj
        End Get
    End Property
    Private lCallPutObj As MapPutObject

    Public ReadOnly Property setObjectID() As Integer
        Get
            Return lsetObjID
        End Get
    End Property
    Private lsetObjID As Integer
    Public ReadOnly Property PutObjID() As Integer
        Get
            Return setPutObjID
        End Get
    End Property
    Private setPutObjID As Integer

    Public ReadOnly Property SetEventList() As EventList
        Get
            Return lsetEventList
        End Get
    End Property
    Private lsetEventList As EventList

#Region "IDisposableの実装"

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not consulted; the first call clears both references, whichever
        ' way it is called.
        If Not Me.disposedValue Then
            Me.lsetEventList = Nothing
            Me.lCallPutObj = Nothing
        End If
        ' Set outside the If, so after the first call later calls skip the clearing.
        Me.disposedValue = True
    End Sub

    '  このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Tells the garbage collector that no finalizer needs to run for this object.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
