' Defines the abstract base for an event's parameter set, plus the nested EditEventItem that
' describes one editable field. Callers assign run-time context through properties before use:
' maps, project, databases, the owning object, hit objects, and the running event list and
' position. The edit fields live in a list created by MakeEditListItem. Writes through the default
' indexer or AcceptEdit go to the overridable ChangeEditValue. Derived classes supply cloning,
' save/load text and the per-object hooks. Dispose releases the edit items and drops the context
' references.
Imports System.Drawing
<Serializable()> _
Public MustInherit Class EventParameter
    Implements ICloneable
    Implements IDisposable


    '値の設定後の診断通過情報
    Public Enum AcceptInfo
        OK
        Err
    End Enum
    ''' <summary>
    ''' Fields marked NonSerialized are not kept when the object is serialized and come back as
    ''' Nothing. After deserializing, call MakeEditListItem and set Map, RunProject and EventParamDB
    ''' again.
    ''' </summary>
    <NonSerialized()> _
    Public lEditListItem As CounterList(Of EditEventItem)

    <NonSerialized()> _
    Protected lMap As Maps

    <NonSerialized()> _
    Protected lProjects As Projects

    <NonSerialized()> _
    Protected lEventParamDB As StageDatabase

    ''' <summary>
    ''' ID of the last non-null object given to PutOneselfObject; it keeps its old value when
    ''' Nothing is assigned.
    ''' </summary>
    Protected lPutOneselfObjectID As Integer = 0
    Protected lPutOneselfObj As MapPutObject
    Protected lRunEventList As EventList
    ''' <summary>
    ''' Objects hit by this event; PutHitObject reads its first entry and replaces it with a
    ''' one-element list.
    ''' </summary>
    Protected lPutHitObjs As CounterList(Of MapPutObject)
    Protected lRunningPos As Integer
    ''' <summary>
    ''' The Called* references are kept apart from Map, EventParamDB and PutOneselfObject; this
    ''' class only stores them and clears them in Dispose.
    ''' </summary>
    Protected lCalledMap As Maps
    Protected lCalledEventParamDB As StageDatabase
    Protected lCalledPutOneselfObj As MapPutObject
    Protected lEditObject As MapObjects

    ''' <summary>
    ''' Defaults to True; exposed as EditParamDirectEnable and not read elsewhere in this class.
    ''' </summary>
    Protected flgEditParameterDirect As Boolean = True
    ''' <summary>
    ''' Defaults to True; exposed as CloneNecessary and not read elsewhere in this class.
    ''' </summary>
    Protected lCloneNecessary As Boolean = True


    Public Property EditParamDirectEnable As Boolean
        Get
            Return flgEditParameterDirect
        End Get
        Set(ByVal value As Boolean)
            flgEditParameterDirect = value
        End Set
    End Property

    Public Property RunEventList() As EventList
        Get
            Return lRunEventList
        End Get
        Set(ByVal value As EventList)
            lRunEventList = value
        End Set
    End Property
    Public Property RunningPosition() As Integer
        Get
            Return lRunningPos
        End Get
        Set(ByVal value As Integer)
            lRunningPos = value
        End Set
    End Property
    Public Property CalledPutOneselfObject() As MapPutObject
        Get
            Return lCalledPutOneselfObj
        End Get
        Set(ByVal value As MapPutObject)
            lCalledPutOneselfObj = value
        End Set
    End Property
    Public Property CalledEventParamDB() As StageDatabase
        Get
            Return lCalledEventParamDB
        End Get
        Set(ByVal value As StageDatabase)
            lCalledEventParamDB = value
        End Set
    End Property
    Public Property CalledMap() As Maps
        Get
            Return lCalledMap
        End Get
        Set(ByVal value As Maps)
            lCalledMap = value
        End Set
    End Property
    Public Property CloneNecessary As Boolean
        Get
            Return lCloneNecessary
        End Get
        Set(ByVal value As Boolean)
            lCloneNecessary = value
        End Set
    End Property
    Public Property EditObject() As MapObjects
        Get
            Return lEditObject
        End Get
        Set(ByVal value As MapObjects)
            lEditObject = value
        End Set
    End Property
    Public Property EventParamDB() As StageDatabase
        Get
            Return lEventParamDB
        End Get
        Set(ByVal value As StageDatabase)
            lEventParamDB = value
        End Set
    End Property
    Public Property RunProject() As Projects
        Get
            Return lProjects
        End Get
        Set(ByVal value As Projects)
            lProjects = value
        End Set
    End Property
    Public Property PutOneselfObject() As MapPutObject
        Get
            Return lPutOneselfObj
        End Get
        Set(ByVal value As MapPutObject)
            lPutOneselfObj = value
            ' Only a non-null object updates the cached ID, so assigning Nothing clears the
            ' reference but leaves lPutOneselfObjectID unchanged.
            If value IsNot Nothing Then
                lPutOneselfObjectID = value.ID
            End If
        End Set
    End Property
    Public Property PutHitObject() As MapPutObject
        Get
            ' The hit list must exist and hold at least one entry, otherwise this indexer fails.
            Return lPutHitObjs(0)
        End Get
        Set(ByVal value As MapPutObject)
            ' Replaces rather than appends, so any objects set earlier through PutHitObjects are
            ' dropped.
            lPutHitObjs = New CounterList(Of MapPutObject)
            lPutHitObjs.Add(value)
        End Set
    End Property
    Public Property PutHitObjects() As CounterList(Of MapPutObject)
        Get
            Return lPutHitObjs
        End Get
        Set(ByVal value As CounterList(Of MapPutObject))
            lPutHitObjs = value
        End Set
    End Property
    Public Property Map() As Maps
        Get
            Return lMap
        End Get
        Set(ByVal value As Maps)
            lMap = value
        End Set
    End Property
    ''' <summary>
    ''' Must run before the indexers, Item or AcceptEdit, because lEditListItem is Nothing until
    ''' then. Calling it again replaces the previous list with an empty one.
    ''' </summary>
    Public Sub MakeEditListItem()
        lEditListItem = New CounterList(Of EditEventItem)

    End Sub


    ''' <summary>
    ''' Derived classes provide the full copy; the ICloneable Clone below is only a MemberwiseClone
    ''' that shares the lists and context objects with the source.
    ''' </summary>
    Public MustOverride Function DeepClone() As EventParameter
    ''' <summary>
    ''' The base save, load and object hooks do nothing, and OutputSaveStr returns an empty string.
    ''' EventStartList calls these for each event, so a derived class that stores data overrides
    ''' them.
    ''' </summary>
    Public Overridable Function OutputSaveStr() As String
        Return ""
    End Function

    Public Overridable Sub OutObjItem()

    End Sub
    Public Overridable Sub InObjCommonDataItem(ByVal index As Integer)

    End Sub
    Public Overridable Sub EndInObjCommonDataItem()

    End Sub
    Public Overridable Sub Update()
    End Sub
    ''' <summary>
    ''' Only CommonBase selects the project-wide RunProject.StageDatas, so RunProject must be set
    ''' for it. Every other selection, including None and the ObjectBase ones, returns this
    ''' parameter's own EventParamDB. UseBase is ByRef but is never changed.
    ''' </summary>
    Public Function GetRefBase(ByRef UseBase As EditEventItem.ParamDataBaseSelect) As StageDatabase
        If UseBase = EditEventItem.ParamDataBaseSelect.CommonBase Then
            Return RunProject.StageDatas
        Else
            Return lEventParamDB
        End If
    End Function
    Public Overridable Sub InputLoadStr(ByVal Str As String)
    End Sub
    Public Overridable Sub OnIntoEvent()
    End Sub

    ''' <summary>
    ''' One editable field: display name, current value, edit mode, optional map id, database
    ''' choice, filters, selection list and comment. The owning EventParameter keeps these in
    ''' lEditListItem and is told of a replaced entry through ChangeEditValue(index).
    ''' </summary>
    Public Class EditEventItem
        Implements System.ICloneable, IDisposable

        ''' <summary>
        ''' Chooses the database for GetRefBase; only CommonBase changes its result.
        ''' </summary>
        Public Enum ParamDataBaseSelect
            CommonBase
            None
            InsideBase
            ObjectBaseFromDataBase
            ObjectBaseFromMe
            ObjectBaseFromHitObj
        End Enum
        Public Enum ParamEditMode
            Text
            IfParam
            Motion
            Animation
            SelectObj
            YesNo
            Other
            CtrlPutObjSelect
            Map
            ConnectPoint
            RichText
            DataBase
            Color
            DataBaseSelect
            SoundSelect
            HitRectSelect
            Title
            SelectEventStartItem
            CameraRoute
            SelectObjValue
            MapLayer
            EnumItemSelect
            SelectItem
            MapGroup
            KeyButton
            ConnectPoint_WithSetMap
        End Enum
        ''' <summary>
        ''' Members are numbered by order, e.g. PosX is 0 and HitPoint is 14, so inserting a member
        ''' renumbers those after it.
        ''' </summary>
        Public Enum ParamObjectVal
            PosX
            PosY
            Width
            Height
            Alpha
            Mass
            StrOffsetX
            StrOffsetY
            StrWidth
            StrHeight
            MaxVelocityX
            MaxVelocityY

            VelocityX
            VelocityY

            HitPoint
        End Enum
        Public Enum ParamYesNo
            Yes
            No
        End Enum
        Public Const SETTAG_PUTOBJ_HITNONE As String = "[HITNONE]"
        ''' <summary>
        ''' Comma-separated full type names of stage data kinds. They are Shared fields, not
        ''' constants, built once when the class is first used. FILTER_VALUE lists
        ''' StageData_Reference_Int, while FILTER_VALUE_NONREFERENCE leaves it out.
        ''' </summary>
        Public Shared FILTER_VALUE As String = GetType(StageData_Int).FullName + "," + GetType(StageData_Reference_Int).FullName + "," + GetType(StageData_Double).FullName + "," + _
                                                GetType(StageData_EnumInt).FullName
        Public Shared FILTER_VALUE_NONREFERENCE As String = GetType(StageData_Int).FullName + "," + GetType(StageData_Double).FullName + "," + _
                                                GetType(StageData_EnumInt).FullName
        Public Shared FILTER_INTVAL As String = GetType(StageData_Int).FullName + "," + GetType(StageData_Reference_Int).FullName + "," + _
                                                GetType(StageData_EnumInt).FullName
        Public Shared FILTER_PUTOBJITEM As String = GetType(StageData_PutObj).FullName + "," + GetType(StageData_Reference_PutObj).FullName
        Public Shared FILTER_STRING As String = GetType(StageData_String).FullName


        Private lSettingTag As String

        Private lName As String
        ''' <summary>
        ''' Starts as a plain Object; both constructors replace it with editValue.
        ''' </summary>
        Private lsetValue As New Object
        Private lEditMode As ParamEditMode
        Private lRefMapId As Integer
        Private lRefDataBase As ParamDataBaseSelect
        Private lRefObjParam As StageEventParam_WhoObject
        Private lComment As String = ""
        Public Property SettingTag() As String
            Get
                Return lSettingTag
            End Get
            Set(ByVal value As String)
                lSettingTag = value
            End Set
        End Property

        ''' <summary>
        ''' -1 until editRefObjId is set.
        ''' </summary>
        Private lObjId As Integer = -1

        Public Property editRefObjId As Integer
            Get
                Return lObjId
            End Get
            Set(ByVal value As Integer)
                lObjId = value
            End Set
        End Property
        Friend lSelectItemArray As CounterList(Of EditEventParameter_SelectDataItem)
        Protected lDataSelectFilter As String = ""
        Protected lDataTypeFilter As StageDatabaseItem.DataType = StageDatabaseItem.DataType.None
        ''' <summary>
        ''' Linear search for the first entry whose Value equals findVal; setList must not be
        ''' Nothing. It returns that entry's Name, or an empty string when none matches. E.g.
        ''' entries ("A",1) and ("B",2) with findVal 2 give "B".
        ''' </summary>
        Public Shared Function findDataTitle(ByVal setList As CounterList(Of EditEventParameter_SelectDataItem), ByVal findVal As Integer) As String
            Dim fName As String = ""
            For Each wData As EditEventParameter_SelectDataItem In setList
                If wData.Value = findVal Then
                    fName = wData.Name
                    Exit For
                End If
            Next
            Return fName
        End Function
        ''' <summary>
        ''' RefMapId defaults to -1 and Comment stays empty; the second overload takes a comment
        ''' instead and always sets RefMapId to -1.
        ''' </summary>
        Public Sub New(ByVal setName As String, ByVal editValue As Object, ByVal setEditMode As ParamEditMode, Optional ByVal setRefMapId As Integer = -1)

            lsetValue = editValue
            lName = setName
            lEditMode = setEditMode
            lRefMapId = setRefMapId
        End Sub
        Public Sub New(ByVal setName As String, ByVal editValue As Object, ByVal setEditMode As ParamEditMode, ByVal setComment As String)
            lComment = setComment
            lsetValue = editValue
            lName = setName
            lEditMode = setEditMode
            lRefMapId = -1
        End Sub
        Public Property SelectItemArray() As CounterList(Of EditEventParameter_SelectDataItem)
            Get
                Return lSelectItemArray
            End Get
            Set(ByVal value As CounterList(Of EditEventParameter_SelectDataItem))
                lSelectItemArray = value
            End Set
        End Property


        Public Property Comment As String
            Get
                Return lComment
            End Get
            Set(ByVal value As String)
                lComment = value
            End Set
        End Property

        Public Property ReferenceObjParam() As StageEventParam_WhoObject
            Get
                Return lRefObjParam
            End Get
            Set(ByVal value As StageEventParam_WhoObject)
                lRefObjParam = value
            End Set
        End Property


        Public Property DataSelectFilter As String
            Get
                Return lDataSelectFilter
            End Get
            Set(ByVal value As String)
                lDataSelectFilter = value
            End Set
        End Property

        Public Property DataTypeFilter As StageDatabaseItem.DataType
            Get
                Return lDataTypeFilter
            End Get
            Set(ByVal value As StageDatabaseItem.DataType)
                lDataTypeFilter = value
            End Set
        End Property

        Public Property RefDataBase() As ParamDataBaseSelect
            Get
                Return lRefDataBase
            End Get
            Set(ByVal value As ParamDataBaseSelect)
                lRefDataBase = value
            End Set
        End Property
        Public Property RefMapId() As Integer
            Get
                Return lRefMapId
            End Get
            Set(ByVal value As Integer)
                lRefMapId = value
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
        Public Property setValue() As Object
            Get
                Return lsetValue
            End Get
            Set(ByVal value As Object)
                lsetValue = value
            End Set
        End Property

        Public ReadOnly Property EditMode() As EditEventItem.ParamEditMode
            Get
                Return lEditMode
            End Get
        End Property

        ''' <summary>
        ''' Shallow copy whose ReferenceObjParam is then replaced by a deep clone, so disposing one
        ''' item does not dispose the other's. setValue and SelectItemArray are still shared with
        ''' the source.
        ''' </summary>
        Public Function Clone() As EditEventItem
            Dim clo As EditEventItem = bClone()
            If lRefObjParam IsNot Nothing Then
                clo.lRefObjParam = lRefObjParam.DeepClone
            End If
            Return clo
        End Function

        Private Function bClone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone()
        End Function
        Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' With disposing True, ReferenceObjParam is disposed first. On both paths the value,
            ' selection list and reference are dropped, and any later call does nothing.
            If Not Me.disposedValue Then
                If disposing Then
                    If lRefObjParam IsNot Nothing Then
                        lRefObjParam.Dispose()
                    End If
                End If
                lsetValue = Nothing
                lSelectItemArray = Nothing

                lRefObjParam = Nothing
            End If
            Me.disposedValue = True
        End Sub


        Public Sub Dispose() Implements IDisposable.Dispose

            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

    End Class

    ''' <summary>
    ''' Hook run after field Index changes. The base body returns nothing, so the result is
    ''' AcceptInfo.OK; derived classes override it to react to the field.
    ''' </summary>
    Public Overridable Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo

    End Function

    ''' <summary>
    ''' Setting an entry stores it, then calls ChangeEditValue with the same index. The AcceptInfo
    ''' result is discarded here; AcceptEdit returns it.
    ''' </summary>
    Default Public Property EditListItem(ByVal index As Integer) As EditEventItem
        Get
            Return lEditListItem.Item(index)
        End Get

        Set(ByVal Value As EditEventItem)
            lEditListItem.Item(index) = Value
            ChangeEditValue(index)
        End Set
    End Property
    ''' <summary>
    ''' EditListItem と同じ編集項目を返します。読み取り専用のため ChangeEditValue は呼ばれません。
    ''' </summary>
    Public ReadOnly Property Item(ByVal index As Integer) As EditEventItem
        Get
            Return lEditListItem.Item(index)
        End Get
    End Property
    ''' <summary>
    ''' Runs the same hook without replacing the entry, so a caller that changed an item in place
    ''' can read the verdict.
    ''' </summary>
    Public Function AcceptEdit(ByVal index As Integer) As AcceptInfo
        Return ChangeEditValue(index)
    End Function

    Public Overridable Sub SetDataBaseBase()

    End Sub

    ''' <summary>
    ''' ICloneable copy only: the result shares lEditListItem and every context reference with the
    ''' source.
    ''' </summary>
    Private Function bClone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' With disposing True each edit item is disposed first. Then, on either path, the list
        ' slots are set to Nothing with Count unchanged and the context references are released. A
        ' second call does nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If lEditListItem IsNot Nothing Then
                    For i As Integer = 0 To lEditListItem.Count - 1
                        If lEditListItem.Item(i) IsNot Nothing Then
                            lEditListItem.Item(i).Dispose()
                        End If
                    Next
                End If
            End If
            If lEditListItem IsNot Nothing Then
                For i As Integer = 0 To lEditListItem.Count - 1
                    lEditListItem.Item(i) = Nothing
                Next
            End If

            lMap = Nothing

            lProjects = Nothing

            lEventParamDB = Nothing

            lPutOneselfObj = Nothing
            lRunEventList = Nothing
            lPutHitObjs = Nothing
            lCalledMap = Nothing

            lCalledEventParamDB = Nothing
            lCalledPutOneselfObj = Nothing
            lEditObject = Nothing

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードは変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
''' <summary>
''' Name/value pair used in SelectItemArray; findDataTitle maps a Value back to its Name.
''' </summary>
Public Class EditEventParameter_SelectDataItem
    Public Name As String
    Public Value As Integer
    Public Sub New(ByVal setName As String, ByVal setVal As Integer)
        Name = setName
        Value = setVal
    End Sub
End Class
