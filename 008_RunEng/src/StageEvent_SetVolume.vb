' Sets the volume of a sound in the project's sound list as a stage event command. Invoke casts to
' the nested Param_PlaySoundEvent and resets its two data-item references. It then assigns the
' resolved Volume to the sound found by the resolved SoundID, or returns LoadOtherItemError when
' no sound is found. The sound number and the volume may each come from a fixed value or from a
' data item, and each reference takes over whenever it has a selection. The parameter saves four
' parts as newline-joined text and, in edit mode, mirrors them into four rows whose indexes the
' load and edit methods depend on.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
''' <summary>
''' サウンドの音量を調整するステージイベント
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class StageEvent_SetVolume
    Implements RunEng.IStageEvent

    'イベントID
    Public Const Event_ID As Integer = 41
    'イベント名称
    Public Const Event_Name As String = "サウンドの音量を調整する"

    ''' <summary>
    ''' イベントを実行します
    ''' </summary>
    ''' <param name="Param">イベントパラメータ</param>
    ''' <returns>イベントの実行結果</returns>
    ''' <remarks></remarks>
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' This Param_PlaySoundEvent is the type nested in this class. It is separate from the
        ' same-named one in the play event and adds a volume setting.
        Dim q As Param_PlaySoundEvent = DirectCast(Param, Param_PlaySoundEvent)
        ' Both references are cleared and re-parented before SoundID and Volume read them.
        q.Reset()

        If Projects.SoundDatas(q.SoundID) Is Nothing Then
            ' A missing sound is reported through the return value rather than a debug message,
            ' and no volume is changed.
            Return RunEng.IStageEvent.RunInfo.LoadOtherItemError
        Else
            ' CInt narrows the Double returned by Volume to an Integer before the assignment.
            Projects.SoundDatas(q.SoundID).Volume = CInt(q.Volume)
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
            ' The label is fixed. Neither the chosen sound nor the volume appears in the list.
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
    ''' サウンドに設定する音量を調整するステージイベント用パラメータ
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> Public Class Param_PlaySoundEvent
        Inherits EventParameter

        Protected lSoundID As Integer
        ''' <summary>
        ''' The fixed volume. It is 100 until edited or loaded and is used only when
        ''' lRefDataBaseVolume has no selection.
        ''' </summary>
        Protected lVolume As Integer = 100
        ''' <summary>
        ''' The sound-number reference, created with this instance as parent.
        ''' </summary>
        Friend lRefDataBase As New StageEventParam_DataBase(Me)
        ''' <summary>
        ''' The volume reference, also created with this instance as parent. DeepClone and Reset
        ''' keep both links on the owning object.
        ''' </summary>
        Friend lRefDataBaseVolume As New StageEventParam_DataBase(Me)

        '編集モードであるかを保持する
        Private flgEditMode As Boolean

        ''' <summary>
        ''' このオブジェクトのコンストラクタ
        ''' </summary>
        ''' <param name="setEditMode">編集用に設定する場合はTrue、そうでない場合はFalse</param>
        ''' <remarks></remarks>
        Public Sub New(setEditMode As Boolean)
            '編集モードであるかを記録しておく
            flgEditMode = setEditMode
            ' Only editor instances build rows. Runtime instances skip MakeEditListItem entirely.
            If flgEditMode = True Then
                '編集用リストを作成
                MakeEditListItem()

                lEditListItem.Add(New EditEventItem("設定するサウンド", lSoundID, EditEventItem.ParamEditMode.SoundSelect, -1))

                lEditListItem.Add(New EditEventItem("    （データアイテムから選択）", lRefDataBase, EditEventItem.ParamEditMode.DataBase, -1))

                ' Row 2 is free text. ChangeEditValue converts it with CInt, so non-numeric text
                ' is rejected with Err.
                lEditListItem.Add(New EditEventItem("音量(0～100の間で)", lVolume, EditEventItem.ParamEditMode.Text, -1))

                lEditListItem.Add(New EditEventItem("    （データアイテムを参照）", lRefDataBaseVolume, EditEventItem.ParamEditMode.DataBase, -1))

                ' Row 1 offers only StageData_SoundID items, while row 3 uses the value filter.
                lEditListItem(1).DataSelectFilter = GetType(StageData_SoundID).FullName
                lEditListItem(3).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
        End Sub
        ''' <summary>
        ''' イベント実行時に一度だけ呼ばれる処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub OnIntoEvent()
            ' Clears both references once as the event starts, without re-parenting them.
            lRefDataBase.Reset()
            lRefDataBaseVolume.Reset()
        End Sub
        ''' <summary>
        ''' デェープコピーを実行します
        ''' </summary>
        ''' <returns>複製されたイベントパラメータ</returns>
        ''' <remarks></remarks>
        Public Overrides Function DeepClone() As EventParameter
            ' The member-wise copy would share both references. Each one is replaced by its own
            ' copy, parented to the new object.
            Dim q As Param_PlaySoundEvent = DirectCast(Me.MemberwiseClone, Param_PlaySoundEvent)
            q.lRefDataBase = Me.lRefDataBase.DeepClone
            q.lRefDataBase.ParentEventParameter = q
            q.lRefDataBaseVolume = Me.lRefDataBaseVolume.DeepClone
            q.lRefDataBaseVolume.ParentEventParameter = q

            Return q
        End Function

        ''' <summary>
        ''' 処理リセット時に呼ばれるメソッド
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Reset()
            ' Each reference is cleared first and then given this instance as parent, in the same
            ' order for both.
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me
            lRefDataBaseVolume.Reset()
            lRefDataBaseVolume.ParentEventParameter = Me
        End Sub

        ''' <summary>
        ''' イベントの固有情報をシリアライズします
        ''' </summary>
        ''' <returns>シリアライズされた値</returns>
        ''' <remarks></remarks>
        Public Overrides Function OutputSaveStr() As String
            Dim Str As String
            Str = ""

            Str = Str & lSoundID & vbNewLine & lVolume & vbNewLine & lRefDataBase.OutputSaveStr & vbNewLine & lRefDataBaseVolume.OutputSaveStr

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
                ' A conversion failure on either of the first two lines jumps to the empty catch.
                ' The fields after it and the edit rows are left unchanged.
                lSoundID = Parse.ReadLine
                lVolume = Parse.ReadLine
                ' The rest of the text holds both data-item parts. The same string goes to each
                ' reference, with 0 or 1 passed to tell them apart.
                Dim read_str As String = Parse.ReadToEnd
                ' When nothing remains, both references keep their existing state.
                If read_str <> Nothing Then
                    lRefDataBase.InputLoadStr(read_str, 0)
                    lRefDataBaseVolume.InputLoadStr(read_str, 1)
                End If

                ' Edit row indexes 0 to 3 match the order in which the constructor added the rows.
                If flgEditMode = True Then
                    lEditListItem(0).setValue = (lSoundID)
                    lEditListItem(1).setValue = lRefDataBase
                    lEditListItem(2).setValue = lVolume
                    lEditListItem(3).setValue = lRefDataBaseVolume
                End If
            Catch ex As Exception
            End Try
        End Sub

        '編集モード時に編集項目を変更すると呼ばれる（編集モード時のみ使用）
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            ' The base handling runs before the edit-mode check, and runtime instances then get
            ' Err.
            MyBase.ChangeEditValue(Index)
            Dim flg_OK As AcceptInfo = AcceptInfo.Err
            If flgEditMode = False Then Return flg_OK
            Try
                Select Case Index
                    Case 0
                        ' Each case converts the row's value. A failed CInt or DirectCast returns
                        ' Err and leaves that field as it was.
                        lSoundID = CInt(Me(Index).setValue)
                    Case 1
                        lRefDataBase = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                    Case 2
                        lVolume = CInt(Me(Index).setValue)
                    Case 3
                        lRefDataBaseVolume = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                End Select
                ' Indexes beyond 3 change nothing yet still report OK.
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
                ' Any data-item selection wins over lSoundID.
                If lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lSoundID
                Else
                    Return lRefDataBase.ToInteger
                End If
            End Get
        End Property

        ''' <summary>
        ''' 設定する音量を取得します
        ''' </summary>
        ''' <value></value>
        ''' <returns>音量</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Volume As Double
            Get
                ' The same rule applies to volume. With no selection and nothing loaded or edited,
                ' this returns 100 from the field's initial value.
                If lRefDataBaseVolume.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lVolume
                Else
                    Return lRefDataBaseVolume.ToInteger
                End If
            End Get
        End Property
    End Class
End Class
