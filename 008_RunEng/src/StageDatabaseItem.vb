''' <summary>
''' データベースに格納される一つのデータアイテム(変数)です。
''' 値の実体は IDataValue(StageData_Int など)が持ち、ここでは名前・タグ・コメントなどを管理します。
''' </summary>
<Serializable()> _
Public Class StageDatabaseItem
    Implements IManageListItem
    Implements IDisposable

    ''' <summary>
    ''' データの型
    ''' </summary>
    Public Enum DataType
        None
        Int
        Dbl
        Str
        Bool
        ConnectPoint
    End Enum

    ''' <summary>
    ''' データの参照形式
    ''' </summary>
    Public Enum DataRef
        Value           '値そのもの
        RefItem         '別のデータアイテムを参照
        RefPutObj       '配置オブジェクトを参照
        RefPutObjValue  '配置オブジェクトの値を追跡
    End Enum

    Private Const CMD_COMMENTSTART As String = "[cmtstart]"
    Private Const CMD_COMMENTEND As String = "[cmtend]"
    ''' <summary>
    ''' 値が無い時に値の種別IDの行へ書き込みます
    ''' </summary>
    Private Const VALUE_NONE As Integer = -1

    ''' <summary>
    ''' ID inside the owning database and the last step of the item's ID path. DeepClone and loading
    ''' both keep it unchanged.
    ''' </summary>
    Private lID As Integer
    Private lName As String = ""
    Private lStringTag As String = ""
    Private lComment As String = ""
    Private flgMadeRunning As Boolean = False
    Private flgVisible As Boolean = True
    Private lValue As IDataValue
    Private lParentBase As StageDatabase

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

    ''' <summary>
    ''' 参照の正当性を確かめるための、アイテム固有の文字列タグ
    ''' </summary>
    Public Property StringTag() As String
        Get
            Return lStringTag
        End Get
        Set(ByVal value As String)
            lStringTag = value
        End Set
    End Property

    Public Property CommentString() As String
        Get
            Return lComment
        End Get
        Set(ByVal value As String)
            lComment = value
        End Set
    End Property

    ''' <summary>
    ''' 実行中のイベントで作成されたアイテムならTrue
    ''' </summary>
    Public Property MadeRunning() As Boolean
        Get
            Return flgMadeRunning
        End Get
        Set(ByVal value As Boolean)
            flgMadeRunning = value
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

    Public Property Value() As IDataValue
        Get
            Return lValue
        End Get
        Set(ByVal value As IDataValue)
            lValue = value
        End Set
    End Property

    ''' <summary>
    ''' 値の型。値が無い時は None
    ''' </summary>
    Public ReadOnly Property DataTypeIs() As DataType
        Get
            ' The type is taken from the value object; an item with no value reports None.
            If lValue Is Nothing Then Return DataType.None
            Return lValue.DataTypeIs
        End Get
    End Property

    ''' <summary>
    ''' このアイテムが格納されているデータベース。データベースへの追加時に設定されます
    ''' </summary>
    Public Property ParentBase() As StageDatabase
        Get
            Return lParentBase
        End Get
        Set(ByVal value As StageDatabase)
            lParentBase = value
        End Set
    End Property

    ''' <summary>
    ''' 新しい文字列タグを作ります
    ''' </summary>
    Public Shared Function MakeStringTag() As String
        Return CommonProc.CreateStrTag.CreateStringTag()
    End Function

    ''' <summary>
    ''' 値も複製したアイテムを返します。所属データベースは設定されません
    ''' </summary>
    Public Function DeepClone() As StageDatabaseItem
        ' MemberwiseClone copies the ID, name, tag, comment and flags as they are, so the clone
        ' carries the same StringTag. Only the parent link is cleared, and the value is replaced
        ' by its own DeepClone, so editing the clone's value leaves the original alone.
        Dim newItem As StageDatabaseItem = CType(Me.MemberwiseClone, StageDatabaseItem)
        newItem.lParentBase = Nothing
        If lValue IsNot Nothing Then newItem.lValue = lValue.DeepClone
        Return newItem
    End Function

    ''' <summary>
    ''' 書式: ID、名前、タグ、実行中作成フラグ、表示フラグ、値の種別ID、[cmtstart]、コメント行、[cmtend]、最後に値の文字列(複数行可)。
    ''' 末尾の改行は付けません。
    ''' </summary>
    Public Function OutputSaveStr() As String
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine(CStr(lID))
        sb.AppendLine(lName)
        sb.AppendLine(lStringTag)
        sb.AppendLine(CStr(flgMadeRunning))
        sb.AppendLine(CStr(flgVisible))
        If lValue Is Nothing Then
            ' An item without a value writes VALUE_NONE and no value text, so InputLoadStr leaves
            ' Value as Nothing. A value type whose ID was -1 would therefore be read back as no
            ' value.
            sb.AppendLine(CStr(VALUE_NONE))
        Else
            sb.AppendLine(CStr(lValue.ID))
        End If
        sb.AppendLine(CMD_COMMENTSTART)
        ' An empty comment writes nothing between the markers and is read back as an empty string.
        ' A multi-line comment is stored as its lines and rejoined with vbCrLf on load.
        If lComment <> "" Then sb.AppendLine(lComment)
        sb.AppendLine(CMD_COMMENTEND)
        ' The value text comes last so it may span several lines; InputLoadStr hands it everything
        ' left via ReadToEnd.
        If lValue IsNot Nothing Then sb.Append(lValue.OutputSaveStr())
        Return sb.ToString
    End Function

    ''' <summary>
    ''' OutputSaveStr の書式を読み込みます。値は種別IDから StageDatabase.DataItems の型で作り直します
    ''' </summary>
    Public Sub InputLoadStr(ByVal setStr As String)
        Dim sr As New IO.StringReader(setStr)
        ' Fields are read in exactly the order OutputSaveStr writes them. CInt and CBool throw on
        ' a line that is not a number or True/False.
        lID = CInt(sr.ReadLine)
        lName = sr.ReadLine
        lStringTag = sr.ReadLine
        flgMadeRunning = CBool(sr.ReadLine)
        flgVisible = CBool(sr.ReadLine)
        Dim valueID As Integer = CInt(sr.ReadLine)

        'コメント
        Dim cmt As New System.Text.StringBuilder
        ' The [cmtstart] line is discarded without being checked.
        sr.ReadLine() '[cmtstart]
        Do
            Dim line As String = sr.ReadLine
            If line Is Nothing OrElse line = CMD_COMMENTEND Then Exit Do
            If cmt.Length > 0 Then cmt.Append(vbCrLf)
            cmt.Append(line)
        Loop
        lComment = cmt.ToString

        '値
        lValue = Nothing
        If valueID <> VALUE_NONE Then
            ' A fresh value of the saved type is created and parses the remaining text; the
            ' previous value object is dropped rather than reused.
            lValue = StageDatabase.MakeDataValue(valueID)
            lValue.InputLoadStr(sr.ReadToEnd)
        End If
        sr.Close()
        sr.Dispose()
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only values that implement IDisposable are disposed. The value and parent links
                ' are cleared in both paths.
                If TypeOf lValue Is IDisposable Then CType(lValue, IDisposable).Dispose()
            End If
            lValue = Nothing
            lParentBase = Nothing
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
