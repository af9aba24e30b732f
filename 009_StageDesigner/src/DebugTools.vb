''' <summary>
''' 操作ログ。SetLogData の記録を、OpenLogging から EndLogging までログファイルへ書き出す。
''' 開く前の記録は保持しておき、開いたときにまとめて書き出す。
''' </summary>
Public Class DebugTools

    ''' <summary>ログファイル名（実行ファイルと同じフォルダ）</summary>
    Public Const LOG_FILENAME As String = "operation_log.log"

    ''' <summary>
    ''' Nothing until OpenLogging succeeds, and again after EndLogging. SetLogData uses it to choose
    ''' between writing and buffering.
    ''' </summary>
    Private Shared lWriter As IO.StreamWriter
    ''' <summary>
    ''' Lines recorded while no writer is open. OpenLogging writes them in order and then clears the
    ''' list.
    ''' </summary>
    Private Shared lPending As New List(Of String)
    ''' <summary>
    ''' Guards lWriter and lPending, so lines from different threads are neither lost nor mixed
    ''' within a line.
    ''' </summary>
    Private Shared ReadOnly lLock As New Object

    ''' <summary>ログファイルのフルパス</summary>
    Public Shared ReadOnly Property LogFileName As String
        Get
            Return IO.Path.Combine(Application.StartupPath, LOG_FILENAME)
        End Get
    End Property

    ''' <summary>
    ''' 操作を一行記録する
    ''' </summary>
    Public Shared Sub SetLogData(ByVal msg As String)
        ' The timestamp has millisecond precision and is taken before the lock, at the moment of
        ' the call.
        Dim line As String = Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & vbTab & msg
        SyncLock lLock
            If lWriter Is Nothing Then
                lPending.Add(line)
            Else
                lWriter.WriteLine(line)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' ログファイルを開く（前回のログは上書きされる）
    ''' </summary>
    Public Shared Sub OpenLogging()
        SyncLock lLock
            ' A second call while the file is open returns at once, so the file is not truncated
            ' again.
            If lWriter IsNot Nothing Then Exit Sub
            Try
                lWriter = New IO.StreamWriter(LogFileName, False)
                lWriter.AutoFlush = True
            Catch ex As Exception
                ' ログが書けない場所でも編集は続けられる
                lWriter = Nothing
                ' On failure lPending is kept, so the buffered lines survive and a later
                ' OpenLogging can still write them.
                Exit Sub
            End Try
            For Each line As String In lPending
                lWriter.WriteLine(line)
            Next
            lPending.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' ログファイルを閉じる
    ''' </summary>
    Public Shared Sub EndLogging()
        ' The exit line is recorded before closing so it reaches the file. If no file is open, it
        ' only joins lPending.
        SetLogData("アプリケーションの終了")
        SyncLock lLock
            If lWriter IsNot Nothing Then
                lWriter.Close()
                lWriter = Nothing
            End If
        End SyncLock
    End Sub

End Class
