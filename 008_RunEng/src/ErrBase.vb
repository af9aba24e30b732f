''' <summary>
''' Builds, at construction, a fixed catalogue of error descriptions, each an ErrBaseItem with a
''' title, a message and an integer code taken from the constants here, so callers can refer to an
''' error by its code. Codes 20 to 27 cover lookups that found nothing, 30 a branch whose parameters
''' were not set, 31 to 35 failures while registering event start conditions, and 40 an error of
''' unknown cause. Only two entries carry advice text: the data index entry passes it through the
''' constructor, and the catch-all entry sets Advice afterwards.
''' </summary>
Public Class ErrBase : Inherits ItemManageList(Of ErrBaseItem)
    ''' <summary>
    ''' Equal to the lowest registered code, ERR_PUTOBJNONE.
    ''' </summary>
    Public Const ERR_NUM_START As Integer = 20
    Public Const ERRSTR_PUTOBJ_NONE As String = "配置オブジェクトが見つからないか、存在しません。"
    Public Const ERRSTR_OBJ_NONE As String = "オブジェクトが見つからないか、存在しません。"

    Public Const ERR_PUTOBJNONE As Integer = 20
    Public Const ERR_MAPNONE As Integer = 21
    Public Const ERR_OBJNONE As Integer = 22
    Public Const ERR_DATAITEMNONE As Integer = 23
    Public Const ERR_MOTIONNONE As Integer = 24
    Public Const ERR_SOUNDNONE As Integer = 25
    Public Const ERR_DATABASENONE As Integer = 26
    Public Const ERR_DATABASEINDEXNONE As Integer = 27
    Public Const ERR_IFPARAM_NONE As Integer = 30
    Public Const ERR_RAISEEVENT_MAPNONE As Integer = 31
    Public Const ERR_RAISEEVENT_PUTOBJNONE As Integer = 32
    Public Const ERR_RAISEEVENT_EVENTSTARTITEMNONE As Integer = 33
    Public Const ERR_RAISEEVENT_OBJECTNONE As Integer = 35
    Public Const ERR_RAISEEVENT_OBJECTFAILED As Integer = 34

    ''' <summary>
    ''' Catch-all code, kept apart from the lookup and event registration ranges.
    ''' </summary>
    Public Const ERR_CATCH As Integer = 40

    Public Sub New()
        ' Called once per instance, so each ErrBase holds its own copy of every entry.
        ResistlationErrorItem()
    End Sub

    Private Sub ResistlationErrorItem()

        With Me
            .Add(New ErrBaseItem("配置オブジェクトが見つかりません", "設定されている配置オブジェクトが見つかりませんでした。", ERR_PUTOBJNONE))
            .Add(New ErrBaseItem("マップが見つかりません", "設定されているマップが見つかりませんでした。", ERR_MAPNONE))
            .Add(New ErrBaseItem("オブジェクトが見つかりません。", "設定されているオブジェクトが見つかりませんでした。", ERR_OBJNONE))
            .Add(New ErrBaseItem("データアイテムが見つかりません。", "設定されているデータアイテムが見つかりませんでした。", ERR_DATAITEMNONE))
            .Add(New ErrBaseItem("フロー制御エラー", "条件分岐のパラメータが設定されていません。", ERR_IFPARAM_NONE))
            .Add(New ErrBaseItem("モーションが見つかりません", "設定されているモーションが見つかりませんでした。", ERR_MOTIONNONE))
            .Add(New ErrBaseItem("イベント登録エラー", "イベント開始条件に設定する際、指定マップが見つかりませんでした。", ERR_RAISEEVENT_MAPNONE))
            .Add(New ErrBaseItem("イベント登録エラー", "イベント開始条件に設定する際、指定配置オブジェクトが見つかりませんでした。", ERR_RAISEEVENT_PUTOBJNONE))
            .Add(New ErrBaseItem("イベント登録エラー", "イベント開始条件に設定する際、指定開始条件が見つかりませんでした。", ERR_RAISEEVENT_EVENTSTARTITEMNONE))
            .Add(New ErrBaseItem("イベント登録エラー", "イベント開始条件に設定する際、指定オブジェクトが見つかりませんでした。", ERR_RAISEEVENT_OBJECTNONE))
            .Add(New ErrBaseItem("イベント登録エラー", "イベント開始条件に設定する際、オブジェクト整合性エラーが発生しました。。", ERR_RAISEEVENT_OBJECTFAILED))
            .Add(New ErrBaseItem("サウンドが見つかりません", "サウンドが見つかりませんでした。", ERR_SOUNDNONE))
            .Add(New ErrBaseItem("子フォルダが見つかりません", "フォルダが見つかりませんでした。", ERR_DATABASENONE))
            .Add(New ErrBaseItem("仮想配列エラー", "指定データインデックスのデータがありません", ERR_DATABASEINDEXNONE, "指定されたインデックス番号が、データの数を上回っているか、インデックス番号に負号や小数が代入されている可能性があります。インデックス番号は自然数のみ設定が可能です。"))
            ' Built separately so its Advice can be set before it is added; the other entries are
            ' added straight from their constructors.
            Dim catchErr As New ErrBaseItem("原因不明のエラー", "何らかのエラーが発生しました。原因は不明です。", ERR_CATCH)
            catchErr.Advice = "このエラーは、エラーが発生した原因を特定できない場合に発生します。この症状が頻発する、または原因がわからない場合は、開発者まで連絡してください。"
            .Add(catchErr)
        End With

    End Sub
End Class
