''' <summary>
''' イベントブロックを使用しているオブジェクトとイベント開始条件の一覧を表示するダイアログ。
''' </summary>
Public Class frmFindReference
    ''' <param name="setFindResult">frmEditEventBlock の参照検索の結果</param>
    Public Sub New(ByVal setFindResult As List(Of EventBlockFindResult))
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        For Each rItem As EventBlockFindResult In setFindResult
            ' Each result becomes one row, with the object name first and the event start
            ' condition name second; no data is kept on the row.
            Dim lvi As New ListViewItem(rItem.FindObject.Name)
            lvi.SubItems.Add(rItem.FindEventStartItem.Name)
            lstResult.Items.Add(lvi)
        Next
    End Sub
End Class
