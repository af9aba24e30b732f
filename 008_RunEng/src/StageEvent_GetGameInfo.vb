' Provides a command event that reads one engine value and writes it into a numeric data item
' chosen in the editor. The value can be the camera's size or position, the edit-canvas size of
' the map's first layer, or the time since start. The outer class has no fields. It only describes
' the event and runs it. All settings live in the nested parameter class, which the engine gets
' from CreateParamObject, fills through InputLoadStr or ChangeEditValue, and then passes to
' Invoke. In edit mode the parameter builds two edit rows, a choice list whose entries carry the
' DataInfo numbers and a data-item picker, and keeps its fields in step with them. Saved text is
' the enum's number on one line, followed by the data-item holder's own text.
Option Explicit On
Option Strict On

''' <summary>
''' ゲームシステムの情報を取得（ステージの情報）
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class StageEvent_GetGameInfo
    Implements IStageEvent

    '******************************************************************
    '   定数
    '******************************************************************
    Public Const Event_ID As Integer = 58
    ''' <summary>
    ''' Name returns this text. ShowListString builds its own longer text and does not use it.
    ''' </summary>
    Public Const Event_Name As String = "ゲームシステムの情報をデータアイテムに代入"


    '******************************************************************
    '   プロパティ
    '******************************************************************

    '=============================================================================
    ' イベントを初パラメータから実行する 
    ' Param    : パラメータオブジェクト
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Public Function Invoke(ByVal Param As EventParameter) As IStageEvent.RunInfo Implements IStageEvent.Invoke
        ' The engine must pass the object made by CreateParamObject. Any other EventParameter type
        ' makes DirectCast throw InvalidCastException.
        Dim inpData As StageEvent_GetGameInfo.Param_GetGameInfo = DirectCast(Param, StageEvent_GetGameInfo.Param_GetGameInfo)
        ' Stays 0 when SetDataInformation matches none of the cases below, so an unlisted enum
        ' value writes 0.
        Dim reval As Integer

        'データの初期化
        inpData.lRefDataItem.Reset()

        '代入する値に応じて挿入する値を取得
        Select Case inpData.SetDataInformation
            ' Camera values are read straight from the map's camera. For example, a camera 640
            ' wide with CameraSizeX selected writes 640.
            Case Param_GetGameInfo.DataInfo.CameraSizeX
                reval = inpData.Map.Camera.Width
            Case Param_GetGameInfo.DataInfo.CameraSizeY
                reval = inpData.Map.Camera.Height
            Case Param_GetGameInfo.DataInfo.CameraPosX
                reval = inpData.Map.Camera.X
            Case Param_GetGameInfo.DataInfo.CameraPosY
                reval = inpData.Map.Camera.Y
            Case Param_GetGameInfo.DataInfo.MapSizeX
                ' Map size comes from the edit canvas of layer index 0 only, so the map needs at
                ' least one layer. The editor labels this as the size in edit units.
                reval = inpData.Map.Layer.Item(0).EditCanvasWidth
            Case Param_GetGameInfo.DataInfo.MapSizeY
                reval = inpData.Map.Layer.Item(0).EditCanvasHeight
            Case Param_GetGameInfo.DataInfo.TimeFromStart
                ' Elapsed time comes from the running project rather than the map. The editor
                ' labels it as milliseconds since the game started.
                reval = inpData.RunProject.TimeBetweenStart
        End Select

        'データアイテムに値を代入
        Select Case inpData.ReferenceDataItem.DataTypeIs
            ' Only Int and Dbl targets are written. Any other data type leaves the item unchanged.
            Case StageDatabaseItem.DataType.Int
                ' The Integer result is stored as is in an Int item. For a Dbl item the same
                ' number is widened to Double, so 320 becomes 320.0.
                DirectCast(inpData.ReferenceDataItem.Value, StageData_Int).Value = reval
            Case StageDatabaseItem.DataType.Dbl
                DirectCast(inpData.ReferenceDataItem.Value, StageData_Double).Value = reval
        End Select

        ' The event finishes within this one call.
        Return IStageEvent.RunInfo.Done
    End Function

    '=============================================================================
    ' イベントの内容を文字列にして返す 基本的にはただ単にNameと同じ内容
    ' Param    : パラメータオブジェクト
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Public ReadOnly Property ShowListString(ByVal setParam As EventParameter) As String Implements IStageEvent.ShowListString
        Get
            Dim inpData As StageEvent_GetGameInfo.Param_GetGameInfo = DirectCast(setParam, StageEvent_GetGameInfo.Param_GetGameInfo)
            ' The title shown for the current choice is looked up in the selection list attached
            ' to edit row 0, which the edit-mode constructor builds.
            Return "ゲームシステムの情報を代入（代入する値：" & EventParameter.EditEventItem.findDataTitle(inpData(0).SelectItemArray, inpData.SetDataInformation) & ")"
        End Get
    End Property

    '=============================================================================
    ' イベントベースクラスを返す 
    ' Param    : 
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Public ReadOnly Property EventID() As Integer Implements IStageEvent.EventID
        Get
            Return Event_ID
        End Get
    End Property

    '=============================================================================
    ' イベントベースクラスを返す 
    ' Param    : 
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Public ReadOnly Property Name() As String Implements IStageEvent.Name
        Get
            Return Event_Name
        End Get
    End Property

    '=============================================================================
    ' イベントのパラメータオブジェクトを返す 
    ' Param    : 
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Function CreateParamObject(ByVal setEditMode As Boolean) As EventParameter Implements IStageEvent.CreateParamObject
        ' Each call creates a fresh parameter, so each placed event keeps its own settings while
        ' the event object itself carries none.
        Return New Param_GetGameInfo(setEditMode)
    End Function

    '=============================================================================
    ' クローン作成
    ' Param    : 
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' The class has no instance fields, so the same instance is returned. Per-use state is
        ' copied through the parameter's DeepClone instead.
        Return Me
    End Function

    '=============================================================================
    ' イベントの種類を返す
    ' Param    : 
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Public ReadOnly Property EventType() As IStageEvent.EventTypeInfo Implements IStageEvent.EventType
        Get
            Return IStageEvent.EventTypeInfo.Command
        End Get
    End Property

    '=============================================================================
    ' イベントのカテゴリ（分類）を返す 
    ' Param    : index       : 複数のカテゴリを持つ場合の配列 
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Public ReadOnly Property Category(ByVal index As Integer) As Integer Implements IStageEvent.Category
        Get
            ' Only index 0 is answered, with category 4. Any other index reaches End Get and
            ' yields 0, and CategoryLength reports 1 to match.
            Select Case index
                Case 0  ' システム
                    Return 4
            End Select
        End Get
    End Property

    '=============================================================================
    '  Category配列の要素数
    ' Ret      : 1以上
    ' Ref      :
    '=============================================================================
    Public ReadOnly Property CategoryLength() As Integer Implements IStageEvent.CategoryLength
        Get
            Return 1
        End Get
    End Property

    '=============================================================================
    ' イベントのリストカラー
    ' Param    : index       : 複数のカテゴリを持つ場合の配列 
    ' Ret      : 
    ' Ref      : 文字のカラーがベース、このカラーを反転した色が文字背景となる
    '=============================================================================
    Public ReadOnly Property ListColor() As System.Drawing.Color Implements IStageEvent.ListColor
        Get
            Return Color.Black
        End Get
    End Property

    '=============================================================================
    ' 実行可能なモードを返す
    ' Param    : 
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Public ReadOnly Property RunEnMode() As IStageEvent.RunMode Implements IStageEvent.RunEnMode
        Get
            Return IStageEvent.RunMode.Both
        End Get
    End Property


    '******************************************************************
    '   ゲームシステムの情報を取得パラメータ
    '******************************************************************
    <Serializable()> _
    Public Class Param_GetGameInfo
        Inherits EventParameter

        '******************************************************************
        '   メンバー変数
        '******************************************************************
        Private SetDataInfo As DataInfo        'セットする情報
        ''' <summary>
        ''' Points to the target data item. It is Friend so that Invoke in the outer class can reset
        ''' it directly.
        ''' </summary>
        Friend lRefDataItem As StageEventParam_DataBase

        '******************************************************************
        '   メンバー関数
        '******************************************************************
        Private flgEditMode As Boolean


        '*************************************************************************
        '   ディープコピー
        '*************************************************************************
        Public Overrides Function DeepClone() As EventParameter
            Dim retClass As Param_GetGameInfo
            retClass = DirectCast(MemberwiseClone(), Param_GetGameInfo)
            ' MemberwiseClone copies only the reference to the holder, so it is deep-copied here.
            ' Without this, the clone and the original would write to the same holder.
            retClass.lRefDataItem = lRefDataItem.DeepClone()
            ' The copied holder still names the original as its parent, so it is re-pointed to the
            ' clone.
            retClass.lRefDataItem.ParentEventParameter = retClass
            Return retClass
        End Function

        '*************************************************************************
        '   イベントに入ったときに呼び出される関数
        '*************************************************************************
        Public Overrides Sub OnIntoEvent()
            ' Runs on entry to the event and clears the holder. Invoke also resets it on every
            ' run.
            lRefDataItem.Reset()
        End Sub

        '**************************************************************************************************
        '   コンストラクタ
        '**************************************************************************************************
        Public Sub New(ByVal setEditMode As Boolean)
            ' Unlike the digit events, the holder gets this parameter as its parent when it is
            ' constructed.
            lRefDataItem = New StageEventParam_DataBase(Me)

            'エディットモードか？
            flgEditMode = setEditMode

            ' This constructor builds the edit rows only in edit mode. Code that touches
            ' lEditListItem here is guarded by flgEditMode for that reason.
            If flgEditMode Then
                MakeEditListItem()                  'リスト格納用アイテムの作成

                'データの挿入
                lEditListItem.Add(New EditEventItem("代入する値", SetDataInfo, EventParameter.EditEventItem.ParamEditMode.SelectItem, -1))
                ' Row order fixes the indexes used by ChangeEditValue and InputLoadStr: 0 is the
                ' value choice and 1 is the target data item.
                lEditListItem.Add(New EditEventItem("代入先データアイテム", lRefDataItem, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))


                'データの選択肢を作成
                Dim cData As CounterList(Of EditEventParameter_SelectDataItem) = New CounterList(Of EditEventParameter_SelectDataItem)
                ' Each choice carries the enum's integer, so list order affects only display. For
                ' example, the fifth entry stores CInt(MapSizeX), which is 4.
                With cData
                    .Add(New EditEventParameter_SelectDataItem("カメラサイズ(幅)", CInt(Param_GetGameInfo.DataInfo.CameraSizeX)))
                    .Add(New EditEventParameter_SelectDataItem("カメラサイズ(高さ)", CInt(Param_GetGameInfo.DataInfo.CameraSizeY)))
                    .Add(New EditEventParameter_SelectDataItem("カメラX位置", CInt(Param_GetGameInfo.DataInfo.CameraPosX)))
                    .Add(New EditEventParameter_SelectDataItem("カメラY位置", CInt(Param_GetGameInfo.DataInfo.CameraPosY)))
                    .Add(New EditEventParameter_SelectDataItem("編集単位でのマップサイズ（幅）", CInt(Param_GetGameInfo.DataInfo.MapSizeX)))
                    .Add(New EditEventParameter_SelectDataItem("編集単位でのマップサイズ(高さ)", CInt(Param_GetGameInfo.DataInfo.MapSizeY)))
                    .Add(New EditEventParameter_SelectDataItem("ゲーム開始からの時間(ミリ秒)", CInt(Param_GetGameInfo.DataInfo.TimeFromStart)))
                End With

                '選択肢をセット
                lEditListItem(0).SelectItemArray = cData

                '数値型のデータアイテムのみを選択できるようにする
                lEditListItem(1).DataSelectFilter = EventParameter.EditEventItem.FILTER_VALUE
            End If

            CloneNecessary = False
        End Sub

        '*************************************************************************
        '   セーブ処理
        '*************************************************************************
        Public Overrides Function OutputSaveStr() As String
            Dim retStr As String = ""
            ' The enum is written as its integer, so CameraPosY writes 3 on the first line.
            retStr &= SetDataInfo & vbCrLf

            ' The holder's save text follows the first line. InputLoadStr hands everything after
            ' that line back to the holder.
            retStr &= lRefDataItem.OutputSaveStr & vbCrLf

            Return retStr
        End Function

        '*************************************************************************
        '   ロード処理
        '   ※ Dataは貰ったDataからそのままポインターだけコピーしているため
        '   　保存するデータはアジャストしたりしては駄目
        '   　再生成されるため（Disposeに値変更を任せている等々）
        '*************************************************************************
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As System.IO.StringReader = New System.IO.StringReader(Str)
            Try
                ' Converts the first line back to the enum. Non-numeric text throws, and the empty
                ' Catch below then leaves the holder unloaded.
                SetDataInfo = CType(sr.ReadLine(), DataInfo)

                Dim LoadStr As String = sr.ReadToEnd()
                ' All remaining text goes to the holder with block index 0, which is the same
                ' holder text OutputSaveStr appended.
                lRefDataItem.InputLoadStr(LoadStr, 0)
                '画面表示も変えなければ
                If flgEditMode Then
                    ' Edit rows are refreshed so the editor shows the loaded choice and target.
                    lEditListItem(0).setValue = SetDataInfo
                    lEditListItem(1).setValue = lRefDataItem
                End If

            Catch ex As Exception
                'データの型が変更されてる場合
            End Try
        End Sub

        '*************************************************************************
        '   編集モード時の値変更通知
        '   戻り値：「設定された値」    ：TRUE:正常な値、False:異常な値(設定されていない値)
        '*************************************************************************
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            ' The base class is notified before the field is updated.
            MyBase.ChangeEditValue(Index)
            ' Defaults to Err, and Err is what is returned outside edit mode.
            Dim retBool As AcceptInfo = AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    '変数に格納
                    Select Case Index
                        Case 0
                            ' Row 0 holds the chosen enum value. A value that cannot be converted
                            ' lands in the Catch and returns Err.
                            SetDataInfo = CType(Me(Index).setValue, DataInfo)
                        Case 1
                            ' The holder object from row 1 replaces the field itself, so from here
                            ' on lRefDataItem is the object the edit row holds.
                            lRefDataItem = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                    End Select
                    ' Any other index also returns OK without changing any field.
                    retBool = AcceptInfo.OK
                Catch

                    retBool = AcceptInfo.Err
                End Try
            End If

            Return retBool
        End Function

        '*************************************************************************
        '   アクセサ
        '*************************************************************************

        Public Enum DataInfo
            ''' <summary>
            ''' Members run from 0 to 6 in this order. Saved text stores these numbers, so
            ''' reordering or inserting members changes how older saves load.
            ''' </summary>
            CameraSizeX
            CameraSizeY
            CameraPosX
            CameraPosY
            MapSizeX
            MapSizeY
            TimeFromStart
        End Enum

        ''' <summary>
        ''' Only the getter does anything. The value is set through edit row 0 or InputLoadStr.
        ''' </summary>
        Public Property SetDataInformation() As DataInfo
            Get
                Return SetDataInfo
            End Get
            Set(ByVal Value As DataInfo)

            End Set
        End Property

        ''' <summary>
        ''' Resolves through the holder to the data item that Invoke writes into.
        ''' </summary>
        Public Property ReferenceDataItem() As StageDatabaseItem
            Get
                Return lRefDataItem.ReferenceDataItem
            End Get
            Set(ByVal Value As StageDatabaseItem)

            End Set
        End Property
    End Class

End Class
