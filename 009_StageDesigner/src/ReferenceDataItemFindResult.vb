''' <summary>
''' Records where a searched data item was found: the event parameter item, the event command line,
''' the event block, a line number and, optionally, a map object. The two constructors set every
''' value and read-only properties return them, so an instance does not change after creation. The
''' four-argument constructor never sets the map object, so FindObject returns Nothing for such
''' instances and callers must allow for that.
''' </summary>
Public Class ReferenceDataItemFindResult

    Private lEditEventParam As RunEng.EventParameter.EditEventItem
    Private lEventCommand As RunEng.EventList.EventListItem
    ''' <summary>
    ''' Stays Nothing unless the five-argument constructor is used.
    ''' </summary>
    Private lObj As RunEng.MapObjects
    Private lStartItem As RunEng.EventStartList.EventStartListItem
    ''' <summary>
    ''' The 0 default is always overwritten by setLine in both constructors, so a LineNumber of 0
    ''' only means a caller passed 0.
    ''' </summary>
    Private lLineNum As Integer = 0

    ''' <summary>
    ''' 検索で見つかったデータアイテムがセットされたイベント上の行数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LineNumber() As Integer
        Get
            Return lLineNum
        End Get
    End Property

    ''' <summary>
    ''' 検索で見つかったデータアイテムがセットされたイベントならセットされる
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FindEventParamItem() As RunEng.EventParameter.EditEventItem
        Get
            Return lEditEventParam
        End Get
    End Property

    ''' <summary>
    ''' 検索で見つかったデータアイテムがセットされたイベント上の行
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FindEventCommand() As RunEng.EventList.EventListItem
        Get
            Return lEventCommand
        End Get
    End Property

    ''' <summary>
    ''' 検索で見つかったデータアイテムがセットされたマップオブジェクト
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FindObject() As RunEng.MapObjects
        Get
            ' Nothing for results built with the four-argument constructor.
            Return lObj
        End Get
    End Property

    ''' <summary>
    ''' 検索で見つかったデータアイテムがセットされたイベントブロック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FindEventStartItem() As RunEng.EventStartList.EventStartListItem
        Get
            Return lStartItem
        End Get
    End Property

    ''' <summary>
    ''' 必要なデータを指定してインスタンスを初期化
    ''' </summary>
    ''' <param name="setEventParam">検索で見つかったデータアイテムがセットされたイベント</param>
    ''' <param name="setEventCommand">検索で見つかったデータアイテムがセットされたイベント上の行</param>
    ''' <param name="setStartItem">検索で見つかったデータアイテムがセットされたイベントブロック</param>
    ''' <param name="setLine">検索で見つかったデータアイテムがセットされたイベント上の行数</param>
    ''' <remarks></remarks>
    Public Sub New(setEventParam As RunEng.EventParameter.EditEventItem, setEventCommand As RunEng.EventList.EventListItem, setStartItem As RunEng.EventStartList.EventStartListItem, setLine As Integer)
        ' Arguments are stored exactly as passed, with no Nothing checks, so any of these
        ' properties can return Nothing if the caller supplied it.
        lLineNum = setLine
        lEditEventParam = setEventParam
        lEventCommand = setEventCommand
        lStartItem = setStartItem
    End Sub

    ''' <summary>
    ''' 必要なデータを指定してインスタンスを初期化
    ''' </summary>
    ''' <param name="setEventParam">検索で見つかったデータアイテムがセットされたイベント</param>
    ''' <param name="setEventCommand">検索で見つかったデータアイテムがセットされたイベント上の行</param>
    ''' <param name="setStartItem">検索で見つかったデータアイテムがセットされたイベントブロック</param>
    ''' <param name="setLine">検索で見つかったデータアイテムがセットされたイベント上の行数</param>
    ''' <param name="setObj">検索で見つかったデータアイテムがセットされたマップオブジェクト</param>
    ''' <remarks></remarks>
    Public Sub New(setEventParam As RunEng.EventParameter.EditEventItem, setEventCommand As RunEng.EventList.EventListItem, setStartItem As RunEng.EventStartList.EventStartListItem, setLine As Integer, setObj As RunEng.MapObjects)
        ' Makes the same four assignments as the other constructor, so both overloads give
        ' identical LineNumber, FindEventParamItem, FindEventCommand and FindEventStartItem for
        ' the same arguments; the only difference is the map object.
        lLineNum = setLine
        lEditEventParam = setEventParam
        lEventCommand = setEventCommand
        lStartItem = setStartItem
        lObj = setObj
    End Sub

End Class
