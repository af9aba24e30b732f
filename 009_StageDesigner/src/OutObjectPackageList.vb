''' <summary>
''' 出力したオブジェクトパッケージの一覧ファイルを書き出す。
''' ObjectIO.ImportObjects がこの一覧を読んで、イベントブロックとオブジェクトを取り込む。
''' </summary>
Public Class OutObjectPackageList

    ''' <summary>一覧ファイル名</summary>
    Public Const PACKAGE_LIST_FILENAME As String = "PackageList.lst"
    ''' <summary>一覧ファイルのヘッダ（末尾の「/」の後ろにアプリケーションのバージョン）</summary>
    Public Const PACKAGE_LIST_HEADER As String = "StageDesigner/ObjectPackageList/"

    ''' <summary>
    ''' フォルダ内のオブジェクト（*.opk）と、出力したイベントブロックの一覧を書き出す
    ''' </summary>
    ''' <param name="folder">出力先フォルダ</param>
    ''' <param name="eventBlocks">出力したイベントブロック（フォルダ内の「名称.blk」）</param>
    Public Shared Sub OutPackageList(ByVal folder As String, ByVal eventBlocks As RunEng.CounterList(Of RunEng.EventStartList.EventStartListItem))
        With My.Application.Info.Version
            Dim appVer As String = .Major & .Minor & .Build & .Revision
            ' Append is False, so each call replaces any list already in the folder.
            Using w As New IO.StreamWriter(IO.Path.Combine(folder, PACKAGE_LIST_FILENAME), False)
                ' The block section, made of the "[eblock]" line, a count line and one name per
                ' line, is written only when at least one block exists; otherwise the file starts
                ' directly with the object file names.
                If eventBlocks IsNot Nothing AndAlso eventBlocks.Count > 0 Then
                    w.WriteLine("[eblock]")
                    w.WriteLine(eventBlocks.Count)
                    For Each ev As RunEng.EventStartList.EventStartListItem In eventBlocks
                        w.WriteLine(ev.Name)
                    Next
                End If
                ' Only the file names are written, with the folder path stripped, so the list
                ' stays valid if the folder is moved as a whole.
                For Each objFile As String In IO.Directory.GetFiles(folder, "*.opk")
                    w.WriteLine(IO.Path.GetFileName(objFile))
                Next
                '一覧の終わりは空行、最終行がヘッダ
                w.WriteLine()
                w.WriteLine(PACKAGE_LIST_HEADER & appVer)
            End Using
        End With
    End Sub

End Class
