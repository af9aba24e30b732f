' Declares the contracts the engine's parts are written against: stage event commands,
' If-comparison parameters, database references, data values, route movers and editor tools. The
' nested enums are the shared vocabulary between callers and implementers, such as the RunInfo
' that each event's Invoke returns and the ResultRoute that RouteStack.Invoke returns. Several
' interfaces pair MakeInstance with DeepClone, and InputLoadStr with OutputSaveStr, for making new
' items, copying them and saving them as strings.
Imports DxLibDLL
Imports System.Drawing

''' <summary>
''' ID_OK and ID_NONE share the value -1, so a comparison against either one matches both.
''' </summary>
Public Enum IDState
    START_ID_NUM = 1
    ID_OK = -1
    ID_NONE = -1
    NON_SUPPORT = -2
End Enum

Public Interface IStageEvent
    ''' <summary>
    ''' Members without an explicit value count up from 0, so Doing is 0, EndEvent is 7 and
    ''' Waiting_10_Fps is 10. Several error members take the same ErrBase value, so they cannot be
    ''' told apart by value, and turning one back into text may give another member's name.
    ''' </summary>
    Enum RunInfo
        Doing
        Done       'イベント終了
        TrueResult  '真の値
        FalseResult 'Falseの値
        EndIfEvent
        ElseEvent
        EndWhileEvent
        EndEvent    'イベント終了(強制)
        '以下は20未満のため、EventList は同じ行を次のフレームで再度実行します
        Cancel          '対象が無いため今回は取り消し
        NextFrame       '次のフレームへ
        Waiting_10_Fps  '参照が決まるまで待機
        '20以上は ErrBase のエラー番号として EventList が Projects.RaiseError へ渡します
        DataIDNothing = ErrBase.ERR_DATAITEMNONE
        ObjectNothing = ErrBase.ERR_OBJNONE
        LoadOtherItemError = ErrBase.ERR_SOUNDNONE
        Err_Paused = ErrBase.ERR_DATAITEMNONE
        Err_DataBaseActivateNothing = ErrBase.ERR_DATAITEMNONE
        ERRVariableDeleted = ErrBase.ERR_DATAITEMNONE
        BaseIDNothing = ErrBase.ERR_DATABASENONE
        Err_DataBaseReferenceIsNothing = ErrBase.ERR_DATABASENONE
        ArraysOutOfRangeException = ErrBase.ERR_DATABASEINDEXNONE
        Err_ObjectReferenceNotSet = ErrBase.ERR_IFPARAM_NONE
        Err_NotFoundObject = ErrBase.ERR_RAISEEVENT_PUTOBJNONE
        Err_NotFoundEvent = ErrBase.ERR_RAISEEVENT_EVENTSTARTITEMNONE
        BaseError = ErrBase.ERR_CATCH
        Err_ProgramError = ErrBase.ERR_CATCH
        ERRFunctionFaled = ErrBase.ERR_CATCH
        Err_DataBaseItemActivateMissMatch = ErrBase.ERR_CATCH
    End Enum

    ''' <summary>
    ''' Command is 0 and the other kinds follow in declaration order.
    ''' </summary>
    Enum EventTypeInfo
        Command
        IfEvent         'If文
        ElseIfEvent     'ElseIf文
        EndIfMark       'EndIf文
        WhileEvent      'While文
        EndWhileMark    'EndWhile文
    End Enum

    Enum RunMode
        Both = 0            '両方可能
        PararellOnly = 1    '並列実行のみ可能
        SerialOnly = 2      '直列実行のみ可能
    End Enum
    ''' <summary>
    ''' Runs the event once with its parameter object. The RunInfo it returns decides what the
    ''' caller does next, as laid out on that enum.
    ''' </summary>
    Function Invoke(ByVal Param As EventParameter) As RunInfo
    ReadOnly Property EventID() As Integer
    ReadOnly Property Name() As String
    Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter
    Function DeepClone() As IStageEvent
    ReadOnly Property EventType() As EventTypeInfo

    ''' <summary>
    ''' 指定階層のカテゴリ番号(EventEngine.CAT_*)。0が大分類で、CategoryLength 未満の階層を持ちます。
    ''' エディタのコマンド一覧はこの番号で分類されます。
    ''' </summary>
    ReadOnly Property Category(ByVal index As Integer) As Integer
    ReadOnly Property CategoryLength() As Integer

    ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String

    ReadOnly Property ListColor() As Color

    ReadOnly Property RunEnMode() As RunMode
End Interface

Public Interface ISoundDataType
    Function MakeInstance() As SoundDataItem

    ReadOnly Property FileExt() As String
End Interface

Public Interface IParam_If_Param
    Inherits IjCloneBaseIdItem
    Enum CompareValueType
        Value
        ListValue
    End Enum

    ''' <summary>
    ''' Int is 0 and Dbl is 1. Str is fixed at 100, so it keeps that value even if numeric kinds are
    ''' added between them.
    ''' </summary>
    Enum CompareValueKind
        Int
        Dbl
        Str = 100
    End Enum

    Function CompareValue() As String
    ReadOnly Property Name() As String
    ReadOnly Property ReadEnable() As Boolean

    Overloads Function ToString() As String
    Sub InputLoadStr(ByVal setStr As String)
    Function OutputSaveStr() As String

    ReadOnly Property CompareType() As CompareValueType

    ReadOnly Property CompareKind() As CompareValueKind

    Sub Reset()

    ReadOnly Property FirstCheck() As Boolean

    Function MakeInstance() As IParam_If_Param

    Function DeepClone() As IParam_If_Param

    Sub SetEventParam(ByVal setParam As EventParameter)

    Sub setEditInformation(ByVal setObj As MapObjects)
End Interface

Public Interface IParam_If_ReferenceDataBase
    Enum DataIs
        Common          '1bot目で指定されたテーブルを参照
        Local           'イベント内のテーブルを参照
        MyObject        'RunObjectのテーブルを参照
        HitObject       '衝突(or接触)したオブジェクトのテーブル
        ObjectFromDataBase  '別のOBJ内から参照している場合
    End Enum
    Property ReferenceDataParam() As StageEventParam_DataBase

    ''' <summary>
    ''' ByRef lets the implementation replace the caller's array variable itself, not only its
    ''' elements. SetReferenceParam takes its parameter the same way.
    ''' </summary>
    Sub SetDataIDAddr(ByRef setData As Integer())
    Sub SetReferenceParam(ByRef setParam As EventParameter)

    Property ReferenceDataIs() As EventParameter.EditEventItem.ParamDataBaseSelect

End Interface

Public Interface IOutputDataItem
    Sub MakeEditEventParameter()
    Sub CleanEventParameter()
End Interface

Public Interface IReferenceDataItem
    Sub SetBase(ByVal Base As StageDatabase)

    Property BaseLock() As Boolean

    Property ReferenceItem() As StageEventParam_DataBase

    Property ThroughError() As Boolean

    ReadOnly Property ThroughErrorSelectEnable() As Boolean

End Interface

Public Interface ISetVal
    Inherits IjCloneBaseIdItem
    Property SetValue() As Object

    Property refData() As StageEventParam_DataBase

    Property SetAddr() As Integer

    Sub InputLoadStr(ByVal setStr As String)
    Function OutputSaveStr() As String

    Function MakeInstance() As ISetVal

    Function DeepClone() As ISetVal
End Interface

Public Interface IFileVerManageItem
    ReadOnly Property ClassName() As String
    Function ConvertVersion(ByVal cmdVer As String, ByVal cmd As String) As String
End Interface

''' <summary>
''' Contract for the item a route moves. RouteStack keeps it in a WithEvents field, so a route
''' subclass can handle Hit.
''' </summary>
Public Interface IRouteControlParts
    Event Hit(ByVal sender As Object, ByVal e As HitEventArgs)
    Sub AddSpeed()
    Sub InitializeMoveVector()
    Sub InitializePositionVector()

    Property SpeedVector() As Vector
    ReadOnly Property PositionVector() As Vector
    Property X() As Integer

    Property Y() As Integer

    Property GravityEnable() As Boolean

    Function Clone()
End Interface

''' <summary>
''' Holds only the ResultRoute enum that RouteStack.Invoke returns: Doing is 0 and Finish is 1.
''' </summary>
Public Interface IRouteStackInvoke
    Enum ResultRoute
        Doing
        Finish
    End Enum
End Interface

Public Interface IRectInfoParam
    Property UsingRectIs() As Param_HitRectInfo
End Interface

Public Interface ReferencePutObject
    Property ReferenceBase() As RefBase_PutObj
End Interface

Public Interface IMapEditTools
    Property EditMap() As Maps

    Property EditLayer() As MapLayer
    Sub Render(ByVal RenderObjSelEn As Boolean)

End Interface

Public Interface IParamIf_ObjInfo
    Property ObjID() As Integer

    Property ObjStrTag() As String

End Interface

''' <summary>
''' A typed value held in a database item. InputLoadStr and OutputSaveStr turn it into a string and
''' back, and GetData and SetData pass it as Object.
''' </summary>
Public Interface IDataValue
    Inherits IjCloneBaseIdItem

    ReadOnly Property DataTypeIs() As StageDatabaseItem.DataType

    ReadOnly Property DataReferenceIs() As StageDatabaseItem.DataRef

    ReadOnly Property DataEditModeIs() As EventParameter.EditEventItem.ParamEditMode

    ReadOnly Property SaveModeEnable() As Boolean

    Sub InputLoadStr(ByVal str As String)
    Function OutputSaveStr() As String

    Sub SetData(ByVal Value As Object)

    Function GetData() As Object
    Overloads Function ToString() As String

    Function MakeInstance() As IDataValue
    ReadOnly Property Name() As String

    Function DeepClone() As IDataValue

    Function ThisType() As System.Type
End Interface
