' Provides a command event that takes an integer from one data item and stores a chosen digit in
' an integer data item. The digit's position is counted from the left of the number's decimal
' text. The nested parameter class holds two data-item holders, source and target, plus the typed
' position. Invoke first calls Reset so both holders are cleared and attached to the parameter,
' then it reads, extracts and writes. Positions that fall outside the text and non-digit
' characters yield 0 instead of an error. Settings are saved as the position, two blank lines,
' then the two holders' texts, and they are loaded back in that order.
Option Explicit On
Option Strict On

''' <summary>
''' データアイテムからn桁目の数字を取得（3桁目を返す場合、頭から3桁目を返す場合)
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class StageEvent_GetNumber
    Implements IStageEvent
    '******************************************************************
    '   定数
    '******************************************************************
    Public Const Event_ID As Integer = 74
    ''' <summary>
    ''' Name returns this text, and ShowListString falls back to it when the item names cannot be
    ''' read.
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
        ' The parameter must be this event's own Param_IntDBGetNumber, or DirectCast throws.
        Dim inpData As Param_IntDBGetNumber = DirectCast(Param, Param_IntDBGetNumber)

        '本当の挿入する文字列
        Dim RetStr As String = "0"

        'データの初期化
        inpData.Reset()

        '参照データをStringに
        Dim refNum As Integer = inpData.refData.ToInteger()
        ' The sign is kept, so for a negative value position 1 is the minus sign. For example, -52
        ' becomes "-52".
        Dim refStr As String = CStr(refNum)

        ' Both sides are evaluated because the code uses And, not AndAlso. With 4527 and position
        ' 3 the check passes, since 4 >= 3. With position 5 it fails and 0 is stored.
        If inpData.cNum >= 0 And refStr.Length >= inpData.cNum Then
            Try
                '文字列を取得
                RetStr = refStr.Substring(inpData.cNum - 1, 1)
                ' Positions are 1-based from the left, so 4527 at position 3 takes index 2 and
                ' gives "2". CInt throws on a minus sign, and position 0 has already thrown at
                ' Substring(-1, 1). Both cases land in the Catch as 0.
                RetStr = CStr(CInt(RetStr))
            Catch
                '取得失敗
                RetStr = "0"
            End Try
        End If


        '値を代入
        DirectCast(inpData.setItem.Value, StageData_Int).Value = CInt(RetStr)


        ' The line above writes through a StageData_Int cast, so the target's value object must be
        ' of that type or the cast throws.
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
                ' Any exception while building the text from the two item names falls back to the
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
        ' Each placed event gets its own parameter object. The event object itself holds no
        ' settings.
        Return New Param_IntDBGetNumber(setEditMode)
    End Function

    '=============================================================================
    ' クローン作成
    ' Param    : 
    ' Ret      : 
    ' Ref      :
    '=============================================================================
    Public Function DeepClone() As IStageEvent Implements IStageEvent.DeepClone
        ' The class has no instance fields, so the same instance is returned. Per-use state is
        ' copied through the parameter's DeepClone.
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
            ' Only index 0 is answered, with category 4. Other indexes reach End Get and yield 0,
            ' which matches CategoryLength of 1.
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
    ''' Settings for this event: refData is the source, setData is the target, and Num is the
    ''' 1-based position counted from the left.
    ''' </summary>
    <Serializable()> _
    Public Class Param_IntDBGetNumber
        Inherits EventParameter

        '******************************************************************
        '   メンバー変数
        '******************************************************************
        Friend refData, setData As StageEventParam_DataBase
        ''' <summary>
        ''' Position typed in edit row 2. It is saved as the first line of the save text.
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
            ' Only the source holder is reset here. Invoke's call to Reset covers both holders on
            ' every run.
            refData.Reset()
        End Sub

        '*************************************************************************
        '   ディープコピー
        '*************************************************************************
        Public Overrides Function DeepClone() As EventParameter
            Dim retClass As Param_IntDBGetNumber
            retClass = DirectCast(MemberwiseClone(), Param_IntDBGetNumber)
            ' Both holders are deep-copied and re-parented to the clone, because MemberwiseClone
            ' alone would leave the clone and the original sharing them.
            retClass.refData = refData.DeepClone()
            retClass.refData.ParentEventParameter = retClass
            retClass.setData = setData.DeepClone()
            retClass.setData.ParentEventParameter = retClass
            Return retClass
        End Function

        '**************************************************************************************************
        '   コンストラクタ
        '**************************************************************************************************
        Public Sub New(ByVal setEditMode As Boolean)
            ' Holders start with no parent. Reset attaches them to this parameter, and Invoke
            ' calls Reset on every run.
            refData = New StageEventParam_DataBase(Nothing)
            setData = New StageEventParam_DataBase(Nothing)
            flgInMode = False

            'エディットモードか？
            flgEditMode = setEditMode


            If flgEditMode Then
                '編集モードの時
                MakeEditListItem()                  'リスト格納用アイテムの作成

                ' Row indexes are 0 for the source, 1 for the target and 2 for the position.
                ' ChangeEditValue and InputLoadStr rely on these numbers.
                lEditListItem.Add(New EditEventItem("参照データアイテム", refData, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("結果代入先データアイテム", setData, EventParameter.EditEventItem.ParamEditMode.DataBase, -1))
                lEditListItem.Add(New EditEventItem("何桁目？", Num, EventParameter.EditEventItem.ParamEditMode.Text, -1))

                ' Source and target get different filters: FILTER_VALUE for the source, and
                ' FILTER_INTVAL for the target, which Invoke writes through StageData_Int.
                lEditListItem(0).DataSelectFilter = EditEventItem.FILTER_VALUE
                lEditListItem(1).DataSelectFilter = EditEventItem.FILTER_INTVAL

            End If

            lCloneNecessary = False
        End Sub

        '======================================================================================================================
        '   リセット
        '======================================================================================================================
        Public Sub Reset()
            ' Each holder is cleared and then given this object as its parent. This covers holders
            ' created with Nothing and holders swapped in by ChangeEditValue.
            refData.Reset()
            refData.ParentEventParameter = Me

            setData.Reset()
            setData.ParentEventParameter = Me
        End Sub

        '*************************************************************************
        '   セーブ処理
        '*************************************************************************
        Public Overrides Function OutputSaveStr() As String
            Dim retStr As String = ""

            ' The position goes first, followed by two empty lines that InputLoadStr skips.
            retStr &= Num & vbCrLf
            retStr &= vbCrLf
            retStr &= vbCrLf


            ' The holder texts are joined with a line break, and setData's text comes last with no
            ' trailing break.
            retStr &= refData.OutputSaveStr & vbCrLf & setData.OutputSaveStr()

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
                ' CInt on a non-numeric first line throws and jumps to the Catch before any holder
                ' is loaded.
                Num = CInt(sr.ReadLine())

                ' Skips the two empty lines that OutputSaveStr writes. Dropping these reads would
                ' pass those lines on to the holders.
                sr.ReadLine()
                sr.ReadLine()


                '振り分けるデータの単体のデータを読みだし
                Dim LoadStr As String = sr.ReadToEnd()
                ' Both holders get the same remaining text. Index 0 or 1 selects each holder's
                ' part, in the order OutputSaveStr wrote them.
                refData.InputLoadStr(LoadStr, 0)
                setData.InputLoadStr(LoadStr, 1)

                '画面表示も変えなければ
                If flgEditMode Then
                    ' Edit rows are refreshed so the editor shows the loaded holders and position.
                    lEditListItem(0).setValue = refData
                    lEditListItem(1).setValue = setData
                    lEditListItem(2).setValue = Num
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

            ' Stays Err outside edit mode.
            Dim retBool As AcceptInfo = AcceptInfo.Err
            If flgEditMode = True Then
                Try
                    '変数に格納
                    Select Case Index
                        Case 0
                            ' The row's holder object replaces the field, and Reset later
                            ' re-parents that object.
                            refData = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                        Case 1
                            setData = DirectCast(Me(Index).setValue, StageEventParam_DataBase)
                        Case 2
                            ' The typed position is converted with CInt. Non-numeric input throws
                            ' and returns Err, and Num keeps its old value.
                            Num = CInt(Me(Index).setValue)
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
                ' Resolves the source holder to its data item. ShowListString uses this for the
                ' item's name.
                Return refData.ReferenceDataItem
            End Get
        End Property
        Public ReadOnly Property setItem() As StageDatabaseItem
            Get
                Return setData.ReferenceDataItem
            End Get
        End Property
        ''' <summary>
        ''' Read by Invoke and ShowListString. It returns the typed position as is, with no range
        ''' check.
        ''' </summary>
        Public ReadOnly Property cNum() As Integer
            Get
                Return Num
            End Get

        End Property

    End Class

End Class
