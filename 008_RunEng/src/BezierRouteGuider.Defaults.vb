''' <summary>
''' ベジェ曲線移動の定数と既定のコンストラクタ
''' </summary>
Partial Public Class BezierRouteGuider

    Private Const ROUTE_NAME As String = "曲線移動"

    ''' <summary>
    ''' ルート一覧に登録するための既定のルート(CreateMe と同じ、終点(0,0)、絶対座標)
    ''' </summary>
    Public Sub New()
        Me.New(1, 1, 0, 0, Nothing, PositionUnitMode.Absolute)
    End Sub
End Class
