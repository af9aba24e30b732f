' Provides a dialog for writing an arithmetic formula and turning it into the nested ProgCalc tree
' held by a Param_ProgramCalc, whose result is stored into a chosen Int or Double data item. The
' user types numbers, operators, function names and data item tags of the form [index,name], where
' index points into SetRefBases. Tags are inserted through a selection dialog, and the text box
' handlers select or delete each tag as one unit. On accept, AcceptEdit first rewrites the text:
' AddPriority brackets *, /, ^ and % terms, and AddSubstructEffect turns a minus before a bracket
' or tag into multiplication by -1. It then scans the result with a stack of child lists,
' collecting problems in ErrDiag, and only an error-free parse replaces the output parameter's
' list and text. When an existing parameter is passed in, its list is walked to rebuild
' SetRefBases, and the saved text is renumbered so each tag's index matches that rebuilt order.
Imports RunEng

''' <summary>
''' lOutputEventParam is either a fresh parameter or, in edit mode, the caller's own instance.
''' SetRefBases is the table that every [index,name] tag in the text indexes into. Entries are only
''' ever appended while the dialog is open, so an index already written into the text keeps pointing
''' at the same entry even after its tag is deleted.
''' </summary>
Public Class frmEditExpression

    '編集対象のレポジトリ
    Private lEditProject As Projects
    '編集対象のイベントリスト
    Private lEditEventList As EventList
    '編集対象の実行主体のオブジェクト
    Private lEditObject As MapObjects

    '編集中の計算パラメータインスタンス
    Private lOutputEventParam As StageEvent_IntDataBaseProgramCalc.Param_ProgramCalc = New StageEvent_IntDataBaseProgramCalc.Param_ProgramCalc(True)

    '外部から受け取ったインスタンスを編集する場合にTrue
    Private flgEditParam As Boolean = False

    '現在選択されているデータタグのインデックス
    Private flgSelectingDataTagNum As Integer = -1

    '入力された式のエラーチェックのためのエラー文表示ダイアログ
    Private ErrDiag As frmEditErrDiag = New frmEditErrDiag("エラーが発生しました。以下の項目を確認してください。")

#Region "文字列コマンドキーの設定"
    Private Const CMD_BLOCKSTART As String = "("
    Private Const CMD_BLOCKEND As String = ")"
    ''' <summary>
    ''' A data item tag is written as [index,name]: the digits after "[" up to "," give the position
    ''' in SetRefBases, and the text up to "]" is only a label that the parser steps over.
    ''' </summary>
    Private Const CMD_DATASTART As String = "["
    Private Const CMD_DATAEND As String = ","
    Private Const CMD_DATANAMEEND As String = "]"
    ''' <summary>
    ''' The minus sign doubles as a number's sign: the parser reads "-" as part of a number when an
    ''' operand is expected, and as subtraction otherwise.
    ''' </summary>
    Private Const OPERATOR_ADD As String = "+"
    Private Const OPERATOR_SUBSTRUCT As String = "-"
    Private Const OPERATOR_DIVISION As String = "/"
    Private Const OPERATOR_MULTIPLICATION As String = "*"
    Private Const OPERATOR_POW As String = "^"
    Private Const OPERATOR_MOD As String = "%"
    ''' <summary>
    ''' Function names are matched case-sensitively as exact three- or four-letter prefixes; the
    ''' matched kind waits until the next "(" and is attached to that bracket.
    ''' </summary>
    Private Const FUNC_SIN As String = "sin"
    Private Const FUNC_COS As String = "cos"
    Private Const FUNC_TAN As String = "tan"
    Private Const FUNC_ASIN As String = "asin"
    Private Const FUNC_ACOS As String = "acos"
    Private Const FUNC_ATAN As String = "atan"
    Private Const FUNC_SQRT As String = "sqrt"
    Private Const FUNC_ABS As String = "abs"
#End Region

#Region "フォーム制御のためのキー設定"
    Private Const KEY_ADDDATAITEM As System.Windows.Forms.Keys = Windows.Forms.Keys.Q
    Private Const KEY_SETDATAITEM As System.Windows.Forms.Keys = Windows.Forms.Keys.A
#End Region

    '入力した計算式の中に参照するデータアイテムのインデックスを保持する
    '注）人間がわかるようにするために、計算結果リストとは異なり
    'データアイテムの参照は、１オリジンとしている。
    Private SetRefBases As New CounterList(Of StageEventParam_DataBase)

    '計算式の結果を代入するデータアイテムを参照するためのプロパティ
    ReadOnly Property OutputEventParam() As StageEvent_IntDataBaseProgramCalc.Param_ProgramCalc
        Get
            ' Filled by AcceptEdit only after a parse with no errors; in edit mode this is the
            ' same object that was passed to the constructor.
            Return Me.lOutputEventParam
        End Get
    End Property

    '入力された計算式のテキストを参照するためのプロパティ
    ReadOnly Property CalcCommand() As String
        Get
            ' Returns the text as typed, before the bracket and minus rewrites that AcceptEdit
            ' applies internally.
            Return txtInput.Text
        End Get
    End Property


    ''' <summary>
    ''' When an existing parameter with a target item is given, SetRefBases must be rebuilt from its
    ''' calculation list before the stored text is renumbered. ResetDataItemTagIndex numbers tags 0,
    ''' 1, 2 in text order and relies on SetRefBases holding the referenced items in that same
    ''' order.
    ''' </summary>
    Public Sub New(ByVal setProject As Projects, _
                            ByVal setEventList As EventList, ByVal setObj As MapObjects, _
                            Optional ByVal setParam As StageEvent_IntDataBaseProgramCalc.Param_ProgramCalc = Nothing)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lEditProject = setProject
        lEditEventList = setEventList
        lEditObject = setObj

        'データアイテムが設定されていない場合は何もできない
        grpExpression.Enabled = False

        '渡された計算コマンドインスタンスが存在する場合
        'Paramに記録されている数式をテキストエリアに記述する
        If setParam IsNot Nothing AndAlso setParam.SetDataItem.ReferenceDataItem IsNot Nothing Then

            '計算コマンドリストから、SetRefBasesを復元する
            Call SetItemBufferFromParam(setParam.ProgramCalcList)

            '計算文字列を設定（データアイテム番号の再構築）
            txtInput.Text = ResetDataItemTagIndex(setParam.CalcCommand)

            '「挿入」ボタンを「適用」に変更
            btnAccept.Text = "適用"
            ' From here on the caller's instance is the one being edited. Its calculation list is
            ' replaced only when AcceptEdit succeeds, but a target item chosen through
            ' SetInDataItem is written into it at once.
            Me.lOutputEventParam = setParam

            '代入先データアイテム名称表示
            lblSetDataItemName.Text = setParam.SetDataItem.ReferenceDataItem.Name

            'データアイテムが設定されているので、計算式入力が可能に
            grpExpression.Enabled = True

            flgEditParam = True
        End If

        HelpBtn_ProgramCalc.OpenHelpFileName = Define.HelpFile_ProgramCalc

    End Sub

    ''' <summary>
    ''' Rewrites the index of each [index,name] tag to its running position in the text and leaves
    ''' the names untouched. Example: "[5,hp]+[2,mp]" becomes "[0,hp]+[1,mp]", which lines up with
    ''' SetRefBases as rebuilt by SetItemBufferFromParam.
    ''' </summary>
    Private Function ResetDataItemTagIndex(ByVal Cmd As String) As String
        ' Comparing a string to Nothing with = is also true for an empty string, so both cases
        ' return an empty text.
        If Cmd = Nothing Then
            Return ""
        Else

            Dim i As Integer = 0
            Dim cI As Integer = 0
            Dim tempStr As String = Cmd
            Dim lStr As String
            Dim ItemNameStrLength As Integer

            'コードストリーム非分割後の文字列を読み取る
            'データアイテムの開始記号がある部分位置程度された部分にすでに入力されている
            'データを読み取る。
            While i < tempStr.Length

                lStr = tempStr.Substring(i, 1)   '文字列を現在位置から１文字読み込み

                '現在の位置の文字が、データアイテム開始シンボルの場合、それより後にある
                'データアイテムの配列位置を取得取得するプロセスに移行
                If lStr = CMD_DATASTART Then

                    ' i now points at the first digit (or sign) of the index; ReadValue reports
                    ' how many characters the number spans, and exactly those are replaced.
                    i += 1

                    '現在のシンボル位置＋１の文字列から、データアイテムのインデックスを整数値で読み込み
                    Call ReadValue(tempStr.Substring(i), ItemNameStrLength)

                    'データアイテムの配列位置の数値部分のみの文字列を削除する
                    tempStr = tempStr.Remove(i, ItemNameStrLength)

                    'データアイテムの配列位置をコマンドセットのデータアイテムの配列位置に更新する
                    tempStr = tempStr.Insert(i, cI)

                    ' cI counts tags in order of appearance, starting at 0.
                    cI += 1
                End If

                ' After the insertion i sits on the first new digit; stepping on one character at
                ' a time is enough because only "[" triggers a rewrite.
                i += 1
            End While

            '編集した文字列を返す
            Return tempStr
        End If

    End Function

    '「挿入」ボタンを押して数式入力ダイアログを開いた状態で、すでに数式が設定されている場合に、
    'SetRefBasesのエントリを設定する
    Private Sub SetItemBufferFromParam(ByVal progList As ProgCalcList)

        Dim setCalcItem As ProgCalc

        '渡された量の命令リストを１項目ずつ読み、それがデータアイテム参照コマンドかを判別する
        For i As Integer = 0 To progList.Count - 1

            setCalcItem = progList(i)

            '子アイテムリストがある場合は子アイテムリストに移行
            If setCalcItem.ChildCalcList.Count > 0 Then
                ' Children are visited before the item's own kind is checked, so data items are
                ' collected in the left-to-right order their tags appear in the text, which is the
                ' order ResetDataItemTagIndex assumes.
                Call Me.SetItemBufferFromParam(setCalcItem.ChildCalcList)
            End If

            'データアイテムならば、SetRefBases（データアイテム対応表）にインスタンスをセットする
            If setCalcItem.CalcDataKind = ProgCalc.DataKind.DataItem Then
                ' Each DataItem entry adds one slot, so the slot number equals the tag's position
                ' among all tags.
                SetRefBases.Add(setCalcItem.DataItem)
            End If

        Next
    End Sub


    '文字列処理
    '文字列内で優先度順位を指定する括弧が省略されている場合に、括弧を挿入して返す
    '乗算・除算以外の四則演算で優先順位を記述する括弧がなく、括弧内の命令ではない場合、
    '括弧で優先順位を追記する。ただし、直後が乗除の場合や、直前が乗除の場合は前方・後方どちらか
    '近い方に括弧を挿入する。
    Private Function AddPriority(ByVal strCmd As String) As String

        ' Wraps each *, /, ^ or % term that follows a + or - in brackets. Example: for "1+2*3-4",
        ' at "*" the backward scan finds "+" and inserts "(", giving "1+(2*3-4"; the forward scan
        ' then stops at "-" and inserts ")", giving "1+(2*3)-4". A term with no + or - before it
        ' at its depth, such as "2*3+1", is left as it is.
        Dim setStr As String = strCmd
        Dim i As Integer

        i = 0

        While i < setStr.Length
            Dim srcChar As String = setStr.Substring(i, 1)

            '除算、乗算
            If srcChar = OPERATOR_MULTIPLICATION Or srcChar = OPERATOR_DIVISION Or _
               srcChar = OPERATOR_POW Or srcChar = OPERATOR_MOD Then

                Dim bCnt As Integer

                '前方のチェック

                Dim iPre As Integer = i
                bCnt = 0
                Dim preChkOK As Boolean = True
                ' The backward scan starts on the operator itself. bCnt counts brackets in
                ' reverse, so a + or - inside a closed bracket is skipped, and signs beyond an
                ' unmatched "(" are never at depth 0.
                While True

                    Dim srcStr As String = setStr.Substring(iPre, 1)

                    ' A + or - at depth 0 marks where the term starts; "(" goes right after it,
                    ' which shifts the operator one place to the right.
                    If (srcStr = OPERATOR_ADD Or srcStr = OPERATOR_SUBSTRUCT) And bCnt = 0 Then
                        setStr = setStr.Insert(iPre + 1, CMD_BLOCKSTART)
                        Exit While
                    End If

                    ' This test comes after the sign test, so a "-" at index 0 still gets a "(".
                    ' Reaching the first character otherwise means the term already starts its
                    ' string or bracket, and no brackets are added for this operator.
                    If iPre = 0 Then
                        preChkOK = False
                        Exit While
                    End If

                    If srcStr = CMD_BLOCKEND Then
                        bCnt += 1
                    ElseIf srcStr = CMD_BLOCKSTART Then
                        bCnt -= 1
                    End If

                    iPre -= 1
                End While

                ' The closing scan only runs when a "(" was inserted, which keeps the added
                ' brackets paired.
                If preChkOK = True Then
                    '後方のチェック

                    Dim iNext As Integer = i + 1
                    bCnt = 0
                    While True

                        ' iNext starts at i+1, which after the insertion is the operator itself;
                        ' it is neither a sign nor a bracket, so the scan simply moves on.
                        Dim srcStr As String = setStr.Substring(iNext, 1)

                        ' A ")" at depth 0 also ends the term, so the new ")" lands inside the
                        ' enclosing bracket. A sign right after *, /, ^ or % belongs to the term.
                        If ((srcStr = OPERATOR_ADD Or srcStr = OPERATOR_SUBSTRUCT) And InStr(OPERATOR_MULTIPLICATION & OPERATOR_DIVISION & OPERATOR_POW & OPERATOR_MOD, GetBackStr(setStr, iNext)) = 0 Or srcStr = CMD_BLOCKEND) And bCnt = 0 Then
                            ' The ")" goes before the sign or closing bracket that ends the term.
                            ' The i+=1 makes up for the "(" inserted earlier, so the step at the
                            ' end of the outer loop moves past the operator.
                            setStr = setStr.Insert(iNext, CMD_BLOCKEND)
                            i += 1
                            Exit While
                        End If

                        If srcStr = CMD_BLOCKSTART Then
                            bCnt += 1
                        ElseIf srcStr = CMD_BLOCKEND Then
                            bCnt -= 1
                        End If

                        ' Nothing ended the term, so it runs to the end of the string and ")" is
                        ' appended.
                        If iNext = setStr.Length - 1 Then
                            setStr = setStr + CMD_BLOCKEND
                            i += 1
                            Exit While
                        End If

                        iNext += 1
                    End While

                End If
            End If

            i += 1
        End While

        Return setStr

    End Function

    ''' <summary>
    ''' Returns the nearest character before Cursor that is not a half-width or full-width space.
    ''' With Cursor 0 it returns an empty string; if only spaces precede Cursor, it returns the
    ''' space at index 0.
    ''' </summary>
    Private Function GetBackStr(ByVal str As String, ByVal Cursor As Integer) As String
        Dim dtCnt As Integer = Cursor
        Dim dtStr As String = ""
        Dim GetedDtStr As Boolean = False

        While (1) '逆順にスペースを読み込み
            dtCnt -= 1
            If dtCnt = -1 Then
                Exit While
            Else
                dtStr = str.Substring(dtCnt, 1)
            End If

            If Not (dtStr = " ") And Not (dtStr = "　") Then
                Exit While
            End If

        End While

        Return dtStr
    End Function
    ''' <summary>
    ''' Turns a minus placed before a bracket or a data item tag into multiplication by -1, so the
    ''' parser only sees a sign directly before digits. Example: "2-(3+4)" becomes "2+(-1*(3+4))",
    ''' and "-[0,a]" becomes "(-1*[0,a])". A minus followed by digits is left as it is.
    ''' </summary>
    Private Function AddSubstructEffect(ByVal strCmd As String) As String
        Dim setStr As String = strCmd
        Dim valCnt As Integer
        Dim FirstFlag As Boolean = True

        Dim i As Integer = 0
        While i < setStr.Length
            Dim iStr As String = setStr.Substring(i, 1)
            Dim iAsc As Integer = Asc(iStr.Chars(0))
            If iStr = OPERATOR_SUBSTRUCT Then
                valCnt = 0
                ' The scan begins on the minus itself and moves right until it meets a digit, "("
                ' or "["; spaces and letters such as a function name are passed over.
                While (1)

                    Dim chkI As Integer = i + valCnt

                    ' Reaching the end means nothing follows the operator. The error is recorded
                    ' and an empty string is returned, so AcceptEdit parses nothing and reports
                    ' the collected errors.
                    If chkI >= setStr.Length Then
                        Call ErrDiag.AddErrItem("書式エラー", CStr(chkI) & "文字目の部分で、演算子のあとに数値もしくはデータアイテムがありません。")
                        Return ""
                    End If

                    Dim chkStr As String = setStr.Substring(chkI, 1)
                    Dim chkAsc As Integer = Asc(chkStr.Chars(0))

                    ' A digit follows, so the minus stays for the parser to read as a negative
                    ' number or as subtraction.
                    If chkAsc >= Asc("0") And chkAsc <= Asc("9") Then

                        Exit While

                    End If

                    FirstFlag = False
                    If chkStr = CMD_BLOCKSTART Or chkStr = CMD_DATASTART Then
                        Dim BackStrCommand As String
                        Dim BackStrCmdLength As Integer

                        If i > 0 Then
                            Dim BackStr As String
                            BackStr = GetBackStr(setStr, i)
                            Dim BackStrAsc As Integer = Asc(BackStr)

                            ' If the preceding non-space character ends an operand (a digit, ")"
                            ' or "]"), the minus is a subtraction and becomes "+(-1*", keeping an
                            ' operator between the two operands. Otherwise it is a sign and
                            ' becomes "(-1*".
                            If BackStrAsc >= Asc("0") And BackStrAsc <= Asc("9") Or BackStr = CMD_BLOCKEND Or BackStr = CMD_DATANAMEEND Then
                                BackStrCommand = OPERATOR_ADD + CMD_BLOCKSTART + CStr(-1) + OPERATOR_MULTIPLICATION
                            Else
                                BackStrCommand = CMD_BLOCKSTART + CStr(-1) + OPERATOR_MULTIPLICATION
                            End If
                        Else
                            BackStrCommand = CMD_BLOCKSTART + CStr(-1) + OPERATOR_MULTIPLICATION
                        End If

                        '演算子を削除
                        setStr = setStr.Remove(i, 1)
                        ' The one-character minus is replaced by the longer prefix, which shifts
                        ' everything after it to the right by the prefix length minus one.
                        setStr = setStr.Insert(i, BackStrCommand)

                        FirstFlag = True
                        ' BackStrCmdLength is the index of the last inserted character, so the
                        ' search for the operand's end starts just after the prefix.
                        BackStrCmdLength = i + BackStrCommand.Length - 1

                        '直後の数式を確認
                        Dim NextStr As String
                        Dim GetBlockStart As Boolean = False
                        Dim valBlockCnt As Integer = 0

                        '参照中のIndexを加算する
                        valCnt = BackStrCmdLength + 1

                        '現在の位置から後にかかっているカッコを検索して、
                        'NextStr内に複数の（かっこ）が含まれていた場合に、最後だけ閉じカッコを入れる
                        While (1)
                            ' Finds where the negated operand ends. For a bracket, ")" is inserted
                            ' in front of the ")" that brings the depth back to 0; for a tag, it
                            ' goes right after "]", and brackets between "[" and "]" are not
                            ' counted. Example: in "2+(-1*(3+4)" the scan starts at index 6 and
                            ' inserts ")" at index 10.
                            NextStr = setStr.Substring(valCnt, 1)
                            If NextStr = CMD_BLOCKSTART Then
                                If Not GetBlockStart Then
                                    valBlockCnt += 1
                                End If
                            ElseIf NextStr = CMD_BLOCKEND Then
                                If Not GetBlockStart Then
                                    valBlockCnt -= 1
                                    If valBlockCnt = 0 Then
                                        setStr = setStr.Insert(valCnt, CMD_BLOCKEND)
                                        Exit While
                                    End If
                                End If
                            ElseIf NextStr = CMD_DATASTART Then
                                GetBlockStart = True
                            ElseIf NextStr = CMD_DATANAMEEND Then
                                GetBlockStart = False
                                If chkStr = CMD_DATASTART Then
                                    setStr = setStr.Insert(valCnt + 1, CMD_BLOCKEND)
                                    Exit While
                                End If
                            End If
                            valCnt += 1

                            ' If the operand runs to the end, the closing bracket is appended.
                            If valCnt = setStr.Length Then
                                setStr = setStr + CMD_BLOCKEND
                                Exit While
                            End If
                        End While

                        'カウンタを加算する
                        i = chkI + BackStrCommand.Length - 1

                        ' i was just set to the position the opening "(" or "[" now occupies, so
                        ' the outer step moves past it and minus signs inside the operand are
                        ' still rewritten.
                        Exit While

                    End If

                    valCnt += 1
                End While
            End If

            i += 1
        End While

        Return setStr
    End Function

    ''' <summary>
    ''' Records a format error when ChkFlag is True, meaning an operand was expected but an operator
    ''' or the end of the text came instead. ChrIndex counts characters of the rewritten string.
    ''' </summary>
    Private Function OperatorErrChecker(ByRef ChkFlag As Boolean, ByVal ChrIndex As Integer) As Boolean
        Dim ret As Boolean = False
        If ChkFlag = True Then
            ret = True
            Call ErrDiag.AddErrItem("書式エラー", CStr(ChrIndex) & "文字目の部分で、演算子のあとに数値もしくはデータアイテムがありません。")
        End If
        Return ret
    End Function

    '計算文字列からProgramCalcListを構成する
    Private Function AcceptEdit() As Boolean

        Dim valLength As Integer
        Dim ret As Boolean = False

        '文字列の分解
        Try
            ' Errors from an earlier attempt are cleared so the dialog shows only this parse's
            ' problems.
            Call ErrDiag.ClearErr()

            Dim cnt As Integer
            ' The formula is built in a scratch list and copied over only when it is accepted.
            Dim pCalcRoot As ProgCalc = New ProgCalc
            ' pCalcList is the list new items go into; it changes as brackets open and close.
            Dim pCalcList As ProgCalcList = pCalcRoot.ChildCalcList
            Dim pCalcListStack As CounterList(Of ProgCalcList)


            Dim pCalcItem As ProgCalc
            ' -1 means no function is waiting for a bracket.
            Dim optFuncKind As ProgCalc.OperatorKind = -1

            pCalcListStack = New CounterList(Of ProgCalcList)
            cnt = 0

            ' The stack's bottom entry is the root list; cnt tracks the current bracket depth for
            ' the final balance check.
            pCalcListStack.Add(pCalcList)

            Dim setStr As String = txtInput.Text
            Dim idChar As String()
            Dim i As Integer
            Dim flgNextOpr As Boolean


            '関数の優先度順位の付与
            setStr = AddPriority(setStr)

            ' Precedence brackets are added first, then the minus rewrite runs, so the "-1*"
            ' inserted by the second step is not bracketed again by the first.
            setStr = AddSubstructEffect(setStr)

            i = 0
            ' flgNextOpr is True while an operand (a number, tag or bracket) is expected, and
            ' False after one has been read.
            flgNextOpr = True

            While i < setStr.Length
                Dim srcChar As String = setStr.Substring(i, 1)
                Dim asrc As Integer = Asc(srcChar.Chars(0))

                '現在のデータが数値　または - １文字の場合は数値に変換し
                If flgNextOpr = True And _
                              ((asrc >= Asc("0") And asrc <= Asc("9")) Or _
                               asrc = Asc("-")) Then

                    '文字列を数値に変換.
                    Dim rVal As Double = ReadValue(setStr.Substring(i), valLength)
                    ' ReadValue returns the number and how many characters it spanned; for
                    ' example, "-2.5*3" gives -2.5 and 4. A "-" not followed by digits leaves
                    ' ReadValue without a number, which throws and ends in the Catch below.
                    i += valLength

                    Dim pCalcItem2 As ProgCalc = New ProgCalc
                    pCalcItem2.CalcDataKind = ProgCalc.DataKind.Value
                    pCalcItem2.Value = rVal

                    '計算コマンドにデータを追加する
                    pCalcList.Add(pCalcItem2)

                    '数値を挿入したので演算子系統の読み込みに移行する
                    flgNextOpr = False

                Else

                    Select Case srcChar

                        'データ（[）ならば別プロセスでデータを読み込む
                        'ただし、直前にデータアイテムの計算結果を読み込んでいる場合
                        'それは不正な命令であり、エラーを表示
                        Case "["
                            If flgNextOpr = True Then
                                Dim rCnt As Integer
                                ' AddDataItem gets the text after "[" and returns the offset of
                                ' the closing "]" within it. i therefore lands on "]", which the
                                ' Case Else branch then steps over as an unknown character.
                                rCnt = AddDataItem(setStr.Substring(i + 1), pCalcList)

                                ' On failure only the "[" is skipped, and scanning continues.
                                If (rCnt = -1) Then
                                    i += 1
                                    Call ErrDiag.AddErrItem("文法エラー", "データアイテムコマンドに不備があります。")
                                Else
                                    i += rCnt + 1
                                    flgNextOpr = False
                                End If

                            Else
                                ' A tag right after an operand, such as "2[0,a]", is rejected
                                ' here.
                                Call ErrDiag.AddErrItem("文法エラー", CStr(i) + "文字目においてデータアイテムの前に演算子がありません。")
                                i += 1
                            End If

                            'データの終端記号？
                        Case ","
                            Call ErrDiag.AddErrItem("文法エラー", CStr(i) + "文字目においてデータアイテムの終端記号 , が不正に付加されています。")
                            i += 1

                            '計算式ブロック
                        Case "("

                            pCalcItem = New ProgCalc
                            pCalcItem.CalcDataKind = ProgCalc.DataKind.Child

                            ' A function kind read earlier from a name such as "sin" is attached
                            ' to this bracket and cleared, so it applies to exactly one bracket.
                            If optFuncKind >= 20 Then
                                pCalcItem.CalcOperator = optFuncKind
                                optFuncKind = -1
                            End If

                            pCalcList.Add(pCalcItem)

                            ' Descends: later items go into the new bracket's child list until the
                            ' matching ")".
                            pCalcList = pCalcItem.ChildCalcList
                            pCalcListStack.Add(pCalcItem.ChildCalcList)
                            cnt += 1

                            i += 1

                        Case ")"
                            ' Pops back to the enclosing list. flgNextOpr is left as it was, so an
                            ' operator is expected after a ")" whose bracket ended on an operand.
                            pCalcListStack.RemoveAt(pCalcListStack.Count - 1)
                            pCalcList = pCalcListStack(pCalcListStack.Count - 1)
                            cnt -= 1
                            i += 1

                            '加算, 減算, 乗算, 除算, その他演算子ならば演算子を数値
                            'データに変換する
                        Case "+"
                            ' The operator is added first and then checked; OperatorErrChecker
                            ' records an error only if an operand was expected, as in "1+*2".
                            Call AddOperateItem(ProgCalc.OperatorKind.Add, pCalcList)
                            Call OperatorErrChecker(flgNextOpr, i)
                            i += 1
                            flgNextOpr = True
                        ' A "-" reaches this case only when no operand is expected, because
                        ' otherwise the number branch above takes it; here it is always a
                        ' subtraction.
                        Case "-"
                            Call AddOperateItem(ProgCalc.OperatorKind.Subtraction, pCalcList)
                            Call OperatorErrChecker(flgNextOpr, i)
                            i += 1
                            flgNextOpr = True

                        Case "*"
                            Call AddOperateItem(ProgCalc.OperatorKind.Multiplication, pCalcList)
                            Call OperatorErrChecker(flgNextOpr, i)
                            i += 1
                            flgNextOpr = True
                        Case "/"
                            Call AddOperateItem(ProgCalc.OperatorKind.Division, pCalcList)
                            Call OperatorErrChecker(flgNextOpr, i)
                            i += 1
                            flgNextOpr = True
                        Case "^"
                            Call AddOperateItem(ProgCalc.OperatorKind.Pow, pCalcList)
                            Call OperatorErrChecker(flgNextOpr, i)
                            i += 1
                            flgNextOpr = True
                        Case "%"
                            Call AddOperateItem(ProgCalc.OperatorKind.Modulo, pCalcList)
                            Call OperatorErrChecker(flgNextOpr, i)
                            i += 1
                            flgNextOpr = True

                            '上記以外は文字ならば、文字または数字が読み込まれるまで読み込みを継続する
                            'ただし、デリミタまたは演算子の場合にも読み込みを終了する。
                        Case Else

                            ' Letters are tried as function names. The check needs more than three
                            ' characters left so the four-character Substring cannot run past the
                            ' end, a condition "sin(" just meets.
                            Dim fSet As Boolean = True
                            Dim loopInt As Integer = 3
                            Dim fnStr As String
                            Dim fnStr4 As String
                            If setStr.Length - i > 3 Then
                                fnStr = setStr.Substring(i, 3)
                                fnStr4 = setStr.Substring(i, 4)
                                Select Case fnStr
                                    Case FUNC_SIN
                                        optFuncKind = ProgCalc.OperatorKind.Sin
                                    Case FUNC_COS
                                        optFuncKind = ProgCalc.OperatorKind.Cos
                                    Case FUNC_TAN
                                        optFuncKind = ProgCalc.OperatorKind.Tan

                                    Case FUNC_ABS
                                        optFuncKind = ProgCalc.OperatorKind.Abs
                                    Case Else
                                        ' No three-letter name matched, so four letters are tried
                                        ' and consumed on a match.
                                        loopInt = 4
                                        Select Case fnStr4
                                            Case FUNC_ASIN
                                                optFuncKind = ProgCalc.OperatorKind.ASin
                                            Case FUNC_ACOS
                                                optFuncKind = ProgCalc.OperatorKind.ACos
                                            Case FUNC_ATAN
                                                optFuncKind = ProgCalc.OperatorKind.ATan
                                            Case FUNC_SQRT
                                                optFuncKind = ProgCalc.OperatorKind.Sqrt
                                            Case Else
                                                fSet = False
                                        End Select
                                End Select
                            Else
                                fSet = False
                            End If
                            If fSet = True Then
                                i += loopInt
                            Else
                                ' Anything else, such as spaces, "]" or the letters of a tag name,
                                ' is skipped one character at a time.
                                i += 1
                            End If

                    End Select


                End If

            End While

            ' Catches a formula that ends with an operator, such as "1+". It also catches an empty
            ' formula, since flgNextOpr starts True.
            Call OperatorErrChecker(flgNextOpr, i)


            '最後までカンマを読み込んだ後、()の数が合っていない場合は
            'エラーを表示
            If cnt <> 0 Then
                ' cnt is above 0 when a "(" was never closed.
                ret = False
                Call ErrDiag.AddErrItem("かっこが不足しています。", "かっこが不足しています。不足分を追加してください。")
            End If

            If ErrDiag.ErrorExist = True Then
                ' All collected errors are shown together, and the dialog stays open because ret
                ' remains False.
                Me.ErrDiag.ShowDialog()
            Else
                '計算式のコマンドの中に参照するデータアイテムはリストに格納されているので、フォームを閉じる
                ret = True
                ' The scratch tree is moved into the output only at this point, so a failed
                ' attempt never alters the caller's list. The command text stored is the raw
                ' input, not the rewritten string.
                If Me.lOutputEventParam.ProgramCalcList.Count > 0 Then
                    Me.lOutputEventParam.ProgramCalcList.Clear()
                End If
                For j As Integer = 0 To pCalcRoot.ChildCalcList.Count - 1
                    Me.lOutputEventParam.ProgramCalcList.Add(pCalcRoot.ChildCalcList(j))
                Next
                Me.lOutputEventParam.CalcCommand = txtInput.Text
            End If

        Catch
            ' Any exception, for instance CDbl failing on a bare sign, is reported with a general
            ' message, and ret stays False.
            MessageBox.Show("エラーが発生しました。式を確認してください。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try


        Return ret
    End Function

    ''' <summary>
    ''' Reads a decimal number from the start of setStr: an optional leading "-" followed by digits
    ''' and periods. It returns the value and sets readCnt to the number of characters consumed.
    ''' Example: "12.5+3" gives 12.5 with readCnt 4.
    ''' </summary>
    Private Function ReadValue(ByVal setStr As String, ByRef readCnt As Integer) As Double
        Dim returnValue As Double = 0
        Dim valStr As String = ""
        Dim tagStr As String = ""
        Dim valCnt As Integer = 0

        readCnt = 0

        '最初の１文字がマイナスの場合はマイナス記号を数値文字列に結合
        Dim setStrAscNum As Integer = Asc(setStr.Substring(0, 1).Chars(0))

        If setStrAscNum = Asc("-") Then
            valStr += setStr.Substring(0, 1)
            readCnt += 1
        End If

        While (1)
            tagStr = setStr.Substring(readCnt, 1)
            Dim tagAsc As Integer = Asc(tagStr.Chars(0))

            ' Code 46 is the period, so "1.2.3" is collected whole and then makes CDbl throw.
            If tagAsc >= Asc("0") And tagAsc <= Asc("9") Or tagAsc = 46 Then
                valStr += tagStr
                readCnt += 1
                ' Stops at the end of the string so the next Substring call cannot run past it.
                If readCnt >= setStr.Length Then
                    Exit While
                End If
            Else
                Exit While
            End If

        End While

        ' If no digit followed, valStr is empty or just "-", and CDbl throws.
        returnValue = CDbl(valStr)

        Return returnValue

    End Function
    ''' <summary>
    ''' Parses a tag body "index,name]" (the text after "["), appends a DataItem entry for
    ''' SetRefBases(index) and returns the offset of "]". It returns -1 if no "]" comes before
    ''' another "[" or the end, or if the index lies outside SetRefBases. Example: "0,hp]+1" reads
    ''' index 0 over one character, starts the search at offset 2 and returns 4. The name between
    ''' "," and "]" plays no part.
    ''' </summary>
    Private Function AddDataItem(ByVal setStr As String, ByVal setCalcList As ProgCalcList) As Integer
        Dim DataItemID As Integer
        Dim ItemNameStrLength As Integer
        Dim ItemNameCalcStr As String = ""
        Dim ItemNameBufferStr As String = ""
        Dim loopCount As Integer
        Dim flgRead As Boolean

        loopCount = 0
        flgRead = False
        'データアイテム番号の読み込み
        DataItemID = CInt(ReadValue(setStr, ItemNameStrLength))

        'データアイテム文字列長＋１（カンマ）分ループカウンタを加算
        loopCount += ItemNameStrLength + 1

        '同じ式内に別のデータアイテムが含まれていないことをチェックする
        While (1)

            If loopCount = setStr.Length Then
                flgRead = False
                Exit While
            End If

            ItemNameCalcStr = setStr.Substring(loopCount, 1)

            If ItemNameCalcStr = CMD_DATANAMEEND Then
                flgRead = True
                Exit While
            End If

            If ItemNameCalcStr = CMD_DATASTART Then
                flgRead = False
                Exit While
            End If

            loopCount += 1
        End While

        'データアイテム名の終端が存在し、かつデータアイテムインデックスが
        '存在している場合
        If flgRead = True Then
            '存在している場合はインデックスがデータアイテムの数を超えていないか
            'をチェックし、超えていない場合は計算式のリストにデータアイテム参照を追加する
            If DataItemID >= 0 And DataItemID < SetRefBases.Count Then
                Dim pCalcItem As ProgCalc
                pCalcItem = New ProgCalc
                pCalcItem.CalcDataKind = ProgCalc.DataKind.DataItem
                ' The entry is the parameter object stored when the tag was created or restored,
                ' not a lookup by name.
                pCalcItem.DataItem = SetRefBases(DataItemID)
                setCalcList.Add(pCalcItem)
            Else
                Return -1
            End If
        Else
            Return -1
        End If

        Return loopCount
    End Function

    ''' <summary>
    ''' Appends a single operator entry; its operands are the neighbouring items in the same list.
    ''' </summary>
    Private Sub AddOperateItem(ByVal setOperator As ProgCalc.OperatorKind, ByVal setCalcList As ProgCalcList)
        Dim pCalcItem As New ProgCalc

        pCalcItem.CalcDataKind = ProgCalc.DataKind.OperatorItem
        pCalcItem.CalcOperator = setOperator

        setCalcList.Add(pCalcItem)
    End Sub

    'データアイテム挿入ボタン
    Private Sub btnAddDataItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                 Handles btnAddDataItem.Click
        '参照データアイテムの追加
        AddDataItem()
    End Sub

    ''' <summary>
    ''' Lets the user pick a data item and inserts its tag at the caret. The new index is
    ''' SetRefBases.Count taken before the Add, so indices start at 0 and match the list position
    ''' that AddDataItem later looks up.
    ''' </summary>
    Private Sub AddDataItem()
        'データアイテムの選択
        Using pForm As frmSelectDataItem = New frmSelectDataItem(Me.lEditProject, Me.lEditEventList, Me.lEditObject, Nothing, False)

            pForm.SetFilter(EventParameter.EditEventItem.FILTER_VALUE_NONREFERENCE)

            If pForm.ShowDialog() = DialogResult.OK Then

                Dim selCursorPos As Integer
                Dim selRefBaseIndex As Integer
                selRefBaseIndex = SetRefBases.Count

                SetRefBases.Add(pForm.EditParameter)

                selCursorPos = txtInput.SelectionStart
                txtInput.Text = (txtInput.Text.Insert(selCursorPos, _
                    CMD_DATASTART + CStr(selRefBaseIndex) + CMD_DATAEND + _
                     pForm.SelectedDataItem.Name + CMD_DATANAMEEND))
                ' The caret returns to where the inserted tag begins.
                txtInput.SelectionStart = selCursorPos
            End If
        End Using
    End Sub

    '適用・挿入ボタン
    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click

        '計算式をLISTに追加可能か確認し、問題がなければ変換し、フォームを閉じる
        If AcceptEdit() = True Then
            '情報を定期する
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        End If

    End Sub

    'キャンセルボタン.フォームを閉じる
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnSetInDataItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetInDataItem.Click
        SetInDataItem()
    End Sub

    Private Sub SetInDataItem()
        'データアイテムの選択
        Using pForm As frmSelectDataItem = New frmSelectDataItem(Me.lEditProject, Me.lEditEventList, Me.lEditObject, Nothing, False)
            ' Only Int and Double data items are offered as the target of the result.
            pForm.SetFilter(GetType(StageData_Int).FullName + "," + GetType(StageData_Double).FullName)

            If pForm.ShowDialog() = DialogResult.OK Then

                If pForm.SelectedDataItem IsNot Nothing Then
                    ' The target is stored on the output parameter immediately, not at Accept, and
                    ' the expression box is enabled once a target exists.
                    Me.lOutputEventParam.SetDataItem = pForm.EditParameter
                    lblSetDataItemName.Text = pForm.SelectedDataItem.Name
                    grpExpression.Enabled = True
                End If
            End If
        End Using
    End Sub

    Private Sub frmEditExpression_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    End Sub

    'データアイテムコマンドを容易に選択するための関数
    Private Sub DataItemTextSelect(Optional ByVal flgKey As Keys = Keys.None)
        ' These static locals keep their values between calls. findDtPreIndex is the end the last
        ' automatic selection extended to, preKeyCode is the arrow that made it, and
        ' PreCloseBracket records whether a click made it.
        Static findDtPreIndex As Integer = -1
        Static preKeyCode As Windows.Forms.Keys = Keys.None
        Static PreCloseBracket As Boolean = False

        Dim findedDtIndex As Boolean = False
        Dim findedDtStart As Boolean = False
        Dim index3 As Integer
        Dim index2 As Integer
        Dim index1 As Integer
        Dim index0 As Integer
        Dim selSetFlag As Boolean = False
        Dim refreshCmd As Boolean = False

        Dim DataItemKeyLeftRight As Boolean = False

        '文字列ポインタが直前のポインタと一致していない場合
        'データアイテムの選択を解除

        If ((preKeyCode <> Keys.None) Or PreCloseBracket) And Math.Abs(txtInput.SelectionStart - findDtPreIndex) = 1 Then

            ' This block runs when the previous call made a selection and the caret is now one
            ' character from that stored end. Repeating the same arrow, or pressing Right after a
            ' click selection, puts the caret at the stored end, and DataItemKeyLeftRight keeps
            ' the tag from being selected again. In every case the stored state is reset and
            ' refreshCmd is set.
            Dim rOfst As Integer
            rOfst = findDtPreIndex - txtInput.SelectionStart

            If flgKey = Keys.Left Then
                If (preKeyCode = Keys.Left) Then
                    '選択文字列の開始文字を選択範囲に指定
                    txtInput.SelectionStart = findDtPreIndex
                    DataItemKeyLeftRight = True
                End If
            ElseIf flgKey = Keys.Right Then
                If ((preKeyCode = Keys.Right) Or PreCloseBracket) Then
                    '選択文字列の開始文字を選択範囲に指定
                    txtInput.SelectionStart = findDtPreIndex
                    DataItemKeyLeftRight = True
                End If

            End If
            preKeyCode = Keys.None
            refreshCmd = True
            findDtPreIndex = -1
        End If

        Dim cursorPos As Integer
        Dim dataNameEndCursorBack As Integer = 0
        Dim dataNameEndCursorNext As Integer = 0
        Dim SearchDataItemIndexFlag As Boolean = False
        Dim SearchDataItemArrayFlag As Boolean = False

        cursorPos = txtInput.SelectionStart

        ' Scans right from the caret. An operator, bracket or "[" ends the search, so a tag is
        ' found only when the caret is inside one, between "[" and "]"; "-" is not among the
        ' stops.
        For cnt As Integer = cursorPos To txtInput.TextLength - 1

            Dim iString As String
            iString = txtInput.Text.Substring(cnt, 1)

            If iString = CMD_DATASTART Then
                Exit For
            ElseIf iString = CMD_BLOCKSTART Then
                Exit For
            ElseIf iString = CMD_BLOCKSTART Then
                Exit For
            ElseIf iString = CMD_BLOCKEND Then
                Exit For
            ElseIf iString = OPERATOR_ADD Then
                Exit For
            ElseIf iString = OPERATOR_DIVISION Then
                Exit For
            ElseIf iString = OPERATOR_MULTIPLICATION Then
                Exit For
            ElseIf iString = OPERATOR_POW Then
                Exit For
            ElseIf iString = OPERATOR_MOD Then
                Exit For
            ElseIf iString = CMD_DATAEND Then
                ' The position of "," is recorded, but it is replaced below by the position just
                ' after "[".
                dataNameEndCursorBack = cnt
            ElseIf iString = CMD_DATANAMEEND Then
                dataNameEndCursorNext = cnt
                SearchDataItemIndexFlag = True
                Exit For
            End If
        Next


        '直前が演算子やカンマならば重くなってしまうため後方検索は行わない
        If SearchDataItemIndexFlag = True Then
            ' Scans left from "]" to the nearest "[" of the same tag; dataNameEndCursorBack
            ' becomes the index just after it.
            For cnt As Integer = dataNameEndCursorNext To 0 Step -1
                Dim iString As String
                iString = txtInput.Text.Substring(cnt, 1)
                'データアイテム開始記号[が出現する場合
                If iString = CMD_DATASTART Then
                    SearchDataItemArrayFlag = True
                    dataNameEndCursorBack = cnt + 1
                    Exit For
                End If
            Next
        End If

        If SearchDataItemArrayFlag = True Then
            Dim cursorStart As Integer = -1
            Dim cursorLength As Integer = -1

            If flgKey <> Keys.None Then
                If Not DataItemKeyLeftRight Then
                    If flgKey = Keys.Left Then
                        ' Left: the anchor is just after "]", with a negative length spanning the
                        ' whole tag, so the stored end becomes the index of "[".
                        cursorStart = dataNameEndCursorNext + 1
                        cursorLength = -(dataNameEndCursorNext - dataNameEndCursorBack + 2)
                        preKeyCode = Keys.Left
                    ElseIf flgKey = Keys.Right Then
                        ' Right: the selection starts at "[" with length Next-Back+2, the full
                        ' tag. Example: in "1+[0,hp]", "[" is at 2 and "]" at 7, so Back is 3 and
                        ' the selection covers 6 characters from index 2; the stored end becomes
                        ' 8.
                        cursorStart = dataNameEndCursorBack - 1
                        cursorLength = dataNameEndCursorNext - dataNameEndCursorBack + 2
                        preKeyCode = Keys.Right
                    End If

                    ' After a click selection or the reset above, the arrow does not reselect the
                    ' tag; the caret is placed at the far end in the arrow's direction with
                    ' nothing selected.
                    If PreCloseBracket Or refreshCmd Then
                        cursorStart = cursorStart + cursorLength
                        preKeyCode = Keys.None
                        cursorLength = 0
                    End If

                    PreCloseBracket = False
                End If

            Else
                ' A click selects the whole tag the same way as Right and records that a click
                ' made the selection.
                cursorStart = dataNameEndCursorBack - 1
                cursorLength = dataNameEndCursorNext - dataNameEndCursorBack + 2
                PreCloseBracket = True
                preKeyCode = Keys.None
            End If
            If cursorStart <> -1 Then
                txtInput.Select(cursorStart, cursorLength)
                ' start + length is the end the selection extends toward, even when the length is
                ' negative.
                findDtPreIndex = cursorStart + cursorLength
            End If
        Else
            ' The caret is not inside a tag, so all remembered state is cleared.
            preKeyCode = Keys.None
            PreCloseBracket = False
            flgSelectingDataTagNum = -1
        End If
    End Sub

    ''' <summary>
    ''' Runs on KeyDown, before the text box acts on the key. If Delete is pressed with "[" right
    ''' after the caret, or Backspace with "]" right before it, the whole tag is selected so the key
    ''' then removes it at once. Example: in "1+[0,hp]" with the caret at 8, Backspace selects 6
    ''' characters from index 2.
    ''' </summary>
    Private Sub DataItemCmdDelChk(ByVal kCode As Keys)
        Dim selStartNum As Integer = 0
        Dim selEndNum As Integer = 0
        Dim selSetFlag As Boolean = False

        Try

            'データアイテムコマンドの一部分が選択された場合にすべてを選択する
            '[XXX]yyyでDELETEキー　または yyy[XXX]でBackSPACEキーが選択されているのに
            'データアイテム若往ハードが残る場合は、データアイテムコマンドを削除する。
            If (kCode = Keys.Delete) Then

                If (txtInput.Text.Length > txtInput.SelectionStart) Then

                    ' Searches right for the tag's "]"; if none is found, nothing is selected.
                    If txtInput.Text.Substring(txtInput.SelectionStart, 1) = CMD_DATASTART Then
                        selStartNum = txtInput.SelectionStart
                        Dim selLoopLength As Integer

                        selLoopLength = selStartNum
                        For i As Integer = selLoopLength To txtInput.Text.Length - 1
                            If txtInput.Text.Substring(i, 1) = CMD_DATANAMEEND Then
                                selEndNum = i
                                selSetFlag = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            If (kCode = Keys.Back) Then
                If (txtInput.SelectionStart > 0) Then
                    Dim pCursor As Integer
                    pCursor = txtInput.SelectionStart
                    If txtInput.Text.Substring(pCursor - 1, 1) = CMD_DATANAMEEND Then
                        selEndNum = pCursor - 1
                        For i As Integer = selEndNum To 0 Step -1
                            If txtInput.Text.Substring(i, 1) = CMD_DATASTART Then
                                selStartNum = i
                                selSetFlag = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            'データアイテムの開始・終端シンボルの両方が存在する場合は、データアイテム項目を選択
            Dim selLength As Integer
            If selSetFlag = True Then
                selLength = selEndNum - selStartNum + 1
                txtInput.Select(selStartNum, selLength)
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' A click inside a tag selects the whole tag.
    ''' </summary>
    Private Sub txtInput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput.Click
        DataItemTextSelect()
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown

        ' Handled on KeyDown so the selection is in place before the key's own deletion happens.
        If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
            Call DataItemCmdDelChk(e.KeyCode)
        End If

    End Sub

    Private Sub txtInput_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyUp
        ' Arrow handling waits for KeyUp, so SelectionStart already reflects the caret's move.
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
            Call DataItemTextSelect(e.KeyCode)
        End If

    End Sub

    'データアイテムコマンドか、文字列コマンドかを区別する
    Private Sub txtInput_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput.TextChanged

        If flgSelectingDataTagNum >= 0 Then
        End If

    End Sub

    Private Sub frmEditExpression_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
