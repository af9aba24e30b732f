Imports System.Reflection
Imports RunEng
Imports StageDesigner

''' <summary>
''' オブジェクトの種類・アニメーション・モーション・当たり判定矩形・画像・書き出しと取り込みを、
''' frmMain が配線するとおりに編集画面の部品を通して確かめます。
''' </summary>
Public Class ObjectJobsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own randomly named folder under the temp directory, so projects
    ''' saved by different tests never share files; Dispose deletes it.
    ''' </summary>
    Private ReadOnly lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    ''' <summary>
    ''' Every form made by Host is kept here so that Dispose can close it even when an assertion
    ''' fails partway through a test.
    ''' </summary>
    Private ReadOnly lForms As New List(Of Form)
    ''' <summary>通行マーカーの絵（ID 30）。MapEditTools がプロセスで一度だけ足すので、テストの後に戻します。</summary>
    Private Shared lMarker As PictureResource

    ''' <summary>
    ''' Teardown runs in a fixed order: it closes the hosted forms, calls StopWaiting, puts the ID
    ''' 30 marker picture back if a test emptied the list, and then deletes the temp folder while
    ''' ignoring any error from files still in use.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In lForms : f.Dispose() : Next
        StopWaiting()
        ' The marker is re-added only when ID 30 is empty, so a test that has already put it back
        ' does not end up with a second copy.
        If lMarker IsNot Nothing AndAlso PictureResourceList.ResourceItems(30) Is Nothing Then PictureResourceList.ResourceItems.Add(lMarker)
        Try
            IO.Directory.Delete(lDir, True)
        Catch
        End Try
    End Sub

    ''' <summary>共有の一覧を空にしてプロジェクトを開き（無ければ作り）ます。</summary>
    Private Function OpenProject(name As String) As Projects
        ' The marker is captured once, before the first clear. Later calls find an emptied list,
        ' so capturing it then would give Nothing.
        If lMarker Is Nothing Then lMarker = PictureResourceList.ResourceItems(30)
        ' The picture, chip, key and sound lists are Shared, so they are emptied before each open
        ' and the constructor then fills them from the project. This is how reopening after
        ' SaveProject shows what was actually written to disk.
        PictureResourceList.ResourceItems.Clear()
        Projects.ChipPictures?.Clear()
        Projects.StageKey.Clear()
        Projects.SoundDatas?.Clear()
        ' Opening the same name again points at the same .prj under lDir, so a second
        ' OpenProject("Game") reads back what the first one saved.
        Dim p As New Projects(IO.Path.Combine(lDir, name, name & ".prj"), True, True)
        ' The opened project is made the editor's current project, just as Import does before it
        ' uses ObjectIO.
        MapEditInterface.EditProjects = p
        Return p
    End Function

    ''' <summary>64×32 の絵（左が赤、右が青の 32×32 のフレーム二つ）をプロジェクトの画像に加えます。</summary>
    Private Shared Function AddWalkPicture(p As Projects) As PictureResource
        ' Worked example: the 64×32 bitmap is cleared to red and then x 32..63 is filled with
        ' blue. This gives a red frame at x 0..31 and a blue frame at x 32..63. The image is
        ' encoded to PNG in memory and written into the project's picture folder.
        Using bmp As New Bitmap(64, 32), g = Graphics.FromImage(bmp), ms As New IO.MemoryStream
            g.Clear(Color.Red)
            g.FillRectangle(Brushes.Blue, 32, 0, 32, 32)
            bmp.Save(ms, Imaging.ImageFormat.Png)
            IO.File.WriteAllBytes(p.PictureRootPath & "walk.png", ms.ToArray)
        End Using
        ' The new picture is taken as the last entry of the Shared list once Add has run.
        PictureResourceList.Add("walk.png")
        Return PictureResourceList.ResourceItems.Item(PictureResourceList.ResourceItems.Count - 1)
    End Function

    ''' <summary>
    ''' Docks the control inside a shown 900×650 form, so it gets a real window and layout like it
    ''' has in the editor. The form is recorded for Dispose.
    ''' </summary>
    Private Function Host(Of T As Control)(c As T) As T
        Dim frm As New Form With {.Size = New Size(900, 650)}
        lForms.Add(frm)
        c.Dock = DockStyle.Fill
        frm.Controls.Add(c)
        frm.Show()
        Return c
    End Function

    ''' <summary>Mono のファイル・フォルダ選択ダイアログのフォームから、その CommonDialog を返します。</summary>
    Private Shared Function DialogOf(f As Form) As Object
        ' The owner field is read by reflection. When it is absent the result is Nothing, so
        ' ChoosePath's predicate rejects ordinary forms.
        Dim fld = f.GetType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(fld Is Nothing, Nothing, fld.GetValue(f))
    End Function

    ''' <summary>次に開くファイル選択またはフォルダ選択のダイアログで path を選んで OK を押します。</summary>
    Private Shared Sub ChoosePath(path As String)
        ' The handler runs only for a form whose owner is a CommonDialog, so any other form shown
        ' in the meantime is left alone.
        WhenShown(Of Form)(Sub(f)
                               Dim dlg = DialogOf(f)
                               Dim fd As Type = GetType(FileDialog)
                               Dim box As String = "fileNameComboBox", ok As String = "openSaveButton"
                               ' A folder dialog takes the path through SelectedPath and its OK
                               ' button is okButton. A file dialog gets the path typed into its
                               ' private file-name box, and OK is openSaveButton; both fields are
                               ' read from FileDialog.
                               If TypeOf dlg Is FolderBrowserDialog Then
                                   CType(dlg, FolderBrowserDialog).SelectedPath = path
                                   fd = GetType(FolderBrowserDialog) : ok = "okButton"
                               Else
                                   CType(fd.GetField(box, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), Control).Text = path
                               End If
                               ' Clicking the dialog's private OK button makes it accept the path
                               ' just as if the user had pressed OK.
                               CType(fd.GetField(ok, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), Button).PerformClick()
                           End Sub, Function(f) TypeOf DialogOf(f) Is CommonDialog)
    End Sub

    Private Shared Sub MouseUp(c As Control, x As Integer, y As Integer)
        ' OnMouseUp is protected, so it is invoked by reflection. This hands a left click at (x,
        ' y) straight to the control's handlers without a real mouse.
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' Keeps the message loop running for ms milliseconds with 10 ms sleeps, so timers and posted
    ''' messages can fire. For example, Pump(100) runs about ten rounds.
    ''' </summary>
    Private Shared Sub Pump(ms As Integer)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>オブジェクト一覧の「新規作成」で名前を付けてオブジェクトを作ります。</summary>
    Private Function NewObject(p As Projects, name As String) As MapObjects
        ' The list is wired as the editor wires it: project, then that project's object list, then
        ' editing enabled.
        Dim lst = Host(New EditObjectList)
        lst.EditProject = p
        lst.ObjectFileList = p.ObjectFileList
        lst.EditEnable = True
        ' The name answer is queued before the click that asks for the name.
        AnswerName(name)
        Click(lst, "btnNewObject")
        ' The new object is expected to be the list's selection once it has been created.
        Return lst.SelectedObject
    End Function

    <Fact>
    Public Sub ObjectMade_Saved_Reopened_KeepsAnimationMotionAndHitRect()
        Dim p = OpenProject("Game")
        AddWalkPicture(p)
        Dim obj = NewObject(p, "hero")
        Assert.Equal("hero", obj.Name)

        ' アニメーション: frmAddAnimation で絵の二つのフレームをクリックし、名前を付ける
        Dim anim = Host(New EditAnimation)
        anim.EditProject = p
        anim.EditObject = obj
        WhenShown(Of frmAddAnimation)(Sub(f)
                                          Ctl(Of TextBox)(f, "txtName").Text = "walk"
                                          ' The clicks at x=5 and x=40 fall in the red frame
                                          ' (0..31) and the blue frame (32..63). After reopening,
                                          ' the animation should have two rectangles, the second
                                          ' starting at X 32.
                                          MouseUp(Ctl(Of Control)(f, "picPicture"), 5, 5)
                                          MouseUp(Ctl(Of Control)(f, "picPicture"), 40, 5)
                                          Click(f, "btnOK")
                                      End Sub)
        Click(Ctl(Of AnimationList)(anim, "mainAnimationList"), "btnAddAnimation")
        Assert.Equal(1, obj.Animations.Count)
        ' 名前なしで OK を押して断られ、そのまま閉じたものは加わらない
        WhenShown(Of frmAddAnimation)(Sub(f)
                                          ' This dialog gets a frame but no name. AnswerMessage
                                          ' dismisses the refusal, and closing the form must not
                                          ' add an animation, so the count stays 1.
                                          MouseUp(Ctl(Of Control)(f, "picPicture"), 5, 5)
                                          AnswerMessage()
                                          Click(f, "btnOK")
                                          f.Close()
                                      End Sub)
        Click(Ctl(Of AnimationList)(anim, "mainAnimationList"), "btnAddAnimation")
        Assert.Equal(1, obj.Animations.Count)
        Click(anim, "btnPlayAnimation")
        ' Pumping lets the preview timer run before its state is checked.
        Pump(100)
        Assert.True(Ctl(Of Timer)(anim, "tmrPreview").Enabled)
        Click(anim, "btnStopAnimation")
        Assert.False(Ctl(Of Timer)(anim, "tmrPreview").Enabled)

        ' モーションと当たり判定矩形
        Dim motion = Host(New EditMotion)
        motion.EditObject = obj
        AnswerName("jump")
        Click(Ctl(Of ObjectMotionList)(motion, "ObjectMotionList"), "btnNewMotion")
        Dim rect = Host(New EditHitRect)
        rect.EditObject = obj
        AnswerName("body")
        ' AddHitRect is called directly rather than through a button, and it takes the queued name
        ' "body".
        rect.AddHitRect()

        p.SaveProject()
        ' Reopening empties the Shared lists and loads from disk, so the assertions below check
        ' saved data rather than objects still in memory.
        Dim again = OpenProject("Game").ObjectFileList.SearchObjFromName("hero")
        Dim walk = again.Animations.Item(0)
        ' Joining the values into one array checks the name, the frame count of 2 and the second
        ' frame's X of 32 (the blue half) in a single assertion.
        Assert.Equal({"walk", "2", "32"}, {walk.Name, CStr(walk.AnimationRects.Count), CStr(walk.AnimationRects.Item(1).X)})
        Assert.Equal("jump", again.Routes.Item(0).Name)
        Assert.Equal("body", again.HitRects.Item(0).Name)
    End Sub

    <Fact>
    Public Sub ExportedObject_ImportedIntoAnotherProject_KeepsItsPictureAndEventBlockCall()
        Dim p = OpenProject("Src")
        Dim pict = AddWalkPicture(p)
        Dim obj = NewObject(p, "hero")
        obj.Animations.Add(pict.ID)
        ' A single frame over the right half of walk.png, so the imported object must bring that
        ' picture with it.
        obj.Animations.Item(0).AnimationRects.Add(32, 0, 32, 32, 300)
        ' The block Boss is reached only through InsideEventBlockID in the object's first start
        ' event. Export must follow that reference to write Boss.blk.
        Dim block As New EventStartList.EventStartListItem(True, -1) With {.Events = New EventList, .Name = "Boss"}
        p.EventBlocks.Add(block)
        Dim callBlock As New EventList.EventListItem(0, True) With {.EventID = -1}
        callBlock.InsideEventBlockID = block.ID
        obj.EventStartInformation.Item(0).Events = New EventList
        obj.EventStartInformation.Item(0).Events.Add(callBlock, True)

        ' 書き出すオブジェクトを選び、出力先のフォルダを選ぶ
        Dim outDir = IO.Path.Combine(lDir, "out")
        IO.Directory.CreateDirectory(outDir)
        Dim exp As New frmExportObjs(p)
        lForms.Add(exp)
        exp.Show()
        ' The object is picked in the dialog's list and queued with btnAdd. The message answer and
        ' the folder choice are queued before btnOK raises them.
        Ctl(Of EditObjectList)(exp, "EditObjectList1").SelectedObject = obj
        Click(exp, "btnAdd")
        AnswerMessage()
        ChoosePath(outDir)
        Click(exp, "btnOK")
        ' A file named after the called block shows that the block the event depends on was
        ' exported along with the object.
        Assert.True(IO.File.Exists(IO.Path.Combine(outDir, "Boss.blk")))

        ' 別のプロジェクトでマップを開き（マップの編集ツールが起動フォルダーの SystemImage\Marker.bmp を絵 ID 30 に加える）、
        ' オブジェクト一覧の「取り込み」で一覧ファイルを選ぶ
        Dim q = OpenProject("Dst")
        ' The destination already holds a different block, Other, so the imported Boss is not the
        ' only block there.
        q.EventBlocks.Add(New EventStartList.EventStartListItem(True, -1) With {.Events = New EventList, .Name = "Other"})
        If lMarker IsNot Nothing Then PictureResourceList.ResourceItems.Add(lMarker)   ' 編集ツールは絵を一度しか足さない
        Host(New EditMapControl).NewMap("stage1.map", 10, 8, 32, 32, New PictureBoxEx(), Nothing)
        ' 起動フォルダーはテストではランナーのフォルダーなので、ビルドが StageDesigner.exe の横に置いた絵をその間だけ置く
        Dim sysDir As String = IO.Path.Combine(Application.StartupPath, "SystemImage")
        Dim own As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(EditMapControl).Assembly.Location), "SystemImage", "Marker.bmp")
        ' The copy is made only when the build's Marker.bmp exists and the runner's folder has no
        ' SystemImage. An existing folder is therefore never overwritten, and never deleted
        ' afterwards.
        Dim placed As Boolean = IO.File.Exists(own) AndAlso Not IO.Directory.Exists(sysDir)
        If placed Then IO.Directory.CreateDirectory(sysDir) : IO.File.Copy(own, IO.Path.Combine(sysDir, "Marker.bmp"))
        Dim lst = Host(New EditObjectList)
        lst.EditProject = q
        lst.ObjectFileList = q.ObjectFileList
        lst.EditEnable = True
        ChoosePath(IO.Path.Combine(outDir, OutObjectPackageList.PACKAGE_LIST_FILENAME))
        ' The conflict-mode dialog is accepted with its defaults.
        WhenShown(Of frmSetConflictMode_ObjIO)(Sub(f) Click(f, "btnOK"))
        Try
            Click(lst, "btnImportObjects")
        Finally
            If placed Then IO.Directory.Delete(sysDir, True)
        End Try
        Dim hero = q.ObjectFileList.SearchObjFromName("hero")
        Dim ev = hero.EventStartInformation.Item(0).Events.Item(0)
        ' After import, the call inside hero's event must point at the Boss block as it exists in
        ' q, looked up by name.
        Assert.Equal(q.EventBlocks.SearchItemFromName("Boss").ID, ev.InsideEventBlockID)
        ' The imported animation's picture must resolve to a file that exists, which shows the PNG
        ' was copied into the destination.
        Assert.True(IO.File.Exists(PictureResourceList.ResourceItems.SearchIDItem(hero.Animations.Item(0).PictureID).FullFileName))
    End Sub

    <Fact>
    Public Sub PictureAdded_IntoProject_UsersFound_ThenReplaced()
        Dim p = OpenProject("Pict")
        Dim src = IO.Path.Combine(lDir, "tile.png")
        ' A blank 64×32 PNG is written outside the project. Adding it copies it into
        ' PictureRootPath as tile.png.
        Using bmp As New Bitmap(64, 32), ms As New IO.MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Png)
            IO.File.WriteAllBytes(src, ms.ToArray)
        End Using
        Dim ed = Host(New EditPicture)
        ed.EditProject = p
        ChoosePath(src)
        Click(ed, "btnAddPictureResource")
        ' OpenProject emptied the Shared list, so the added picture is item 0.
        Dim pict = PictureResourceList.ResourceItems.Item(0)
        Assert.True(IO.File.Exists(p.PictureRootPath & "tile.png"))

        Dim obj = NewObject(p, "hero")
        obj.Animations.Add(pict.ID)
        obj.Animations.Item(0).Name = "walk"
        Ctl(Of PictureList)(ed, "PictureListUI").SelectedPictureItem = pict
        Click(ed, "btnFind")
        ' The search result lists each user as an indented line naming the object and the
        ' animation, and the exact text is matched.
        Assert.Contains("    オブジェクト名：hero, アニメーション名：walk", Ctl(Of ListBox)(ed, "lstFindResult").Items.Cast(Of Object).Select(Function(o) CStr(o)))

        ' 置き換え: 同じ ID のまま別の画像を指す（古い画像は残す）
        ChoosePath(src)
        AnswerMessage(DialogResult.No)
        Click(ed, "btnChange")
        Assert.Equal({"tile(1).png", "True"}, {PictureResourceList.ResourceItems.SearchIDItem(pict.ID).FileName, CStr(IO.File.Exists(p.PictureRootPath & "tile.png"))})
    End Sub

    <Fact>
    Public Sub SoundAdded_PlayedStopped_SavedAndReopened()
        Dim p = OpenProject("Snd")
        Dim src = IO.Path.Combine(lDir, "tone.wav")
        ' pcm(22049) holds 22050 zero bytes, which is one second of 8-bit mono audio at 22050 Hz.
        Dim pcm(22049) As Byte   ' 8 bit, 22050 Hz, 1 秒
        Using w As New IO.BinaryWriter(IO.File.Create(src))
            ' The RIFF size is 36 plus the data length: 4 bytes for WAVE, 24 for the fmt chunk and
            ' 8 for the data header. The fmt chunk is size 16, PCM format 1, 1 channel, 22050 Hz,
            ' byte rate 22050 (22050 × 1 channel × 1 byte), block align 1 and 8 bits.
            w.Write("RIFF".ToCharArray) : w.Write(36 + pcm.Length) : w.Write("WAVEfmt ".ToCharArray)
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(22050) : w.Write(22050) : w.Write(CShort(1)) : w.Write(CShort(8))
            w.Write("data".ToCharArray) : w.Write(pcm.Length) : w.Write(pcm)
        End Using
        Dim ed = Host(New EditSounds)
        ' The editor works on the Shared sound list itself, so SaveProject later writes what it
        ' added.
        ed.EditSoundData = Projects.SoundDatas
        ChoosePath(src)
        Click(ed, "btnAddSound")
        Dim snd = Projects.SoundDatas.Item(0)
        Dim lst = Ctl(Of SoundListUI)(ed, "lstSounds")
        ' The first child of the first root node is the added sound. Selecting it gives the play
        ' control something to play.
        lst.SelectedNode = lst.Nodes(0).Nodes(0)
        Dim play = Ctl(Of PlaySound)(ed, "ctlPlaySound")
        Click(play, "btnPlay")
        ' Pumping lets playback start before Playing is checked.
        Pump(100)
        Assert.True(snd.Playing)
        Click(play, "btnStop")
        Assert.False(snd.Playing)

        p.SaveProject()
        OpenProject("Snd")
        ' After reopening, the sound is named after its file without the extension: tone.wav
        ' becomes "tone".
        Assert.Equal({"tone", "tone.wav"}, {Projects.SoundDatas.Item(0).Name, Projects.SoundDatas.Item(0).FileName})
    End Sub

    <Fact>
    Public Sub GameKeyRegistered_ByPressingIt_SavedAndReopened()
        Dim p = OpenProject("Key")
        Dim ed = Host(New EditKey)
        ed.EditKeyDataBase = Projects.StageKey
        ' キー情報の画面で名前を入れ、キーを押して、button で閉じる
        Dim answer = Sub(name As String, key As Keys, button As String) WhenShown(Of frmEditKeyInfo)(
            Sub(f)
                Ctl(Of TextBox)(f, "txtKeyName").Text = name
                Click(f, "btnSetKey")
                GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {New KeyEventArgs(key)})
                Click(f, button)
            End Sub)
        answer("Jump", Keys.Space, "btnFinish")
        Click(ed, "btnNewKey")
        ' 変更してキャンセルすると、名前もキーも元のまま保存される
        Ctl(Of ListView)(ed, "lstKeys").Items(0).Selected = True
        answer("JumpX", Keys.Z, "btnCancel")
        Click(ed, "btnEditKey")
        p.SaveProject()
        OpenProject("Key")
        Assert.Equal({"Jump", CStr(CInt(Keys.Space))}, {Projects.StageKey.Item(0).Name, CStr(Projects.StageKey.Item(0).KeyCode)})
    End Sub

    ''' <summary>歩く絵から 32×32 のチップ「ground」を作り、そのチップの表示を返します。</summary>
    Private Function NewGroundChip(p As Projects) As ChipView
        AddWalkPicture(p)
        Dim ed = Host(New EditCommonChip)
        ed.EditChipList = Projects.ChipPictures
        ed.EditProject = p
        ' BeginEdit is called before the button is pressed, following the order the chip editor is
        ' driven here.
        ed.BeginEdit()
        WhenShown(Of frmCreateChip)(Sub(f)
                                        Ctl(Of TextBox)(f, "txtName").Text = "ground"
                                        Ctl(Of TextBox)(f, "txtEditWidth").Text = "32"
                                        Ctl(Of TextBox)(f, "txtEditHeight").Text = "32"
                                        ' Index 0 is walk.png, the only picture in the freshly
                                        ' opened project.
                                        Ctl(Of PictureList)(f, "ChipPictures").SelectedIndex = 0
                                        Click(f, "btnOK")
                                    End Sub)
        Click(ed, "btnNewChip")
        Return Ctl(Of ChipView)(ed, "viewChip")
    End Function

    <Fact>
    Public Sub MapChipMade_FromPicture_WithPassability_SavedAndReopened()
        Dim p = OpenProject("Chip")
        Dim view = NewGroundChip(p)
        ' chkTrafficSet switches the view to passability editing. A left press at (40,5) at zoom 1
        ' lands in the right 32-pixel tile, so after reloading tile (1,0) reads 1 and tile (0,0)
        ' stays 0.
        Click(view, "chkTrafficSet")
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Ctl(Of Control)(view, "DrawRect"), {New MouseEventArgs(MouseButtons.Left, 1, 40, 5, 0)})

        p.SaveProject()
        OpenProject("Chip")
        Dim chip = Projects.ChipPictures.Item(0)
        Assert.Equal({"ground", "0", "1"}, {chip.Name, CStr(chip.SetThroughInfo(0, 0)), CStr(chip.SetThroughInfo(1, 0))})
    End Sub

    <Fact>
    Public Sub MapChipAtZoomTwo_ClickOnTheRightEdgeOfATile_PicksThatTile()
        Dim p = OpenProject("ChipZoom")
        Dim view = NewGroundChip(p)
        ' At zoom 2 each 32-pixel tile is drawn 64 pixels wide, so x=63 is the last pixel of tile
        ' 0 and x=64 would start tile 1.
        Ctl(Of ToolStripComboBox)(view, "cmbChipZoom").Text = "2"
        Dim down = Sub() GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Ctl(Of Control)(view, "DrawRect"), {New MouseEventArgs(MouseButtons.Left, 1, 63, 5, 0)})
        ' 2 倍表示で x=63 は左のマス（0..63）の右端
        down()
        ' The first press happens before passability mode is on, so it only selects a tile; StartX
        ' 0 confirms it picked the left one.
        Assert.Equal(0, view.MainSelectedChip.StartX)
        Click(view, "chkTrafficSet")
        ' The second press, now in passability mode, sets tile (0,0). After reloading, (0,0) is 1
        ' and (1,0) is 0.
        down()

        p.SaveProject()
        OpenProject("ChipZoom")
        Dim chip = Projects.ChipPictures.Item(0)
        Assert.Equal({"1", "0"}, {CStr(chip.SetThroughInfo(0, 0)), CStr(chip.SetThroughInfo(1, 0))})
    End Sub

    <Fact>
    Public Sub SoundRuleMade_WithAnItemNamingAnotherSound()
        OpenProject("Rule")
        Dim sounds = Projects.SoundDatas
        ' A wave sound named bgm is added directly with a fresh ID from SetID, so the rule item
        ' has a sound to refer to.
        sounds.Add(New SoundDataItem_Wave(sounds.RootSoundDir, sounds) With {.Name = "bgm", .ID = sounds.SetID})
        Dim ed As New frmEditSoundRule(sounds)
        lForms.Add(ed)
        ed.Show()
        AnswerName("boss")
        Click(ed, "btnNewSoundRule")
        Dim rules = Ctl(Of SoundRuleList)(ed, "lstSoundRule")
        ' The selected rule row is the one btnNewSoundRuleItem adds the item to.
        rules.Items(0).Selected = True
        WhenShown(Of frmEditSoundRuleVal)(Sub(f)
                                              Ctl(Of ComboBox)(f, "cmbSoundRule").SelectedIndex = 0
                                              Dim tree = Ctl(Of SoundListUI)(f, "lstSound")
                                              ' The first sound in the tree is bgm, so its ID
                                              ' should be stored in the item's SoundId.
                                              tree.SelectedNode = tree.Nodes(0).Nodes(0)
                                              Click(f, "btnOK")
                                          End Sub)
        Click(ed, "btnNewSoundRuleItem")
        Assert.Equal("boss", sounds.PlaySoundRuleList.Item(0).Name)
        Assert.Equal(sounds.Item(0).ID, sounds.PlaySoundRuleList.Item(0).Item(0).SoundId)
    End Sub

    Private Shared Sub AddObject(p As Projects, name As String)
        ' The name is set again on the newly added last item, so SearchObjFromName finds it under
        ' that name.
        p.ObjectFileList.Add(name, 32, 32)
        p.ObjectFileList.Item(p.ObjectFileList.Count - 1).Name = name
    End Sub

    ''' <summary>出力した一覧ファイルを、プロジェクト p へ取り込みます（ObjectIO を EditObjectList と同じく使う）。</summary>
    Private Shared Function Import(p As Projects, listFile As String) As Boolean
        MapEditInterface.EditProjects = p
        Return New ObjectIO(p, ConflictMode.AllInput, SameNameMode.All, False).ImportObjects(listFile)
    End Function

    <Fact>
    Public Sub ImportedObject_LinksTheObjectItsEventNames_ByName_OrAsChosenWhenMissing()
        Dim p = OpenProject("Names")
        Dim goal = NewObject(p, "goal")
        Dim hero = NewObject(p, "hero")
        ' hero のイベントに、オブジェクトを選ぶパラメータを持つコマンドを一つ置き、goal を選ぶ
        Dim cmd As New EventList.EventListItem(0, True)
        ' Scans the event database for the first command whose parameters include an
        ' object-choosing item. Commands with no parameter object get an empty list, so FindIndex
        ' returns -1 and they are skipped.
        For Each db As EventDBItem In EventEngine.EventDB
            Dim prm = db.RunEventObject.CreateParamObject(True)
            Dim k = If(prm?.lEditListItem, New CounterList(Of EventParameter.EditEventItem)).FindIndex(Function(it) it.EditMode = EventParameter.EditEventItem.ParamEditMode.SelectObj)
            If k < 0 Then Continue For
            ' The value carries both goal's ID and its StringTag, and AcceptEdit(k) applies edit k
            ' to the parameter.
            prm.lEditListItem(k).setValue = New Param_ObjectInfo With {.ObjectID = goal.ID, .StringTag = goal.StringTag}
            prm.AcceptEdit(k)
            cmd.EventID = db.RunEventObject.EventID
            cmd.Parameter = prm
            Exit For
        Next
        hero.EventStartInformation.Item(0).Events = New EventList
        hero.EventStartInformation.Item(0).Events.Add(cmd, True)
        Dim outDir = IO.Path.Combine(lDir, "names")
        IO.Directory.CreateDirectory(outDir)
        Dim lIO As New ObjectIO(p, ConflictMode.Check, SameNameMode.Check, False)
        ' hero is exported straight through ObjectIO with an empty block list. The package list is
        ' then written for the folder, so importing starts from that list file.
        lIO.ExportObject(hero, outDir & "\hero.opk", New CounterList(Of EventStartList.EventStartListItem))
        OutObjectPackageList.OutPackageList(outDir, Nothing)
        Dim listFile = IO.Path.Combine(outDir, OutObjectPackageList.PACKAGE_LIST_FILENAME)
        ' linkedId reads the object ID stored in the object-choosing parameter of hero's first
        ' start event in a given project.
        Dim linkedId = Function(q As Projects) CType(q.ObjectFileList.SearchObjFromName("hero").EventStartInformation.Item(0).Events.Item(0).Parameter.lEditListItem.Find(Function(it) it.EditMode = EventParameter.EditEventItem.ParamEditMode.SelectObj).setValue, Param_ObjectInfo).ObjectID

        ' 同じ名前のオブジェクトがあればそれに（ID は元と違う）
        Dim withGoal = OpenProject("WithGoal")
        ' other is added ahead of goal, so goal sits in a different position than it did in the
        ' source.
        AddObject(withGoal, "other")
        AddObject(withGoal, "goal")
        Assert.True(Import(withGoal, listFile))
        Assert.Equal(withGoal.ObjectFileList.SearchObjFromName("goal").ID, linkedId(withGoal))

        ' 無ければ frmRefObjItem で選んだものに
        Dim noGoal = OpenProject("NoGoal")
        AddObject(noGoal, "x")
        AddObject(noGoal, "other")
        WhenShown(Of frmRefObjItem)(Sub(f)
                                        ' The second entry in the chooser, after x, is other,
                                        ' which the assertion then expects as the linked object.
                                        Ctl(Of ListBox)(f, "lstItems").SelectedIndex = 1
                                        Click(f, "btnOK")
                                    End Sub)
        Assert.True(Import(noGoal, listFile))
        Assert.Equal(noGoal.ObjectFileList.SearchObjFromName("other").ID, linkedId(noGoal))
    End Sub

    <Fact>
    Public Sub ObjectRenamed_ThenDeletedWithItsFile()
        Dim p = OpenProject("Del")
        Dim obj = NewObject(p, "hero")
        ' Saving first creates the object's file, which the delete must then remove.
        obj.Save()
        ' The list that NewObject hosted is the only control of the last form created.
        Dim lst = CType(lForms.Last.Controls(0), EditObjectList)
        Dim info = Host(New EditObjectInfo)
        info.EditProject = p : info.EditObject = obj
        AddHandler lst.ChangeSelectedObject, Sub(s, e) info.EditObject = e.SelectedObject   ' frmMain.EditObjects_ChangeSelectedObject
        AnswerName("player")
        Click(lst, "btnRenameObject")
        ' 情報の名前欄から出ても、改名前の名前が書き戻されない
        GetType(Control).GetMethod("OnLostFocus", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Ctl(Of TextBox)(info, "txtObjectName"), {EventArgs.Empty})
        Assert.Equal("player", lst.SelectedObject.Name)
        ' The Yes answer is queued for the delete confirmation.
        AnswerMessage(DialogResult.Yes)
        Click(lst, "btnDeleteObject")
        Assert.Equal(0, p.ObjectFileList.Count)
        Assert.False(IO.File.Exists(obj.FullFileName))
    End Sub

    <Fact>
    Public Sub AnimationCopied_FromAnotherObjectChosenInADialog()
        Dim p = OpenProject("Copy")
        Dim pict = AddWalkPicture(p)
        Dim src = NewObject(p, "src")
        src.Animations.Add(pict.ID)
        src.Animations.Item(0).Name = "run"
        Dim dst = NewObject(p, "dst")
        Dim anims = Host(New AnimationList)
        anims.MapObject = dst
        anims.EditEnable = True
        ' btnCopyAnimation first shows a standard dialog holding an object list, where src is
        ' picked, and then an animation chooser, where its first animation is picked. Both
        ' handlers are queued before the click.
        WhenShown(Of frmStandardDiag)(Sub(f)
                                          CType(f.SetControlItem, EditObjectList).SelectedObject = src
                                          Click(f, "OK_Button")
                                      End Sub)
        WhenShown(Of frmObjectAnimations)(Sub(f)
                                              Ctl(Of AnimationList)(f, "SelAnimationList").Controls.OfType(Of ListView).First.Items(0).Selected = True
                                              Click(f, "btnOK")
                                          End Sub)
        Click(anims, "btnCopyAnimation")
        Assert.Equal("run", dst.Animations.Item(0).Name)
    End Sub

    <Fact>
    Public Sub PictureDeleted_OnlyWhenNothingUsesIt()
        Dim p = OpenProject("PDel")
        Dim pict = AddWalkPicture(p)
        Dim obj = NewObject(p, "hero")
        obj.Animations.Add(pict.ID)
        Dim ed = Host(New EditPicture)
        ed.EditProject = p
        Dim lst = Ctl(Of PictureList)(ed, "PictureListUI")
        lst.UpdateList()
        lst.SelectedPictureItem = pict
        ' The picture is still in use, so the dialog listing its users is simply closed and the
        ' entry must remain.
        WhenShown(Of frmStandardDiag)(Sub(f) f.Close())   ' 使っているものの一覧（取り消せない）
        Click(ed, "btnDeletePictureList")
        Assert.Equal(1, PictureResourceList.ResourceItems.Count)

        ' Once no animation uses the picture, a confirmed delete removes both the entry and its
        ' file.
        obj.Animations.Clear()
        lst.SelectedPictureItem = pict
        AnswerMessage(DialogResult.Yes)
        Click(ed, "btnDeletePictureList")
        Assert.Equal(0, PictureResourceList.ResourceItems.Count)
        Assert.False(IO.File.Exists(p.PictureRootPath & "walk.png"))
    End Sub

    ''' <summary>ファイルが外で消された画像を選んでも、一覧から消しても、プレビューに破棄した絵が残りません。</summary>
    <Fact>
    Public Sub PictureWhoseFileIsGone_SelectedOrDeleted_LeavesNoDisposedPreview()
        Dim p = OpenProject("PGone")
        Dim walk = AddWalkPicture(p)
        ' gone.png is a copy of walk.png added as a second entry, so it is item 1.
        IO.File.Copy(p.PictureRootPath & "walk.png", p.PictureRootPath & "gone.png")
        PictureResourceList.Add("gone.png")
        Dim gone = PictureResourceList.ResourceItems.Item(1)
        Dim ed = Host(New EditPicture)
        ed.EditProject = p
        Dim lst = Ctl(Of PictureList)(ed, "PictureListUI")
        Dim preview = Ctl(Of PictureBox)(ed, "picPictureView")
        lst.UpdateList()
        lst.SelectedPictureItem = walk
        Assert.NotNull(preview.Image)
        ' With its file deleted from outside, selecting gone must leave the preview empty rather
        ' than showing an image that has been disposed.
        IO.File.Delete(p.PictureRootPath & "gone.png")
        lst.SelectedPictureItem = gone
        Assert.Null(preview.Image)

        lst.SelectedPictureItem = walk
        Assert.NotNull(preview.Image)
        ' walk's file is removed while its image is shown. Deleting walk must leave one entry,
        ' gone, and clear the preview.
        IO.File.Delete(p.PictureRootPath & "walk.png")
        AnswerMessage(DialogResult.Yes)
        Click(ed, "btnDeletePictureList")
        Assert.Equal(1, PictureResourceList.ResourceItems.Count)
        Assert.Null(preview.Image)
    End Sub

    <Fact>
    Public Sub AnimationPreview_StopsWhenTheObjectIsCleared()
        Dim p = OpenProject("Clear")
        Dim pict = AddWalkPicture(p)
        Dim obj = NewObject(p, "hero")
        obj.Animations.Add(pict.ID)
        obj.Animations.Item(0).AnimationRects.Add(0, 0, 32, 32, 300)
        Dim anim = Host(New EditAnimation)
        anim.EditProject = p
        anim.EditObject = obj
        ' An animation row has to be selected for play to start.
        Ctl(Of ListView)(Ctl(Of AnimationList)(anim, "mainAnimationList"), "lstAnimation").Items(0).Selected = True
        Click(anim, "btnPlayAnimation")
        Assert.True(Ctl(Of Timer)(anim, "tmrPreview").Enabled)
        ' Clearing EditObject must also stop the preview timer.
        anim.EditObject = Nothing
        Assert.False(Ctl(Of Timer)(anim, "tmrPreview").Enabled)
    End Sub

End Class
