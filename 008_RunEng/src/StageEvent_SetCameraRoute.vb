' Hands a camera route to a running map's camera as a stage event command. Invoke casts to the
' nested Param_CameraWorkEvent and works through a chain of checks. The target map must resolve,
' must currently be running, must have no camera focus object, and must accept the route ID. Each
' failed check reports a message and ends the event. The parameter pairs a Param_MapInfo, resolved
' through ControlMapId, with a route number and saves them as two lines of text. In edit mode it
' keeps the route row tied to the chosen map through RefMapId.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
''' <summary>
''' カメラワークを読込、再生・停止するステージイベント
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class StageEvent_SetCameraRoute
    Implements RunEng.IStageEvent

    'イベントID
    Public Const Event_ID As Integer = 30
    'イベント名称
    Public Const Event_Name As String = "カメラワークを設定する"

    ''' <summary>
    ''' イベントを実行します
    ''' </summary>
    ''' <param name="Param">イベントパラメータ</param>
    ''' <returns>イベントの実行結果</returns>
    ''' <remarks></remarks>
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        Dim q As Param_CameraWorkEvent = DirectCast(Param, Param_CameraWorkEvent)
        ' ControlMapId returns -1 when the map setting does not resolve to a listed map. This case
        ' goes through SetError, while the later failures only write debug messages.
        If q.ControlMapId = -1 Then
            q.RunProject.SetError(New ErrBaseItem("指定されたマップが見つかりません。", "指定されたマップが見つからない、" & vbCrLf _
                                                  & "またはマップが登録されていません。", -1, ""))
            Return IStageEvent.RunInfo.Done
        End If

        ' A map that resolves but is not currently running yields Nothing here.
        Dim MapInfo As Maps = q.RunProject.SearchRunningMapFromID(q.ControlMapId)

        If MapInfo Is Nothing Then
            q.RunProject.SetDebugMsg("マップが実行されていないので、カメラワークを設定することができませんでした。", _
                                     q.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        ' A set focus object blocks the route, so the focus must be cleared by another event
        ' command before this one can take effect.
        If MapInfo.Camera.FocusObject IsNot Nothing Then
            q.RunProject.SetDebugMsg("カメラフォーカス（オブジェクトを画面で追いかける機能）が作動中なので、操作を完了できませんでした。" & _
                                     "イベントコマンドでカメラフォーカスオブジェクトを解除してください。", q.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        ' The route ID is handed to the map's camera by SetReadyRouteForID. A False result is
        ' reported as a missing route.
        If MapInfo.Camera.SetReadyRouteForID(q.CameraWorkId) = False Then
            q.RunProject.SetDebugMsg("設定されているカメラワークが存在しないので、カメラワークを設定することができませんでした。", _
                                     q.RunEventList)
            Return IStageEvent.RunInfo.Done
        End If

        ' Every path in this method returns Done, so no failure keeps the event waiting.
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
            ' The map file name is added to the label only when the map resolves. With ID -1, the
            ' plain event name is shown.
            Dim p As Param_CameraWorkEvent = DirectCast(setParam, Param_CameraWorkEvent)
            Dim MapId As Integer = p.ControlMapId
            If MapId = -1 Then Return Event_Name
            ' MapFileList is indexed directly by the resolved map ID.
            Return "カメラワークを設定する（実行マップ：" & p.RunProject.MapFileList(MapId).FileName & "）"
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
        Dim q As New Param_CameraWorkEvent(setEditMode)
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
            ' The index is ignored, and CategoryLength reports 1.
            Return EventEngine.CAT_CAMERA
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
    ''' カメラワークを読込、再生・停止するステージイベント用パラメータ
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> Public Class Param_CameraWorkEvent
        Inherits EventParameter

        ''' <summary>
        ''' The target map setting. It is created in the constructor before edit row 0 is given this
        ''' object.
        ''' </summary>
        Private lMapInfo As Param_MapInfo
        ''' <summary>
        ''' The camera route number, read by Invoke through CameraWorkId.
        ''' </summary>
        Protected lCameraWorkID As Integer
        '編集モードであるかを保持する
        Private flgEditMode As Boolean

        ''' <summary>
        ''' デェープコピーを実行します
        ''' </summary>
        ''' <returns>複製されたイベントパラメータ</returns>
        ''' <remarks></remarks>
        Public Overrides Function DeepClone() As EventParameter
            ' Unlike the other parameters, this copy is built fresh as a runtime instance. It has
            ' no edit rows and flgEditMode is False, even when the source is an editor instance.
            Dim q As New Param_CameraWorkEvent(False)
            ' Clone gives the copy its own map setting rather than sharing the original's.
            q.lMapInfo = lMapInfo.Clone
            q.lCameraWorkID = lCameraWorkID

            Return q
        End Function

        ''' <summary>
        ''' オブジェクトのインスタンスを生成します
        ''' </summary>
        ''' <param name="setEditMode">編集用に設定する場合はTrue、ゲーム実行用の場合はFalse</param>
        ''' <remarks></remarks>
        Public Sub New(setEditMode As Boolean)
            ' This must run before row 0 is added, since that row is handed this object.
            lMapInfo = New Param_MapInfo
            '編集モードであるかを記録しておく
            flgEditMode = setEditMode
            If setEditMode = True Then
                '編集用リストを作成
                MakeEditListItem()

                ' Row 0 selects the map and row 1 the route. ChangeEditValue and InputLoadStr both
                ' depend on this order.
                lEditListItem.Add(New EditEventItem("実行対象マップ", lMapInfo, EditEventItem.ParamEditMode.Map, -1))

                lEditListItem.Add(New EditEventItem("設定するカメラワーク", lCameraWorkID, EditEventItem.ParamEditMode.CameraRoute, -1))
            End If
        End Sub

        ''' <summary>
        ''' イベントの固有情報をシリアライズします
        ''' </summary>
        ''' <returns>シリアライズされた値</returns>
        ''' <remarks></remarks>
        Public Overrides Function OutputSaveStr() As String
            Dim Str As String
            Str = ""

            ' The saved text is two lines: the map setting's text, then the route number.
            ' InputLoadStr reads the map part with a single ReadLine, so that part must fit on one
            ' line.
            Str = Str & lMapInfo.OutputSaveStr & vbNewLine & lCameraWorkID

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
                ' Reads only the first line as the map setting, matching OutputSaveStr.
                lMapInfo.InputLoadStr(Parse.ReadLine)
                ' This is an implicit conversion. A missing or non-numeric line throws, the empty
                ' catch swallows it, and the edit rows are not refreshed.
                lCameraWorkID = Parse.ReadLine

                If flgEditMode = True Then
                    lEditListItem(0).setValue = lMapInfo
                    lEditListItem(1).setValue = (lCameraWorkID)
                    ' Ties the route row to the loaded map's ID. This is the same link
                    ' ChangeEditValue keeps when row 0 changes.
                    Me(1).RefMapId = lMapInfo.MapID
                End If

            Catch ex As Exception
            End Try
        End Sub

        '編集モード時に編集項目を変更すると呼ばれる（編集モード時のみ使用）
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            ' The base handling runs before the edit-mode check.
            MyBase.ChangeEditValue(Index)
            Dim flg_OK As AcceptInfo = AcceptInfo.Err
            If flgEditMode = False Then Return flg_OK
            Try
                Select Case Index
                    Case 0
                        ' The editor's object replaces lMapInfo, and row 1's RefMapId follows it
                        ' at once, so the route row refers to the current map.
                        lMapInfo = DirectCast(Me(Index).setValue, Param_MapInfo)
                        Me(1).RefMapId = lMapInfo.MapID
                    Case 1
                        ' Changing the route does not touch the map link.
                        lCameraWorkID = CInt(Me(Index).setValue)
                End Select
                ' Indexes other than 0 and 1 change nothing but still report OK.
                flg_OK = AcceptInfo.OK
            Catch ex As Exception
                flg_OK = AcceptInfo.Err
            End Try
            Return flg_OK
        End Function

        ''' <summary>
        ''' このイベントが実行する対象マップのIDを取得します
        ''' </summary>
        ''' <value></value>
        ''' <returns>マップID</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ControlMapId As Integer
            Get
                ' GetMapInfo receives this parameter as context. When it finds no map, -1 is
                ' returned, which Invoke and ShowListString both treat as no map.
                Dim TMap As MapListItem = lMapInfo.GetMapInfo(Me)
                If TMap IsNot Nothing Then
                    Return lMapInfo.MapID
                Else
                    Return -1
                End If
            End Get
        End Property

        ''' <summary>
        ''' 設定するカメラワークのIDを取得します
        ''' </summary>
        ''' <value></value>
        ''' <returns>カメラワークID</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CameraWorkId As Integer
            Get
                ' Returned as stored, with no data-item alternative.
                Return lCameraWorkID
            End Get
        End Property

    End Class
End Class
