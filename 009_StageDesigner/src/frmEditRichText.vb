' Dialog for editing a map object's display string as rich text and writing it back as a tagged
' command string. StringDrawer.ReadCommand parses an existing string and calls back into
' SetRichText and SetDataItemText, which fill the rich text box. UpdateText walks the box one
' character at a time to rebuild the tag string, and uses MakeDataItemTag to turn inserted
' "[index,name]" markers into "[r...]" reference tags. DataItemList is the shared state that links
' each marker's index to its parameter. Constructors only set flags; Load runs InitializeForm, and
' flgInitializing and flgClose keep control events inactive until setup ends.
Imports RunEng
Imports System.IO
Imports System.Text

Public Class frmEditRichText
    ''' <summary>
    ''' Object whose string is edited. InitializeForm replaces it with the preview control's
    ''' ShowPutObject whenever a MapObjects is supplied.
    ''' </summary>
    Private lEditObject As RunEng.MapPutObject
    Private lEditProject As Projects
    Private lEditList As EventList
    Private lEditObj As MapObjects
    Private flgInitializing As Boolean = False
    ''' <summary>
    ''' Starts True so TextChanged and CheckedChanged handlers stay silent while the designer sets
    ''' up controls; Load and InitializeForm clear it, and FormClosed sets it again.
    ''' </summary>
    Private flgClose As Boolean = True
    ''' <summary>
    ''' When False, btnAccept_Click writes oldString back over the object, so the result reaches the
    ''' caller only through GetSettingString.
    ''' </summary>
    Private flgAccept As Boolean = True
    ''' <summary>
    ''' Display string taken from the passed object in the first constructor; btnCancel_Click and
    ''' btnAccept_Click write it back.
    ''' </summary>
    Private oldString As String = ""
    ''' <summary>
    ''' Last tag string built by UpdateText without a conversion error; GetSettingString exposes it.
    ''' </summary>
    Private SetString As String = ""
    Private ObjBaseForceEn As Boolean = False
    ''' <summary>
    ''' Holds what DeepClone returned for the passed database. InitializeForm and the data item
    ''' selector use it in place of the object's own database.
    ''' </summary>
    Private lReferenceObjBase As StageDatabase = Nothing
    Public ReadOnly Property GetSettingString() As String
        Get
            Return SetString
        End Get
    End Property
    Public Property EditProject() As RunEng.Projects
        Get
            Return lEditProject
        End Get
        Set(ByVal value As RunEng.Projects)
            lEditProject = value
        End Set
    End Property
    ''' <summary>
    ''' Variant for an existing object: it records the current string in oldString but leaves
    ''' bufSetupText empty, so InitializeForm parses nothing.
    ''' </summary>
    Public Sub New(ByVal setEditObj As MapPutObject, ByVal setEditProj As Projects, ByVal setAcceptEnable As Boolean, Optional setParam As EventList = Nothing, Optional setObj As MapObjects = Nothing)
        MyBase.New()
        InitializeComponent()
        lEditObject = setEditObj
        lEditProject = setEditProj
        flgAccept = setAcceptEnable
        lEditList = setParam
        lEditObj = setObj
        If Not lEditObject Is Nothing Then
            oldString = lEditObject.ShowString(True, Nothing)
        End If

        ' フォームの初期化処理

        flgSetupObjPict = True
        SetHelpBtn()

        DebugTools.SetLogData("文字列編集ダイアログ表示開始(frmEditRichText)")
    End Sub

    ''' <summary>
    ''' Variant that loads setStrCommand into the editor when the form loads, and also takes a
    ''' reference database plus a force flag for the data item selector.
    ''' </summary>
    Public Sub New(ByVal setObj As MapObjects, ByVal setEditProj As Projects, ByVal setAcceptEnable As Boolean, ByVal setStrCommand As String, ByVal setParam As EventList, ByVal setObjBase As RunEng.StageDatabase, ByVal SetBaseForceEn As Boolean)
        MyBase.New()
        InitializeComponent()
        lEditObj = setObj
        lEditProject = setEditProj
        flgAccept = setAcceptEnable
        lEditList = setParam
        If Not setObjBase Is Nothing Then
            ' Kept only when one is supplied; otherwise InitializeForm falls back to
            ' lEditObj.ObjectDataBase.
            lReferenceObjBase = setObjBase.DeepClone()
        End If
        ObjBaseForceEn = SetBaseForceEn
        ' フォームの初期化処理

        flgSetupObjPict = True
        bufSetupText = setStrCommand
        SetHelpBtn()

        DebugTools.SetLogData("文字列編集ダイアログ表示開始(frmEditRichText)")
    End Sub
    ''' <summary>
    ''' Same as the previous variant but with no reference database, and adding data items is turned
    ''' off.
    ''' </summary>
    Public Sub New(ByVal setObj As MapObjects, ByVal setEditProj As Projects, ByVal setAcceptEnable As Boolean, ByVal setStrCommand As String, ByVal setParam As EventList)
        MyBase.New()
        InitializeComponent()
        lEditObj = setObj
        lEditProject = setEditProj
        flgAccept = setAcceptEnable
        lEditList = setParam
        ' フォームの初期化処理

        flgSetupObjPict = True
        bufSetupText = setStrCommand
        btnAddDataItem.Enabled = False
        SetHelpBtn()

        DebugTools.SetLogData("文字列編集ダイアログ表示開始(frmEditRichText)")
    End Sub
    Const CMD_DATAITEM_START As String = "["
    Const CMD_DATAITEM_END As String = "]"
    Const CMD_DATAITEM_ADDREND As String = ","
    ''' <summary>
    ''' Filter passed to frmSelectDataItem: the editor filter value joined by a comma to the full
    ''' type name of StageData_String.
    ''' </summary>
    Private DATA_FILTER As String = RunEng.EventParameter.EditEventItem.FILTER_VALUE & "," & GetType(StageData_String).FullName
    ''' <summary>
    ''' Data item parameters in insertion order. The number in each "[n,name]" marker is its
    ''' position here, and entries are never removed while the form is open, so markers left in the
    ''' text keep pointing at the right entry.
    ''' </summary>
    Private DataItemList As New RunEng.CounterList(Of RunEng.StageEventParam_DataBase)
    ''' <summary>
    ''' Standalone variant with no object: it parses the given string at once, with no event
    ''' parameters, collapses the preview, and disables the display settings and test playback.
    ''' </summary>
    Public Sub New(Optional ByVal setInitializeShowStr As String = "")
        MyBase.New()
        InitializeComponent()
        SplitContainer1.SplitterDistance = 10
        flgAccept = False

        pnlShowSet.Enabled = False
        btnTest.Enabled = False

        If setInitializeShowStr <> "" Then
            Dim setProp As StrDrawReadCmdInfo
            ' The two callbacks append the parsed text and data item markers to rtbEditText in
            ' order; the returned info fills the setting controls.
            setProp = StringDrawer.ReadCommand(True, Nothing, setInitializeShowStr, AddressOf SetRichText, AddressOf SetDataItemText, Nothing, Nothing)
            InitializeStrProperty(setProp)
        End If
        btnAddDataItem.Enabled = False
        SetHelpBtn()

        DebugTools.SetLogData("文字列編集ダイアログ表示開始(frmEditRichText)")
    End Sub

    Private Sub SetHelpBtn()
        HelpButton1.OpenHelpFileName = Define.HelpFile_StringEdit
    End Sub

    ''' <summary>
    ''' Callback for a data reference found while parsing. It registers the parameter and inserts
    ''' "[n,name]" with n = Count - 1, so the third item added appears as "[2,Name]". Null
    ''' parameters are dropped without inserting anything.
    ''' </summary>
    Private Sub SetDataItemText(ByVal dataItemParam As StageEventParam_DataBase, ByVal info As StringDrawer.DrawStrEventArgs)
        If dataItemParam Is Nothing Then
            Exit Sub
        End If
        DataItemList.Add(dataItemParam)
        Dim font As Font = New Font("FixedSys", info.Size, FontStyle.Regular)
        Dim BufText As String = CMD_DATAITEM_START & DataItemList.Count - 1 & CMD_DATAITEM_ADDREND & _
                                               dataItemParam.ReferenceDataItem.Name & CMD_DATAITEM_END
        rtbEditText.SelectionFont = font
        rtbEditText.SelectionColor = info.StringColor
        rtbEditText.SelectedText = BufText
        font.Dispose()
    End Sub

    '-- データの表示部分の設定を行う
    Private Sub SetRichText(ByVal info As StringDrawer.DrawStrEventArgs)
        ' Callback for a plain text block. A sentinel line is appended after a CRLF so ReadLine
        ' always reaches it instead of returning Nothing. Each line is written at the caret with
        ' the block's size and colour, and CRLF is put back between lines. For example, "AB" CRLF
        ' "C" gives lines "AB", "C", then the sentinel, so "AB", CRLF, "C" is written.
        With info
            Dim BufText As String
            Dim ii As Integer
            Dim font As Font
            Dim MemReader As New StringReader(.StringBlock + vbCrLf + "[ENDOFCMD]")

            font = New Font("MS UI Gothic", .Size, FontStyle.Regular)

            ii = 0
            Do
                ' テキストを切り出す
                BufText = MemReader.ReadLine()
                If BufText = "[ENDOFCMD]" Then Exit Do
                ' テキストを表示する
                If ii > 0 Then rtbEditText.SelectedText = vbCrLf
                rtbEditText.SelectionFont = font
                rtbEditText.SelectionColor = .StringColor
                rtbEditText.SelectedText = BufText

                ii = ii + 1
            Loop
            MemReader.Close()
            MemReader.Dispose()
            font.Dispose()
        End With
    End Sub

    Private Sub InitializeStrProperty(ByVal setProp As StrDrawReadCmdInfo)
        ' Margins are copied only when the parsed string set them, so unset offsets keep the
        ' controls' current text.
        If setProp.IsMarginSetX Then
            txtOffsetX.Text = setProp.XMargin
        End If
        If setProp.IsMarginSetY Then
            txtOffsetY.Text = setProp.YMargin
        End If
        chkSetDepth.Checked = setProp.IsAntiAliasing
        ' A positive scroll delay means per-character display is on; zero or less leaves the
        ' checkbox and speed box as they are.
        If setProp.ScrDelay > 0 Then
            chkCharSingly.Checked = True
            txtCharSpeed.Text = setProp.ScrDelay
        End If

        pnlCharSinglyTools.Enabled = chkCharSingly.Checked
    End Sub

    Private Sub InitializeForm(Optional ByVal setStr As String = "")
        flgInitializing = True
        flgClose = False
        ' No map object means there is nothing to preview, so the splitter is moved to Panel13's
        ' height.
        If lEditObj Is Nothing Then
            SplitContainer1.SplitterDistance = Panel13.Height
            SplitContainer1.IsSplitterFixed = False

        Else
            picTextPrev.refProject = lEditProject
            picTextPrev.ShowObject = lEditObj

            ' From here on, edits and previews act on the preview control's own put object.
            lEditObject = picTextPrev.ShowPutObject
            If Not lEditObject Is Nothing Then
                lblClickInfo.Visible = True
                '-- 初期化する文字列に、表示設定されているものがあるか確認する
                If setStr <> "" Then
                    ' Parsing a string that may hold data references needs a context: the object
                    ' with its database (the reference copy if given), the project, and the event
                    ' list's data. lEditList must therefore be set whenever a string is passed
                    ' here.
                    Dim setProp As StrDrawReadCmdInfo
                    Dim dprm As New RunEng.Param_Dummy
                    With dprm
                        If Not (lReferenceObjBase Is Nothing) Then
                            lEditObject.PutObjDatabase = lReferenceObjBase
                        Else
                            lEditObject.PutObjDatabase = lEditObj.ObjectDataBase
                        End If
                        .PutOneselfObject = lEditObject
                        .RunProject = lEditProject
                        .EventParamDB = lEditList.Datas
                    End With

                    setProp = StringDrawer.ReadCommand(True, Nothing, setStr, AddressOf SetRichText, AddressOf SetDataItemText, Nothing, dprm)
                    InitializeStrProperty(setProp)
                End If

                picTextPrev.Render(True)
            Else
                rtbEditText.BackColor = Color.White
            End If
        End If

        flgInitializing = False
        lblColor.ForeColor = rtbEditText.ForeColor
    End Sub

    '-- コマンドタグの生成
    Private Function MakeCommandTag(ByVal Mode As String, ByVal setVal As Integer) As String
        ' Builds one command tag from a mode letter and a value, e.g. ("s", 12) gives "[s12]" and
        ' ("c", Color.Black.ToArgb) gives "[c-16777216]".
        Dim BufText As String

        BufText = "[" & Mode & setVal & "]"

        Return BufText
    End Function

    '-- RichTextboxに設定された内容を、タグに変換し整形する。引数にtrueを設定するとプレビュー表示も行う。
    Private Function UpdateText(ByVal flg As Boolean) As Boolean
        ' Serialises the editor into tags and returns False if a reserved character stops the
        ' conversion. With flg True it also pushes the result into the edited object and the
        ' preview; either way, on success SetString holds the result.
        Dim ReadCounter As Integer
        Dim lCnt As Integer = 0
        Dim BufText As String = ""
        Dim endKey As String = True
        Dim flgConfrict As Boolean = False
        Dim ExportStr As New StringBuilder
        Dim CharColor As Color = rtbEditText.ForeColor
        Dim font As Font = rtbEditText.Font
        Dim DifFlg As Boolean = True

        '-- 速度設定の出力
        Try
            ' Speed tag: a positive number gives "[pN]", zero or a negative number adds nothing,
            ' and an empty or non-numeric box is reset to "0" and gives "[p0]". Setting the box
            ' also fires txtCharSpeed_TextChanged.
            If txtCharSpeed.Text <> "" Then
                If CInt(txtCharSpeed.Text) > 0 Then
                    ExportStr.Append(MakeCommandTag("p", CInt(txtCharSpeed.Text)))
                End If
            Else
                txtCharSpeed.Text = "0"
                ExportStr.Append(MakeCommandTag("p", 0))
            End If
        Catch ex As Exception
            txtCharSpeed.Text = "0"
            ExportStr.Append(MakeCommandTag("p", 0))
        End Try

        '-- デプスアンチオンオフ
        If chkSetDepth.Checked Then
            ' Depth anti-aliasing is always written as either "[d0]" or "[n0]".
            ExportStr.Append(MakeCommandTag("d", 0))
        Else
            ExportStr.Append(MakeCommandTag("n", 0))
        End If

        '-- オフセット設定の出力
        Try
            ' X and Y share one Try, so if X is not a number the Y tag is skipped too; if only Y
            ' fails, the X tag is kept.
            If txtOffsetX.Text <> "" Then
                ExportStr.Append(MakeCommandTag("x", CInt(txtOffsetX.Text)))
            End If
            If txtOffsetY.Text <> "" Then
                ExportStr.Append(MakeCommandTag("y", CInt(txtOffsetY.Text)))
            End If
        Catch ex As Exception
        End Try

        ' Per-character pass. Selecting each character exposes its font and colour, and a size or
        ' colour tag is written only when it differs from the previous character. DifFlg forces
        ' both for the first character, e.g. "Hi" in 12pt black gives "[s12][c-16777216]Hi".
        Do
            endKey = True

            If lCnt = rtbEditText.TextLength Then
                Exit Do
            End If

            rtbEditText.Select(lCnt, 1)
            BufText = rtbEditText.Text.Substring(lCnt, 1)

            ' RichTextBox stores line breaks as LF alone; they are written back as CRLF to match
            ' what SetRichText splits on.
            If BufText = vbLf Then
                BufText = vbCrLf
            End If

            ' タグキーのあるなしを判定、あればキーを削ります
            If DifFlg Or font.Size <> rtbEditText.SelectionFont.Size Then
                ExportStr.Append(MakeCommandTag("s", CInt(rtbEditText.SelectionFont.Size)))
            End If

            If DifFlg Or CharColor <> rtbEditText.SelectionColor Then
                ExportStr.Append(MakeCommandTag("c", rtbEditText.SelectionColor.ToArgb))
            End If

            font = rtbEditText.SelectionFont
            CharColor = rtbEditText.SelectionColor

            ' A "[" starts a data item marker. On success lCnt moves to the marker's "]", and the
            ' lCnt + 1 below steps past it. For "A[0,HP]B" at lCnt = 1 the "]" is at offset 5, so
            ' the next character read is "B" at 7.
            If BufText = CMD_DATAITEM_START Then
                Dim buildData As String = MakeDataItemTag(rtbEditText.Text.Substring(lCnt), ReadCounter)
                If buildData <> "" Then
                    lCnt += ReadCounter
                    ExportStr.Append(buildData)
                    ' Size and colour are written again after the reference tag, using the
                    ' marker's own formatting as the running state.
                    ExportStr.Append(MakeCommandTag("s", CInt(font.Size)))
                    ExportStr.Append(MakeCommandTag("c", CharColor.ToArgb))
                    endKey = False
                Else
                    MessageBox.Show("以下の文字を使用することはできません。確認してください。" & vbCrLf & _
                                    CMD_DATAITEM_START & "  " & CMD_DATAITEM_ADDREND & "  " & CMD_DATAITEM_END & vbCrLf & _
                                    "（データアイテムのタグを編集してしまった場合は、いったんデータアイテムのタグを消去してください。）", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    flgConfrict = True
                    Exit Do
                End If
            ElseIf BufText = CMD_DATAITEM_END Or BufText = CMD_DATAITEM_ADDREND Then
                MessageBox.Show("以下の文字を使用することはできません。確認してください。" & vbCrLf & _
                                CMD_DATAITEM_START & "  " & CMD_DATAITEM_ADDREND & "  " & CMD_DATAITEM_END & vbCrLf & _
                                "（データアイテムのタグを編集してしまった場合は、いったんデータアイテムのタグを消去してください。）", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                flgConfrict = True
                Exit Do
            End If

            If endKey Then ExportStr.Append(BufText)
            lCnt = lCnt + 1

            DifFlg = False
        Loop
        ' On a conflict nothing is written, SetString keeps its previous value, and the function
        ' returns False.
        If flgConfrict = False Then
            If flgInitializing = False Then
                If flg = True Then
                    ' The edited object and the preview object get the same string. Their cached
                    ' drawing engines are cleared and AcceptShowString is called so the new tags
                    ' are parsed again.
                    lEditObject.ShowString(False, Nothing) = ExportStr.ToString()
                    picTextPrev.ShowPutObject.ShowString(False, Nothing) = ExportStr.ToString()
                    If lEditObject.StringEnable = False Then
                        lEditObject.StringEnable = True
                    End If
                    picTextPrev.ShowPutObject.StringEnable = True

                    If Not lEditObject.lShowStrEng Is Nothing Then
                        lEditObject.lShowStrEng.Clear()
                    End If
                    If Not picTextPrev.ShowPutObject.lShowStrEng Is Nothing Then
                        picTextPrev.ShowPutObject.lShowStrEng.Clear()
                    End If
                    picTextPrev.ShowPutObject.AcceptShowString(False, Nothing)
                    lEditObject.AcceptShowString(False, Nothing)
                End If
            End If

            SetString = ExportStr.ToString()
            Try
                If Not (lEditObject Is Nothing) Then
                    ' Speed is set to 0 only for this render so the whole string appears at once,
                    ' then restored so playback keeps the user's setting.
                    Dim pspeed As Integer
                    pspeed = lEditObject.CharSpeed
                    lEditObject.CharSpeed = 0
                    picTextPrev.Render(True)
                    lEditObject.CharSpeed = pspeed
                End If
            Catch ex As Exception
                If Debugger.IsAttached Then Debugger.Break()
            End Try
        End If

        Return Not flgConfrict
    End Function

    ''' <summary>
    ''' Turns the marker starting at setStr(0) = "[" into a reference tag. ReadCounter returns the
    ''' offset of the closing "]", and on most failures it is set back to the value passed in. An
    ''' empty result means the text is not a valid marker.
    ''' </summary>
    Private Function MakeDataItemTag(ByVal setStr As String, ByRef ReadCounter As Integer) As String
        Dim BufText As String = ""
        Dim DataItemStr As String = ""
        Dim ii As Integer
        Dim jj As Integer
        Dim errFlg As Boolean = False
        Dim setNo As Integer
        Dim refParam As StageEventParam_DataBase
        Dim setReadCounter As Integer

        Dim TagDbIdent As String = ""

        ' 設定された開始文字から、展開されるデータアイテム文字列を作成する
        '   読み取りカウンタは開始させた文字からになっている
        '   読み取りポインタを終了文字までに到達させる
        errFlg = False
        ' Finds the first "]" after the "[". Without one, the text is not a marker.
        setReadCounter = ReadCounter
        ReadCounter = 0
        Do
            If setStr.Length <= ReadCounter Then
                errFlg = True
                Exit Do
            End If
            If setStr.Substring(ReadCounter, 1) = CMD_DATAITEM_END Then
                Exit Do
            End If
            ReadCounter = ReadCounter + 1
        Loop

        '   終了文字が発見できなかった場合、展開コードを作らない
        If errFlg = True Then
            ReadCounter = setReadCounter
            Return ""
        End If

        ' 「[]」の中に「,」を使用しているとエラーにする
        BufText = ""
        ' Collects the characters between "[" and the first "," as the list index. The name after
        ' the comma is never read, so only the number picks the item.
        ii = 1
        Do
            If setStr.Length <= ii Then
                errFlg = True
                Exit Do
            End If
            If setStr.Substring(ii, 1) = CMD_DATAITEM_ADDREND Then
                Exit Do
            End If
            BufText = BufText & setStr.Substring(ii, 1)
            ii = ii + 1
        Loop

        '　間に「,」がこなかった場合はデータアイテムとみなさない
        If errFlg = True Then
            ReadCounter = setReadCounter
            Return ""
        End If

        'リストナンバーを取得、数の抽出に失敗した場合旧機能として扱う
        If Integer.TryParse(BufText, setNo) = False Then
            ' A non-numeric index, or one outside DataItemList, is treated as not a marker.
            ReadCounter = setReadCounter
            Return ""
        End If

        If setNo < 0 Or setNo >= DataItemList.Count Then
            ReadCounter = setReadCounter
            Return ""
        End If
        'データ参照のとき、使用できるデータベースを調べ、可能な場合は埋め込みタグを作成する

        refParam = DataItemList(setNo)
        ' Each database source maps to one letter in the tag (s, e, o or h). Any other source
        ' shows a notice and gives no tag.
        Select Case refParam.UseDataBase
            Case EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
                TagDbIdent = "s"
            Case EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase
                TagDbIdent = "e"
            Case EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe
                TagDbIdent = "o"
            Case EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromHitObj
                TagDbIdent = "h"
            Case Else
                MessageBox.Show("データアイテムに登録されているオブジェクトのデータベースは参照できません。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                errFlg = True
        End Select

        If errFlg Then
            Return ""
        End If

        'コマンドタグの作成
        DataItemStr = "[r" & TagDbIdent
        ' Addresses are listed with commas up to the end of the array or the first value below 1.
        ' CommonBase with {3, 5, 0} gives "[rs3,5]", and an empty array gives "[rs]".
        jj = 0
        Do
            If jj >= refParam.DataBaseAddress.Length Then
                Exit Do
            End If

            Dim addr As Integer = refParam.DataBaseAddress(jj)
            If addr < 1 Then
                Exit Do
            End If

            If jj > 0 Then
                DataItemStr &= ","
            End If
            DataItemStr &= addr

            jj += 1
        Loop

        DataItemStr &= "]"

        Return DataItemStr

    End Function

    Private Sub btnAddDataItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddDataItem.Click
        ' Needs a project to list data items. The chosen parameter is appended to DataItemList and
        ' its marker is typed at the caret, replacing nothing.
        If lEditProject Is Nothing Then
            Exit Sub
        End If
        Using selectDialog As New frmSelectDataItem(lEditProject, lEditList, lEditObj, lReferenceObjBase, ObjBaseForceEn)
            selectDialog.SetFilter(DATA_FILTER)

            If selectDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                DataItemList.Add(selectDialog.EditParameter)
                rtbEditText.SelectionLength = 0
                rtbEditText.SelectedText = CMD_DATAITEM_START & DataItemList.Count - 1 & CMD_DATAITEM_ADDREND & _
                                                       selectDialog.SelectedDataItem.Name & CMD_DATAITEM_END
            End If
        End Using
    End Sub

    Private Sub btnSetColor_Click(sender As System.Object, e As System.EventArgs) Handles btnSetColor.Click
        ' Colours the current selection or caret, and shows the chosen colour on lblColor.
        Using dlg As New ColorDialog
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                rtbEditText.SelectionColor = dlg.Color
                lblColor.ForeColor = dlg.Color
            End If
        End Using
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        ' Pushes the edit into the object and preview; any exception during the update is dropped
        ' here.
        Try
            UpdateText(True)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAccept_Click(sender As System.Object, e As System.EventArgs) Handles btnAccept.Click
        ' Rebuilds SetString without pushing it to the object. The dialog stays open if the text
        ' has a reserved-character conflict.
        If UpdateText(False) Then
            If Not lEditObject Is Nothing Then
                If flgAccept = False Then
                    lEditObject.ShowString(False, Nothing) = oldString
                End If
            End If
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' Writes oldString back over anything pushed to the object by Update or Test before the
        ' dialog is dismissed.
        If Not lEditObject Is Nothing Then
            '-- 実行前の状態に戻す
            lEditObject.ShowString(False, Nothing) = oldString
        End If

        DialogResult = Windows.Forms.DialogResult.Cancel

        Close()
    End Sub

    Private Sub txtOffsetX_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtOffsetX.TextChanged
        ' Only checks that the text converts to an Integer: orange marks a bad value, white an
        ' empty or valid one. The value is read in UpdateText.
        If flgInitializing = False And flgClose = False Then
            Try
                Dim buf As Integer
                If txtOffsetX.Text <> "" Then buf = CInt(txtOffsetX.Text)
                txtOffsetX.BackColor = Color.White
            Catch ex As Exception
                txtOffsetX.BackColor = Color.Orange
            End Try
        End If
    End Sub

    Private Sub txtOffsetY_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtOffsetY.TextChanged
        If flgInitializing = False And flgClose = False Then
            Try
                Dim buf As Integer
                If txtOffsetY.Text <> "" Then buf = CInt(txtOffsetY.Text)
                txtOffsetY.BackColor = Color.White
            Catch ex As Exception
                txtOffsetY.BackColor = Color.Orange
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Turning per-character display off needs confirmation, because it zeroes the object's speed
    ''' and the speed box. Answering No checks the box again, which fires this handler with Checked
    ''' True and does nothing more.
    ''' </summary>
    Private Sub chkCharSingly_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCharSingly.CheckedChanged
        If flgInitializing = False And flgClose = False Then
            pnlCharSinglyTools.Enabled = chkCharSingly.Checked
            If chkCharSingly.Checked = False Then
                If MessageBox.Show("この操作を実行すると、設定した文字送り速度が消去されます。処理を続行してもいいですか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    If Not (lEditObject Is Nothing) Then
                        lEditObject.CharSpeed = 0
                    End If
                    txtCharSpeed.Text = "0"
                Else
                    chkCharSingly.Checked = True
                    pnlCharSinglyTools.Enabled = True

                End If
            End If
        End If

    End Sub

    Private Sub txtCharSpeed_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtCharSpeed.TextChanged
        If flgInitializing = False And flgClose = False Then
            ' A valid number goes straight into the edited object's CharSpeed, so btnTest_Click
            ' and UpdateText see it without pressing Update.
            If chkCharSingly.Enabled = True Then
                Try
                    Dim buf As Integer
                    buf = CInt(txtCharSpeed.Text)
                    ' 1文字ずつ送る量を設定する

                    txtCharSpeed.BackColor = Color.White

                    If Not (Me.lEditObject Is Nothing) Then
                        Me.lEditObject.CharSpeed = buf
                    End If

                Catch ex As Exception
                    txtCharSpeed.BackColor = Color.Orange
                End Try

            End If

        End If
    End Sub

    ''' <summary>
    ''' Plays the per-character animation in the preview. Setting the string to empty and back
    ''' restarts the reveal from the first character.
    ''' </summary>
    Private Sub btnTest_Click(sender As System.Object, e As System.EventArgs) Handles btnTest.Click
        '-- テキスト実験のため１度表示情報を更新し設定を適用する
        Dim UpdateTextRes As Boolean = UpdateText(True)
        If UpdateTextRes Then
            '-- 一度消す
            Dim BufText As String = picTextPrev.ShowPutObject.ShowString(True, Nothing)
            picTextPrev.ShowPutObject.ShowString(True, Nothing) = ""
            '-- 再設定する
            picTextPrev.ShowPutObject.ShowString(True, Nothing) = BufText
            picTextPrev.ShowPutObject.CharSpeed = CInt(txtCharSpeed.Text)

            ' Busy loop that renders while pumping messages, for the speed times the number of
            ' characters plus 500 ms. With speed 50 and 20 characters it runs about 1500 ms of
            ' timeGetTime.
            Dim readCounter As Integer = 0
            readCounter = StopWatcher.timeGetTime
            Dim procCounter As Integer
            Do
                picTextPrev.Render(True)
                Application.DoEvents()

                Dim getCounter As Integer = StopWatcher.timeGetTime
                procCounter = getCounter - readCounter
            Loop While procCounter < lEditObject.CharSpeed * picTextPrev.ShowPutObject.lShowStrEng.CharItem.Count + 500

        End If
    End Sub

    Private Sub btnBackColorChange_Click(sender As System.Object, e As System.EventArgs) Handles btnBackColorChange.Click
        ' Changes only the editor's background so coloured text can be judged against it; the
        ' display string is not affected.
        Dim ColorDlg As New ColorDialog


        If ColorDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            rtbEditText.BackColor = ColorDlg.Color
        End If

        ColorDlg.Dispose()
    End Sub

    Private Sub frmEditRichText_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Raised first so late control events are ignored, then the form's references and the data
        ' item list are released.
        flgClose = True
        lEditObject = Nothing
        lEditProject = Nothing
        lEditList = Nothing
        lEditObj = Nothing
        lReferenceObjBase = Nothing
        DataItemList.Clear()
        DataItemList = Nothing

        DebugTools.SetLogData("文字列編集ダイアログ表示終了(frmEditRichText)")
    End Sub

    Private Sub btnTextSizeChange_Click(sender As System.Object, e As System.EventArgs) Handles btnTextSizeChange.Click
        Try
            If flgInitializing = False And flgClose = False Then
                If txtSize.Text <> "" Then
                    ' Applies a FixedSys font of the entered size to the selection; a non-numeric
                    ' size is ignored by the empty Catch.
                    rtbEditText.SelectionFont = New Font("FixedSys", CInt(txtSize.Text), FontStyle.Regular)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmEditRichText_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The form is shown before it is set up, and flgClose is cleared only at the end, so
        ' control events stay inactive during InitializeForm.
        Me.Show()

        ' フォームの初期化処理
        If flgSetupObjPict = True Then
            InitializeForm(bufSetupText)
        End If

        picTextPrev.Render(True)

        Me.Activate()
        flgClose = False
    End Sub

    Private Sub picTextPrev_MouseClick(sender As Object, e As MouseEventArgs) Handles picTextPrev.MouseClick
        ' カーソルの位置に表示されている色を抽出する
        Dim bmp As Bitmap = Nothing
        ' Reads the screen colour under the click in the preview and uses it as the editor's
        ' background, so text colours can be matched to what the object shows. Failures are
        ' ignored, and the 1x1 bitmap is always disposed.
        Try
            bmp = New Bitmap(1, 1)

            Dim pos As Point = picTextPrev.PointToScreen(New Point(e.X, e.Y))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(pos.X, pos.Y, 0, 0, bmp.Size)
            End Using

            rtbEditText.BackColor = bmp.GetPixel(0, 0)
        Catch ex As Exception

        Finally
            If Not (bmp Is Nothing) Then
                bmp.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Set to True by the three object constructors so Load calls InitializeForm with bufSetupText;
    ''' the standalone constructor leaves it False.
    ''' </summary>
    Private flgSetupObjPict As Boolean = False
    Private bufSetupText As String = ""
    Private flgFirst As Boolean = True
    Private Sub frmEditRichText_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If lEditObj Is Nothing Then
            rtbEditText.BackColor = Color.White
        End If
    End Sub
End Class
