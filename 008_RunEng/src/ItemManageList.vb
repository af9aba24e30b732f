''' <summary>
''' 項目を一括管理するためのコレクション機能を提供します。
''' </summary>
<System.Serializable()> _
Public Class ItemManageList(Of T)
    Inherits CounterList(Of IManageListItem)
    '''<summary>
    '''初期Mapサイズ定数
    '''</summary>
    Private IDMAP_SEG As Integer = 30
    '''<summary>
    '''拡張Mapサイズ定数
    '''</summary>
    Private IDMAP_ADD_SEG As Integer = 5

    '''<summary>
    '''IDからListの探索を行うためのマップ
    '''</summary>
    Private IdMapSize As Integer = IDMAP_SEG
    ''' <summary>
    ''' Indexed by ID, this holds the list position of that ID's item, or -1. The bound 30 gives
    ''' slots 0 to 30. Every resize keeps IdMap and IdInfo at IdMapCount + 1 elements, so an ID fits
    ''' exactly when it is at most IdMapCount.
    ''' </summary>
    Private IdMap(IDMAP_SEG) As Short

    '''<summary>
    '''使用済みID情報
    '''</summary>
    Private IdInfo(IDMAP_SEG) As Boolean

    '''<summary>
    '''Mapの初期化コード
    '''</summary>
    Private Const IDMAP_INIT As Integer = -1

    '''<summary>
    '''Mapの初期化コードの終了コード
    '''</summary>
    Private IDMAP_END As Integer = -1

    '''<summary>
    '''使用済みID情報が有効かどうか
    '''</summary>
    Private flgIdInfoEnable As Boolean = False
    Private IdMapCount As Integer = IDMAP_SEG

    '''<summary>
    '''再描画を行うかどうか
    '''</summary>
    Public flgDrawEnable As Boolean

    ''' <summary>
    ''' Next ID that SetID tries. RemoveAt, Remove and Clear reset it to 1 so freed IDs are offered
    ''' again.
    ''' </summary>
    Private CountID As Integer = 1

    Public Sub New()
        Dim cnt As Integer
        For cnt = 0 To IdMap.Length - 1
            ' Every slot starts at -1 because a Short defaults to 0, which would point the ID at
            ' position 0.
            IdMap(cnt) = IDMAP_INIT
        Next
    End Sub
    '''<summary>
    '''IDの使用状態Mapを作ります
    '''</summary>
    Public Sub MakeIDStateMap()
        Dim cnt, read As Integer
        For cnt = 0 To IDMAP_SEG
            IdInfo(IDMAP_SEG) = False
        Next

        ' Marks each present ID as used; the flag then makes SetID check IdInfo instead of
        ' scanning the list.
        For read = 0 To Count - 1
            IdInfo(MyBase.Item(read).ID) = True
        Next
        flgIdInfoEnable = True
    End Sub

    '<summary>
    'IDを設定する事でListに追加します
    '</summary>
    '<param name="setItem">追加する項目</param>
    '<param name="SetIdChangeDisable">追加後にIDの変動を禁止する場合Trueを指定します</param>
    Public Overloads Sub Add(ByVal setItem As T, ByVal SetIdChangeDisable As Boolean)
        Dim NewIndex As Integer, setID As Integer

        '項目を追加
        MyBase.Add(CType(setItem, IManageListItem))

        '追加した設定の物を取り出してIDを取得。コレクションから当たる項目をMap上で結びつける
        NewIndex = Count - 1
        ' NewIndex assumes the base Add appends the item at the end. The ID is mapped before OnAdd
        ' and AddItem run, so overrides can already reach the new item by ID.
        With CType(setItem, IManageListItem)
            setID = .ID

            '使用済IDの登録
            ReserveID(setID, NewIndex)

            'Mapの許容量の確認
            ExpandIdMap(setID)

            '項目追加をOnAddへ伝達
            OnAdd(NewIndex)

            '項目追加を述べる
            AddItem(New AddItemEventArgs(NewIndex, SetIdChangeDisable))
        End With
    End Sub
    '<summary>
    'IDを設定する事でListに追加します
    '</summary>
    '<param name="setItem">追加する項目</param>
    Public Overloads Sub Add(ByVal setItem As T)
        Dim NewIndex As Integer, setID As Integer

        '項目を追加
        MyBase.Add(CType(setItem, IManageListItem))

        '追加した設定の物を取り出してIDを取得。コレクションから当たる項目をMap上で結びつける
        NewIndex = Count - 1
        ' Here the hooks run first and the ID is read only afterwards, so an ID an override
        ' assigns is the one that gets mapped; during the hooks the item is not yet reachable by
        ' ID.
        With CType(setItem, IManageListItem)

            '項目追加をOnAddへ伝達
            OnAdd(NewIndex)

            '項目追加を述べる
            AddItem(New AddItemEventArgs(NewIndex, False))

            '使用済IDの登録
            setID = .ID
            ReserveID(setID, NewIndex)

            'Mapの許容量の確認
            ExpandIdMap(setID)
        End With
    End Sub
    Public Overloads Sub Add(ByVal setItem As T, ByVal setInitialID As Integer)
        Dim NewIndex As Integer, setID As Integer
        ' The ID is forced before insertion, and the args then mark it as not to be changed.
        CType(setItem, IManageListItem).ID = setInitialID

        '項目を追加
        MyBase.Add(CType(setItem, IManageListItem))

        '追加した設定の物を取り出してIDを取得。コレクションから当たる項目をMap上で結びつける
        NewIndex = Count - 1
        With CType(setItem, IManageListItem)
            setID = .ID

            '使用済IDの登録
            ReserveID(setID, NewIndex)

            'Mapの許容量の確認
            ExpandIdMap(setID)

            '項目追加をOnAddへ伝達
            OnAdd(NewIndex)

            '項目追加を述べる
            AddItem(New AddItemEventArgs(NewIndex, True))
        End With
    End Sub
    '<summary>
    '逆に並べ直します
    '</summary>
    Public Overloads Sub Reverse()
        MyBase.Reverse()
        ' Reversing moves every item, so both the ID map and the used-ID state are rebuilt from
        ' the new order.
        InitializeIdManages()
    End Sub

    Public Overloads Sub Reverse(ByVal i As Integer, ByVal n As Integer)
        MyBase.Reverse(i, n)
        InitializeIdManages()
    End Sub

    '<summary>
    '項目が新規登録された時に呼ばれます
    '</summary>
    '<param name="e">AddItemEventArgsクラス</param>
    Public Overridable Sub AddItem(ByVal e As AddItemEventArgs)
    End Sub
    '<summary>
    '引数のIDを格納する領域を作ります
    '</summary>
    Private Sub ExpandIdMap(ByVal MaxVal As Integer)
        ' Grows only when MaxVal is beyond IdMapCount, leaving five spare slots: with IdMapCount
        ' 30 and MaxVal 40 it becomes 45, and the arrays get 46 elements.
        If IdMapCount < MaxVal Then
            '新しいマップ値を設定
            IdMapCount = MaxVal + IDMAP_ADD_SEG

            '古いデータの消去
            If IdMap IsNot Nothing Then IdMap = Nothing
            If IdInfo IsNot Nothing Then IdInfo = Nothing

            '新しいデータの設定
            ReDim IdMap(IdMapCount)
            ReDim IdInfo(IdMapCount)
            Dim cnt As Integer
            For cnt = 0 To IdMap.Length - 1
                IdMap(cnt) = IDMAP_INIT
            Next
            Array.Clear(IdInfo, 0, IdInfo.Length)

            'IDマップの再構成
            InitializeIdManages()
        End If
    End Sub
    '<summary>
    '引数のIDを予約(使用済に設定)します
    '</summary>
    Private Sub ReserveID(ByVal setID As Integer, ByVal Index As Integer)
        ' setID must not be negative. The position is stored as a Short, so CShort throws an
        ' OverflowException once a list position passes 32767.
        If setID >= IdMap.Length Then ExpandIdMap(setID)
        IdMap(setID) = CShort(Index)
        IdInfo(setID) = True
    End Sub
    Public Shadows ReadOnly Property Count() As Integer
        Get
            Return MyBase.Count
        End Get
    End Property
  
    '<summary>
    'Vectorの要素を削除します。IDを初期化し、再度探索可能な物へと戻します
    '</summary>
    Public Overloads Sub RemoveAt(ByVal Index As Integer)
        Dim getID As Integer

        ' The ID is read while the item is still in the list. Later items then move down one
        ' place, so CreateMapId rewrites them: removing position 1 from IDs 4, 9, 2 clears ID 9
        ' and maps ID 2 to position 1.
        getID = MyBase.Item(Index).ID
        IdMap(getID) = IDMAP_INIT
        IdInfo(getID) = False
        CountID = 1
        MyBase.RemoveAt(Index)
        CreateMapId()
    End Sub
    '<summary>
    'コレクションから指定の項目を削除します。使用済みのIDを初期化して再度予約可能にします
    '</summary>
    Public Overloads Sub Remove(ByVal setItem As T)
        Dim getID As Integer

        getID = CType(setItem, IManageListItem).ID
        ' An ID beyond the map has no entry to clear, so only the removal and the remap happen.
        If IdMap.Length > getID Then
            IdMap(getID) = IDMAP_INIT
            IdInfo(getID) = False
        End If
        CountID = 1
        MyBase.Remove(CType(setItem, IManageListItem))
        CreateMapId()
    End Sub
    ''' <summary>
    ''' The list, the ID map and the used-ID state are emptied, so an old ID finds nothing even after
    ''' new items are added, and SetID hands out the freed IDs again from 1.
    ''' </summary>
    Public Overloads Sub Clear()
        MyBase.Clear()
        ' IdInfo always has the same length as IdMap, so one loop clears both.
        For cnt As Integer = 0 To IdMap.Length - 1
            IdMap(cnt) = IDMAP_INIT
            IdInfo(cnt) = False
        Next
        CountID = 1
    End Sub
    Public Overloads Sub Insert(ByVal index As Integer, ByVal setItem As T)
        ' Inserting shifts every later item up one place, so the whole map and used-ID state are
        ' rebuilt.
        MyBase.Insert(index, CType(setItem, IManageListItem))
        InitializeIdManages()
    End Sub
    Public Overridable Sub OnAdd(ByVal ListIndex As Integer)
    End Sub
    '<summary>
    'IDマップ関連を生成します
    '</summary>
    Public Sub InitializeIdManages()
        ' Positions are mapped first, then the used flags are set, which makes IdInfo the source
        ' SetID relies on.
        CreateMapId()
        MakeIDStateMap()
    End Sub
    '<summary>
    'IDマップを作ります
    '</summary>
    Public Sub CreateMapId()
        Dim i As Integer, listItem As IManageListItem, getID As Integer
        Try
            For i = 0 To Count - 1
                listItem = MyBase.Item(i)
                getID = listItem.ID
                If getID >= IdMap.Length Then
                    ExpandIdMap(getID)
                End If
                ' When two items share an ID, the later position wins.
                IdMap(getID) = CShort(i)
            Next
        Catch
            ' Any exception stops the loop and breaks into the debugger, leaving later items
            ' unmapped.
            Debugger.Break()
        End Try
    End Sub

    '<summary>
    'ID順にアクセスするためのプロパティ。書き換え可能です
    '</summary>
    Default Public Property SearchIDItem(ByVal getID As Integer) As T
        Get
            Dim Index As Integer
            ' Returns the default of T for an ID outside the map, an entry of -1, or a position
            ' not below Count; ID 5 mapped to 2 with Count 3 gives the item at position 2.
            If getID < 0 Or IdMap.Length <= getID Then Return CType(Nothing, T)
            Index = IdMap(getID)
            If Count > Index And Index > IDMAP_INIT Then
                Return CType(MyBase.Item(Index), T)
            Else
                Return CType(Nothing, T)
            End If
        End Get
        Set(ByVal value As T)
            Dim Index As Integer
            ' Unlike Get, getID is not range-checked. An unmapped ID is ignored, and IdMap keeps
            ' pointing the old ID at the slot.
            Index = IdMap(getID)
            If Index >= 0 AndAlso Count > Index Then
                MyBase.Item(Index) = CType(value, IManageListItem)
            End If
        End Set
    End Property
    Public Shadows Property Item(ByVal Index As Integer) As T
        Get
            ' Out-of-range positions return the default of T instead of throwing.
            If Index < Count And 0 <= Index Then Return CType(MyBase.Item(Index), T)
            Return CType(Nothing, T)
        End Get
        Set(ByVal value As T)
            MyBase.Item(Index) = CType(value, IManageListItem)
        End Set
    End Property
    '<summary>
    'コレクション上の未使用のIDを探し、返します
    '</summary>
    Public Function SetID() As Integer
        ' Searches upward from CountID for an ID no item holds. Every wrap restarts at 1, so 0 is
        ' never returned, and the result counts as used only once an item carrying it is added.
        Dim Index As Integer, search As Integer, result As Integer

        Do While 1
            ' Past the last map slot: if IdInfo shows every ID from 1 up as used, the map grows;
            ' otherwise the search wraps to 1. For example, with IDs 1 to 30 used and CountID 31,
            ' the map grows to 37 slots and 31 is returned.
            If CountID > IdMap.Length - 1 Then
                Dim flg As Boolean = True

                For search = 1 To IdInfo.Length - 1
                    If IdInfo(search) = False Then
                        flg = False
                        Exit For
                    End If
                Next

                If flg = True Then
                    ExpandIdMap(IdInfo.Length)
                Else
                    CountID = 1
                End If
            End If
            ' Once IdInfo is built, a flag lookup decides; before that, SearchID scans the list,
            ' and -1 means no item has the ID.
            If flgIdInfoEnable Then
                If IdInfo(CountID) Then
                    GoTo OverID
                Else
                    result = CountID
                    Exit Do
                End If
            Else
                Index = SearchID(CountID)
                If Index = IDMAP_INIT Then
                    result = CountID
                    Exit Do
                End If
            End If
OverID:
            CountID += 1
        Loop
        CountID += 1

        Return result
    End Function
    '<summary>
    'ID探索
    '該当IDの格納場所を返す
    '</summary>
    '<param name="id">探索対象のID</param>
    '<param name="StartIndex">探索開始位置</param>
    '<param name="retReadPos">実際に探索を行った位置</param>
    '<returns>格納場所。見つからない場合-1を返す</returns>
    Public Function SearchID(ByVal id As Integer, Optional ByVal StartIndex As Integer = 0, Optional ByRef retReadPos As Integer = 0) As Integer
        ' Linear scan that ignores the map. retReadPos ends at the last position examined, which
        ' is Count - 1 when nothing is found, and keeps its old value when StartIndex is not below
        ' Count.
        Dim fnd As Integer = -1, read As Integer

        For read = StartIndex To Count - 1
            retReadPos = read
            If MyBase.Item(read).ID = id Then
                fnd = read
                Exit For
            End If
        Next
        Return fnd
    End Function
    '<summary>
    'IDを指定し、重複している場所を取得します
    '</summary>
    '<param name="findId">調査対象となるID</param>
    '<param name="OverlapList">Index(場所)が入るコレクション</param>
    '<returns>重複項目が一つでもあるとき、Trueを返す</returns>
    Public Function OverlapID(ByVal findId As Integer, Optional ByRef OverlapList As CounterList(Of Integer) = Nothing) As Boolean
        ' The first match is added to OverlapList even when it is unique, but True needs a second
        ' match; a failed search scans to the end, which stops the loop. For example, IDs 7, 3, 7,
        ' 7 with findId 7 give positions 0, 2, 3 and True, while a lone 7 at the last position
        ' adds nothing.
        Dim fnd As Integer, read As Integer, result As Boolean = False
        fnd = SearchID(findId)
        read = 0
        If fnd <> -1 AndAlso fnd < Count - 1 Then
            If OverlapList IsNot Nothing Then OverlapList.Add(fnd)
            Do
                fnd = SearchID(findId, fnd + 1, read)
                If fnd <> -1 Then
                    If OverlapList IsNot Nothing Then OverlapList.Add(fnd)
                    result = True
                End If
            Loop While read < Count - 1
        End If
        Return result
    End Function

    '<summary>
    'IDの位置にある配列のインスタンスを返す
    '</summary>
    '<param name="getID">検索するID</param>
    '<returns>該当IDの項目</returns>
    Private Function IDItem(ByVal getID As Integer) As T
        Dim Index As Integer

        ' Looks the ID up by scanning the list rather than IdMap, and returns Nothing when no item
        ' has it.
        Index = SearchID(getID)
        If Index = -1 Then Return Nothing
        Return CType(MyBase.Item(Index), T)
    End Function


End Class
