Public Class SearchDataItemResultInfo
    Inherits RunEng.CounterList(Of SearchDataItemResultInfoItem)

    Public Sub Add(setItem As RunEng.StageDatabaseItem,
                   setParents As RunEng.DataItemParents)
        MyBase.Add(New SearchDataItemResultInfoItem(setItem,
                                                    setParents))
    End Sub

    Public Sub Add(setItem As RunEng.StageDatabaseItem,
                   setObject As RunEng.MapObjects,
                   setParents As RunEng.DataItemParents)
        MyBase.Add(New SearchDataItemResultInfoItem(setItem,
                                                    setObject,
                                                    setParents))
    End Sub

    Public Sub Add(setitem As RunEng.StageDatabaseItem,
                   setObject As RunEng.MapObjects,
                   setEventStartItem As RunEng.EventStartList.EventStartListItem,
                   setParents As RunEng.DataItemParents)
        MyBase.Add(New SearchDataItemResultInfoItem(setitem,
                                                    setObject,
                                                    setEventStartItem,
                                                    setParents))
    End Sub

    Public Sub Add(setItem As RunEng.StageDatabaseItem,
                   setEventStartItem As RunEng.EventStartList.EventStartListItem,
                   setParents As RunEng.DataItemParents)
        MyBase.Add(New SearchDataItemResultInfoItem(setItem,
                                                    setEventStartItem,
                                                    setParents))
    End Sub


End Class

Public Class SearchDataItemResultInfoItem

    Public Enum PlaceInfo
        CommonBase = 0
        EventBase
        ObjectBase
        EventBlock
    End Enum

    Private lItem As RunEng.StageDatabaseItem
    Private lDataPlaceInfo As PlaceInfo
    Private lRefObject As RunEng.MapObjects
    Private lRefEvent As RunEng.EventStartList.EventStartListItem
    Private lParents As RunEng.DataItemParents

    Public ReadOnly Property Parents As RunEng.DataItemParents
        Get
            Return lParents
        End Get
    End Property

    Public ReadOnly Property DataItem As RunEng.StageDatabaseItem
        Get
            Return lItem
        End Get
    End Property

    Public ReadOnly Property DataPlaceInfo As PlaceInfo
        Get
            Return lDataPlaceInfo
        End Get
    End Property

    Public ReadOnly Property ReferenceObject As RunEng.MapObjects
        Get
            Return lRefObject
        End Get
    End Property

    Public ReadOnly Property ReferenceEvent As RunEng.EventStartList.EventStartListItem
        Get
            Return lRefEvent
        End Get
    End Property

    Public Sub New(setItem As RunEng.StageDatabaseItem,
                   setParents As RunEng.DataItemParents)
        MyBase.New()
        lItem = setItem
        lDataPlaceInfo = PlaceInfo.CommonBase
        lParents = setParents
    End Sub

    Public Sub New(setItem As RunEng.StageDatabaseItem,
                   setEventStartItem As RunEng.EventStartList.EventStartListItem,
                   setParents As RunEng.DataItemParents)
        MyBase.New()
        lItem = setItem
        lRefEvent = setEventStartItem
        lDataPlaceInfo = PlaceInfo.EventBlock
        lParents = setParents
    End Sub

    Public Sub New(setItem As RunEng.StageDatabaseItem,
                   setObject As RunEng.MapObjects,
                   setParents As RunEng.DataItemParents)
        MyBase.New()
        lItem = setItem
        lRefObject = setObject
        lDataPlaceInfo = PlaceInfo.ObjectBase
        lParents = setParents
    End Sub

    Public Sub New(setitem As RunEng.StageDatabaseItem,
                   setObject As RunEng.MapObjects,
                   setEventStartItem As RunEng.EventStartList.EventStartListItem,
                   setParents As RunEng.DataItemParents)
        MyBase.New()
        lItem = setitem
        lRefObject = setObject
        lRefEvent = setEventStartItem
        lDataPlaceInfo = PlaceInfo.EventBase
        lParents = setParents
    End Sub

End Class
