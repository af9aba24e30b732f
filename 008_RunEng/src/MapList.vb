''' <summary>
''' Manages the list of map files for a project, creating each MapListItem with the picture root
''' path and the draw and edit flags given once to the constructor. Maps are added by file name,
''' found again by full path, by base name or through a Maps object, and deleted by base name
''' together with their files. Disposing the list disposes every item in it.
''' </summary>
Public Class MapList : Inherits ItemManageList(Of MapListItem) : Implements IDisposable
    Private DrawEnable As Boolean
    Private flgEdit As Boolean

    Public PictureRootPath As String

    Public Sub New(ByVal getPictureRootPath As String, ByVal getDrawEn As Boolean, ByVal getEditMode As Boolean)
        PictureRootPath = getPictureRootPath
        DrawEnable = getDrawEn
        flgEdit = getEditMode
    End Sub

    Public Overloads Sub Add(ByVal getFileName As String, ByVal MapObjects As ObjectList, ByVal IdVal As Integer, ByVal StrTag As String)
        Dim mi As New MapListItem(getFileName, PictureRootPath, MapObjects, DrawEnable, flgEdit, Me)
        ' -1 asks for a new ID from SetID; any other value, such as one read back from saved data,
        ' is used as it is.
        If IdVal = -1 Then
            mi.ID = SetID()
        Else
            mi.ID = IdVal
        End If
        mi.StringTag = StrTag
        Add(mi)
    End Sub

    Public Overloads Sub Add(ByVal getFileName As String, ByVal MapObjects As ObjectList)
        Dim mi As New MapListItem(getFileName, PictureRootPath, MapObjects, DrawEnable, flgEdit, Me)
        ' This overload always makes a fresh string tag and ID.
        mi.StringTag = CommonProc.CreateStrTag.CreateStringTag()
        mi.ID = SetID()
        Add(mi)
    End Sub

    Public Sub DeleteMap(ByVal MapName As String)
        Dim mi As MapListItem
        For Each mi In Me
            With mi
                ' Compares the name without folder or extension, so the first map with that base
                ' name is the one removed.
                If .FileName = MapName Then
                    Maps.DeleteMapFiles(.FullFileName)
                    Call Remove(mi)

                    ' Leaving at once after Remove keeps the For Each from going on over the
                    ' changed list, and removes at most one map per call.
                    Exit Sub
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' すべてのマップリストアイテム中からフルファイル名が一致するマップのインデックス番号を返します。
    ''' </summary>
    Public Function SearchMapIdFromFilename(ByVal FullFileName As String) As Integer
        ' Stays -1 when no item matches; the loop does not stop at a match, so if two items share
        ' a path the last one's ID is returned.
        Dim SearchId As Integer = -1
        For i As Integer = 0 To Count - 1
            If Me.Item(i).FullFileName = FullFileName Then
                SearchId = Me.Item(i).ID
            End If
        Next
        Return SearchId
    End Function

    ''' <summary>
    ''' すべてのマップリストアイテム中から指定Mapのマップリストインデックス番号を返します。
    ''' </summary>
    Public Function SearchMapIdFromMap(ByVal setMap As Maps) As Integer
        Dim SearchId As Integer = -1
        For i As Integer = 0 To Count - 1
            ' Matches on base file name only, so maps of the same name in different folders cannot
            ' be told apart, and the last match wins.
            If Me.Item(i).FileName = setMap.FileName Then
                SearchId = Me.Item(i).ID
            End If
        Next
        Return SearchId
    End Function

    Public Function SearchMapInfoFromMap(ByVal setMap As Maps) As MapListItem
        Dim val As MapListItem = Nothing
        For i As Integer = 0 To Count - 1
            If Me.Item(i).FileName = setMap.FileName Then
                val = Me.Item(i)
            End If
        Next
        Return val
    End Function

    ''' <summary>
    ''' リスト中から一致するFullファイル名を持つリストアイテムを返します。
    ''' </summary>
    ''' <param name="FullFileName">一致条件にするフルファイル名</param>
    ''' <returns>一致したマップファイル名を返します</returns>
    Public Function SearchMapInfoItemFromFilename(ByVal FullFileName As String) As MapListItem
        Dim ReturnVal As MapListItem
        ' Unlike the ID searches, this stops at the first match, and returns Nothing when none
        ' matches.
        For Each mpInfo As MapListItem In Me
            If mpInfo.FullFileName = FullFileName Then
                ReturnVal = mpInfo
                Exit For
            End If
        Next

        Return ReturnVal
    End Function

    Public Function MapOfLastIndex() As MapListItem
        ' Needs at least one item, since Count - 1 is -1 on an empty list.
        MapOfLastIndex = Me.Item(Count - 1)
    End Function

#Region "デストラクタ"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' アイテムは明示的に削除する必要があります
    ' IDisposable を実装するクラスは Dispose を呼び出す必要があります
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then

            For i As Integer = 0 To Me.Count - 1
                Me.Item(i).Dispose()
                ' Clears each slot after disposing it, so the list keeps its count but holds
                ' Nothing entries afterwards.
                Me.Item(i) = Nothing
            Next
        End If
        Me.disposedValue = True
    End Sub

    ' Visual Basic はこのコードを、削除可能なパターンを正しく実装できるように追加しました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
