''' <summary>
''' ゲームのデータ(変数)を格納するデータベースです。データアイテムと子データベースを木構造で持ちます。
''' データアイテムや子データベースは、ルートから辿るIDの並び(IDパス)で指定されます。
''' </summary>
<Serializable()> _
Public Class StageDatabase
    Inherits ItemManageList(Of StageDatabaseItem)
    Implements IManageListItem
    Implements IDisposable

    ''' <summary>
    ''' Written as the first line of an ordinary full save. The ASCII bytes of this same text are
    ''' also the repeating key in Scramble, so changing it changes how scrambled files are read
    ''' back.
    ''' </summary>
    Private Const HEADER_STR As String = "StageDesigner/StageDataBase/"
    ''' <summary>
    ''' 実行中のセーブデータ(保存可能な値だけを持つ)を表すヘッダ
    ''' </summary>
    Private Const HEADER_SAVEDATA As String = "StageDesigner/StageDataBase/SaveData/"
    ''' <summary>
    ''' 簡易暗号化したファイルのヘッダ。次の行に暗号化した内容がBase64で続きます
    ''' </summary>
    Private Const HEADER_SCRAMBLE As String = "StageDesigner/StageDataBase/Scramble/"
    ''' <summary>
    ''' Block markers for OutputSaveStr and ReadBody. Each must stand alone on its line, because the
    ''' reader compares whole lines against them.
    ''' </summary>
    Private Const CMD_DBSTART As String = "[dbstart]"
    Private Const CMD_DBEND As String = "[dbend]"
    Private Const CMD_ITEMSTART As String = "[dbitemstart]"
    Private Const CMD_ITEMEND As String = "[dbitemend]"

    ''' <summary>
    ''' ID of this database inside its parent's ChildList; it is one step of every ID path that
    ''' passes through this database.
    ''' </summary>
    Private lID As Integer
    Private lName As String = ""
    Private flgVisible As Boolean = True
    Private flgDataBaseSaved As Boolean = False
    Private lParentDataBase As StageDatabase
    Private lChildItem As ChildList

    ''' <summary>
    ''' データアイテムとして使える値の型の一覧(種別ID順)
    ''' </summary>
    Private Shared lDataItems As CounterList(Of IDataValue)

    Public Sub New()
        ' The child list is given this instance as its owner, and every other constructor runs
        ' through here before setting its own field.
        lChildItem = New ChildList(Me)
    End Sub

    Public Sub New(ByVal setName As String)
        Me.New()
        lName = setName
    End Sub

    ''' <summary>
    ''' 親データベースを指定して作ります。親への追加は行いません
    ''' </summary>
    Public Sub New(ByVal setParent As StageDatabase)
        Me.New()
        lParentDataBase = setParent
    End Sub

#Region "プロパティ"
    Public Property ID() As Integer Implements IManageListItem.ID
        Get
            Return lID
        End Get
        Set(ByVal value As Integer)
            lID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return lName
        End Get
        Set(ByVal value As String)
            lName = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return flgVisible
        End Get
        Set(ByVal value As Boolean)
            flgVisible = value
        End Set
    End Property

    ''' <summary>
    ''' 保存済みならTrue。Save で True になり、内容を変えた側が False に戻します
    ''' </summary>
    Public Property DataBaseSaved() As Boolean
        Get
            Return flgDataBaseSaved
        End Get
        Set(ByVal value As Boolean)
            flgDataBaseSaved = value
        End Set
    End Property

    Public Property ParentDataBase() As StageDatabase
        Get
            Return lParentDataBase
        End Get
        Set(ByVal value As StageDatabase)
            lParentDataBase = value
        End Set
    End Property

    ''' <summary>
    ''' 子データベースのリスト
    ''' </summary>
    Public ReadOnly Property ChildItem() As ChildList
        Get
            Return lChildItem
        End Get
    End Property

    ''' <summary>
    ''' 格納位置(Index)でデータアイテムを返します。範囲外は Nothing
    ''' </summary>
    Default Public Shadows Property Item(ByVal Index As Integer) As StageDatabaseItem
        Get
            Return MyBase.Item(Index)
        End Get
        Set(ByVal value As StageDatabaseItem)
            MyBase.Item(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' データアイテムとして使える値の型の一覧。種別IDの昇順に並びます
    ''' </summary>
    Public ReadOnly Property DataItems() As CounterList(Of IDataValue)
        Get
            Return ValueTypes()
        End Get
    End Property
#End Region

#Region "値の型"
    Private Shared Function ValueTypes() As CounterList(Of IDataValue)
        ' Built once on first use and then shared by every instance. MakeDataValue scans this
        ' array, so a value type left out of it cannot be loaded back from a file.
        If lDataItems Is Nothing Then
            Dim list As New CounterList(Of IDataValue)
            list.AddRange(New IDataValue() {New StageData_Int, New StageData_String, New StageData_RefPositionY,
                                            New StageData_RefGravityAcceleration, New StageData_PutObj, New StageData_Double,
                                            New StageData_Reference_Int, New StageData_MapID, New StageData_Reference_PutObj,
                                            New StageData_ConnectPoint, New StageData_KeyID, New StageData_ObjKindID,
                                            New StageData_Reference_ObjKind, New StageData_EnumInt, New StageData_SoundID})
            lDataItems = list
        End If
        Return lDataItems
    End Function

    ''' <summary>
    ''' 種別IDの値を新しく作ります。該当する型が無い時は Nothing
    ''' </summary>
    Friend Shared Function MakeDataValue(ByVal valueID As Integer) As IDataValue
        ' Linear search by type ID. The stored entries act only as prototypes: each call returns a
        ' fresh object from MakeInstance, so callers never share them.
        For Each v As IDataValue In ValueTypes()
            If v.ID = valueID Then Return v.MakeInstance()
        Next
        Return Nothing
    End Function
#End Region

#Region "追加・削除"
    ''' <summary>
    ''' データアイテムを追加します
    ''' </summary>
    ''' <param name="setItem">追加する項目</param>
    ''' <param name="flgSetNewID">Trueなら SetID で新しいIDを付けます。Falseなら項目のIDのまま追加します</param>
    Public Overloads Sub Add(ByVal setItem As StageDatabaseItem, ByVal flgSetNewID As Boolean)
        ' DeepClone and ReadBody pass False, so items keep the IDs that ID paths and files refer
        ' to. Passing True replaces the ID with one from SetID.
        If flgSetNewID Then setItem.ID = SetID()
        MyBase.Add(setItem, True)
    End Sub

    ''' <summary>
    ''' 追加された項目の所属データベースを設定します
    ''' </summary>
    Public Overrides Sub AddItem(ByVal e As AddItemEventArgs)
        MyBase.Item(e.Index).ParentBase = Me
    End Sub

    ''' <summary>
    ''' データアイテムと子データベースを全て取り除きます
    ''' </summary>
    Public Shadows Sub Clear()
        ' This Shadows the base Clear, so a call made through an ItemManageList reference clears
        ' only the items and leaves the child databases in place.
        MyBase.Clear()
        lChildItem.Clear()
    End Sub

    ''' <summary>
    ''' 項目・子データベースも含めた複製を返します。複製は元と何も共有せず、親は設定されません
    ''' </summary>
    Public Function DeepClone() As StageDatabase
        ' The clone copies the ID, visibility and saved flag. Items are added without new IDs and
        ' children under their own IDs, so an ID path valid on the original resolves to the
        ' matching item in the clone.
        Dim newBase As New StageDatabase(lName)
        newBase.lID = lID
        newBase.flgVisible = flgVisible
        newBase.flgDataBaseSaved = flgDataBaseSaved
        For i As Integer = 0 To Count - 1
            newBase.Add(Item(i).DeepClone, False)
        Next
        For Each child As StageDatabase In lChildItem
            newBase.lChildItem.Add(child.DeepClone, child.ID)
        Next
        Return newBase
    End Function
#End Region

#Region "探索"
    ''' <summary>
    ''' 子データベースのIDパスを辿ってデータベースを返します。空のパスはこのデータベース自身です
    ''' </summary>
    Public Function SearchChildDataBaseFromIDs(ByVal ids() As Integer) As StageDatabase
        ' Each ID picks a child of the current level. For example, {2,5} goes to child 2 and then
        ' to its child 5, and the result is Nothing as soon as one step is missing.
        If ids Is Nothing Then Return Nothing
        Dim nowBase As StageDatabase = Me
        For Each childID As Integer In ids
            nowBase = nowBase.lChildItem.SearchIDItem(childID)
            If nowBase Is Nothing Then Return Nothing
        Next
        Return nowBase
    End Function

    ''' <summary>
    ''' IDパス(子データベースのID…、最後がデータアイテムのID)からデータアイテムを返します
    ''' </summary>
    Public Function SearchItemFromIDs(ByVal ids() As Integer) As StageDatabaseItem
        If ids Is Nothing OrElse ids.Length = 0 Then Return Nothing
        ' For ids = {2,5,9}, {2,5} is copied as the database path and 9 is used as the item ID.
        ' For a single ID the array with upper bound -1 is empty, so the item is looked up in this
        ' database itself.
        Dim baseIDs(ids.Length - 2) As Integer
        Array.Copy(ids, baseIDs, ids.Length - 1)
        Dim nowBase As StageDatabase = SearchChildDataBaseFromIDs(baseIDs)
        If nowBase Is Nothing Then Return Nothing
        Return nowBase.SearchIDItem(ids(ids.Length - 1))
    End Function

    ''' <summary>
    ''' データアイテムのIDパスを返します。このデータベース以下に無い時は Nothing
    ''' </summary>
    Public Function GetIDFromItem(ByVal setItem As StageDatabaseItem) As Integer()
        ' Depth-first search: this database's own items are checked first, then each child in
        ' order, and the first hit wins. For item 9 inside child 5 of child 2, the recursion
        ' returns {9}, then {5,9}, then {2,5,9}.
        If MyBase.Contains(setItem) Then Return New Integer() {setItem.ID}
        For Each child As StageDatabase In lChildItem
            Dim subIDs() As Integer = child.GetIDFromItem(setItem)
            If subIDs IsNot Nothing Then Return PutFirst(child.ID, subIDs)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 子データベースのIDパスを返します。このデータベース自身なら空の配列、以下に無い時は Nothing
    ''' </summary>
    Public Function GetIDFromBase(ByVal setBase As StageDatabase) As Integer()
        ' Same depth-first walk as GetIDFromItem, but the database is matched by reference. The
        ' empty array returned for a match lets PutFirst build paths such as {2,5} on the way back
        ' up.
        If setBase Is Me Then Return New Integer() {}
        For Each child As StageDatabase In lChildItem
            Dim subIDs() As Integer = child.GetIDFromBase(setBase)
            If subIDs IsNot Nothing Then Return PutFirst(child.ID, subIDs)
        Next
        Return Nothing
    End Function

    Private Shared Function PutFirst(ByVal firstID As Integer, ByVal ids() As Integer) As Integer()
        ' The result has one more slot than ids, since its upper bound is ids.Length. For example,
        ' firstID 2 with {5,9} gives {2,5,9}.
        Dim result(ids.Length) As Integer
        result(0) = firstID
        ids.CopyTo(result, 1)
        Return result
    End Function

    ''' <summary>
    ''' 名前に検索語句を含むデータアイテムを、子データベースも含めて探します。
    ''' 結果の Parents はこのデータベースからアイテムの所属データベースまでの並びです
    ''' </summary>
    Public Function SearchItemFromName(ByVal findName As String) As DataItemSearchResult
        Dim result As New DataItemSearchResult
        SearchName(findName, result, New DataItemParents)
        Return result
    End Function

    Private Sub SearchName(ByVal findName As String, ByVal result As DataItemSearchResult, ByVal setParents As DataItemParents)
        ' Each level gets a new list that copies its ancestors and adds itself, so sibling
        ' subtrees never see each other's entries. All matches found in one database share this
        ' same list instance.
        Dim nowParents As New DataItemParents
        nowParents.AddRange(setParents)
        nowParents.Add(Me)
        For i As Integer = 0 To Count - 1
            ' String.Contains is case-sensitive, and an empty search word matches every item that
            ' has a name. Items whose name is Nothing are skipped.
            If Item(i).Name IsNot Nothing AndAlso Item(i).Name.Contains(findName) Then
                result.Add(Item(i), nowParents)
            End If
        Next
        For Each child As StageDatabase In lChildItem
            child.SearchName(findName, result, nowParents)
        Next
    End Sub

    ''' <summary>
    ''' 名前の並び(子データベース名…、最後がデータアイテム名)からデータアイテムを返します
    ''' </summary>
    Public Function SearchItemFromNames(ByVal names() As String) As StageDatabaseItem
        If names Is Nothing OrElse names.Length = 0 Then Return Nothing
        Dim nowBase As StageDatabase = Me
        ' Every name except the last picks a child database. With duplicate names, the first
        ' matching child and then the first matching item are taken.
        For i As Integer = 0 To names.Length - 2
            nowBase = nowBase.FindChildFromName(names(i))
            If nowBase Is Nothing Then Return Nothing
        Next
        For i As Integer = 0 To nowBase.Count - 1
            If nowBase.Item(i).Name = names(names.Length - 1) Then Return nowBase.Item(i)
        Next
        Return Nothing
    End Function

    Private Function FindChildFromName(ByVal findName As String) As StageDatabase
        For Each child As StageDatabase In lChildItem
            If child.Name = findName Then Return child
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' names(0)～names(lastIndex - 1) の名前の子データベースを順に辿り、無ければ作って、最も深いデータベースを返します
    ''' </summary>
    Public Function MakeChildItemFromNames(ByVal names() As String, ByVal lastIndex As Integer) As StageDatabase
        Dim nowBase As StageDatabase = Me
        ' Only names(0) to names(lastIndex - 1) are used, so lastIndex 0 returns this database and
        ' ignores the rest of the array, such as a trailing item name. A missing level is created
        ' with just its name and added through the one-argument ChildList.Add.
        For i As Integer = 0 To lastIndex - 1
            Dim nextBase As StageDatabase = nowBase.FindChildFromName(names(i))
            If nextBase Is Nothing Then
                nextBase = New StageDatabase(names(i))
                nowBase.ChildItem.Add(nextBase)
            End If
            nowBase = nextBase
        Next
        Return nowBase
    End Function

    ''' <summary>
    ''' 子データベースも含めた全てのデータアイテムの一覧を返します
    ''' </summary>
    Public Function MakeDataItemList() As CounterList(Of StageDatabaseItem)
        ' Items of this database come first, then each child's list in child order, giving a
        ' pre-order listing of the whole tree.
        Dim result As New CounterList(Of StageDatabaseItem)
        For i As Integer = 0 To Count - 1
            result.Add(Item(i))
        Next
        For Each child As StageDatabase In lChildItem
            result.AddRange(child.MakeDataItemList)
        Next
        Return result
    End Function
#End Region

#Region "ファイル入出力"
    ''' <summary>
    ''' ファイルへ保存します
    ''' </summary>
    ''' <param name="FileName">保存先</param>
    ''' <param name="flgSaveMode">Trueなら実行中のセーブデータとして、保存可能(SaveModeEnable)な値のアイテムだけを書きます</param>
    ''' <param name="flgCript">Trueなら内容を簡易暗号化します</param>
    Public Sub Save(ByVal FileName As String, ByVal flgSaveMode As Boolean, ByVal flgCript As Boolean)
        Dim saveStr As String
        ' The header chosen here tells Load whether to replace the whole tree or only write values
        ' back into it.
        If flgSaveMode Then
            saveStr = HEADER_SAVEDATA & vbCrLf & OutputSaveStr(True)
        Else
            saveStr = HEADER_STR & vbCrLf & OutputSaveStr(False)
        End If
        If flgCript Then
            ' The whole text, inner header included, is scrambled and stored as one Base64 line
            ' under the scramble header. After reversing it, Load finds the real header again.
            saveStr = HEADER_SCRAMBLE & vbCrLf & Convert.ToBase64String(Scramble(System.Text.Encoding.UTF8.GetBytes(saveStr)))
        End If
        Dim sw As New IO.StreamWriter(FileName)
        sw.WriteLine(saveStr)
        sw.Close()
        sw.Dispose()
        ' The flag is set only after the file has been written and closed; an exception from the
        ' writer leaves it unchanged.
        flgDataBaseSaved = True
    End Sub

    ''' <summary>
    ''' ファイルから読み込みます。ファイルが無い時、または見出しが違う時は何もしません。
    ''' 通常のファイルは内容を置き換え、セーブデータは同じIDのアイテムへ値を書き戻します
    ''' </summary>
    Public Sub Load(ByVal FileName As String)
        If IO.File.Exists(FileName) = False Then Exit Sub
        Dim sr As New IO.StreamReader(FileName)
        ' The header is the first line and the body is everything after it.
        Dim header As String = sr.ReadLine
        Dim body As String = sr.ReadToEnd
        sr.Close()
        sr.Dispose()

        If header = HEADER_SCRAMBLE Then
            ' Trim drops the line break that WriteLine added after the Base64 text, before
            ' decoding. The decoded text starts with the inner header, which then replaces both
            ' header and body.
            Dim plain As New IO.StringReader(System.Text.Encoding.UTF8.GetString(Scramble(Convert.FromBase64String(body.Trim))))
            header = plain.ReadLine
            body = plain.ReadToEnd
        End If
        ' Any other header leaves the database untouched.
        If header = HEADER_STR Then
            InputLoadStr(body, False)
        ElseIf header = HEADER_SAVEDATA Then
            InputLoadStr(body, True)
        End If
    End Sub

    ''' <summary>
    ''' 簡易暗号化。同じ処理をもう一度かけると元に戻ります
    ''' </summary>
    Private Shared Function Scramble(ByVal data() As Byte) As Byte()
        ' Each byte is XORed with the key byte at i Mod key length and with the low 8 bits of i.
        ' For i = 300 the key has 28 bytes, so key(20) and 44 are used. Applying the same XOR
        ' twice restores the byte, which is why both Save and Load call this.
        Dim key() As Byte = System.Text.Encoding.ASCII.GetBytes(HEADER_STR)
        Dim result(data.Length - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            result(i) = data(i) Xor key(i Mod key.Length) Xor CByte(i And &HFF)
        Next
        Return result
    End Function

    ''' <summary>
    ''' 書式: [dbstart]、ID、名前、表示フラグ、各アイテム([dbitemstart]～[dbitemend])、各子データベース(同じ書式)、[dbend]。
    ''' </summary>
    ''' <param name="flgSaveMode">Trueなら保存可能(SaveModeEnable)な値のアイテムだけを書きます</param>
    Public Function OutputSaveStr(ByVal flgSaveMode As Boolean) As String
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine(CMD_DBSTART)
        sb.AppendLine(CStr(lID))
        sb.AppendLine(lName)
        ' Visibility is written through CStr as True or False, and ReadBody reads it back with
        ' CBool.
        sb.AppendLine(CStr(flgVisible))
        For i As Integer = 0 To Count - 1
            Dim dItem As StageDatabaseItem = Item(i)
            ' In save mode, items with no value or with a value that is not SaveModeEnable are
            ' skipped. Child databases are still always written, so the tree shape survives even
            ' when a child has nothing to save.
            If flgSaveMode AndAlso (dItem.Value Is Nothing OrElse dItem.Value.SaveModeEnable = False) Then Continue For
            sb.AppendLine(CMD_ITEMSTART)
            sb.AppendLine(dItem.OutputSaveStr())
            sb.AppendLine(CMD_ITEMEND)
        Next
        For Each child As StageDatabase In lChildItem
            ' A child's text ends with [dbend] and no line break; AppendLine supplies one so the
            ' next marker starts on a fresh line.
            sb.AppendLine(child.OutputSaveStr(flgSaveMode))
        Next
        sb.Append(CMD_DBEND)
        Return sb.ToString
    End Function

    ''' <summary>
    ''' OutputSaveStr の書式を読み込みます
    ''' </summary>
    ''' <param name="flgSaveMode">Falseなら内容を全て置き換えます。Trueなら同じIDのアイテムの値を書き戻し、無いアイテムやデータベースは追加します</param>
    Public Sub InputLoadStr(ByVal setStr As String, ByVal flgSaveMode As Boolean)
        Dim sr As New IO.StringReader(setStr)
        Dim line As String
        ' Lines before the first [dbstart] are skipped. If there is no [dbstart] at all, the
        ' method returns without changing anything.
        Do
            line = sr.ReadLine
            If line Is Nothing Then Exit Sub
        Loop Until line = CMD_DBSTART
        Dim readID As Integer = CInt(sr.ReadLine)
        ' In save mode the root ID from the file is read but the current ID is kept.
        If flgSaveMode = False Then lID = readID
        ReadBody(sr, flgSaveMode)
        sr.Close()
        sr.Dispose()
    End Sub

    ''' <summary>
    ''' [dbstart] とIDの行の後から、対応する [dbend] までを読みます
    ''' </summary>
    Private Sub ReadBody(ByVal sr As IO.TextReader, ByVal flgSaveMode As Boolean)
        ' A full load starts from an empty tree. In save mode the existing items and children
        ' remain, but the name and visibility lines still overwrite the current values.
        If flgSaveMode = False Then Clear()
        lName = sr.ReadLine
        flgVisible = CBool(sr.ReadLine)
        Do
            Dim line As String = sr.ReadLine
            If line Is Nothing OrElse line = CMD_DBEND Then Exit Do
            If line = CMD_ITEMSTART Then
                ' Item lines are rejoined with vbCrLf and no trailing break, matching
                ' StageDatabaseItem.OutputSaveStr, which adds none at its end.
                Dim itemStr As New System.Text.StringBuilder
                Do
                    line = sr.ReadLine
                    If line Is Nothing OrElse line = CMD_ITEMEND Then Exit Do
                    If itemStr.Length > 0 Then itemStr.Append(vbCrLf)
                    itemStr.Append(line)
                Loop
                Dim newItem As New StageDatabaseItem
                newItem.InputLoadStr(itemStr.ToString)
                Dim nowItem As StageDatabaseItem = Nothing
                If flgSaveMode Then nowItem = SearchIDItem(newItem.ID)
                ' A value is written back only when an item with the same ID already exists and
                ' both values have the same ThisType. Otherwise the loaded item is added with its
                ' ID from the file.
                If nowItem IsNot Nothing AndAlso nowItem.Value IsNot Nothing AndAlso
                    nowItem.Value.ThisType Is newItem.Value.ThisType Then
                    nowItem.Value = newItem.Value
                Else
                    Add(newItem, False)
                End If
            ElseIf line = CMD_DBSTART Then
                ' The child's ID line is consumed here, which is why ReadBody begins at the name
                ' line. The child reads up to its own [dbend], and then this loop continues with
                ' the parent's remaining lines.
                Dim childID As Integer = CInt(sr.ReadLine)
                Dim child As StageDatabase = Nothing
                If flgSaveMode Then child = lChildItem.SearchIDItem(childID)
                If child Is Nothing Then
                    child = New StageDatabase
                    lChildItem.Add(child, childID)
                End If
                child.ReadBody(sr, flgSaveMode)
            End If
        Loop
    End Sub
#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Items and children are disposed only on an explicit Dispose. The tree is cleared and the
        ' parent link dropped in both cases, and disposedValue turns later calls into no-ops.
        If Not Me.disposedValue Then
            If disposing Then
                For i As Integer = 0 To Count - 1
                    Item(i).Dispose()
                Next
                For Each child As StageDatabase In lChildItem
                    child.Dispose()
                Next
            End If
            Clear()
            lParentDataBase = Nothing
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
