''' <summary>
''' ユーザーが定義した列挙(EnumListItem)の一覧です。EnList.enm に保存されます。
''' </summary>
Public Class EnumList
    Inherits ItemManageList(Of EnumListItem)

    ''' <summary>
    ''' First line of the enum file. Load reads past it without checking its content.
    ''' </summary>
    Private Const HEADER_STR As String = "StageDesigner/EnumList/"
    ''' <summary>
    ''' Marks the end of the enum list. Load also stops at end of file if this marker is missing.
    ''' </summary>
    Private Const CMD_EOF As String = "[eof]"

    ''' <summary>
    ''' 名前と全ての項目(名前と値)が同じ列挙を返します。無ければ Nothing
    ''' </summary>
    Public Function EqualItemIs(ByVal setItem As EnumListItem) As EnumListItem
        ' Linear search in list order. Members are compared position by position, so the same
        ' members in a different order count as a different enum.
        For Each enumItem As EnumListItem In Me
            If enumItem.Name = setItem.Name AndAlso EqualMembers(enumItem.Item, setItem.Item) Then Return enumItem
        Next
        Return Nothing
    End Function

    Private Shared Function EqualMembers(ByVal a As ItemManageList(Of StageDataEnumItem), ByVal b As ItemManageList(Of StageDataEnumItem)) As Boolean
        ' A Nothing member list counts as empty, so Nothing and an empty list compare as equal.
        If MemberCount(a) <> MemberCount(b) Then Return False
        For i As Integer = 0 To MemberCount(a) - 1
            If a.Item(i).Name <> b.Item(i).Name OrElse a.Item(i).Value <> b.Item(i).Value Then Return False
        Next
        Return True
    End Function

    Private Shared Function MemberCount(ByVal members As ItemManageList(Of StageDataEnumItem)) As Integer
        If members Is Nothing Then Return 0
        Return members.Count
    End Function

    ''' <summary>
    ''' 名前だけの列挙を新しいIDで加えます。項目の一覧は空で、呼び出し側（frmEditEnumList）が設定します
    ''' </summary>
    Public Overloads Sub Add(ByVal setName As String)
        Dim enumItem As New EnumListItem(setName, New ItemManageList(Of StageDataEnumItem))
        ' The new enum gets a fresh ID from SetID before it is added. Load instead keeps the IDs
        ' read from the file.
        enumItem.ID = SetID()
        MyBase.Add(enumItem, True)
    End Sub

    ''' <summary>
    ''' 書式: 見出し、列挙ごとに ID、名前、項目数、項目ごとに ID・値・名前の各行、最後に [eof]
    ''' </summary>
    Public Sub Save(ByVal FileName As String)
        Dim sw As New IO.StreamWriter(FileName)
        sw.WriteLine(HEADER_STR)
        For Each enumItem As EnumListItem In Me
            sw.WriteLine(enumItem.ID)
            sw.WriteLine(enumItem.Name)
            ' The count written ahead of the members lets Load read exactly that many three-line
            ' groups. For example, two members are followed by six lines.
            sw.WriteLine(MemberCount(enumItem.Item))
            For i As Integer = 0 To MemberCount(enumItem.Item) - 1
                sw.WriteLine(enumItem.Item.Item(i).ID)
                sw.WriteLine(enumItem.Item.Item(i).Value)
                sw.WriteLine(enumItem.Item.Item(i).Name)
            Next
        Next
        sw.WriteLine(CMD_EOF)
        sw.Close()
        sw.Dispose()
    End Sub

    ''' <summary>
    ''' ファイルが無い時は何もしません。ある時は一覧を置き換えます。IDは保存されたものを使います
    ''' </summary>
    Public Sub Load(ByVal FileName As String)
        If IO.File.Exists(FileName) = False Then Exit Sub
        Clear()
        Dim sr As New IO.StreamReader(FileName)
        sr.ReadLine() '見出し
        Do
            Dim line As String = sr.ReadLine
            If line Is Nothing OrElse line = CMD_EOF Then Exit Do
            Dim enumItem As New EnumListItem(Nothing, New ItemManageList(Of StageDataEnumItem))
            ' Each ID, count and value line goes through CInt, so a non-numeric line throws and
            ' stops the load.
            enumItem.ID = CInt(line)
            enumItem.Name = sr.ReadLine
            Dim cnt As Integer = CInt(sr.ReadLine)
            ' A count of 0 or less reads no member lines.
            For i As Integer = 0 To cnt - 1
                Dim member As New StageDataEnumItem
                Dim memberID As Integer = CInt(sr.ReadLine)
                member.Value = CInt(sr.ReadLine)
                member.Name = sr.ReadLine
                enumItem.Item.Add(member, memberID)
            Next
            ' Each enum is added only after all of its members have been read.
            MyBase.Add(enumItem, True)
        Loop
        sr.Close()
        sr.Dispose()
    End Sub
End Class
