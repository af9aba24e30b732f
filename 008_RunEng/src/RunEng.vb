' Holds two event parameters that choose the target of a stage event and save themselves as
' line-based text. StageEventParam_EventStartItem points at an event-start entry by ID and
' optional tag and carries map and object settings. It may also embed a StageEventParam_DataBase
' item after an "[obj_db]" marker, and InputLoadStr and OutputSaveStr read and write the same line
' order. StageEventParam_WhoObject chooses the objects an event acts on: itself, the objects it
' hits, or one found through a database reference. It resolves them against the parent
' EventParameter and reports failures through RunProject.SetError.
Option Strict On

Imports System.Runtime.InteropServices.DllImportAttribute

#Region "ステージイベントパラメータ"

<Serializable()> Public Class StageEventParam_EventStartItem
    Implements System.ICloneable

    Private lPutObjID As Integer
    Private lEventStartID As Integer
    Private lMapInfo As New Param_MapInfo
    Private lStrTag As String
    ''' <summary>
    ''' "[---none---]" acts as a wildcard in GetEventStartItem, and it is kept when a loaded line
    ''' carries no tag.
    ''' </summary>
    Private lStartItemStrTag As String = "[---none---]"
    Private lParentParam As EventParameter

    Public lRefDataItem As StageEventParam_DataBase
    Private lObjInfo As Param_ObjectInfo = New Param_ObjectInfo

    Public Const OBJMODE_ME As String = "[putobj-me]"
    Public Const OBJMODE_DB As String = "[putobj-db]"
    Public Const CMD_OBJDB As String = "[obj_db]"

    Public Const STRTAG_NONE As String = "[none]"

    ''' <summary>
    ''' MemberwiseClone leaves lMapInfo, lObjInfo and the parent shared with the original. Only
    ''' lRefDataItem is deep-cloned, and its parent is set to the clone's parent, which is the same
    ''' EventParameter.
    ''' </summary>
    Public Function DeepClone() As StageEventParam_EventStartItem
        Dim r As StageEventParam_EventStartItem

        r = CType(Me.IClnClone(), StageEventParam_EventStartItem)

        If Not Me.lRefDataItem Is Nothing Then
            r.lRefDataItem = Me.lRefDataItem.DeepClone
            r.lRefDataItem.ParentEventParameter = r.ParentEventParameter
        End If

        Return (r)
    End Function

    Public Sub ResetReferenceDataItem()
        If Not Me.lRefDataItem Is Nothing Then
            Me.lRefDataItem.Reset()
        End If
    End Sub

    Public Property EventStartItemStringTag As String
        Get
            Return Me.lStartItemStrTag
        End Get
        Set(ByVal value As String)
            Me.lStartItemStrTag = value
        End Set
    End Property

    Public Property DataItemObjInfo As StageEventParam_DataBase
        Get
            Return Me.lRefDataItem
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            Me.lRefDataItem = value
        End Set
    End Property

    Public Property StringTag() As String
        Get
            Return Me.lStrTag
        End Get
        Set(ByVal value As String)
            Me.lStrTag = value
        End Set
    End Property

    Public Property ParentEventParameter As EventParameter
        Get
            Return (Me.lParentParam)
        End Get
        Set(ByVal value As EventParameter)
            Me.lParentParam = value
        End Set
    End Property

    Public Property ObjectInfo() As Param_ObjectInfo
        Get
            Return Me.lObjInfo
        End Get
        Set(ByVal value As Param_ObjectInfo)
            Me.lObjInfo = value
        End Set
    End Property

    Public Property MapInfo() As Param_MapInfo
        Get
            Return Me.lMapInfo
        End Get
        Set(ByVal value As Param_MapInfo)
            Me.lMapInfo = value
        End Set
    End Property

    Public Property EventStartID() As Integer
        Get
            Return Me.lEventStartID
        End Get
        Set(ByVal value As Integer)
            Me.lEventStartID = value
        End Set
    End Property

    Public Property PutObjectID() As Integer
        Get
            Return Me.lPutObjID
        End Get
        Set(ByVal value As Integer)
            Me.lPutObjID = value
        End Set
    End Property

    Public Sub New(Optional ByVal ParentParam As EventParameter = Nothing)
        Me.lParentParam = ParentParam
    End Sub

    ''' <summary>
    ''' Fetches the entry by lEventStartID, then rejects it when both tags are set and differ. Tag
    ''' "A" against "B" gives Nothing, while "[---none---]" on either side matches anything. If the
    ''' lookup itself yields Nothing, Nothing is returned.
    ''' </summary>
    Public Function GetEventStartItem(ByVal refStartList As EventStartList) As EventStartList.EventStartListItem
        Dim rItem As EventStartList.EventStartListItem

        rItem = refStartList(Me.lEventStartID)
        If Not rItem Is Nothing Then
            If rItem.StringTag <> Me.lStartItemStrTag Then
                If (rItem.StringTag <> "[---none---]") And (Me.lStartItemStrTag <> "[---none---]") Then
                    rItem = Nothing
                End If
            End If
        End If

        Return (rItem)

    End Function

    ''' <summary>
    ''' Reads the layout written by OutputSaveStr, one line each: PutObjID; "EventStartID,tag"; map
    ''' info; object info; StrTag. An optional "[obj_db]" line may follow, and the rest of the text
    ''' is then loaded as the database item. A non-numeric first line makes CInt throw.
    ''' </summary>
    Public Sub InputLoadStr(ByVal str As String)
        Dim lSR As System.IO.StringReader
        Dim RetList As String()
        Dim listCount As Integer

        lSR = New System.IO.StringReader(str)

        Me.lPutObjID = CInt(lSR.ReadLine)

        listCount = 0
        RetList = LoadCommaCmd.InputLoadStr(lSR.ReadLine, 2, listCount)
        Me.lEventStartID = CInt(RetList(0))
        ' The tag is taken only when more than one field was found, so a line holding just the ID
        ' keeps the default tag.
        If listCount > 1 Then
            Me.lStartItemStrTag = RetList(1)
        End If


        Me.lMapInfo.InputLoadStr(lSR.ReadLine)

        Me.lObjInfo.InputLoadStr(lSR.ReadLine())

        Me.lStrTag = lSR.ReadLine

        If lSR.ReadLine = StageEventParam_EventStartItem.CMD_OBJDB Then
            ' The database item is created without a parent and attached to ParentEventParameter
            ' after loading, so ParentEventParameter needs to be set before this call for that
            ' link to exist.
            Me.lRefDataItem = New StageEventParam_DataBase(Nothing)
            Me.lRefDataItem.InputLoadStr(lSR.ReadToEnd(), 0)
            Me.lRefDataItem.ParentEventParameter = Me.ParentEventParameter

        End If

        lSR.Dispose()
    End Sub

    Public Function OutputSaveStr() As String
        Dim OutStr As String

        OutStr = ""

        OutStr &= Me.lPutObjID & vbCrLf
        OutStr &= Me.lEventStartID & "," & Me.lStartItemStrTag & vbCrLf

        OutStr &= Me.lMapInfo.OutputSaveStr & vbCrLf

        OutStr &= Me.lObjInfo.OutputSaveStr() & vbCrLf

        ' StrTag ends the text without a line break unless the database block follows, which
        ' matches InputLoadStr's optional sixth line.
        OutStr &= Me.lStrTag

        If Not Me.lRefDataItem Is Nothing Then
            OutStr &= vbCrLf & CMD_OBJDB & vbCrLf & Me.lRefDataItem.OutputSaveStr()
        End If

        OutputSaveStr = OutStr


    End Function

    Private Function IClnClone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

End Class

''' <summary>
''' Decides which map objects an event acts on. ParentParam is NonSerialized, so after
''' deserialization it is Nothing until ParentParameter or SetBase assigns it.
''' </summary>
<Serializable()> Public Class StageEventParam_WhoObject
    Implements IDisposable

    <NonSerialized()> Private ParentParam As EventParameter

    Public Enum SelectedObj
        Oneself     '自分を操作する
        HitObj      '衝突している配置オブジェクトを操作する
        FromDataBase    'データベースから選択
    End Enum

    Private setSelObj As SelectedObj = SelectedObj.Oneself

    Private lRefBase As StageEventParam_DataBase

    Private Const CMD_LISTEND As String = "[wholstend]"

    Private Const CMD_LISTSTART As String = "[wholststart]"

    ''' <summary>
    ''' Maximum number of lines InputLoadStr reads while searching for the start marker.
    ''' </summary>
    Private Const TIMEOUT_LINE As Integer = 500

    ''' <summary>
    ''' Shallow copy, so the clone shares lRefBase and ParentParam with the original.
    ''' </summary>
    Public Function DeepClone() As StageEventParam_WhoObject
        Dim r As StageEventParam_WhoObject

        r = CType(Me.MemberwiseClone, StageEventParam_WhoObject)

        Return (r)

    End Function

    ''' <summary>
    ''' Skips ThroughCount start markers, counting from 0, and reads the block after the next one,
    ''' so ThroughCount 1 reads the second block. Returns the reader's LineCount to show how far the
    ''' text was consumed. If the marker is not found within 500 reads, the mode falls back to
    ''' Oneself.
    ''' </summary>
    Public Function InputLoadStr(ByVal setStr As String, Optional ByVal ThroughCount As Integer = 0) As Integer
        Dim lSR As StringReaderWithLineCounter
        Dim loadText As String
        Dim TimeOutCount As Integer
        Dim flgTimeOut As Boolean
        Dim StartThroughCount As Integer


        lSR = New StringReaderWithLineCounter(setStr)

        TimeOutCount = 0
        flgTimeOut = False

        StartThroughCount = 0


        Do
            If lSR.ReadLine() = CMD_LISTSTART Then

                If StartThroughCount = ThroughCount Then

                    Exit Do
                Else

                    StartThroughCount += 1
                End If


            End If

            TimeOutCount += 1

            If TimeOutCount > TIMEOUT_LINE Then
                flgTimeOut = True
                Exit Do
            End If
        Loop

        If flgTimeOut = False Then
            ' The mode line holds the numeric SelectedObj value written by OutputSaveStr.
            Me.setSelObj = CType(CInt(lSR.ReadLine), SelectedObj)

            If Me.setSelObj = StageEventParam_WhoObject.SelectedObj.FromDataBase Then

                Me.lRefBase = New StageEventParam_DataBase(Nothing)
                ' Skips the "(Reserve Space)" line that OutputSaveStr writes.
                lSR.ReadLine()

                loadText = ""
                ' Gathers lines up to the end marker and loads them as the database item, so the
                ' loop relies on the end marker being present.
                Do
                    Dim lineStr As String

                    lineStr = lSR.ReadLine()

                    If lineStr = CMD_LISTEND Then
                        Exit Do
                    Else
                        loadText &= lineStr & vbCrLf
                    End If
                Loop

                lRefBase.InputLoadStr(loadText, 0)


            End If

        Else
            Me.SelectObj = SelectedObj.Oneself

        End If

        Return (lSR.LineCount)

    End Function

    Public Function OutputSaveStr() As String
        OutputSaveStr = ""

        OutputSaveStr &= "[wholststart]" & vbCrLf

        OutputSaveStr &= Me.setSelObj & vbCrLf

        ' Only FromDataBase writes a database block, and lRefBase must be set in that case.
        If Me.setSelObj = SelectedObj.FromDataBase Then
            OutputSaveStr &= "(Reserve Space)" & vbCrLf
            OutputSaveStr &= Me.lRefBase.OutputSaveStr & vbCrLf
        End If

        OutputSaveStr &= CMD_LISTEND

    End Function

    ''' <summary>
    ''' Resets the database reference and re-attaches it to the current parent. The ParentParameter
    ''' setter calls this after every assignment.
    ''' </summary>
    Public Sub Reset()
        If Not Me.lRefBase Is Nothing Then
            Me.lRefBase.Reset()
            Me.lRefBase.ParentEventParameter = Me.ParentParameter
        End If
    End Sub

    Public Property ParentParameter As EventParameter
        Get
            Return (Me.ParentParam)
        End Get
        Set(ByVal value As EventParameter)
            ParentParam = value
            Me.Reset()
        End Set
    End Property

    ''' <summary>
    ''' Created on first read, so this getter never returns Nothing.
    ''' </summary>
    Public Property ReferenceBaseParam As StageEventParam_DataBase
        Get
            If Me.lRefBase Is Nothing Then
                Me.lRefBase = New StageEventParam_DataBase(Nothing)
            End If

            Return (Me.lRefBase)
        End Get
        Set(ByVal value As StageEventParam_DataBase)
            Me.lRefBase = value
        End Set
    End Property

    ''' <summary>
    ''' Reads lRefBase directly, unlike ReferenceBaseParam, so lRefBase must already exist.
    ''' </summary>
    Public ReadOnly Property UseBase As EventParameter.EditEventItem.ParamDataBaseSelect
        Get
            Return (Me.lRefBase.UseDataBase)
        End Get
    End Property

    Public Property SelectObj() As SelectedObj
        Get
            Return (Me.setSelObj)
        End Get
        Set(ByVal value As SelectedObj)
            Me.setSelObj = value
        End Set
    End Property

    ''' <summary>
    ''' Requires lRefBase. Binds both it and this object to EventParam and clears its ReferenceBase.
    ''' </summary>
    Public Sub SetBase(ByVal EventParam As EventParameter)

        Me.lRefBase.ParentEventParameter = EventParam
        Me.ParentParam = EventParam

        Me.lRefBase.ReferenceBase = Nothing

    End Sub


    ''' <summary>
    ''' Returns the MapObjects definition for editing. Oneself gives the parent's EditObject and
    ''' HitObj gives Nothing. FromDataBase gives the object resolved from the database put-object
    ''' through the project's ObjectFileList. Any failure on that path, such as a missing item or a
    ''' Value that is not a StageData_PutObj, returns Nothing instead of throwing.
    ''' </summary>
    Public Function Edit_UseObject(ByRef ParentParam As EventParameter) As MapObjects


        Select Case Me.setSelObj
            Case StageEventParam_WhoObject.SelectedObj.Oneself

                Return (ParentParam.EditObject)

            Case StageEventParam_WhoObject.SelectedObj.HitObj
                Return Nothing


            Case StageEventParam_WhoObject.SelectedObj.FromDataBase

                'ParamDataBaseの初期化[を一応しておく]

                Me.lRefBase.ReferenceDataItem = Nothing

                Me.SetBase(ParentParam)

                Try
                    Dim DB_PutObj As StageData_PutObj
                    Dim useObj As MapObjects

                    DB_PutObj = CType(Me.lRefBase.ReferenceDataItem.Value, StageData_PutObj)

                    useObj = DB_PutObj.PutObjInfo.GetObject(ParentParam.RunProject.ObjectFileList)

                    Return (useObj)

                Catch
                    Return Nothing

                End Try

            Case Else

                Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Builds the runtime targets: Oneself gives one entry, HitObj copies every current hit object,
    ''' and FromDataBase gives at most one. Error paths report through RunProject.SetError and
    ''' return the list as it stands, which is empty except on the broken-reference path.
    ''' </summary>
    Public Function UsePutObjects(ByRef ParentParam As EventParameter) As CounterList(Of MapPutObject)
        Dim rList As New CounterList(Of MapPutObject)


        Select Case Me.setSelObj
            Case StageEventParam_WhoObject.SelectedObj.Oneself
                rList.Add(ParentParam.PutOneselfObject)

            Case StageEventParam_WhoObject.SelectedObj.HitObj
                If Not ParentParam.PutHitObjects Is Nothing Then
                    rList.AddRange(CType(ParentParam.PutHitObjects, IEnumerable(Of MapPutObject)))
                End If

            Case StageEventParam_WhoObject.SelectedObj.FromDataBase

                'ParamDataBaseの初期化[を一応しておく]
                Me.lRefBase.ReferenceDataItem = Nothing

                Me.SetBase(ParentParam)

                If Me.lRefBase.ReferenceDataItem Is Nothing Then
                    ParentParam.RunProject.SetError( _
                            New ErrBaseItem("配置オブジェクトが設定されていません。", _
                                            "指定された配置オブジェクトが見つからない、" & vbCrLf & _
                                            "または配置オブジェクトが登録されていません。", -1, ""))

                    Return (rList)
                End If

                'ReferenceDataItemがReferenceのケースが存在する

                Dim CheckPutObject As MapPutObject

                ' A reference item is followed one level. After Reset, the Value of the item it
                ' refers to is read as the StageData_PutObj to search for.
                If TypeOf (Me.lRefBase.ReferenceDataItem.Value) Is StageData_Reference_PutObj Then
                    'Refの場合は一つ内部に入る
                    Dim StageDataRef As StageData_Reference_PutObj
                    Dim RefDataItem As StageDatabaseItem

                    Me.lRefBase.Reset()
                    StageDataRef = CType(Me.lRefBase.ReferenceDataItem.Value, StageData_Reference_PutObj)
                    RefDataItem = StageDataRef.ReferenceItem.ReferenceDataItem
                    If RefDataItem Is Nothing Then
                        ParentParam.RunProject.SetError( _
                            New ErrBaseItem("参照エラー", _
                                             "参照配置オブジェクトデータアイテムの" & vbCrLf & _
                             "参照先が見つかりません。", -1, ""))
                        ' This path returns a list holding one Nothing entry instead of an empty
                        ' list, so callers that iterate the result meet a Nothing element.
                        rList.Add(CType(Nothing, MapPutObject))

                        Return (rList)
                    End If

                    Dim DataBasePutObj As StageData_PutObj
                    DataBasePutObj = CType(RefDataItem.Value, StageData_PutObj)

                    CheckPutObject = DataBasePutObj.FindPutObj(ParentParam.RunProject)

                Else
                    'Refでない通常のケース
                    Dim DB_PutObj As StageData_PutObj

                    DB_PutObj = CType(Me.lRefBase.ReferenceDataItem.Value, StageData_PutObj)
                    CheckPutObject = DB_PutObj.FindPutObj(ParentParam.RunProject)

                End If

                If CheckPutObject Is Nothing Then

                    ParentParam.RunProject.SetError( _
                            New ErrBaseItem("配置オブジェクトが見つかりませんでした。", _
                            "指定された配置オブジェクトが見つからない、" & vbCrLf & _
                                            "または配置オブジェクトが登録されていません。", -1, ""))
                    'エラー、つまりこのイベントは使用できない状態にある

                    Return (rList)


                Else
                    If Not CheckPutObject Is Nothing Then
                        rList.Add(CheckPutObject)
                    End If
                End If

            Case Else

        End Select

        Return (rList)

    End Function

    Public Sub New(ByVal setParentParam As EventParameter)
        Me.ParentParam = setParentParam
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' lRefBase is disposed only on the Dispose() path, but both references are dropped either
        ' way.
        If Not Me.disposedValue Then
            If disposing AndAlso Not Me.lRefBase Is Nothing Then
                Me.lRefBase.Dispose()
            End If
            Me.ParentParam = Nothing
            Me.lRefBase = Nothing
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
#End Region
