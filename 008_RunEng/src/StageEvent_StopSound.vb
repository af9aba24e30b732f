' Stops a sound in the project's sound list as a stage event command. Invoke casts to the nested
' Param_PlaySoundEvent and resets it. It then calls StopSound on the sound found by the resolved
' SoundID, returning LoadOtherItemError when none is found. The nested parameter holds a fixed
' sound number and a data-item reference, and the reference takes over whenever it has a
' selection. It saves the two as newline-joined text and, in edit mode, mirrors them into two rows
' at fixed indexes.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
''' <summary>
''' サウンドを停止するステージイベント
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class StageEvent_StopSound
    Implements RunEng.IStageEvent

    'イベントID
    Public Const Event_ID As Integer = 42
    'イベント名称
    Public Const Event_Name As String = "サウンドを停止する"

    ''' <summary>
    ''' イベントを実行します
    ''' </summary>
    ''' <param name="Param">イベントパラメータ</param>
    ''' <returns>イベントの実行結果</returns>
    ''' <remarks></remarks>
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' The cast targets the type nested in this class, which is separate from the same-named
        ' types in the play and volume events.
        Dim q As Param_PlaySoundEvent = DirectCast(Param, Param_PlaySoundEvent)
        ' Re-points the data-item reference at this parameter before SoundID is read.
        q.Reset()
        ' A missing sound returns LoadOtherItemError, and nothing is stopped.
        If Projects.SoundDatas(q.SoundID) Is Nothing Then
            Return RunEng.IStageEvent.RunInfo.LoadOtherItemError
        Else
            ' SoundID is resolved a second time for the call itself.
            Projects.SoundDatas(q.SoundID).StopSound()
        End If

        ' Done is reached only when the sound was found.
        Return IStageEvent.RunInfo.Done
    End Function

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
        Dim q As New Param_PlaySoundEvent(setEditMode)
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
            Return EventEngine.CAT_SOUND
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
    ''' このイベント情報をリストに表示させる表記を取得します
    ''' </summary>
    ''' <param name="setParam">このイベントコマンドのパラメータ</param>
    ''' <value></value>
    ''' <returns>リスト表記</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            ' The label is fixed and does not show which sound is stopped.
            Return Event_Name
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
    ''' サウンドを停止するステージイベント用パラメータ
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> Public Class Param_PlaySoundEvent
        Inherits EventParameter

        ''' <summary>
        ''' The fixed sound number, used only when lRefDataBase has no selection.
        ''' </summary>
        Protected lSoundID As Integer
        Protected flgLoop As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.No
        ''' <summary>
        ''' The data-item reference, created with this instance as parent. DeepClone and Reset keep
        ''' that link on the owning object.
        ''' </summary>
        Friend lRefDataBase As New StageEventParam_DataBase(Me)

        '編集モードであるかを保持する
        Private flgEditMode As Boolean

        ''' <summary>
        ''' デェープコピーを実行します
        ''' </summary>
        ''' <returns>複製されたイベントパラメータ</returns>
        ''' <remarks></remarks>
        Public Overrides Function DeepClone() As EventParameter
            ' A shallow copy that is given its own lRefDataBase, pointed at the copy.
            Dim rtn As Param_PlaySoundEvent = DirectCast(MemberwiseClone, Param_PlaySoundEvent)
            rtn.lRefDataBase = lRefDataBase.DeepClone
            rtn.lRefDataBase.ParentEventParameter = rtn
            Return rtn
        End Function

        ''' <summary>
        ''' 処理リセット時に呼ばれるメソッド
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Reset()
            ' The reference is cleared before its parent is set, in the same order the other sound
            ' events use.
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me
        End Sub

        ''' <summary>
        ''' イベント実行時に一度だけ呼ばれる処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub OnIntoEvent()
            ' Clears the reference once as the event starts, without re-parenting it.
            lRefDataBase.Reset()
        End Sub

        ''' <summary>
        ''' このオブジェクトのコンストラクタ
        ''' </summary>
        ''' <param name="setEditMode">編集用に設定する場合はTrue、そうでない場合はFalse</param>
        ''' <remarks></remarks>
        Public Sub New(setEditMode As Boolean)
            '編集モードであるかを記録しておく
            flgEditMode = setEditMode
            ' Only editor instances get rows. Row 0 picks a sound and row 1 a data item, and
            ' InputLoadStr and ChangeEditValue use those indexes.
            If setEditMode = True Then
                '編集用リストを作成
                MakeEditListItem()
                lEditListItem.Add(New EditEventItem("停止するサウンド", lSoundID, EditEventItem.ParamEditMode.SoundSelect, -1))

                lEditListItem.Add(New EditEventItem("    (データアイテムから選択)", lRefDataBase, EditEventItem.ParamEditMode.DataBase, -1))

                ' Restricts row 1 to StageData_SoundID items.
                lEditListItem(1).DataSelectFilter = GetType(StageData_SoundID).FullName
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

            ' The saved text has two parts: the sound number line, then the data-item text. Unlike
            ' the play event, there is no loop line, so the two formats differ in line count. For
            ' sound 3, the text begins with a line holding 3.
            Str = Str & lSoundID & vbNewLine & lRefDataBase.OutputSaveStr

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
                ' Reads only the first line. A non-numeric line throws, and the empty catch leaves
                ' the reference and the edit rows unchanged.
                lSoundID = Parse.ReadLine
                Dim read_str As String = Parse.ReadToEnd
                ' An empty or missing remainder leaves the reference as it was.
                If read_str <> Nothing Then
                    lRefDataBase.InputLoadStr(read_str, 0)
                End If

                ' Refreshes rows 0 and 1 with the loaded values.
                If flgEditMode = True Then
                    lEditListItem(0).setValue = (lSoundID)
                    lEditListItem(1).setValue = lRefDataBase
                End If
            Catch ex As Exception
            End Try
        End Sub

        '編集モード時に編集項目を変更すると呼ばれる（編集モード時のみ使用）
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim flg_OK As AcceptInfo = AcceptInfo.Err
            ' Runtime instances reject every edit with Err, after the base call has already run.
            If flgEditMode = False Then Return flg_OK
            Try
                Select Case Index
                    Case 0
                        ' A value that CInt cannot convert sends control to the catch, and the
                        ' method returns Err.
                        lSoundID = CInt(Me(Index).setValue)
                    Case 1
                        lRefDataBase = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                End Select
                ' Any index other than 0 or 1 still reports OK without making a change.
                flg_OK = AcceptInfo.OK
            Catch ex As Exception
                flg_OK = AcceptInfo.Err
            End Try
            Return flg_OK
        End Function

        ''' <summary>
        ''' 設定するサウンドのサウンドIDを取得します
        ''' </summary>
        ''' <value></value>
        ''' <returns>サウンドリストID</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property SoundID As Double
            Get
                ' With a data item selected, the number comes from its ToInteger. For example, an
                ' item giving 7 stops sound 7 whatever lSoundID holds.
                If lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lSoundID
                Else
                    Return lRefDataBase.ToInteger
                End If
            End Get
        End Property

    End Class
End Class
