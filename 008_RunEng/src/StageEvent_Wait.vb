' Implements a command that holds its event list for a set number of milliseconds: it returns
' Doing on each call until enough time has passed, then Done. Invoke measures time with the
' Windows multimedia timer timeGetTime and stores the start tick in the parameter's lBufferTime,
' where 0 means no wait has started. Param_WaitEvent supplies the interval either as a literal
' value or from a referenced database entry, and Interval re-reads it on each call.
Option Strict On
Option Explicit On

<System.Serializable()> _
Public Class StageEvent_Wait
    Implements IStageEvent
    ''' <summary>
    '''  イベントIDの定数宣言
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Event_ID As Integer = 11

    ''' <summary>
    '''  イベント名の定数宣言
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Event_Name As String = "指定時間イベントを待機する"

    ''' <summary>
    ''' timeGetTime returns milliseconds since system start as a 32-bit value that wraps around,
    ''' which is why Invoke masks the difference.
    ''' </summary>
    Declare Function timeGetTime Lib "WINMM.dll" Alias "timeGetTime" () As Integer

    ''' <summary>
    '''  イベント処理を実行
    ''' </summary>
    ''' <param name="Param">パラメータを格納するオブジェクト</param>
    ''' <returns>実行状態（実行中、終了、エラー）</returns>
    ''' <remarks>イベントの実行時にはこのInvokeが呼び出されます</remarks>
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements RunEng.IStageEvent.Invoke
        Dim p As Param_WaitEvent = CType(Param, Param_WaitEvent)

        ' Reset clears the database reference and re-parents it to this parameter before Interval
        ' reads it, which also covers a reference replaced through ChangeEditValue.
        p.Reset()

        Dim nowTimer As Integer = timeGetTime

        ' The first call only records the start tick and returns Doing, so even an interval of 0
        ' takes at least two calls.
        If (p.lBufferTime = 0) Then
            p.lBufferTime = nowTimer
        Else
            ' The signed difference is masked to 32 bits to get the elapsed time across a
            ' wraparound. For example, with a start tick of 2147483600 and a current tick that has
            ' wrapped to -2147483596, the difference is -4294967196, and masking gives 100 ms.
            If (((CLng(nowTimer) - p.lBufferTime) And &HFFFFFFFFL) >= p.Interval) Then
                ' Clearing the start tick lets the same parameter start a fresh wait the next time
                ' this command runs.
                p.lBufferTime = 0
                Return IStageEvent.RunInfo.Done
            End If
        End If
        Return IStageEvent.RunInfo.Doing
    End Function

    ''' <summary>
    ''' コマンドの表示名を取得します
    ''' </summary>
    ''' <param name="setParam">コマンドパラメータオブジェクト</param>
    ''' <value></value>
    ''' <returns>コマンドの表示名</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim p As Param_WaitEvent = CType(setParam, Param_WaitEvent)
            ' The label reads Interval, so for a database-backed interval it shows the value
            ' resolved when the list is drawn.
            Return "指定時間イベント待機（時間：" & p.Interval & "[ミリ秒]）"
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
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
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
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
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
    Public Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        Dim newObj As New Param_WaitEvent(setEditMode)
        Return newObj
    End Function

    ''' <summary>
    ''' イベント情報の複製を作る関数
    ''' </summary>
    ''' <returns>複製したイベントオブジェクト</returns>
    ''' <remarks></remarks>
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        Return Me
    End Function

    ''' <summary>
    ''' イベントのシステムタイプを渡す関数
    ''' </summary>
    ''' <value></value>
    ''' <returns>イベントシステムの種別（流れ制御、演算コマンド、条件判定などの種別が渡される）</returns>
    ''' <remarks>変数の設定や読み取り、画像の開放などの処理を行うイベントは「演算コマンド＝ICommand」で、制御や条件の判定を行うコマンドは「流れ制御＝ControlCommand」で作成します</remarks>
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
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
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1 'カテゴリはこのイベントでは一つです
        End Get
    End Property

    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property

    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property

    <Serializable()> _
    Public Class Param_WaitEvent
        Inherits EventParameter

        ''' <summary>
        ''' Literal interval in milliseconds, used only when no database entry is selected.
        ''' </summary>
        Protected lInterval As Integer
        ''' <summary>
        ''' Start tick of the wait in progress, or 0 when no wait is running.
        ''' </summary>
        Protected Friend lBufferTime As Integer = 0
        ''' <summary>
        ''' Optional database entry that supplies the interval; its edit row is limited to values
        ''' through FILTER_VALUE.
        ''' </summary>
        Friend lRefDataBase As StageEventParam_DataBase

        ''' <summary>
        '''  オブジェクトを複製します
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function DeepClone() As EventParameter
            ' After the shallow copy, the database reference is deep-cloned and re-parented so the
            ' copy does not share it, while lBufferTime is copied as a plain value.
            Dim ret As Param_WaitEvent = CType(Me.MemberwiseClone(), Param_WaitEvent)
            ret.lRefDataBase = Me.lRefDataBase.DeepClone
            ret.lRefDataBase.ParentEventParameter = ret
            Return ret
        End Function

        ''' <summary>
        '''  当イベントに入った時に呼ばれます
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub OnIntoEvent()
            lRefDataBase.Reset()
        End Sub

        Private flgEditMode As Boolean

        Public Sub New(ByVal setEditMode As Boolean)
            lRefDataBase = New StageEventParam_DataBase(Me)
            flgEditMode = setEditMode
            If (flgEditMode = True) Then
                Me.MakeEditListItem()
                ' Row 0 is the literal interval and row 1 is the database reference, matching the
                ' indexes used by InputLoadStr and ChangeEditValue.
                lEditListItem.Add(New EditEventItem("待機時間(ミリ秒単位)", lInterval, EditEventItem.ParamEditMode.Text, -1))
                lEditListItem.Add(New EditEventItem("    （待機時間に使用する参照データベース）", lRefDataBase, EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_VALUE
            End If
            lCloneNecessary = True
        End Sub

        Public Sub Reset()
            lRefDataBase.Reset()
            lRefDataBase.ParentEventParameter = Me
        End Sub

        Public Overrides Function OutputSaveStr() As String
            Dim rtn As String = ""
            ' Save format: the interval on the first line, then the database reference text.
            rtn &= lInterval & vbCrLf & lRefDataBase.OutputSaveStr()

            Return rtn
        End Function

        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim reader As New System.IO.StringReader(Str)
            Try
                ' A parse failure is caught and ignored, so fields keep whatever was assigned
                ' before the failing step.
                lInterval = CInt(reader.ReadLine)
                Dim restString As String = reader.ReadToEnd
                lRefDataBase.InputLoadStr(restString, 0)
                If (flgEditMode = True) Then
                    lEditListItem(0).setValue = lInterval
                    lEditListItem(1).setValue = lRefDataBase
                End If
            Catch ex As Exception

            End Try
        End Sub

        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As EventParameter.AcceptInfo
            MyBase.ChangeEditValue(Index)
            Dim rtn As AcceptInfo = EventParameter.AcceptInfo.Err

            If (flgEditMode = True) Then
                Try
                    ' Indexes other than 0 and 1 change nothing but still return OK; outside edit
                    ' mode the result is Err.
                    Select Case Index
                        Case 0
                            lInterval = CType(Me.Item(Index).setValue, Integer)
                        Case 1
                            lRefDataBase = CType(Me.Item(Index).setValue, StageEventParam_DataBase)
                    End Select

                    rtn = AcceptInfo.OK
                Catch ex As Exception
                    rtn = EventParameter.AcceptInfo.Err

                End Try
            End If
            Return rtn
        End Function

        Public ReadOnly Property Interval() As Integer
            Get
                ' For example, with no database selected and lInterval 500, Interval is 500; with
                ' a database selected, the entry's integer value is used instead.
                If (lRefDataBase.UseDataBase = EditEventItem.ParamDataBaseSelect.None) Then
                    Return lInterval
                Else
                    Return lRefDataBase.ToInteger
                End If
            End Get
        End Property
    End Class
End Class
