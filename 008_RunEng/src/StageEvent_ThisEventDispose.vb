' Implements an event command that ends the event-start condition it runs in by returning
' RunInfo.EndEvent from Invoke; the engine that receives that result does the ending. The nested
' Param_ThisEventDisposeEvent carries no settings, so saving, loading and editing have nothing to
' store or check, and the command shows its fixed name in the list.
Option Strict On
Option Explicit On

''' <summary>
'''  イベントを終了するイベント
''' </summary>
''' <remarks></remarks>
<System.Serializable()> _
Public Class StageEvent_ThisEventDispose
    Implements IStageEvent

    ''' <summary>
    '''  イベントIDの定数宣言
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Event_ID As Integer = 18

    ''' <summary>
    '''  イベント名の定数宣言
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Event_Name As String = "このイベント開始条件を終了する"

    ''' <summary>
    '''  イベント処理を実行
    ''' </summary>
    ''' <param name="Param">パラメータを格納するオブジェクト</param>
    ''' <returns>実行状態（実行中、終了、エラー）</returns>
    ''' <remarks>イベントの実行時にはこのInvokeが呼び出されます</remarks>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements RunEng.IStageEvent.Invoke
        ' The cast only checks that the parameter is a Param_ThisEventDisposeEvent; a different
        ' type throws InvalidCastException, and the value is otherwise unused.
        Dim p As Param_ThisEventDisposeEvent = CType(Param, Param_ThisEventDisposeEvent)

        ' EndEvent is returned on every call, with no Doing phase, so the command completes within
        ' a single call.
        Return IStageEvent.RunInfo.EndEvent
    End Function

    ''' <summary>
    ''' コマンドの表示名を取得します
    ''' </summary>
    ''' <param name="setParam">コマンドパラメータオブジェクト</param>
    ''' <value></value>
    ''' <returns>コマンドの表示名</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As RunEng.EventParameter) As String Implements RunEng.IStageEvent.ShowListString
        Get
            ' The list label is the fixed event name, because there are no parameters to show.
            Return Event_Name
        End Get
    End Property

    '======================================================================
    ' 必須情報
    '======================================================================
    ''' <summary>
    '''  イベントIDを取得する関数
    ''' </summary>
    ''' <value></value>
    ''' <returns>イベントID</returns>
    ''' <remarks>他のイベントと重複しない数値を返す関数です</remarks>
    Public ReadOnly Property EventID() As Integer Implements RunEng.IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ''' <summary>
    ''' イベント名を取得する関数
    ''' </summary>
    ''' <value></value>
    ''' <returns>イベント名</returns>
    ''' <remarks>リストに表示されるイベント名を返します</remarks>
    Public ReadOnly Property Name() As String Implements RunEng.IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ''' <summary>
    '''  パラメータオブジェクトを作成する関数
    ''' </summary>
    ''' <param name="setEditMode">編集モードとして作成する場合はTrue</param>
    ''' <returns>パラメータ情報を格納するためのオブジェクト</returns>
    ''' <remarks></remarks>
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements RunEng.IStageEvent.CreateParamObject
        Dim newObj As New Param_ThisEventDisposeEvent
        Return newObj
    End Function

    ''' <summary>
    ''' イベント情報の複製を作る関数
    ''' </summary>
    ''' <returns>複製したイベントオブジェクト</returns>
    ''' <remarks></remarks>
    Public Function DeepClone() As IStageEvent Implements RunEng.IStageEvent.DeepClone
        ' MemberwiseClone gives a shallow copy; the class has no instance fields, so the copy
        ' behaves like the original.
        Return CType(Me.MemberwiseClone, IStageEvent)
    End Function

    ''' <summary>
    ''' イベントのシステムタイプを渡す関数
    ''' </summary>
    ''' <value></value>
    ''' <returns>イベントシステムの種別（流れ制御、演算コマンド、条件判定などの種別が渡される）</returns>
    ''' <remarks>変数の設定や読み取り、画像の開放などの処理を行うイベントは「演算コマンド＝ICommand」で、制御や条件の判定を行うコマンドは「流れ制御＝ControlCommand」で作成します</remarks>
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements RunEng.IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' イベントの属するカテゴリを配列で取得する関数
    ''' </summary>
    ''' <param name="index">カテゴリを取得する位置</param>
    ''' <value></value>
    ''' <returns>カテゴリID</returns>
    ''' <remarks>インデックス enCategoryType で取得します</remarks>
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Only index 0 has a category; any other index returns -1, consistent with
            ' CategoryLength of 1.
            Select Case index
                Case 0
                    Return EventEngine.CAT_FLOW
            End Select
            Return -1
        End Get
    End Property
    ''' <summary>
    '''  カテゴリの格納されている数を取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CategoryLength() As Integer Implements RunEng.IStageEvent.CategoryLength
        Get
            Return 1 'カテゴリはこのイベントでは一つです
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements RunEng.IStageEvent.ListColor
        Get
            Return Color.Red
        End Get
    End Property

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    <Serializable()> _
    Public Class Param_ThisEventDisposeEvent
        Inherits EventParameter
        ''' <summary>
        ''' オブジェクトを複製します
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function DeepClone() As RunEng.EventParameter
            ' A shallow copy is enough because the parameter has no fields of its own.
            Return CType(Me.MemberwiseClone, EventParameter)
        End Function

        Public Sub New()
            ' lCloneNecessary is set False here, whereas Param_WaitEvent sets it True.
            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' Saves as an empty string; InputLoadStr correspondingly reads nothing, so a saved and
        ''' reloaded command is identical.
        ''' </summary>
        Public Overrides Function OutputSaveStr() As String
            Dim rtn As String = ""

            Return rtn
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)

        End Sub

        ''' <summary>
        ''' The base handler still runs, and every index is accepted with OK because there are no
        ''' rows to validate.
        ''' </summary>
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim rtn As AcceptInfo = EventParameter.AcceptInfo.OK
            Return rtn
        End Function
    End Class
End Class
