Imports System.Reflection
Imports RunEng
Imports StageDesigner

''' <summary>
''' プロジェクトの新規作成・保存・読み込み、終了、ゲームシステム設定、エディタ設定、ヘルプとバージョン、エラー報告を、
''' frmMain がつなぐとおりに、開いたダイアログへ順に答えながら確かめます。
''' </summary>
Public Class ProjectJobsTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh random folder name under the temp path for each test instance; it is not created
    ''' here, and Dispose removes it afterwards whether or not the test made it.
    ''' </summary>
    Private ReadOnly lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    ''' <summary>次に開くダイアログの型名と、それへの答え</summary>
    Private ReadOnly lSteps As New Queue(Of Tuple(Of String, Action(Of Form)))
    ''' <summary>答えたダイアログの見出し（開いた順）</summary>
    Private ReadOnly lCaptions As New List(Of String)
    ''' <summary>
    ''' Created by the first Answer call. Being a WinForms timer, it ticks only while some message
    ''' loop runs, such as a modal ShowDialog or the startup dialogs inside the frmMain constructor,
    ''' and that is when the queued answers get applied.
    ''' </summary>
    Private WithEvents lTimer As Timer
    ''' <summary>答えの中で起きた例外（メッセージループへ投げるとエディタの例外ハンドラがプロセスを終えるため、ここに残す）</summary>
    Private lError As Exception

    ''' <summary>
    ''' Cleanup runs before the stored answer error is rethrown, so a failed answer still releases
    ''' the timer and the folder, and it still fails the test even though its dialog was closed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If lTimer IsNot Nothing Then lTimer.Dispose()
        Try
            IO.Directory.Delete(lDir, True)
        Catch
        End Try
        ' Errors from deleting the folder are swallowed above, so only an answer error can fail
        ' Dispose.
        If lError IsNot Nothing Then Throw New Exception("ダイアログへの答えが失敗しました", lError)
    End Sub

    ''' <summary>
    ''' Steps are used strictly first in, first out. While the front step's type name matches no
    ''' visible form, nothing else in the queue is tried, so the order of Answer calls must match
    ''' the order in which the dialogs open.
    ''' </summary>
    Private Sub Answer(typeName As String, act As Action(Of Form))
        If lTimer Is Nothing Then lTimer = New Timer With {.Interval = 100, .Enabled = True}
        lSteps.Enqueue(Tuple.Create(typeName, act))
    End Sub

    ''' <summary>
    ''' Handles at most one step per tick, and only for a visible form owned by this thread whose
    ''' runtime type name (not full name) equals the front step's name. Matching by name lets
    ''' runtime-internal forms such as "MessageBoxForm" or "DialogForm" be answered without
    ''' referencing their types.
    ''' </summary>
    Private Sub lTimer_Tick(sender As Object, e As EventArgs) Handles lTimer.Tick
        ' frmMain の例外ハンドラが出すエラー画面は、内容を書き出して閉じます（このあとプロセスは終わります）。
        Dim err As Form = Application.OpenForms.OfType(Of frmRunningErrorInformation).FirstOrDefault(Function(f) f.Visible)
        ' This runs before the empty-queue check, so an error screen is closed even when no
        ' answers are pending.
        If err IsNot Nothing Then Console.WriteLine(Item(err, "txtErrInfo").Text) : err.Close()
        If lSteps.Count = 0 Then Return
        ' A snapshot is taken because answering can open or close forms while the list is being
        ' walked.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.Visible AndAlso Not f.InvokeRequired AndAlso f.GetType().Name = lSteps.Peek().Item1 Then
                lCaptions.Add(f.Text)
                ' タイマーの外で答えるので、答えの中で開くダイアログにもこのタイマーが答えられます。
                Dim act As Action(Of Form) = lSteps.Dequeue().Item2
                ' Posting the answer lets this tick return first. A dialog that the answer opens
                ' modally then keeps the message loop, and hence this timer, running.
                f.BeginInvoke(New Action(Sub()
                                             Try
                                                 act(f)
                                             Catch ex As Exception
                                                 ' The form is closed so that its ShowDialog returns
                                                 ' instead of hanging; the kept error surfaces later
                                                 ' in Dispose.
                                                 lError = ex
                                                 f.Close()
                                             End Try
                                         End Sub))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Depth-first, pre-order search of c's descendants, not c itself. It returns the first match
    ''' at any depth, or Nothing.
    ''' </summary>
    Private Shared Function Find(c As Control, match As Func(Of Control, Boolean)) As Control
        For Each k As Control In c.Controls
            If match(k) Then Return k
            Dim found As Control = Find(k, match)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>名前のコントロール</summary>
    Private Shared Function Item(f As Control, name As String) As Control
        ' Returns Nothing for an unknown name, so a caller's ".Text" then throws a
        ' NullReferenceException; inside an answer, that exception is recorded in lError.
        Return Find(f, Function(k) k.Name = name)
    End Function

    ''' <summary>名前か文字（MessageBox、ファイルダイアログのボタン）でボタンを押します。</summary>
    Private Shared Sub Click(f As Control, key As String)
        ' Mnemonic ampersands are stripped before comparing, so a button captioned "&Open" matches
        ' "Open". If no button matches, DirectCast yields Nothing and PerformClick throws.
        DirectCast(Find(f, Function(k) TypeOf k Is Button AndAlso (k.Name = key OrElse k.Text.Replace("&", "") = key)), Button).PerformClick()
    End Sub

    ''' <summary>ファイルダイアログ（Mono の DialogForm）にファイル名を入れて開きます。</summary>
    Private Shared Sub ChooseFile(f As Form, file As String)
        ' The first editable drop-down combo box found is taken as the file-name box; its text is
        ' set before the Open button is pressed.
        Find(f, Function(k) TypeOf k Is ComboBox AndAlso DirectCast(k, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = file
        Click(f, "Open")
    End Sub

    ''' <summary>起動ダイアログの「新規作成」で、場所 lDir に name のプロジェクトを作って始めた frmMain（マップは作らない）</summary>
    Private Function StartNew(name As String) As frmMain
        ' All three answers are queued before the constructor runs, because New frmMain shows the
        ' startup dialogs modally and returns only once a project is started. The new-project
        ' dialog's OK button is the one named txtOK.
        Answer("frmOpening", Sub(f) Click(f, "btnNewProject"))
        Answer("frmNewProject", Sub(f)
                                    Item(f, "txtProjectPath").Text = lDir
                                    Item(f, "txtProjectName").Text = name
                                    Click(f, "txtOK")
                                End Sub)
        Answer("frmInformation", Sub(f) Click(f, "btnNo"))
        Return New frmMain()
    End Function

    ''' <summary>起動ダイアログの「開く」で file を選んで始めた frmMain</summary>
    Private Function StartOpen(file As String, ParamArray more As Tuple(Of String, Action(Of Form))()) As frmMain
        ' Any extra steps run after the file dialog, in the order given, for dialogs that opening
        ' the file brings up.
        Answer("frmOpening", Sub(f) Click(f, "btnOpenProject"))
        Answer("DialogForm", Sub(f) ChooseFile(f, file))
        For Each s In more
            lSteps.Enqueue(s)
        Next
        Return New frmMain()
    End Function

    <Fact>
    Public Sub NewProject_SaveAll_Open_RoundTrip()
        IO.Directory.CreateDirectory(lDir)
        Dim main As frmMain = StartNew("My Game")
        ' A new project gets its own folder named "<name>.prj", which holds a project file of the
        ' same name.
        Dim prj As String = IO.Path.Combine(lDir, "My Game.prj", "My Game.prj")
        ' Set only in memory; after this value is zeroed below, reopening must restore it from the
        ' saved file.
        Projects.GravityAcceleration = 0.75
        MapEditInterface.EditProjects.AddMapDataBase("stage1.map")
        Dim m As Maps = MapEditInterface.EditProjects.MapFileList.MapOfLastIndex().NewMap(320, 240, 32, 32, Nothing)
        m.LayerAdd("layer1")
        m.SaveMap()
        main.SaveAll()
        main.Dispose()
        ' Checks the subfolders that creating and saving the project produced.
        For Each d In {"Maps", "Objects", "Commands", "Resources/Pictures", "Resources/Sounds", "Resources/BGMs"}
            Assert.True(IO.Directory.Exists(IO.Path.Combine(lDir, "My Game.prj", d)), d)
        Next

        Projects.GravityAcceleration = 0
        main = StartOpen(prj)
        ' An empty queue shows that the startup dialog and the file dialog both appeared and were
        ' answered.
        Assert.Empty(lSteps)
        Assert.Equal("My Game.prj", IO.Path.GetFileName(MapEditInterface.EditProjects.ProjectFullName))
        Assert.Equal(Projects.LOADERR_NONE, MapEditInterface.EditProjects.LoadError)
        Assert.Equal(0.75, Projects.GravityAcceleration)
        ' The map was added as "stage1.map" but is listed without its extension.
        Assert.Equal("stage1", MapEditInterface.EditProjects.MapFileList.Item(0).FileName)
        ' Closing asks whether to save; answering No still lets the window close and be disposed.
        Answer("MessageBoxForm", Sub(f) Click(f, "No"))
        main.Close()
        Assert.True(main.IsDisposed)
    End Sub

    ''' <summary>読めないファイルも上位バージョンのものも、メッセージを出して起動ダイアログへ戻ります。</summary>
    <Theory>
    <InlineData("hello", "")>
    <InlineData("StageDesigner/ProjectFile/99999", "バージョン違い")>
    Public Sub Open_WrongFileOrNewerVersion_IsRefused_BackToOpening(header As String, caption As String)
        IO.Directory.CreateDirectory(lDir)
        Dim prj As String = IO.Path.Combine(lDir, "Bad.prj")
        ' The file holds just this one header line, which is all the loader needs to refuse it.
        IO.File.WriteAllText(prj, header & vbCrLf)
        Dim main As frmMain = StartOpen(prj, Tuple.Create(Of String, Action(Of Form))("MessageBoxForm", Sub(f) Click(f, "OK")),
                                        Tuple.Create(Of String, Action(Of Form))("frmOpening", Sub(f) Click(f, "btnExit")))
        main.Dispose()
        Assert.Empty(lSteps)
        Assert.Equal(caption, lCaptions(2))
    End Sub

    <Fact>
    Public Sub Open_OlderVersion_GoesThroughVerDiffDiag_ThenOpens()
        ' Nothing creates this folder first; ReadAllLines below succeeds only because the Projects
        ' constructor wrote the file.
        Dim prj As String = IO.Path.Combine(lDir, "Old", "Old.prj")
        Dim p As New Projects(prj, True, True)
        p.Dispose()
        Dim lines As String() = IO.File.ReadAllLines(prj)
        ' Replacing the header with version 1 makes the loader treat the file as older. It shows
        ' frmVerDiffDiag, records LOADERR_FILEVER_OLD, and still opens the project.
        lines(0) = "StageDesigner/ProjectFile/1"
        IO.File.WriteAllLines(prj, lines)
        Dim main As frmMain = StartOpen(prj, Tuple.Create(Of String, Action(Of Form))("frmVerDiffDiag", Sub(f) Click(f, "btnClose")))
        Assert.Empty(lSteps)
        Assert.Equal(Projects.LOADERR_FILEVER_OLD, MapEditInterface.EditProjects.LoadError)
        main.Dispose()
    End Sub

    <Theory>
    <InlineData("", "")>
    <InlineData("Game", "missing")>
    <InlineData("Dup", "")>
    Public Sub NewProjectDialog_RefusesEmptyNameMissingPlaceOrExistingFolder(name As String, place As String)
        ' Making "Dup.prj" also creates lDir, which the "missing" case relies on: lDir exists, but
        ' "missing" under it does not.
        IO.Directory.CreateDirectory(IO.Path.Combine(lDir, "Dup.prj"))
        Answer("frmNewProject", Sub(f)
                                    Item(f, "txtProjectPath").Text = IO.Path.Combine(lDir, place)
                                    Item(f, "txtProjectName").Text = name
                                    Click(f, "txtOK")
                                End Sub)
        Answer("MessageBoxForm", Sub(f) Click(f, "OK"))
        Answer("frmNewProject", Sub(f) Click(f, "Button1"))
        Using d As New frmNewProject
            d.ShowDialog()
            Assert.Equal(frmNewProject.Buttons.Cancel, d.PushedButton)
        End Using
        Assert.Equal("作成失敗", lCaptions(1))
    End Sub

    ''' <summary>終了は保存を尋ね、キャンセルなら残り、はいなら保存して画面の設定（My.Settings）も残します。</summary>
    <Fact>
    Public Sub Exit_AsksToSave_CancelStays_YesSavesProjectAndWindowSettings()
        IO.Directory.CreateDirectory(lDir)
        Dim main As frmMain = StartNew("Exit Test")
        Answer("MessageBoxForm", Sub(f) Click(f, "Cancel"))
        main.Close()
        ' Cancel on the save question leaves the window open and not disposed.
        Assert.False(main.IsDisposed)

        Projects.GravityAcceleration = 0.25
        ' Designer WithEvents fields are Friend properties, so the splitter is reached through a
        ' non-public instance property.
        Dim split As Integer = DirectCast(GetType(frmMain).GetProperty("splitMapEdit", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), SplitContainer).SplitterDistance
        Answer("MessageBoxForm", Sub(f) Click(f, "Yes"))
        main.Close()
        Assert.True(main.IsDisposed)
        ' Index 4 is the second exit question, after the startup, new-project and information
        ' dialogs and the first question.
        Assert.Equal("終了確認", lCaptions(4))
        ' The fifth line of the saved project file holds the gravity value written by "Yes".
        Assert.Equal("0.25", IO.File.ReadAllLines(IO.Path.Combine(lDir, "Exit Test.prj", "Exit Test.prj"))(4))
        ' The My settings class is Friend to the editor assembly, so it is reached by reflection
        ' through its shared Default property.
        Dim settings As Object = GetType(frmMain).Assembly.GetType("StageDesigner.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Assert.Equal(split, CInt(CallByName(settings, "MainForm_MapEditSplitDist", CallType.Get)))
    End Sub

    <Fact>
    Public Sub GameSystemSettings_SavedWithProject_AndReadBack()
        Dim prj As String = IO.Path.Combine(lDir, "Sys", "Sys.prj")
        Dim p As New Projects(prj, True, True)
        p.AddMapDataBase("stage1.map")
        p.MapFileList.MapOfLastIndex().NewMap(320, 240, 32, 32, Nothing).SaveMap()
        Answer("frmGameSystemSettings", Sub(f)
                                            DirectCast(Item(f, "rdoScreen640_480"), RadioButton).Checked = True
                                            DirectCast(Item(f, "chkUseZoom"), CheckBox).Checked = True
                                            Item(f, "txtZoomVal").Text = "2"
                                            ' Index 0 picks the only map, which is later read back
                                            ' as StartupMapID.
                                            DirectCast(Item(f, "cmbStartMap"), ComboBox).SelectedIndex = 0
                                            Item(f, "txtGravityAcceleration").Text = "0.5"
                                            Click(f, "btnOK")
                                        End Sub)
        Using diag As New frmGameSystemSettings With {.EditProject = p}
            diag.ShowDialog()
            Assert.Equal(frmGameSystemSettings.Buttons.OK, diag.PushedButton)
        End Using
        p.SaveProject()
        p.Dispose()

        ' The shared values are cleared so that the assertions below can pass only if reopening
        ' read them from the file.
        Projects.DisplaySizeWidth = 0 : Projects.DisplaySizeHeight = 0 : Projects.ZoomEnable = False : Projects.GravityAcceleration = 0
        p = New Projects(prj, True, True)
        Assert.Equal({640, 480}, {Projects.DisplaySizeWidth, Projects.DisplaySizeHeight})
        Assert.True(Projects.ZoomEnable)
        Assert.Equal(2.0, Projects.ZoomValue)
        Assert.Equal(0.5, Projects.GravityAcceleration)
        Assert.Equal(p.MapFileList.Item(0).ID, p.StartupMapID)
        p.Dispose()
    End Sub

    ''' <summary>任意の画面サイズに数字でない値を入れて OK を押すと、エラーのあとも設定画面は開いたままで、直して OK を押すと全部が入ります。</summary>
    <Fact>
    Public Sub GameSystemSettings_BadCustomSize_StaysOpenUntilFixed()
        Dim p As New Projects(IO.Path.Combine(lDir, "Bad", "Bad.prj"), True, True)
        Projects.DisplaySizeWidth = 0 : Projects.DisplaySizeHeight = 0 : Projects.GravityAcceleration = 0
        Answer("frmGameSystemSettings", Sub(f)
                                            DirectCast(Item(f, "rdoScreenSizeSet"), RadioButton).Checked = True
                                            Item(f, "txtDisplaySizeX").Text = "400"
                                            Item(f, "txtDisplaySizeY").Text = "abc"
                                            Item(f, "txtGravityAcceleration").Text = "0.5"
                                            Click(f, "btnOK")
                                        End Sub)
        Answer("MessageBoxForm", Sub(f) Click(f, "OK"))
        Answer("frmGameSystemSettings", Sub(f)
                                            Item(f, "txtDisplaySizeY").Text = "300"
                                            Click(f, "btnOK")
                                        End Sub)
        Using diag As New frmGameSystemSettings With {.EditProject = p}
            diag.ShowDialog()
            Assert.Equal(frmGameSystemSettings.Buttons.OK, diag.PushedButton)
        End Using
        ' Both sizes, and the gravity entered in the first attempt, are applied only once the
        ' second OK succeeds.
        Assert.Equal({400, 300}, {Projects.DisplaySizeWidth, Projects.DisplaySizeHeight})
        Assert.Equal(0.5, Projects.GravityAcceleration)
        p.Dispose()
    End Sub

    ''' <summary>エディタ設定は Settings\ に書かれ、次の起動（Load）で読み戻されます。</summary>
    <Fact>
    Public Sub EditSettings_WrittenUnderSettings_ReadBackAtNextStart()
        IO.Directory.CreateDirectory(lDir)
        ' プログラムの横の Settings\ の代わりに、このテストのフォルダを使います。
        Dim paths = GetType(EditInformation).GetFields(BindingFlags.NonPublic Or BindingFlags.Static).Where(Function(fi) fi.Name.StartsWith("Set") AndAlso (fi.Name.Contains("Full") OrElse fi.Name.EndsWith("Path"))).ToArray()
        Dim saved = paths.Select(Function(fi) fi.GetValue(Nothing)).ToArray()
        For Each fi In paths
            Dim v As String = CStr(fi.GetValue(Nothing))
            ' Keeps only the text after the last backslash; a value without one stays whole, since
            ' LastIndexOf gives -1 and Substring(0) returns everything.
            fi.SetValue(Nothing, IO.Path.Combine(lDir, v.Substring(v.LastIndexOf("\"c) + 1)))
        Next
        Try
            ' 起動時（frmMain.New）と同じく、一覧を作ります。
            EditInformation.ShortcutKeyList = New CounterList(Of ShortcutKeyInfo)
            EditInformation.Load()
            ' Set before the dialog so that its OK writes F9 to the settings files.
            EditInformation.Key_Run.KeyInfo = Keys.F9
            Answer("frmEditSettings", Sub(f)
                                          Item(f, "txtEditPictureAppPath").Text = "/usr/bin/mtpaint"
                                          DirectCast(Item(f, "chkAutoSave"), CheckBox).Checked = False
                                          Click(f, "btnOK")
                                      End Sub)
            Using diag As New frmEditSettings
                diag.ShowDialog()
            End Using
            ' Overwrites the memory copies with other values, so the second Load must really read
            ' the files to pass.
            EditInformation.PictureEditAppPath = "" : EditInformation.AutoSave = True : EditInformation.Key_Run.KeyInfo = Keys.F8
            EditInformation.ShortcutKeyList = New CounterList(Of ShortcutKeyInfo)
            EditInformation.Load()
            Assert.Equal("/usr/bin/mtpaint", EditInformation.PictureEditAppPath)
            Assert.False(EditInformation.AutoSave)
            Assert.Equal(Keys.F9, EditInformation.Key_Run.KeyInfo)
        Finally
            ' These are shared static settings, so they are put back for later tests in the same
            ' process along with the original paths.
            EditInformation.AutoSave = True : EditInformation.Key_Run.KeyInfo = Keys.F8
            For i As Integer = 0 To paths.Length - 1
                paths(i).SetValue(Nothing, saved(i))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub HelpButton_OpensHelpWindow_VersionBoxShowsVersion()
        ' Counts help windows already open, so the check does not depend on other tests.
        Dim before As Integer = Application.OpenForms.OfType(Of frmHelpDiag).Count
        Dim none As New HelpButton
        ' A HelpButton without OpenHelpFileName opens no window.
        none.ShowHelp()
        Assert.Equal(before, Application.OpenForms.OfType(Of frmHelpDiag).Count)
        Dim btn As New HelpButton With {.OpenHelpFileName = Define.HelpFile_EditSettings}
        btn.ShowHelp()
        ' ShowHelp returns while the window is still open, so the newest frmHelpDiag in OpenForms
        ' is the one just shown.
        Dim help As frmHelpDiag = Application.OpenForms.OfType(Of frmHelpDiag).Last()
        Assert.True(help.Visible)
        help.Close()
        Using v As New frmVersionInfo
            Assert.Equal(Define.AppVersion_addBugFixStr, Item(v, "lblVersion").Text)
        End Using
    End Sub

    ''' <summary>エラー報告は、設定 BugReportURL の宛先へ、版と内容を付けて送られます。</summary>
    <Fact>
    Public Sub ErrorReport_IsSentToTheSettingAddress()
        Dim settings As Object = GetType(frmMain).Assembly.GetType("StageDesigner.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Dim url As String = CStr(CallByName(settings, "BugReportURL", CallType.Get))
        Dim body As String = Nothing
        Using listener As New Net.HttpListener()
            ' The listener prefix is the URL cut after its last '/', covering the path that the
            ' report is posted to.
            listener.Prefixes.Add(url.Substring(0, url.LastIndexOf("/"c) + 1))
            listener.Start()
            ' Runs on a listener thread: it keeps the raw request body, replies with a fixed text,
            ' and closes the response.
            listener.BeginGetContext(Sub(ar)
                                         Dim c As Net.HttpListenerContext = listener.EndGetContext(ar)
                                         body = New IO.StreamReader(c.Request.InputStream).ReadToEnd()
                                         Dim reply As Byte() = System.Text.Encoding.UTF8.GetBytes("Send Successful")
                                         c.Response.OutputStream.Write(reply, 0, reply.Length)
                                         c.Response.Close()
                                     End Sub, Nothing)
            ' Sending shows a message box modally inside the click, and the timer answers it while
            ' that box's loop runs; its caption is checked as lCaptions(0).
            Answer("MessageBoxForm", Sub(f) Click(f, "OK"))
            Using info As New frmRunningErrorInformation
                info.SetMsg("例外：" & vbCrLf & "test failure 14")
                info.Show()
                Click(info, "btnSend")
            End Using
        End Using
        Assert.Equal("送信", lCaptions(0))
        ' The body is form-encoded, so '+' becomes a space before percent-decoding; doing it in
        ' this order keeps an encoded "%2B" as a literal plus sign.
        Dim sent As String = Uri.UnescapeDataString(body.Replace("+", " "))
        Assert.Contains("test failure 14", sent)
        Assert.Contains(Define.AppVersion_addBugFixStr, sent)
    End Sub
End Class
