''' <summary>
''' Describes where a MapPutObject is placed. The position is given either as a connect point
''' (ConnectType Point, using ConnectPointId) or as coordinates (ConnectType XY, using PutX and
''' PutY). The layer is chosen either by LayerID or by LayerRank, as flgLayerRankEn says. Each
''' constructor fills only the fields of its chosen mode, so the unused position and layer fields
''' stay at 0. Code that reads this item must check ConnectType and flgLayerRankEn before trusting
''' any of those numbers.
''' </summary>
Public Class InheritObjectItem

    '設置オブジェクト
    Public PutObject As MapPutObject
    '設置するマップID
    Public MapId As Integer
    '接続方法
    Public ConnectPointId As Integer '接続地点指定
    ''' <summary>
    ''' Selects which of ConnectPointId or PutX/PutY holds the real position.
    ''' </summary>
    Public ConnectType As ConnectSetting
    Public PutX As Integer
    Public PutY As Integer
    '設置するレイヤーid,レイヤーランク
    Public LayerID As Integer
    ''' <summary>
    ''' When True, the layer comes from LayerRank and LayerID stays 0; when False, the reverse
    ''' holds.
    ''' </summary>
    Public flgLayerRankEn As Boolean
    Public LayerRank As Integer

    ''' <summary>
    ''' Point placement. For example, (obj, 3, 5, 2, True) gives MapId 3, ConnectPointId 5,
    ''' LayerRank 2 and LayerID 0, with PutX and PutY left at 0.
    ''' </summary>
    Public Sub New(ByVal setPutObj As MapPutObject, ByVal setMapId As Integer,
                   ByVal setConId As Integer, ByVal setLayerNum As Integer, ByVal RankModeEn As Boolean)
        PutObject = setPutObj
        MapId = setMapId
        ConnectPointId = setConId
        ConnectType = ConnectSetting.Point

        flgLayerRankEn = RankModeEn
        If RankModeEn Then
            LayerRank = setLayerNum
        Else
            LayerID = setLayerNum
        End If

    End Sub

    ''' <summary>
    ''' XY placement with a direct layer id. flgLayerRankEn keeps its default False, which matches
    ''' the LayerID-only assignment.
    ''' </summary>
    Public Sub New(ByVal setPutObj As MapPutObject, ByVal setMapId As Integer,
                  ByVal setPutX As Integer, ByVal setPutY As Integer, ByVal setLayerID As Integer)
        PutObject = setPutObj
        MapId = setMapId
        PutX = setPutX
        PutY = setPutY
        ConnectType = ConnectSetting.XY
        LayerID = setLayerID
    End Sub

    ''' <summary>
    ''' XY placement that, like the point constructor, sends setLayerNum to LayerRank or LayerID
    ''' according to RankModeEn.
    ''' </summary>
    Public Sub New(ByVal setPutObj As MapPutObject, ByVal setMapId As Integer,
                  ByVal setPutX As Integer, ByVal setPutY As Integer, ByVal setLayerNum As Integer, ByVal RankModeEn As Boolean)
        PutObject = setPutObj
        MapId = setMapId
        PutX = setPutX
        PutY = setPutY
        ConnectType = ConnectSetting.XY

        flgLayerRankEn = RankModeEn
        If RankModeEn Then
            LayerRank = setLayerNum
        Else
            LayerID = setLayerNum
        End If
    End Sub

    Public Enum ConnectSetting As Integer
        Point = 0
        XY = 1
    End Enum


End Class
