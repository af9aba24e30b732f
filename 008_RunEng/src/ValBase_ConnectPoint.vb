'他マップ位置への接続点情報の定義
<Serializable()> _
Public Class ValBase_ConnectPoint
    '定義情報
    Private lValConnectPointID As Integer
    ''' <summary>
    ''' Created up front because InputLoadStr calls MapInfo.InputLoadStr without creating a
    ''' Param_MapInfo first.
    ''' </summary>
    Private lMapInfo As New Param_MapInfo 'このオブジェクトの出現するマップ位置

    '操作するプロパティ実処理
    Public Property MapInfo As Param_MapInfo
        Get
            Return lMapInfo
        End Get
        Set(value As Param_MapInfo)
            lMapInfo = value
        End Set
    End Property

    Public Property ConnectPointID As Integer
        Get
            Return lValConnectPointID
        End Get
        Set(value As Integer)
            lValConnectPointID = value
        End Set
    End Property

    '複製
    Public Function DeepClone() As ValBase_ConnectPoint
        Dim clone As ValBase_ConnectPoint = DirectCast(MemberwiseClone(), ValBase_ConnectPoint)
        ' The map info is cloned as well, so changing the copy's map position does not change this
        ' one.
        If lMapInfo IsNot Nothing Then clone.lMapInfo = lMapInfo.Clone()
        Return clone
    End Function

    Public Sub InputLoadStr(setStr As String)
        Dim setData As New System.IO.StringReader(setStr)

        ' Format: line one is the ID and line two is the map info. Example: "5" & vbCrLf & mapLine
        ' sets ID 5, and only mapLine reaches MapInfo, so saved map info must fit on one line.
        lValConnectPointID = setData.ReadLine '...ID値
        MapInfo.InputLoadStr(setData.ReadLine()) 'マップ位置定義読込
    End Sub

    Public Function OutputSaveStr() As String
        Dim setStr As String = ""
        setStr &= lValConnectPointID & vbCrLf '...ID値
        setStr &= MapInfo.OutputSaveStr()
        Return setStr
    End Function

End Class
