''' <summary>
''' イベントブロックを使用している場所（オブジェクトとそのイベント開始条件）
''' </summary>
Public Class EventBlockFindResult

    ''' <summary>
    ''' Set only by the constructor; the two properties return these fields exactly as given,
    ''' including Nothing.
    ''' </summary>
    Private lObj As RunEng.MapObjects
    Private lStartItem As RunEng.EventStartList.EventStartListItem

    ''' <summary>イベントブロックを使用しているオブジェクト</summary>
    Public ReadOnly Property FindObject() As RunEng.MapObjects
        Get
            Return lObj
        End Get
    End Property

    ''' <summary>イベントブロックを使用しているイベント開始条件</summary>
    Public ReadOnly Property FindEventStartItem() As RunEng.EventStartList.EventStartListItem
        Get
            Return lStartItem
        End Get
    End Property

    Public Sub New(ByVal setObj As RunEng.MapObjects, ByVal setStartItem As RunEng.EventStartList.EventStartListItem)
        lObj = setObj
        lStartItem = setStartItem
    End Sub

End Class
