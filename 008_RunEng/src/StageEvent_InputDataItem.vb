' Provides a command event that reloads the project's stage data from a file whose name is set in
' the editor. The name is resolved under the save-file folder. The nested parameter holds only
' that file name: it is edited through one text row, saved as the bare name, and read back from
' the first line. Invoke joins Define.SaveFilePath, a backslash and the name, hands the full path
' to RunProject.StageDatas.Load, and finishes at once. The event is listed under two categories, 4
' and 14.
Option Explicit On
Option Strict On

''' <summary>
''' データアイテムの内容をファイルから読み出す
''' </summary>
''' <remarks></remarks>
Public Class StageEvent_InputDataItem
    Implements IStageEvent



    '******************************************************************
    '   定数
    '******************************************************************
    Public Const Event_ID As Integer = 44
    ''' <summary>
    ''' Name returns this text. ShowListString builds its own text containing the file name.
    ''' </summary>
    Public Const Event_Name As String = "データベースの内容をファイルから読み出す"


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


        ' The parameter must be a Param_InputDataItem, or DirectCast throws.
        Dim inpData As Param_InputDataItem = DirectCast(Param, Param_InputDataItem)

        '読み出す
        Dim loadFile As String = Define.SaveFilePath & "\" & inpData.LoadFilePath
        ' The name is appended after a backslash, so SaveFilePath "Save" and the name "slot1.dat"
        ' give "Save\slot1.dat". Exceptions from Load are not caught in this method.
        inpData.RunProject.StageDatas.Load(loadFile)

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
            ' The cast sits inside Try so that a wrong parameter type still produces a list entry,
            ' just without the file name.
            Try
                Dim inpData As Param_InputDataItem = DirectCast(setParam, Param_InputDataItem)
                Return "データベースを読み出す(ファイル名：" & inpData.LoadFilePath & ")"
            Catch
                Return "データベースを読み出す"
            End Try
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
        ' Each placed event gets its own parameter object holding its file name.
        Return New Param_InputDataItem(setEditMode)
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
            ' Index 0 gives 4 and index 1 gives 14, matching CategoryLength of 2. Any other index
            ' reaches End Get and yields 0.
            Select Case index
                Case 0  ' システム
                    Return 4
                Case 1  'セーブ別
                    Return 14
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
            ' Must equal the number of indexes that Category answers.
            Return 2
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
    '  データベースの内容をファイルから読み出す
    '******************************************************************
    <Serializable()> _
    Public Class Param_InputDataItem
        Inherits EventParameter

        '******************************************************************
        '   メンバー変数
        '******************************************************************
        Protected Friend savFilePath As String
        '******************************************************************
        '   メンバー関数
        '******************************************************************
        Private flgEditMode As Boolean          'エディットモードか

        '*************************************************************************
        '   ディープコピー
        '*************************************************************************
        Public Overrides Function DeepClone() As EventParameter
            ' MemberwiseClone is enough for this class's own fields, a String and a Boolean,
            ' because a String cannot be changed in place.
            Dim retClass As Param_InputDataItem
            retClass = DirectCast(MemberwiseClone(), Param_InputDataItem)
            Return retClass
        End Function

        '**************************************************************************************************
        '   コンストラクタ
        '**************************************************************************************************
        Public Sub New(ByVal setEditMode As Boolean)

            'エディットモードか？
            flgEditMode = setEditMode
            ' savFilePath has not been assigned yet, so the text row starts from its initial
            ' Nothing.
            If flgEditMode Then
                MakeEditListItem()                  'リスト格納用アイテムの作成

                lEditListItem.Add(New EditEventItem("読み出すファイル名", savFilePath, EventParameter.EditEventItem.ParamEditMode.Text, -1))
            End If


        End Sub

        '*************************************************************************
        '   セーブ処理
        '*************************************************************************
        Public Overrides Function OutputSaveStr() As String
            Dim retStr As String = ""
            ' The saved text is the bare name with no line break. A name containing a line break
            ' would be cut to its first line on load.
            retStr = savFilePath
            Return retStr
        End Function

        '*************************************************************************
        '   ロード処理
        '*************************************************************************
        Public Overrides Sub InputLoadStr(ByVal Str As String)
            Dim sr As System.IO.StringReader = New System.IO.StringReader(Str)
            ' Only the first line is read, and the rest of the input is ignored.
            savFilePath = sr.ReadLine()
            If flgEditMode Then
                ' Refreshes the text row so the editor shows the loaded name.
                lEditListItem(0).setValue = savFilePath
            End If
            sr.Close()
            sr.Dispose()

        End Sub

        '*************************************************************************
        '   編集モード時の値変更通知
        '*************************************************************************
        Public Overrides Function ChangeEditValue(ByVal Index As Integer) As AcceptInfo
            ' The base class is notified before the field changes.
            MyBase.ChangeEditValue(Index)

            If flgEditMode = True Then
                Try
                    '変数に格納
                    Select Case Index
                        Case 0
                            ' Index 0 is the only row. Any other index still returns OK without a
                            ' change.
                            savFilePath = CStr(lEditListItem(0).setValue)
                    End Select
                    Return AcceptInfo.OK
                Catch

                    ' Returned when the row value cannot be converted to a String.
                    Return AcceptInfo.Err
                End Try
            Else
                ' Outside edit mode no edit rows exist, so the change is rejected.
                Return AcceptInfo.Err
            End If

        End Function

        '*************************************************************************
        '   アクセサ
        '*************************************************************************
        Public ReadOnly Property LoadFilePath() As String
            Get
                ' Read by Invoke to build the path and by ShowListString for display.
                Return savFilePath
            End Get
        End Property


    End Class


End Class
