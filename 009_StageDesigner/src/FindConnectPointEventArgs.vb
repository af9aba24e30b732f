Imports RunEng

''' <summary>
''' 接続点を検索した際に発生するイベントの引数
''' </summary>
Public Class FindConnectPointEventArgs

    ''' <summary>
    ''' 検出した接続点
    ''' </summary>
    Public findPoint As ConnectPoint

    Public Sub New(ByVal setFindPoint As ConnectPoint)
        findPoint = setFindPoint
    End Sub

End Class
