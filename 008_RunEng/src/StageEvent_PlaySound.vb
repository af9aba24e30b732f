' Plays a sound from the project's sound list as a stage event command. The outer class supplies
' the fixed ID, name, category and list text. When invoked, it casts the parameter to the nested
' Param_PlaySoundEvent, resets that parameter's data-item reference, and looks the sound up in
' Projects.SoundDatas by the resolved SoundID. The nested parameter holds either a fixed sound
' number or a data-item reference, and SoundID prefers the reference whenever one is selected.
' Parameters are saved and loaded as newline-separated text, and in edit mode their values are
' mirrored into two edit rows whose order the load and edit methods rely on.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
''' <summary>
''' サウンドを再生するステージイベント
''' </summary>
''' <remarks></remarks>
<Serializable()> Public Class StageEvent_PlaySound
    Implements RunEng.IStageEvent

    'イベントID
    Public Const Event_ID As Integer = 15
    'イベント名称
    Public Const Event_Name As String = "サウンドを再生する"

    ''' <summary>
    ''' イベントを実行します
    ''' </summary>
    ''' <param name="Param">イベントパラメータ</param>
    ''' <returns>イベントの実行結果</returns>
    ''' <remarks></remarks>
    Public Function Invoke(Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' The cast throws InvalidCastException if the engine passes a parameter built by another
        ' event type. CreateParamObject below is what makes the parameter type match this event.
        Dim q As Param_PlaySoundEvent = DirectCast(Param, Param_PlaySoundEvent)
        ' Reset runs before SoundID is read, so the data-item reference is cleared and its parent
        ' is this parameter before it is resolved.
        q.Reset()
        ' A missing sound is not treated as an error here. It only writes a debug message tied to
        ' the running event list, and the event still finishes with Done.
        If Projects.SoundDatas(q.SoundID) Is Nothing Then
            q.RunProject.SetDebugMsg("サウンドが存在しなかったため、再生に失敗しました", q.RunEventList)
        Else
            ' SoundID is evaluated a second time for the actual call, so it must resolve to the
            ' same sound as in the check above.
            Projects.SoundDatas(q.SoundID).Play()
        End If
        ' Done is returned on both branches, so this event always completes in a single call.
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
        ' A member-wise copy is complete because this class declares no instance fields. Only the
        ' nested parameter needs a deeper copy.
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
            ' The index argument is ignored. With CategoryLength at 1, only index 0 is expected to
            ' be asked for.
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
            ' The list text is the fixed event name and does not show which sound is chosen.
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
    ''' サウンドを再生するステージイベント用パラメータ
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> Public Class Param_PlaySoundEvent
        Inherits EventParameter

        ''' <summary>
        ''' Fixed sound number chosen in the editor. It is used only when lRefDataBase has no
        ''' data-item selection.
        ''' </summary>
        Protected lSoundID As Integer
        ''' <summary>
        ''' Loop setting written as the second saved line and exposed through LoopMode. InputLoadStr
        ''' reads past that line without storing it.
        ''' </summary>
        Protected flgLoop As EditEventItem.ParamYesNo = EditEventItem.ParamYesNo.No
        ''' <summary>
        ''' Data-item reference created with this instance as its parent. DeepClone and Reset
        ''' re-point the parent, so a copy resolves through itself rather than through the original.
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
            ' MemberwiseClone copies lSoundID, flgLoop and flgEditMode by value but would share
            ' lRefDataBase. The next two lines replace it with an independent copy whose parent is
            ' the new object.
            Dim q As Param_PlaySoundEvent = DirectCast(Me.MemberwiseClone, Param_PlaySoundEvent)
            q.lRefDataBase = Me.lRefDataBase.DeepClone
            q.lRefDataBase.ParentEventParameter = q

            Return q
        End Function
        ''' <summary>
        ''' イベント実行時に一度だけ呼ばれる処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub OnIntoEvent()
            ' Called once as the event starts. Unlike Reset, it clears the reference but leaves
            ' its parent link untouched.
            lRefDataBase.Reset()
        End Sub

        ''' <summary>
        ''' 処理リセット時に呼ばれるメソッド
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Reset()
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me
        End Sub

        ''' <summary>
        ''' このオブジェクトのコンストラクタ
        ''' </summary>
        ''' <param name="setEditMode">編集用に設定する場合はTrue、そうでない場合はFalse</param>
        ''' <remarks></remarks>
        Public Sub New(setEditMode As Boolean)
            '編集モードであるかを記録しておく
            flgEditMode = setEditMode
            ' Only editor instances call MakeEditListItem and build rows. This is why the load and
            ' edit methods check flgEditMode before indexing rows.
            If setEditMode = True Then
                '編集用リストを作成
                MakeEditListItem()

                ' Row 0 is the sound picker, seeded with lSoundID's current value. InputLoadStr
                ' and ChangeEditValue rely on index 0 meaning this row.
                lEditListItem.Add(New EditEventItem("再生するサウンド", lSoundID, EditEventItem.ParamEditMode.SoundSelect, -1))

                ' Row 1 edits lRefDataBase itself, and the filter set just below limits its
                ' choices to StageData_SoundID items.
                lEditListItem.Add(New EditEventItem("    (データアイテムから選択)", lRefDataBase, EditEventItem.ParamEditMode.DataBase, -1))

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

            ' The saved text has three newline-joined parts: the sound number, the loop flag, then
            ' the data-item text. For lSoundID 3, the text begins with a line holding 3.
            Str = Str & lSoundID & vbNewLine & flgLoop & vbNewLine & lRefDataBase.OutputSaveStr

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
                ' This is an implicit string-to-Integer conversion. A missing or non-numeric first
                ' line throws, and the empty catch below leaves the remaining fields and edit rows
                ' as they were.
                lSoundID = Parse.ReadLine
                ' Skips the loop flag line written by OutputSaveStr.
                Parse.ReadLine()
                Dim read_str As String = Parse.ReadToEnd
                ' Everything after the second line belongs to the data-item reference. When
                ' nothing or an empty string remains, the reference keeps its existing state.
                If read_str <> Nothing Then
                    lRefDataBase.InputLoadStr(read_str, 0)
                End If

                ' Pushes the loaded values back into rows 0 and 1 so the editor shows them.
                If flgEditMode = True Then
                    lEditListItem(0).setValue = (lSoundID)
                    lEditListItem(1).setValue = lRefDataBase
                End If
            Catch ex As Exception
            End Try
        End Sub

        '編集モード時に編集項目を変更すると呼ばれる（編集モード時のみ使用）
        Public Overrides Function ChangeEditValue(Index As Integer) As AcceptInfo
            ' The base handling runs first, even when this method then returns Err.
            MyBase.ChangeEditValue(Index)
            Dim flg_OK As AcceptInfo = AcceptInfo.Err
            ' Runtime instances reject every edit.
            If flgEditMode = False Then Return flg_OK
            Try
                Select Case Index
                    Case 0
                        ' If CInt cannot convert the row value, control lands in the catch, Err is
                        ' returned, and lSoundID stays unchanged.
                        lSoundID = CInt(Me(Index).setValue)
                    Case 1
                        lRefDataBase = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                End Select
                ' Indexes other than 0 and 1 change nothing yet still return OK.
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
                ' Any data-item selection overrides the fixed number. For example, with lSoundID 2
                ' and a selected item whose ToInteger gives 5, SoundID returns 5.
                If lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None Then
                    Return lSoundID
                Else
                    Return lRefDataBase.ToInteger
                End If
            End Get
        End Property

        ''' <summary>
        ''' ループさせる設定を取得します
        ''' </summary>
        ''' <value></value>
        ''' <returns>ループ設定</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property LoopMode As EditEventItem.ParamYesNo
            Get
                ' Returned as stored. Invoke does not read it.
                Return flgLoop
            End Get
        End Property
    End Class
End Class
