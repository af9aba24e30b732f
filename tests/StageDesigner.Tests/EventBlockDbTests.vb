Imports System.Reflection
Imports RunEng
Imports StageDesigner

''' <summary>
''' イベントブロック・パラメータ設定ダイアログ・データベース・定数リスト・検索を、
''' frmMain が配線するとおりに編集画面の部品を通して確かめます。
''' </summary>
Public Class EventBlockDbTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random temp folder; every project and exported block is
    ''' created under it, and Dispose removes it.
    ''' </summary>
    Private ReadOnly lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    ''' <summary>
    ''' Forms opened through Show or Host, and result windows added by hand, are tracked here so
    ''' Dispose releases them even when an assertion fails midway.
    ''' </summary>
    Private ReadOnly lForms As New List(Of Form)

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In lForms : f.Dispose() : Next
        ' Forms are disposed before the folder is deleted; a failed delete is swallowed so that
        ' cleanup never hides the test result.
        Try
            IO.Directory.Delete(lDir, True)
        Catch
        End Try
    End Sub

#Region "操作の手助け"
    ''' <summary>前のテストのチップと共通定数リスト（空の時だけ読み込まれる）を空にしてプロジェクトを開き（無ければ作り）ます。</summary>
    Private Function OpenProject(name As String) As Projects
        ' Both are shared statics; ChipPictures may be Nothing, hence ?.; emptying them stops one
        ' project's chips or constants from leaking into the next and lets a reopen read saved
        ' constants back.
        Projects.ChipPictures?.Clear()
        Projects.StageEnumList.Clear()
        ' An existing name reopens the saved project, which the save-and-reopen tests rely on; the
        ' result is also set as MapEditInterface.EditProjects.
        Dim p As New Projects(IO.Path.Combine(lDir, name, name & ".prj"), True, True)
        MapEditInterface.EditProjects = p
        Return p
    End Function

    Private Function Show(Of T As Form)(f As T) As T
        lForms.Add(f)
        f.Show()
        Return f
    End Function

    Private Function Host(Of T As Control)(c As T) As T
        c.Dock = DockStyle.Fill
        ' Each hosted control gets its own shown form, and that form is registered for disposal
        ' through Show.
        Show(New Form With {.Size = New Size(900, 650)}).Controls.Add(c)
        Return c
    End Function

    Private Shared Function Rows(lst As ListView) As String()
        ' Each row becomes its sub-item texts joined with "|", for example a constant list row
        ' "Dir|2", so whole rows compare as plain strings.
        Return lst.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function

    ''' <summary>次のデータアイテム選択（frmSelectDataItem）で item を選んで OK を押します。</summary>
    Private Shared Sub PickDataItem(item As StageDatabaseItem)
        ' Registers the answer before the action that opens the selector; ExpandAll makes every
        ' node reachable so that FindDataItem can select item wherever it sits.
        WhenShown(Of frmSelectDataItem)(Sub(f)
                                            Dim tre = Ctl(Of StageDataBaseView)(f, "treSelectDataItem")
                                            tre.ExpandAll()
                                            tre.FindDataItem(item)
                                            Click(f, "btnOK")
                                        End Sub)
    End Sub

    ''' <summary>共有データベースの編集（EditFlag）でデータアイテムを作ります。</summary>
    Private Function AddSharedItem(p As Projects, name As String) As StageDatabaseItem
        ' A fresh EditFlag on p's shared database; the name answer is queued before the add, and
        ' the new item is read back as the tree's selection.
        Dim ed = Host(New EditFlag)
        ed.EditProject = p
        AnswerName(name)
        Click(ed, "btnAddDataItem")
        Return Ctl(Of StageDataBaseViewEx)(ed, "treDataBaseView").SelectedDataItem
    End Function

    ''' <summary>オブジェクト一覧の「新規作成」でオブジェクトを作り、frmMain と同じ順にイベント編集へ渡します。</summary>
    Private Function NewObjectEditor(p As Projects, name As String, Optional ed As EditEvent = Nothing) As EditEvent
        ' Creating the object through EditObjectList adds it to p.ObjectFileList, which Events
        ' later searches by name.
        Dim lst = Host(New EditObjectList)
        lst.EditProject = p
        lst.ObjectFileList = p.ObjectFileList
        lst.EditEnable = True
        AnswerName(name)
        Click(lst, "btnNewObject")
        ' When an editor is passed in it is reused, so its clipboard carries over to the new
        ' object.
        If ed Is Nothing Then
            ed = Host(New EditEvent)
            ed.EditProject = p
            ed.ShowStartInformation = True
        End If
        ed.EditEventStarts = lst.SelectedObject.EventStartInformation
        ed.EditObject = lst.SelectedObject
        Return ed
    End Function

    ''' <summary>コマンドツリーで type のコマンドを選んでダブルクリックします。</summary>
    Private Shared Sub AddCommand(ed As EditEvent, type As Type)
        Dim tree = Ctl(Of EventPartsTreeUI)(ed, "treEventParts")
        tree.SelectedNode = FindNode(tree.Nodes, type)
        DoubleClick(tree)
    End Sub

    ''' <summary>パラメータ一覧の row を選び、その設定ボタン button を押します。</summary>
    Private Shared Sub EditParam(ed As EditEvent, row As Integer, button As String)
        Dim prm = Ctl(Of EditEventParameter)(ed, "lstEventParameter")
        ' The selected parameter row decides which parameter the button edits.
        Ctl(Of ListView)(prm, "lstParameter").Items(row).Selected = True
        Click(prm, button)
    End Sub

    ''' <summary>イベントブロックの一覧で block をダブルクリックしてイベントに加えます。</summary>
    Private Shared Sub AddBlockCall(ed As EditEvent, block As EventStartList.EventStartListItem)
        ' The block tab is activated and the list refreshed so that a block created after the
        ' editor was built appears; FindEventBlock selects it before the double-click.
        Ctl(Of TabControl)(ed, "tabEventParts").SelectedTab = Ctl(Of TabPage)(ed, "tbpEventBlock")
        Dim lst = Ctl(Of EventBlocksListUI)(ed, "lstEventBlocks")
        lst.UpdateList()
        lst.FindEventBlock(block)
        DoubleClick(lst)
    End Sub

    Private Shared Function Events(p As Projects, obj As String) As EventList
        ' Start item 0 is where commands added through the editor land unless another start item
        ' is chosen.
        Return p.ObjectFileList.SearchObjFromName(obj).EventStartInformation.Item(0).Events
    End Function

    Private Shared Function RefItem(p As Projects, cmd As EventList.EventListItem, row As Integer) As StageDatabaseItem
        ' RunProject is set to p before lEditListItem is read; the row's setValue is then cast to
        ' a database parameter and the item it references is returned.
        cmd.Parameter.RunProject = p
        Return CType(cmd.Parameter.lEditListItem(row).setValue, StageEventParam_DataBase).ReferenceDataItem
    End Function
#End Region

    <Fact>
    Public Sub EventBlock_UsedByTwoObjects_Saved_Exported_ImportedIntoAnotherProject()
        Dim p = OpenProject("A")
        Dim score = AddSharedItem(p, "Score")
        Dim frm = Show(New frmEditEventBlock(p))
        AnswerName("Boss")
        ' The project is new, so the block just created is EventBlocks.Item(0).
        Click(frm, "btnNew")
        Dim boss = p.EventBlocks.Item(0)
        Dim blockEd = Ctl(Of EditEvent)(frm, "EditEventUI")
        AddCommand(blockEd, GetType(StageEvent_IntDataBaseValueAdd))
        ' The item pick is queued first; the parameter button then opens the selector, so the
        ' block's add command targets the shared Score.
        PickDataItem(score)
        EditParam(blockEd, 0, "btnSetDataBaseItem")
        Dim ed = NewObjectEditor(p, "hero")
        AddBlockCall(ed, boss)
        ' The editor is reused for enemy, so both objects end up calling Boss.
        AddBlockCall(NewObjectEditor(p, "enemy", ed), boss)
        ' A block call appears in the object's event list with EventID -1.
        Assert.Equal(-1, Events(p, "hero").Item(0).EventID)

        ' 参照の検索（frmFindReference）と、使われているブロックの削除の拒否
        Dim refs As String() = Nothing
        WhenShown(Of frmFindReference)(Sub(f)
                                           ' Keeps only the first column of each result row, the
                                           ' object name, and closes the window so the click
                                           ' returns.
                                           refs = Rows(Ctl(Of ListView)(f, "lstResult")).Select(Function(r) r.Split("|"c)(0)).ToArray()
                                           f.Close()
                                       End Sub)
        Ctl(Of EventBlocksListUI)(frm, "lstEventBlocks").FindEventBlock(boss)
        Click(frm, "btnFindReference")
        ' Both objects that use the block are listed, in creation order.
        Assert.Equal({"hero", "enemy"}, refs)
        ' Deletion is confirmed, yet the block remains because objects still use it.
        AnswerMessage(DialogResult.OK)
        Click(frm, "btnDelete")
        Assert.Equal(1, p.EventBlocks.Count)

        ' 改名・保存・開き直し
        AnswerName("Bonus")
        ' After rename, save and reopen, the block keeps its new name, its command still refers to
        ' an item named Score, and enemy's call matches the block's ID through InsideEventBlockID.
        Click(frm, "btnEditEventBlockName")
        Click(frm, "btnSave")
        Dim again = OpenProject("A")
        Assert.Equal("Bonus", again.EventBlocks.Item(0).Name)
        Assert.Equal("Score", RefItem(again, again.EventBlocks.Item(0).Events.Item(0), 0).Name)
        Assert.Equal(again.EventBlocks.Item(0).ID, Events(again, "enemy").Item(0).InsideEventBlockID)

        ' 書き出し、同名のデータアイテムを持つ別のプロジェクトへの取り込み
        Dim blk = IO.Path.Combine(lDir, "Bonus.blk")
        Assert.True(New EventBlockIO(again, True, ConflictMode.Check, SameNameMode.Check).ExportBlock(again.EventBlocks.Item(0), blk))
        Dim b = OpenProject("B")
        Dim scoreB = AddSharedItem(b, "Score")
        Dim imp As New EventBlockIO(b, True, ConflictMode.Check, SameNameMode.Check)
        Dim made As EventStartList.EventStartListItem = Nothing
        ' StartImport and EndImport bracket ImportBlock, and made receives the block that was
        ' created.
        imp.StartImport()
        Assert.True(imp.ImportBlock(made, blk, Nothing))
        imp.EndImport()
        Assert.Equal("Bonus", b.EventBlocks.Item(0).Name)
        Assert.Same(scoreB, RefItem(b, made.Events.Item(0), 0))
    End Sub

    <Fact>
    Public Sub ParameterDialogs_FromEventEditor_SetCondition_Expression_Text_StartItem()
        Dim p = OpenProject("P")
        Dim hp = AddSharedItem(p, "HP")
        Dim ed = NewObjectEditor(p, "hero")
        Dim list = Events(p, "hero")

        ' 条件分岐：比較対象１を列挙値の Mode（２回）、次に HP にすると、比較対象２の列挙値は１つだけで、HP では消えて数値の種類だけになる
        Dim mode = AddSharedItem(p, "Mode")
        ' Gives Mode an integer enum value, so its constants can be offered as the second operand.
        mode.Value = New StageData_EnumInt
        AddCommand(ed, GetType(StageEvent_If))
        Dim kinds2 As New List(Of Integer)
        WhenShown(Of EditIfParamDiagV2)(Sub(f)
                                            Dim c1 = Ctl(Of EditIfParameterInformation)(f, "EditIfParameterInformation1")
                                            Dim c2 = Ctl(Of EditIfParameterInformation)(f, "EditIfParameterInformation2")
                                            Ctl(Of ComboEx.NonLeakComboV2)(c1, "cmbCompare").SelectedIndex = 0
                                            ' Mode is picked twice and then HP; after each pick
                                            ' the number of kinds in the second operand is
                                            ' recorded, giving {4, 4, 3}: the enum choice appears
                                            ' once rather than twice and drops out for HP.
                                            For Each item In {mode, mode, hp}
                                                PickDataItem(item)
                                                Click(c1, "btnSetDataBaseButton")
                                                kinds2.Add(Ctl(Of ComboEx.NonLeakComboV2)(c2, "cmbCompare").Items.Count)
                                            Next
                                            ' With HP chosen, the second operand is the integer
                                            ' typed here, and the assertion below shows operator
                                            ' index 4 is stored as EqualOver.
                                            Ctl(Of TextBox)(c2, "txtSetText").Text = "3"
                                            Ctl(Of ComboBox)(f, "cmbOperator").SelectedIndex = 4
                                            Click(f, "btnOK")
                                        End Sub)
        EditParam(ed, 0, "btnEditIfParam")
        Dim cond = CType(list.Item(0).Parameter, Param_If)
        Assert.Equal({4, 4, 3}, kinds2)
        Assert.IsType(Of Param_If_Int)(cond.Compare2)
        Assert.Equal({"HP", "3", "EqualOver"}, {CType(cond.Compare1, Param_If_IntFromDataBase).ReferenceDataParam.ReferenceDataItem.Name,
                                                CStr(CType(cond.Compare2, Param_If_Int).IntValue), cond.CompareOperator.ToString})

        ' 数式（frmEditExpression）
        WhenShown(Of frmEditExpression)(Sub(f)
                                            PickDataItem(hp)
                                            ' HP is picked twice: once as the assignment target,
                                            ' and once inserted into the formula before "*2+1" is
                                            ' appended.
                                            Click(f, "btnSetInDataItem")
                                            PickDataItem(hp)
                                            Click(f, "btnAddDataItem")
                                            Ctl(Of TextBox)(f, "txtInput").Text &= "*2+1"
                                            Click(f, "btnAccept")
                                        End Sub)
        Click(ed, "btnAddCalc")
        ' btnAddCalc appends the calculation at the end of the list, hence Count - 1.
        Dim calc = CType(list.Item(list.Count - 1).Parameter, StageEvent_IntDataBaseProgramCalc.Param_ProgramCalc)
        ' A data item inside the formula is written as "[0,HP]", so the stored formula reads
        ' "[0,HP]*2+1" with HP as the target.
        Assert.Equal({"[0,HP]*2+1", "HP"}, {calc.CalcCommand, calc.SetDataItem.ReferenceDataItem.Name})

        ' 文字列（frmEditRichText）にデータアイテムを埋め込む
        AddCommand(ed, GetType(StageEvent_ObjectText))
        WhenShown(Of frmEditRichText)(Sub(f)
                                          Ctl(Of RichTextBox)(f, "rtbEditText").Text = "HP="
                                          ' The caret is placed after "HP=" so that the item
                                          ' marker is inserted there; the assertion expects
                                          ' "[rs1]" right after that text.
                                          Ctl(Of RichTextBox)(f, "rtbEditText").SelectionStart = 3
                                          PickDataItem(hp)
                                          Click(f, "btnAddDataItem")
                                          Click(f, "btnAccept")
                                      End Sub)
        EditParam(ed, 0, "btnSetRichText")
        Assert.Contains("HP=[rs1]", CStr(list.Item(list.Count - 1).Parameter.lEditListItem(0).setValue))

        ' 開始条件の呼び出し先（frmSelectEventStartItem）
        AnswerName("Attack")
        ' Adding the start item Attack moves the editor to Attack's list, so the raise-event
        ' command below becomes attack.Events.Item(0).
        Ctl(Of Button)(ed, "btnAddStartItem").PerformClick()
        AddCommand(ed, GetType(StageEvent_RaiseEvent))
        WhenShown(Of frmSelectEventStartItem)(Sub(f)
                                                  Click(f, "btnSetMe")
                                                  Ctl(Of EventStartUI)(f, "cmbEventStart").SelectedIndex = 0
                                                  Click(f, "btnOK")
                                              End Sub)
        EditParam(ed, 0, "btnSetEventStartItem")
        Dim attack = p.ObjectFileList.SearchObjFromName("hero").EventStartInformation.SearchItemFromName("Attack")
        ' The parameter stores the chosen start item as a string tag, which must match Attack's
        ' StringTag.
        Assert.Equal(attack.StringTag, CType(attack.Events.Item(0).Parameter.lEditListItem(0).setValue, StageEventParam_EventStartItem).EventStartItemStringTag)
    End Sub

    ''' <summary>計算リストを式の形（子リストは括弧）に戻します。</summary>
    Private Shared Function CalcText(lst As CounterList(Of ProgCalc)) As String
        Return String.Concat(lst.Select(Function(c) If(c.CalcDataKind = ProgCalc.DataKind.Child, "(" & CalcText(c.ChildCalcList) & ")",
                                                    If(c.CalcDataKind = ProgCalc.DataKind.OperatorItem, "+-*/^%".Substring(c.CalcOperator, 1), CStr(c.Value)))))
    End Function

    <Fact>
    Public Sub Expression_SignedNumberAfterMultiply_StaysInTheProductsBracket_AndInvalidEditLeavesTheOldList()
        Dim p = OpenProject("E")
        Dim hp = AddSharedItem(p, "HP")
        Dim ed = NewObjectEditor(p, "hero")
        Dim list = Events(p, "hero")
        WhenShown(Of frmEditExpression)(Sub(f)
                                            PickDataItem(hp)
                                            Click(f, "btnSetInDataItem")
                                            ' "1+2*-3" is stored with the product as a child list
                                            ' that keeps the signed -3 inside it.
                                            Ctl(Of TextBox)(f, "txtInput").Text = "1+2*-3"
                                            Click(f, "btnAccept")
                                        End Sub)
        Click(ed, "btnAddCalc")
        Dim calc = CType(list.Item(list.Count - 1).Parameter, StageEvent_IntDataBaseProgramCalc.Param_ProgramCalc)
        Assert.Equal("1+(2*-3)", CalcText(calc.ProgramCalcList))

        ' 直した式が誤りで受け付けられず、キャンセルしたときは元の計算のまま
        Using dlg As New frmEditExpression(p, list, p.ObjectFileList.SearchObjFromName("hero"), calc)
            WhenShown(Of frmEditExpression)(Sub(f)
                                                ' "1+(2" is unbalanced: Accept shows the error
                                                ' dialog, which the inner handler closes, the editor
                                                ' stays open, and Cancel then closes it.
                                                Ctl(Of TextBox)(f, "txtInput").Text = "1+(2"
                                                WhenShown(Of frmEditErrDiag)(Sub(d) d.Close())
                                                Click(f, "btnAccept")
                                                Click(f, "btnCancel")
                                            End Sub)
            dlg.ShowDialog()
        End Using
        ' The same text as before shows that the failed edit left the calculation unchanged.
        Assert.Equal("1+(2*-3)", CalcText(calc.ProgramCalcList))
    End Sub

    <Fact>
    Public Sub SharedDatabase_ItemsAndChildBase_AddMoveRetypeDelete_SavedAndReopened()
        Dim p = OpenProject("D")
        Dim ed = Host(New EditFlag)
        ed.EditProject = p
        Dim tre = Ctl(Of StageDataBaseViewEx)(ed, "treDataBaseView")
        For Each name In {"HP", "Gone", "MP"}
            ' The root is selected before each add, so all three items go to the root in the order
            ' HP, Gone, MP.
            tre.SelectedNode = tre.Nodes(0)
            AnswerName(name)
            Click(ed, "btnAddDataItem")
        Next
        ' MP, the last added and still selected, moves up twice: HP, Gone, MP becomes HP, MP, Gone
        ' and then MP, HP, Gone.
        Click(ed, "btnItemUp")
        Click(ed, "btnItemUp")
        ' MP を整数列挙値にして、このデータアイテムの定数リストを作る
        For Each it As ListViewItem In Ctl(Of StageDataTypeList)(ed, "lstDataType").Items
            it.Selected = TypeOf it.Tag Is StageData_EnumInt
        Next
        WhenShown(Of frmSetEnumVal)(Sub(f)
                                        WhenShown(Of frmMakeEnumItemDiag)(Sub(m)
                                                                              Ctl(Of TextBox)(m, "txtName").Text = "Low"
                                                                              Ctl(Of TextBox)(m, "txtValue").Text = "5"
                                                                              Click(m, "btnOK")
                                                                          End Sub)
                                        Click(f, "btnAddValue")
                                        Click(f, "btnOK")
                                    End Sub)
        ' The constant Low=5 is added through the two nested dialogs, and btnAccept commits the
        ' type change.
        Click(ed, "btnSetValue")
        Click(ed, "btnAccept")
        ' After the moves, root child 2 is Gone; the confirmation is answered Yes so it is
        ' deleted.
        tre.SelectedNode = tre.Nodes(0).Nodes(2)
        AnswerMessage(DialogResult.Yes)
        Click(ed, "btnDelete")
        tre.SelectedNode = tre.Nodes(0)
        AnswerName("Enemy")
        ' Adds the child database Enemy with Power, which is then renamed to Attack and retyped as
        ' a Double holding 2.5.
        Click(ed, "btnAddDataBase")
        AnswerName("Power")
        Click(ed, "btnAddDataItem")
        Ctl(Of TextBox)(ed, "txtName").Text = "Attack"
        For Each it As ListViewItem In Ctl(Of StageDataTypeList)(ed, "lstDataType").Items
            it.Selected = TypeOf it.Tag Is StageData_Double
        Next
        Ctl(Of TextBox)(ed, "txtValue").Text = "2.5"
        Click(ed, "btnAccept")
        p.SaveProject()
        Dim again = OpenProject("D").StageDatas
        ' After reopening, the order MP, HP shows that both the moves and the delete were saved.
        Assert.Equal({"MP", "HP"}, {again.Item(0).Name, again.Item(1).Name})
        ' The saved constant Low=5 is read at index 1 of MP's enum items.
        Assert.Equal("Low=5", CType(again.Item(0).Value, StageData_EnumInt).EnumItem.Item(1).Name & "=" & CType(again.Item(0).Value, StageData_EnumInt).EnumItem.Item(1).Value)
        Assert.Equal(2.5, CDbl(again.SearchItemFromNames({"Enemy", "Attack"}).Value.GetData))
    End Sub

    <Fact>
    Public Sub DataItem_ReferencesListed_SearchJumpsToTheBlockItem()
        Dim p = OpenProject("F")
        Dim hp = AddSharedItem(p, "HP")
        Dim ed = NewObjectEditor(p, "hero")
        AddCommand(ed, GetType(StageEvent_IntDataBaseValueAdd))
        PickDataItem(hp)
        EditParam(ed, 0, "btnSetDataBaseItem")

        ' データアイテムを使っているイベント（frmResultFindReferenceDataItem）
        Dim db = Host(New EditFlag)
        ' A separate EditFlag selects HP and searches for its uses; the result window is found
        ' among the open forms, and Single asserts that exactly one is open.
        db.EditProject = p
        Ctl(Of StageDataBaseViewEx)(db, "treDataBaseView").FindDataItem(hp)
        Click(db, "btnFindReference")
        Dim res = Application.OpenForms.OfType(Of frmResultFindReferenceDataItem).Single
        lForms.Add(res)
        ' The only use is hero's add command under its first start condition.
        Assert.Equal({"いずれかのキーが押下されたとき|加減算する|1|hero"}, Rows(Ctl(Of ListView)(res, "lstResult")))

        ' イベントブロックのデータアイテムを検索し、ダブルクリックでその場所を開く
        Dim frm = Show(New frmEditEventBlock(p))
        AnswerName("Boss")
        Click(frm, "btnNew")
        AnswerName("Count")
        ' Count is added to the block's own database, not to the shared one.
        Click(Ctl(Of EditFlag)(Ctl(Of EditEvent)(frm, "EditEventUI"), "EditLocalDB"), "btnAddDataItem")
        Dim find = Show(New frmFindDataItem(p))
        Ctl(Of TextBox)(find, "txtFindItemName").Text = "Count"
        Click(find, "btnFind")
        Dim lst = Ctl(Of ListView)(find, "lstResult")
        ' The search result shows the block that owns Count and names its event data.
        Assert.Equal({"Count|[イベントブロック：Boss]：イベントデータ"}, Rows(lst))
        lst.Items(0).Selected = True
        ' The double-click opens a new block editor rather than activating frm; Last picks the
        ' most recently opened one.
        DoubleClick(lst)
        Dim opened = Application.OpenForms.OfType(Of frmEditEventBlock).Last
        lForms.Add(opened)
        Assert.NotSame(frm, opened)
        Dim local = Ctl(Of EditFlag)(Ctl(Of EditEvent)(opened, "EditEventUI"), "EditLocalDB")
        ' ?. makes a missing selection fail the comparison with Nothing instead of throwing.
        Assert.Equal("Count", Ctl(Of StageDataBaseViewEx)(local, "treDataBaseView").SelectedDataItem?.Name)
    End Sub

    ''' <summary>配列として使う設定でデータベースを選ばずに OK を押しても閉じず、パラメータも配列にはなりません。</summary>
    <Fact>
    Public Sub SelectDataItem_ArrayModeWithoutDatabase_StaysOpen()
        Dim p = OpenProject("Arr")
        Dim stillOpen As Boolean = False
        Using f As New frmSelectDataItem(p)
            ' The steps run in Shown so they act on the live modal dialog.
            AddHandler f.Shown, Sub()
                                    Ctl(Of CheckBox)(f, "chkUseArray").Checked = True
                                    Ctl(Of StageDataBaseView)(f, "treSelectDataItem").SelectedNode = Nothing
                                    Click(f, "btnOK")
                                    ' Registered after OK: it sets stillOpen only if it finds the
                                    ' dialog still open, and then cancels it so ShowDialog
                                    ' returns.
                                    WhenShown(Of frmSelectDataItem)(Sub(g)
                                                                        stillOpen = True
                                                                        Click(g, "btnCancel")
                                                                    End Sub)
                                End Sub
            Assert.Equal(DialogResult.Cancel, f.ShowDialog())
            Assert.True(stillOpen)
            ' Refusing OK also leaves the parameter out of array mode.
            Assert.False(f.EditParameter.ArrayMode)
        End Using
        StopWaiting()
    End Sub

    <Fact>
    Public Sub ObjectDatabaseItem_CopiedIntoTheEventDatabase_WhenPastedToAnotherObject()
        Dim p = OpenProject("C")
        Dim ed = NewObjectEditor(p, "hero")
        Dim hero = p.ObjectFileList.SearchObjFromName("hero")
        Dim info = Host(New EditObjectInfo)
        info.EditProject = p
        info.EditObject = hero
        ' Enabling the object database and opening its editor finds exactly one frmEditDataBase;
        ' Power is added there and the form is closed.
        Ctl(Of CheckBox)(info, "chkObjectDataBase").Checked = True
        Click(info, "btnEditObjectDatabase")
        Dim dbForm = Application.OpenForms.OfType(Of frmEditDataBase).Single
        AnswerName("Power")
        Click(Ctl(Of EditFlag)(dbForm, "EditDatas"), "btnAddDataItem")
        dbForm.Close()
        Dim power = hero.ObjectDataBase.SearchItemFromNames({"Power"})
        AddCommand(ed, GetType(StageEvent_IntDataBaseValueAdd))
        WhenShown(Of frmSelectDataItem)(Sub(f)
                                            ' Index 2 switches the tree to the database under
                                            ' which FindDataItem can find power.
                                            Ctl(Of ComboBox)(f, "cmbUseDataBase").SelectedIndex = 2
                                            Ctl(Of StageDataBaseView)(f, "treSelectDataItem").FindDataItem(power)
                                            Click(f, "btnOK")
                                        End Sub)
        EditParam(ed, 0, "btnSetDataBaseItem")
        ' Every row is selected before copying.
        For Each row In Ctl(Of EventListUIVer2)(ed, "EventFlow").Item
            row.Selected = True
        Next
        Click(ed, "btnCopy")
        NewObjectEditor(p, "enemy", ed)
        Click(ed, "btnPaste")
        Dim pasted = CType(Events(p, "enemy").Item(0).Parameter.lEditListItem(0).setValue, StageEventParam_DataBase)
        ' In enemy, the pasted reference is switched to InsideBase and points at a Power inside a
        ' new child database of enemy's event data, whose name starts with "(heroの".
        Assert.Equal(EventParameter.EditEventItem.ParamDataBaseSelect.InsideBase, pasted.UseDataBase)
        Assert.Equal("Power", pasted.ReferenceDataItem.Name)
        Assert.Same(Events(p, "enemy").Datas.ChildItem.Item(0), pasted.ReferenceDataItem.ParentBase)
        Assert.StartsWith("(heroの", pasted.ReferenceDataItem.ParentBase.Name)
    End Sub

    <Fact>
    Public Sub ConstantList_MadeAndEdited_SavedInEnList_ReadBack()
        Dim p = OpenProject("E")
        Dim frm = Show(New frmEditEnumList)
        AnswerName("Dir")
        Click(frm, "btnAddEnumItem")
        Dim lst = Ctl(Of ListView)(frm, "lstEnums")
        lst.Items(0).Selected = True
        WhenShown(Of frmSetEnumVal)(Sub(f)
                                        ' Left=1 and Right=2 are added in turn, each answer queued
                                        ' before its btnAddValue.
                                        For Each nv In {({"Left", "1"}), ({"Right", "2"})}
                                            Dim v = nv
                                            WhenShown(Of frmMakeEnumItemDiag)(Sub(m)
                                                                                  Ctl(Of TextBox)(m, "txtName").Text = v(0)
                                                                                  Ctl(Of TextBox)(m, "txtValue").Text = v(1)
                                                                                  Click(m, "btnOK")
                                                                              End Sub)
                                            Click(f, "btnAddValue")
                                        Next
                                        ' Row 1 is Right, whose value is changed to 3.
                                        Ctl(Of ListView)(f, "lstValues").Items(1).Selected = True
                                        WhenShown(Of frmMakeEnumItemDiag)(Sub(m)
                                                                              Ctl(Of TextBox)(m, "txtValue").Text = "3"
                                                                              Click(m, "btnOK")
                                                                          End Sub)
                                        Click(f, "btnEdit")
                                        Click(f, "btnOK")
                                    End Sub)
        Click(frm, "btnEditItem")
        ' The constant list row shows the name and its value count, 2.
        Assert.Equal({"Dir|2"}, Rows(lst))
        p.SaveProject()
        ' OpenProject empties StageEnumList, so the constants checked next are read back from the
        ' saved project.
        OpenProject("E")
        Dim dir = Projects.StageEnumList.Item(0)
        Assert.Equal({"Dir", "Left=1", "Right=3"}, {dir.Name, dir.Item.Item(0).Name & "=" & dir.Item.Item(0).Value, dir.Item.Item(1).Name & "=" & dir.Item.Item(1).Value})
    End Sub

    ''' <summary>
    ''' 取り込みの規則：ルートのデータアイテムは取り込み先のルートで同名のものに結ばれ（無ければルートに作られ）、
    ''' 子データベースのものは新しく作る同名のデータベースに入る。同名のブロックは日時付きの名前になる。
    ''' </summary>
    <Fact>
    Public Sub BlockImport_RootItemsJoinByName_ChildItemsGetANewBase_SameNameBlockRenamed()
        Dim a = OpenProject("IA")
        Dim hp = AddSharedItem(a, "HP")
        Dim ed = Host(New EditFlag)
        ed.EditProject = a
        AnswerName("Enemy")
        Click(ed, "btnAddDataBase")
        AnswerName("Power")
        Click(ed, "btnAddDataItem")
        Dim power = a.StageDatas.SearchItemFromNames({"Enemy", "Power"})
        Dim frm = Show(New frmEditEventBlock(a))
        AnswerName("Boss")
        Click(frm, "btnNew")
        Dim blockEd = Ctl(Of EditEvent)(frm, "EditEventUI")
        ' Each pass adds a command to the block, then sets its target to HP first and to Enemy's
        ' Power second.
        For Each item In {hp, power}
            AddCommand(blockEd, GetType(StageEvent_IntDataBaseValueAdd))
            PickDataItem(item)
            EditParam(blockEd, 0, "btnSetDataBaseItem")
        Next
        Dim blk = IO.Path.Combine(lDir, "Boss.blk")
        Call New EventBlockIO(a, True, ConflictMode.Check, SameNameMode.Check).ExportBlock(a.EventBlocks.Item(0), blk)

        Dim b = OpenProject("IB")
        Dim hpB = AddSharedItem(b, "HP")
        ' Imported twice with AllInput and All: HP binds to hpB both times, and Power goes into a
        ' new base named Enemy the first time and Enemy_1 the second time.
        For n = 1 To 2
            Dim made As EventStartList.EventStartListItem = Nothing
            Dim imp As New EventBlockIO(b, True, ConflictMode.AllInput, SameNameMode.All)
            imp.StartImport()
            imp.ImportBlock(made, blk, Nothing)
            Assert.Same(hpB, RefItem(b, made.Events.Item(0), 0))
            Assert.Equal(If(n = 1, "Enemy", "Enemy_1") & "/Power", RefItem(b, made.Events.Item(1), 0).ParentBase.Name & "/" & RefItem(b, made.Events.Item(1), 0).Name)
        Next
        Assert.Equal(1, b.StageDatas.Count)
        Assert.Equal("Boss", b.EventBlocks.Item(0).Name)
        ' The second import of the same name gets a timestamp in brackets, made of a four-digit
        ' year and two-digit parts separated by dashes and a space.
        Assert.Matches("^Boss\(\d{4}-\d\d-\d\d \d\d-\d\d-\d\d\)$", b.EventBlocks.Item(1).Name)
    End Sub

    ''' <summary>ブロックのデータベースにある参照データアイテムは、取り込んだブロックの中で、取り込み先の同名の共有データアイテムを指す。</summary>
    <Fact>
    Public Sub BlockImport_ReferenceItemInTheBlockDatabase_PointsAtTheSameNamedSharedItem()
        Dim a = OpenProject("RA")
        Dim score = AddSharedItem(a, "Score")
        Dim frm = Show(New frmEditEventBlock(a))
        AnswerName("Boss")
        Click(frm, "btnNew")
        AnswerName("Link")
        Click(Ctl(Of EditFlag)(Ctl(Of EditEvent)(frm, "EditEventUI"), "EditLocalDB"), "btnAddDataItem")
        ' A reference value to the shared Score is built in code and stored in the block's Link
        ' item.
        Dim ref As New StageData_Reference_Int
        ref.ReferenceItem.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
        ref.ReferenceItem.SetDataItem(score, a.StageDatas)
        a.EventBlocks.Item(0).Events.Datas.SearchItemFromNames({"Link"}).Value = ref
        Dim blk = IO.Path.Combine(lDir, "Boss.blk")
        Call New EventBlockIO(a, True, ConflictMode.Check, SameNameMode.Check).ExportBlock(a.EventBlocks.Item(0), blk)

        Dim b = OpenProject("RB")
        ' HP is added first, so Score is not the first item in b; the binding therefore has to
        ' follow the name and not the position.
        AddSharedItem(b, "HP")
        Dim scoreB = AddSharedItem(b, "Score")
        Dim made As EventStartList.EventStartListItem = Nothing
        Dim imp As New EventBlockIO(b, True, ConflictMode.Check, SameNameMode.Check)
        imp.StartImport()
        Assert.True(imp.ImportBlock(made, blk, Nothing))
        imp.EndImport()
        Assert.Equal("Boss", made.Name)
        ' The imported Link must reference B's own Score instance.
        Assert.Same(scoreB, CType(made.Events.Datas.SearchItemFromNames({"Link"}).Value, StageData_Reference_Int).ReferenceItem.ReferenceDataItem)
    End Sub
End Class
