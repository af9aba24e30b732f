' Provides a command event that takes one digit from an integer's magnitude, counted from the
' right, and stores it in an integer data item, so position 1 is the ones digit. The nested
' parameter class has three data-item holders (source, target and an optional position source)
' plus a typed position. cNum uses the position source whenever one is selected and the typed
' number otherwise. Invoke resets and re-parents every holder, reads the source, strips the minus
' sign, extracts the digit and writes it. A position outside the number gives 0. Save text is the
' typed position, two blank lines, then the three holders' texts.
Option Explicit On
Option Strict On

''' <summary>
''' データアイテムからn桁目の数字を取得（3桁目を返す場合、のけつから3桁目を返す場合)
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class StageEvent_GetNumber2
    Implements IStageEvent
    '******************************************************************
    '   定数
    '******************************************************************
    Public Const Event_ID As Integer = 75
    ''' <summary>
    ''' The name text is the same as in StageEvent_GetNumber, and EventID 75 is what tells the two
    ''' apart.
    ''' </summary>
    Public Const Event_Name As String = "データアイテムからn桁目の数字を取得"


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
        ' Requires this file's own Param_IntDBGetNumber, not the class of the same name in
        ' StageEvent_GetNumber, or DirectCast throws.
        Dim inpData As Param_IntDBGetNumber = DirectCast(Param, Param_IntDBGetNumber)

        '本当の挿入する文字列
        Dim RetStr As String = "0"

        'データの初期化
        inpData.Reset()

        '参照データをStringに
        Dim refNum As Integer = inpData.refData.ToInteger()
        ' The minus sign is removed, so -4527 and 4527 both give the digits "4527".
        Dim refStr As String = CStr(refNum).TrimStart("-"c)

        ' cNum is read twice here and once more below. When it comes from a data item, each read
        ' goes through numData.ToInteger. A position longer than the text, such as 5 for "4527",
        ' skips extraction and stores 0.
        If inpData.cNum >= 0 And refStr.Length >= inpData.cNum Then
            ' Counting from the right, 4527 with position 1 takes index 3 and gives "7", and
            ' position 4 gives "4". Position 0 asks for index 4 of a 4-character string, which
            ' throws and is caught as 0.
            Try
                '文字列を取得
                RetStr = refStr.Substring(refStr.Length - inpData.cNum, 1)
            Catch
                '取得失敗
                RetStr = "0"
            End Try
        End If


        '値を代入
        DirectCast(inpData.setItem.Value, StageData_Int).Value = CInt(RetStr)

        ' The line above writes through a StageData_Int cast, so the target's value object must be
        ' of that type.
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
            Dim inpData As Param_IntDBGetNumber = DirectCast(setParam, Param_IntDBGetNumber)
            Dim retStr As String
            Try
                ' Any exception while building the text from the item names falls back to the
                ' plain event name.
                retStr = inpData.refItem.Name & "の" & CStr(inpData.cNum) & "桁目の値を" & inpData.setItem.Name & "に代入"
            Catch ex As Exception
                retStr = Event_Name
            End Try
            Return retStr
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
        ' Each placed event gets its own parameter object.
        Return New Param_IntDBGetNumber(setEditMode)
    End Function

    '=============================================================================
    ' クローン作成
    ' Param    : 
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' The class has no instance fields, so the same instance is returned.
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
            ' Only index 0 is answered, with category 4. Other indexes yield 0, which matches
            ' CategoryLength of 1.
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

    ''' <summary>
    ''' Same shape as the parameter in StageEvent_GetNumber, plus numData, a holder whose value
    ''' overrides the typed position once a data item is selected in it.
    ''' </summary>
    <Serializable()> _
    Public Class Param_IntDBGetNumber
        Inherits EventParameter

        '******************************************************************
        '   メンバー変数
        '******************************************************************
        Friend refData, setData, numData As StageEventParam_DataBase
        ''' <summary>
        ''' Typed position, used only while numData has no data item selected.
        ''' </summary>
        Private Num As Integer
        Private setVal As SetVal_EnumItem      ' データセット時の動作の区分を決める値   
        '******************************************************************
        '   メンバー関数
        '******************************************************************
        Private flgEditMode, flgInMode As Boolean

        '**************************************************************************************************
        '   イベントに入ったときの処理
        '**************************************************************************************************
        Public Overrides Sub OnIntoEvent()
            ' Only the source holder is reset here. Invoke's call to Reset covers all three
            ' holders.
            refData.Reset()
        End Sub

        '*************************************************************************
        '   ディープコピー
        '*************************************************************************
        Public Overrides Function DeepClone() As EventParameter
            Dim retClass As Param_IntDBGetNumber
            retClass = DirectCast(MemberwiseClone(), Param_IntDBGetNumber)
            retClass.refData = refData.DeepClone()
            retClass.refData.ParentEventParameter = retClass
            retClass.setData = setData.DeepClone()
            retClass.setData.ParentEventParameter = retClass
            ' numData must also be copied and re-parented, or the clone would share its position
            ' source with the original.
            retClass.numData = numData.DeepClone()
            retClass.numData.ParentEventParameter = retClass
            Return retClass
        End Function

        '**************************************************************************************************
        '   コンストラクタ
        '**************************************************************************************************
        Public Sub New(ByVal setEditMode As Boolean)
            refData = New StageEventParam_DataBase(Nothing)
            setData = New StageEventParam_DataBase(Nothing)
            ' All three holders start without a parent and get one in Reset.
            numData = New StageEventParam_DataBase(Nothing)
            flgInMode = False

            'エディットモードか？
            flgEditMode = setEditMode


            If flgEditMode Then
                '編集モードの時
                MakeEditListItem()                  'リスト格納用アイテムの作成

                lEditListItem.Add(New EditEventItem("参照データアイテム", refData, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("結果代入先データアイテム", setData, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("何桁目？", Num, EventParameter.EditEventItem.ParamEditMode.Text, -1))
                ' Row 3 is the optional position source. Its index must match ChangeEditValue and
                ' InputLoadStr.
                lEditListItem.Add(New EditEventItem("（桁参照データアイテム）", numData, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))

                lEditListItem(0).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_INTVAL
                ' The position source uses the same filter as the target.
                lEditListItem(3).DataSelectFilter = EditEventItem.FILTER_INTVAL
            End If

            lCloneNecessary = False
        End Sub

        '======================================================================================================================
        '   リセット
        '======================================================================================================================
        Public Sub Reset()
            ' Every holder, numData included, is cleared and re-parented on each run before cNum
            ' can read from it.
            refData.Reset()
            refData.ParentEventParameter = Me
            setData.Reset()
            setData.ParentEventParameter = Me
            numData.Reset()
            numData.ParentEventParameter = Me

        End Sub

        '*************************************************************************
        '   セーブ処理
        '*************************************************************************
        Public Overrides Function OutputSaveStr() As String
            Dim retStr As String = ""

            ' The typed position goes first, followed by two empty lines that InputLoadStr skips.
            retStr &= Num & vbCrLf
            retStr &= vbCrLf
            retStr &= vbCrLf

            ' Holder texts are written in the order source, target, position source, separated by
            ' line breaks. InputLoadStr picks them by index 0, 1 and 2.
            retStr &= refData.OutputSaveStr & vbCrLf & setData.OutputSaveStr & vbCrLf & numData.OutputSaveStr

            Return retStr
        End Function

        '*************************************************************************
        '   ロード処理
        '   ※ Dataは貰ったDataからそのままポインターだけコピーしているため
        '   　保存するデータはアジャストしたりしては駄目
        '　　　　　　再生成されるため（Disposeに値変更を任せている等々）
        '*************************************************************************
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As System.IO.StringReader = New System.IO.StringReader(Str)
            Try
                ' A non-numeric first line throws before any holder is loaded.
                Num = CInt(sr.ReadLine())

                ' Skips the two empty lines that OutputSaveStr writes.
                sr.ReadLine()
                sr.ReadLine()


                '振り分けるデータの単体のデータを読みだし
                Dim LoadStr As String = sr.ReadToEnd()
                refData.InputLoadStr(LoadStr, 0)
                setData.InputLoadStr(LoadStr, 1)
                ' numData reads the third block, index 2, of the same remaining text.
                numData.InputLoadStr(LoadStr, 2)

                '画面表示も変えなければ
                If flgEditMode Then
                    ' Refreshes all four rows, including row 3, so the editor shows the loaded
                    ' values.
                    lEditListItem(0).setValue = refData
                    lEditListItem(1).setValue = setData
                    lEditListItem(2).setValue = Num
                    lEditListItem(3).setValue = numData
                End If

            Catch ex As Exception
                ' A load error breaks into the debugger and is then swallowed, so fields read
                ' before the failure keep their new values.
                Diagnostics.Debugger.Break()
                'データの型が変更されてる場合
            End Try

        End Sub

        '**************************************************************************************************
        '   マップオブジェクトの共通アイテムを触っている時の処理
        '**************************************************************************************************
        Public Overrides Sub InObjCommonDataItem(ByVal index As Integer)
            MyBase.InObjCommonDataItem(index)
            ' flgInMode is True between a call to InObjCommonDataItem and the matching
            ' EndInObjCommonDataItem.
            flgInMode = True
        End Sub

        '**************************************************************************************************
        '   マップオブジェクトの共通アイテムを触り終わった時の処理
        '**************************************************************************************************
        Public Overrides Sub EndInObjCommonDataItem()
            MyBase.EndInObjCommonDataItem()
            flgInMode = False
        End Sub

        '*************************************************************************
        '   編集モード時の値変更通知
        '   戻り値：関数が完全に処理されたならTrueを返す。（Falseだとその時点で編集モードを解除）
        '*************************************************************************
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            ' The base class is notified before any field changes.
            MyBase.ChangeEditValue(Index)

            Dim retBool As AcceptInfo = AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    '変数に格納
                    Select Case Index
                        Case 0
                            refData = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                        Case 1
                            setData = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                        Case 2
                            ' Non-numeric text throws and returns Err, and Num keeps its old
                            ' value.
                            Num = CInt(Me(Index).setValue)
                        Case 3
                            ' Replacing numData with the row's holder changes where cNum reads the
                            ' position from on the next run.
                            numData = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                    End Select
                    ' Any other index also returns OK without a change.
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
        Public ReadOnly Property refItem() As StageDatabaseItem
            Get
                Return refData.ReferenceDataItem
            End Get
        End Property
        Public ReadOnly Property setItem() As StageDatabaseItem
            Get
                Return setData.ReferenceDataItem
            End Get
        End Property
        Public ReadOnly Property cNum() As Integer
            Get
                ' With no data item selected for the position (UseDataBase is None), the typed Num
                ' is used. Otherwise the holder's integer wins, so Num 2 with a position item
                ' holding 3 gives 3.
                If numData.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.None Then
                    Return Num
                End If

                ' There is no range check here. Invoke turns negative or too-large positions into
                ' 0.
                Return numData.ToInteger
            End Get

        End Property

    End Class


End Class
