''' <summary>
''' 実際のマップへ配置オブジェクトを置くよう要求するイベントの引数
''' </summary>
Public Class PutObjEventArgs
    Inherits EventArgs

    ''' <summary>配置する位置（マップ座標、オブジェクトの中心）</summary>
    Public PutPosition As Point
    ''' <summary>配置先マップのフルパス</summary>
    Public setMapFullFileName As String
    ''' <summary>配置するオブジェクトの種類ID</summary>
    Public setObjKindID As Integer

    ''' <summary>
    ''' Stores the values as given; the handler compares setMapFullFileName with each open map's
    ''' full file name to pick the target map.
    ''' </summary>
    Public Sub New(ByVal setPosition As Point, ByVal setMapFileName As String, ByVal setKindID As Integer)
        PutPosition = setPosition
        setMapFullFileName = setMapFileName
        setObjKindID = setKindID
    End Sub

End Class
