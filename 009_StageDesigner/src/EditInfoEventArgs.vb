''' <summary>
''' 編集中の内容をシステム（ステータスバー）へ通知するイベントの引数
''' </summary>
Public Class EditInfoEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' 表示する文字列
    ''' </summary>
    Public ReadOnly Property StringInfo As String

    ''' <summary>
    ''' True のとき、メッセージを次の通知まで表示し続ける（すぐに「操作待ち」に戻さない）
    ''' </summary>
    Public ReadOnly Property WaitShow As Boolean

    ''' <summary>
    ''' setWaitShow defaults to False, which suits hover hints. The handlers pass True for results
    ''' of an operation that should stay visible.
    ''' </summary>
    Public Sub New(ByVal setMessage As String, Optional ByVal setWaitShow As Boolean = False)
        StringInfo = setMessage
        WaitShow = setWaitShow
    End Sub

End Class

''' <summary>編集中の内容をシステムへ通知するイベントのデリゲート</summary>
Public Delegate Sub SendEditMessageEventHandler(ByVal sender As Object, ByVal e As EditInfoEventArgs)
