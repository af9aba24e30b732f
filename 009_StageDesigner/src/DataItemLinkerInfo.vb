Imports RunEng

''' <summary>
''' 取り込んだイベント開始条件と、そこから参照するデータアイテムの予約情報
''' </summary>
Public Class DataItemLinkerInfo
    ''' <summary>
    ''' The reserved data-item entries that the events of StartItem refer to.
    ''' </summary>
    Public info As CounterList(Of EventBlockIO_ReserveDataItem)
    Public StartItem As EventStartList.EventStartListItem
End Class
