''' <summary>
''' Defines the records for moving a group of placed objects and for overwriting values in a stage
''' database. MoveGroupItem pairs a placed object with its offset inside the frame data.
''' SetPutObjDataItemInfo pairs an address array with a database item and writes both to text or
''' reads them back. SetPutObjDataItemList holds these records and nests each one's text inside list
''' markers. SetDataItem looks up each record's address in a StageDatabase and copies in the stored
''' value. MoveParam holds a name, an editable value and the kind of editor to use.
''' </summary>
Public Class MoveGroupItem
    Implements IDisposable
    ''' <summary>
    ''' 移動項目に含まれるオブジェクト
    ''' </summary>
    Public PutObj As MapPutObject

    ''' <summary>
    ''' フレームデータ内の相対的なオフセット
    ''' </summary>
    Public OffsetX As Integer
    Public OffsetY As Integer

#Region "Dispose処理"
    Dim disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Only the object reference is released; the placed object itself is not disposed
            ' here.
            Me.PutObj = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Visual Basic によるこの Dispose 宣言の追加は、
    ' 破棄可能なパターンを正しく実装するために行われます。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class

''' <summary>
''' 設定対象情報
''' </summary>
Public Class SetPutObjDataItemInfo
    Implements IDisposable

    Private lItem As StageDatabaseItem
    ''' <summary>
    ''' Filled either through Addr or by InputLoadStr, and passed as a whole to SearchItemFromIDs.
    ''' </summary>
    Private lAddr() As Integer

    ''' <summary>
    ''' ロードアドレス開始コマンド
    ''' </summary>
    Private Const CMD_ADDRSTART As String = "[astart]"
    ''' <summary>
    ''' ロードアドレス終了コマンド
    ''' </summary>
    Private Const CMD_ADDREND As String = "[aend]"

    ''' <summary>
    ''' データアドレス
    ''' </summary>
    Public Property Addr() As Integer()
        Set(ByVal Value As Integer())
            lAddr = Value
        End Set
        Get
            Return lAddr
        End Get
    End Property

    ''' <summary>
    ''' データアイテム
    ''' </summary>
    Public Property DataItem() As StageDatabaseItem
        Set(ByVal Value As StageDatabaseItem)
            lItem = Value
        End Set
        Get
            Return lItem
        End Get
    End Property

    ''' <summary>
    ''' 文字列から読み込み
    ''' </summary>
    Public Sub InputLoadStr(ByVal Str As String)
        Dim R As New IO.StringReader(Str)
        Dim TmpStr As String
        '固定でアドレス11個分の配列
        Dim T(10) As Integer
        ' T has a fixed size of eleven slots, so a record can hold at most eleven address lines;
        ' lCnt counts how many slots are used.
        Dim lCnt As Integer = 0
        Dim Item As String

        ' The first line is expected to be CMD_ADDRSTART, which OutputSaveStr writes; it is
        ' skipped without being checked.
        R.ReadLine() '開始コマンドは読み飛ばし
        Do
            TmpStr = R.ReadLine()
            If TmpStr = CMD_ADDREND Then Exit Do

            ' Each line between the markers must be an integer. For example, the lines "3", "7"
            ' and "[aend]" give lAddr = {3, 7}.
            T(lCnt) = CInt(TmpStr)
            lCnt += 1
        Loop

        ' The array is trimmed to the number of lines read. If "[aend]" comes first, lCnt is 0 and
        ' lAddr becomes an empty array.
        ReDim lAddr(lCnt - 1)
        Array.Copy(T, lAddr, lCnt)

        ' Everything after "[aend]" belongs to the item, including its own line breaks, so the
        ' rest of the string goes to StageDatabaseItem.InputLoadStr.
        Item = R.ReadToEnd()
        lItem = New StageDatabaseItem
        lItem.InputLoadStr(Item)

    End Sub

    ''' <summary>
    ''' 保存用の文字列を出力
    ''' </summary>
    Public Function OutputSaveStr() As String
        ' Writes the layout that InputLoadStr reads: a start marker, one address per line, an end
        ' marker, then the item text.
        Dim Str As String = CMD_ADDRSTART & vbCrLf

        For cnt As Integer = 0 To lAddr.Length - 1
            Str &= CStr(lAddr(cnt)) & vbCrLf
        Next
        Str &= CMD_ADDREND & vbCrLf
        'アイテム部分は、アイテム自体に改行が入る
        Str &= lItem.OutputSaveStr()

        Return Str

    End Function

#Region "Dispose処理"
    Dim disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' The item is disposed only on an explicit Dispose call; in both cases the
                ' references are then set to Nothing.
                lItem.Dispose()
            End If
            lItem = Nothing
            lAddr = Nothing
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Visual Basic によるこの Dispose 宣言の追加は、
    ' 破棄可能なパターンを正しく実装するために行われます。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class

''' <summary>
''' 設定対象リスト情報
''' </summary>
Public Class SetPutObjDataItemList
    Inherits CounterList(Of SetPutObjDataItemInfo)
    Implements IDisposable

    ''' <summary>
    ''' 情報開始コマンド
    ''' </summary>
    Private Const CMD_STARTINFO As String = "[startinfo]"
    ''' <summary>
    ''' 情報終了コマンド
    ''' </summary>
    Private Const CMD_ENDINFO As String = "[endinfo]"

    ''' <summary>
    ''' 設定対象アイテム開始コマンド
    ''' </summary>
    Private Const CMD_ITEMSTART As String = "[startitem]"
    ''' <summary>
    ''' 設定対象アイテム終了コマンド
    ''' </summary>
    Private Const CMD_ITEMEND As String = "[enditem]"

    ''' <summary>
    ''' 読み込みが失敗したとみなす行数
    ''' </summary>
    Private Const LOADERROR_CNT As Integer = 200

    ''' <summary>
    ''' 設定項目にしたがって、配置アイテムのデータを書き換える
    ''' </summary>
    Public Sub SetDataItem(ByVal setBase As StageDatabase)
        Dim TmpItem As StageDatabaseItem

        '設定内容にしたがって、それぞれのアイテムのデータを書き換える
        For Each Item As SetPutObjDataItemInfo In Me
            'アドレスをもとにアイテムをデータベースから検索
            TmpItem = setBase.SearchItemFromIDs(Item.Addr)

            'データが有効でかつ、種別が同じならデータ値を上書き
            If TmpItem IsNot Nothing AndAlso TmpItem.Value.ThisType.ToString = Item.DataItem.Value.ThisType.ToString Then
                ' Types are compared by their ToString text, so a value is written only when the
                ' names of both types match.
                TmpItem.Value = Item.DataItem.Value
            End If
        Next

    End Sub

    ''' <summary>
    ''' 文字列から読み込み
    ''' </summary>
    Public Function InputLoadStr(ByVal str As String) As Boolean
        Dim R As New IO.StringReader(str)
        Dim TmpStr As String
        Dim errorCnt As Integer

        '開始コマンドを検出
        Do
            TmpStr = R.ReadLine()
            ' A Nothing from ReadLine compares equal to an empty string, so reaching the end of
            ' the text only adds to errorCnt.
            If TmpStr = CMD_STARTINFO Then Exit Do

            errorCnt += 1
            ' Gives up after 200 lines that are not the start marker. Records from earlier loads
            ' stay in the list.
            If errorCnt = LOADERROR_CNT Then Return False
        Loop

        '終了コマンドを検出するまでロードを続ける
        Do
            ' This line should be CMD_ITEMSTART, but only CMD_ENDINFO is tested. Any other line is
            ' treated as the start of an item.
            TmpStr = R.ReadLine()
            If TmpStr = CMD_ENDINFO Then Exit Do

            Dim ItemStr As String = ""
            '各アイテム内のロード　※開始コマンドは読み込み済み
            Do
                TmpStr = R.ReadLine()
                ' If the text ends before "[enditem]", the load fails. Records already added in
                ' this call stay in the list.
                If TmpStr Is Nothing Then Return False
                If TmpStr = CMD_ITEMEND Then
                    Dim SubItem As New SetPutObjDataItemInfo
                    SubItem.InputLoadStr(ItemStr)
                    Me.Add(SubItem)
                    Exit Do
                End If
                ' OutputSaveStr writes an extra vbCrLf after each item, so ItemStr ends with one
                ' blank line before the item end marker.
                ItemStr &= TmpStr & vbCrLf
            Loop

        Loop

        Return True

    End Function

    ''' <summary>
    ''' 文字列での保存
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim str As String = CMD_STARTINFO & vbCrLf

        For Each Item As SetPutObjDataItemInfo In Me
            str &= CMD_ITEMSTART & vbCrLf
            ' The item text ends with its own line break, so this adds a blank line that
            ' InputLoadStr passes back with the item.
            str &= Item.OutputSaveStr & vbCrLf
            str &= CMD_ITEMEND & vbCrLf
        Next

        ' No line break follows the end marker. This does not matter on reload, because loading
        ' stops at this line.
        str &= CMD_ENDINFO

        Return str
    End Function

#Region "Dispose処理"
    Dim disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Each record is disposed, but the list itself is not cleared.
                For cnt As Integer = 0 To Me.Count - 1
                    Me.Item(cnt).Dispose()
                Next
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Visual Basic によるこの Dispose 宣言の追加は、
    ' 破棄可能なパターンを正しく実装するために行われます。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class

Public Class MoveParam
    ''' <summary>
    ''' 編集の種別
    ''' </summary>
    Public Enum MoveItemEditMode As Integer
        ''' <summary>
        ''' Each member names the kind of editor for setValue; the class does not check that the
        ''' value matches the mode.
        ''' </summary>
        Int
        Dbl
        Text
        YesNo
    End Enum

    Public Sub New(ByVal setName As String, ByVal editValue As Object, ByVal setEditMode As MoveItemEditMode)
        lName = setName
        lsetValue = editValue
        lEditMode = setEditMode
    End Sub

    ''' <summary>
    ''' 編集種別
    ''' </summary>
    Public ReadOnly Property EditMode() As MoveItemEditMode
        Get
            Return lEditMode
        End Get
    End Property

    ''' <summary>
    ''' 名称
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return lName
        End Get
    End Property

    ''' <summary>
    ''' 設定値
    ''' </summary>
    Public Property setValue() As Object
        Set(ByVal value As Object)
            lsetValue = value
        End Set
        Get
            Return lsetValue
        End Get
    End Property

    Private lName As String
    ''' <summary>
    ''' The placeholder object is replaced by the constructor, which is the only constructor, so it
    ''' is never seen from outside.
    ''' </summary>
    Private lsetValue As Object = New Object
    Private lEditMode As MoveItemEditMode

End Class
