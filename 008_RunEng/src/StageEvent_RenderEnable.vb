' Turns screen rendering on or off for the running project as a stage event command. Invoke casts
' the parameter to the nested Param_RenderEnableEvent and maps its Yes/No setting onto
' RunProject.RenderEnable. ShowListString builds its label from the same setting. The parameter
' stores a single Yes/No value, saved as one line of text and mirrored into one edit row in edit
' mode. It falls back to Yes when the saved line cannot be read.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
''' <summary>
''' 描画の有効・無効を設定するステージイベント
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class StageEvent_RenderEnable
    Implements RunEng.IStageEvent

    'イベントID
    Public Const Event_ID As Integer = 73
    'イベント名称
    Public Const Event_Name As String = "画面描画の有効/無効を設定する"

    ''' <summary>
    ''' イベントを実行します
    ''' </summary>
    ''' <param name="Param">イベントパラメータ</param>
    ''' <returns>イベントの実行結果</returns>
    ''' <remarks></remarks>
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' The cast requires the parameter object produced by CreateParamObject of this class.
        Dim q As Param_RenderEnableEvent = DirectCast(Param, Param_RenderEnableEvent)
        ' Only Yes enables rendering. Any other value, including No, disables it.
        If q.RenderEnable = EventParameter.EditEventItem.ParamYesNo.Yes Then
            q.RunProject.RenderEnable = True
        Else
            q.RunProject.RenderEnable = False
        End If
        ' The event completes in one call regardless of the setting.
        Return IStageEvent.RunInfo.Done
    End Function

    ''' <summary>
    ''' イベントの表示名を取得します
    ''' </summary>
    ''' <param name="setParam">イベントパラメータ</param>
    ''' <value></value>
    ''' <returns>イベントの表示名</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim q As Param_RenderEnableEvent = DirectCast(setParam, Param_RenderEnableEvent)
            Dim Str As String
            ' This uses the same Yes test as Invoke, so the list label agrees with what the event
            ' does when run.
            If q.RenderEnable = EventParameter.EditEventItem.ParamYesNo.Yes Then
                Str = "有効にする"
            Else
                Str = "無効にする"
            End If
            Return "画面描画を" & Str
        End Get
    End Property

    ''' <summary>
    ''' イベント固有値を取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns>イベント固有値</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    ''' <summary>
    ''' イベント名を取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    ''' <summary>
    ''' イベントのパラメータオブジェクトを作成します
    ''' </summary>
    ''' <param name="setEditMode">編集用に設定する場合はTrue、ゲーム実行用の場合はFalse</param>
    ''' <returns>作成されたパラメータオブジェクト</returns>
    ''' <remarks></remarks>
    Public Function CreateParamObject(setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim q As New Param_RenderEnableEvent(setEditMode)
        Return q
    End Function

    ''' <summary>
    ''' イベントを別のオブジェクト内にディープコピーします
    ''' </summary>
    ''' <returns>クローンされたオブジェクト</returns>
    ''' <remarks></remarks>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' This class declares no instance fields, so a member-wise copy is complete.
        Return DirectCast(Me.MemberwiseClone(), IStageEvent)
    End Function

    ''' <summary>
    ''' イベントの種別を取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns>イベント種別</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    ''' <summary>
    ''' イベントのカテゴリを取得します
    ''' </summary>
    ''' <param name="index">カテゴリID</param>
    ''' <value></value>
    ''' <returns>カテゴリ</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Category(index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Only index 0 is mapped to a category. CategoryLength reports 1, so callers are
            ' expected to ask for that index alone.
            Select Case index
                Case 0
                    Return EventEngine.CAT_GAMERUN
            End Select
        End Get
    End Property

    ''' <summary>
    ''' 実装されているカテゴリの数を指定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CategoryLength As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' このイベントの項目を表示するカラーを取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns>表示カラー</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property

    ''' <summary>
    ''' ステージイベントの実行画面を取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns>実行可能画面</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RunEnMode As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    ''' <summary>
    ''' 描画の有効・無効を設定するステージイベント用パラメータ
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> Public Class Param_RenderEnableEvent
        Inherits EventParameter

        ''' <summary>
        ''' The stored Yes/No setting. It is changed only by the editor row, the RenderEnable setter
        ''' or InputLoadStr.
        ''' </summary>
        Protected lRenderEn As EditEventItem.ParamYesNo

        Protected Friend lBufferTime As Integer = 0

        '編集モードであるかを保持する
        Private flgEditMode As Boolean

        ''' <summary>
        ''' デェープコピーを実行します
        ''' </summary>
        ''' <returns>複製されたイベントパラメータ</returns>
        ''' <remarks></remarks>
        Public Overrides Function DeepClone() As EventParameter
            ' Every field declared in this class is a value type, so the member-wise copy
            ' duplicates them all. Any references inherited from EventParameter are shared with
            ' the original.
            Return DirectCast(MemberwiseClone, EventParameter)
        End Function

        ''' <summary>
        ''' このオブジェクトのコンストラクタ
        ''' </summary>
        ''' <param name="setEditMode">編集用に設定する場合はTrue、そうでない場合はFalse</param>
        ''' <remarks></remarks>
        Public Sub New(setEditMode As Boolean)
            '編集モードであるかを記録しておく
            flgEditMode = setEditMode
            ' Editor instances get a single Yes/No row at index 0, which InputLoadStr and
            ' ChangeEditValue address by that index.
            If flgEditMode = True Then
                '編集用リストを作成
                MakeEditListItem()

                ' The row is seeded with lRenderEn's value at construction, before any load.
                lEditListItem.Add(New EditEventItem("描画を有効にする", lRenderEn, EditEventItem.ParamEditMode.YesNo, -1))
            End If

            '複製は不要
            lCloneNecessary = False
        End Sub

        ''' <summary>
        ''' イベントの固有情報をシリアライズします
        ''' </summary>
        ''' <returns>シリアライズされた値</returns>
        ''' <remarks></remarks>
        Public Overrides Function OutputSaveStr() As String
            Dim Str As String
            Str = ""
            ' The whole saved text is the enum value alone, with no trailing newline, so
            ' InputLoadStr reads it back with one ReadLine.
            Str = Str & lRenderEn

            Return Str
        End Function

        ''' <summary>
        ''' イベントの固有情報をデシリアライズし設定します
        ''' </summary>
        ''' <param name="Str">デシリアライズする文字列</param>
        ''' <remarks></remarks>
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim Parse As New StringReader(Str)
            Try
                ' This implicitly converts the line to the enum. A missing or non-numeric line
                ' throws, and the catch then sets Yes, so an unreadable save enables rendering.
                lRenderEn = Parse.ReadLine

                ' Only editor instances have a row to refresh. In the failure path above, the row
                ' is not updated.
                If flgEditMode = True Then lEditListItem(0).setValue = lRenderEn
            Catch ex As Exception
                lRenderEn = EditEventItem.ParamYesNo.Yes
            End Try
        End Sub

        '編集モード時に編集項目を変更すると呼ばれる（編集モード時のみ使用）
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            ' The base handling runs before the edit-mode check.
            MyBase.ChangeEditValue(Index)
            Dim flg_OK As AcceptInfo = AcceptInfo.Err
            ' Runtime instances reject every edit with Err.
            If flgEditMode = False Then Return flg_OK
            Try
                Select Case Index
                    Case 0
                        ' DirectCast needs the row value boxed as exactly ParamYesNo. Any other
                        ' boxed type throws, and the method returns Err.
                        lRenderEn = DirectCast(Me(Index).setValue, EditEventItem.ParamYesNo)
                End Select
                ' Indexes other than 0 leave the setting alone but still report OK.
                flg_OK = AcceptInfo.OK
            Catch ex As Exception
                flg_OK = AcceptInfo.Err
            End Try
            Return flg_OK
        End Function

        ''' <summary>
        ''' 描画を有効にするかを指定します
        ''' </summary>
        ''' <value>YesならTrue。NoならFalse</value>
        ''' <returns>有効にするならTrue、無効にするならFalse</returns>
        ''' <remarks></remarks>
        Public Property RenderEnable As EditEventItem.ParamYesNo
            Get
                Return lRenderEn
            End Get

            Set(value As EditEventItem.ParamYesNo)
                ' Unlike the editor path, the setter writes lRenderEn without updating any edit
                ' row.
                lRenderEn = value
            End Set
        End Property
    End Class
End Class
