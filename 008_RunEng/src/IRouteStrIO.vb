''' <summary>
''' 文字列(InputLoadStr / OutputSaveStr)で保存・読み込みを行う移動ルートであることを表す目印です。
''' </summary>
Public Interface IRouteStrIO
End Interface
