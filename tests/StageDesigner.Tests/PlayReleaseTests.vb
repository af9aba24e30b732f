Imports System.Reflection
Imports RunEng
Imports StageDesigner

' エンジンの一覧（絵・チップ・実行中イベント）は Shared で、フォームは UI スレッドを使うので、このアセンブリのテストは順に走らせます。
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' テストプレイ（frmRunGame）・デバッグウインドウのブレークポイント・ゲームの発行（ReleaseGame）を、
''' エディタが呼ぶとおりに、保存したプロジェクトで確かめます。
''' </summary>
Public Class PlayReleaseTests
    Implements IDisposable

    ''' <summary>
    ''' A random folder under the temp directory is used for each test instance, and the project
    ''' path inside it is fixed.
    ''' </summary>
    Private ReadOnly lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly lPrj As String = IO.Path.Combine(lDir, "Game", "Game.prj")

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            IO.Directory.Delete(lDir, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 10×8 マス（32）のマップ1枚と、そこに置いたオブジェクト player（生成時イベント commands）のプロジェクトを保存し、
    ''' 編集用に開き直したものを返します。
    ''' </summary>
    Private Function MakeGame(ParamArray commands As Integer()) As Projects
        ' The Shared lists are cleared, the project is built and saved, disposed, cleared again
        ' and then reopened. The returned project therefore holds only what was written to disk.
        ClearShared()
        Dim p As New Projects(lPrj, True, True)
        ' 320×256 matches the map's 10×8 tiles of 32 pixels.
        Projects.DisplaySizeWidth = 320 : Projects.DisplaySizeHeight = 256
        p.ObjectFileList.Add("player", 32, 32)
        Dim obj As MapObjects = p.ObjectFileList.Item(0)
        obj.Name = "player"
        Dim ev As New EventList
        For Each id In commands
            Dim item As New EventList.EventListItem(0, True) With {.EventID = id}
            ' Each command gets the default parameter object that the event database creates for
            ' its ID.
            item.Parameter = EventEngine.EventDB(id).RunEventObject.CreateParamObject(True)
            ev.Add(item)
        Next
        obj.EventStart_CreatePutObject.Events = ev
        p.AddMapDataBase("stage1.map")
        Dim m As Maps = p.MapFileList.MapOfLastIndex().NewMap(320, 256, 32, 32, Nothing)
        m.LayerAdd("layer1")
        ' player is placed at (96,64), which is tile (3,2), and its StringTag is made unique using
        ' the current ticks.
        m.PutObjects.Add(96, 64, obj.ID)
        m.PutObjects.Item(0).StringTag = "player" & Now.Ticks
        m.SaveMap()
        p.StartupMapID = p.MapFileList.Item(0).ID
        p.SaveProject()
        p.Dispose()
        ClearShared()
        MapEditInterface.EditProjects = New Projects(lPrj, True, True)
        Return MapEditInterface.EditProjects
    End Function

    ' Projects は絵とチップの一覧を Shared に持ち、空のときだけ読み込みます。マーカー（ID 30）はプロセスで一度だけ加わります。
    Private Shared lMarker As PictureResource
    Private Shared Sub ClearShared()
        ' The marker is captured before the first clear and put back after each clear, because it
        ' is added only once per process.
        If lMarker Is Nothing Then lMarker = PictureResourceList.ResourceItems(30)
        PictureResourceList.ResourceItems.Clear()
        If lMarker IsNot Nothing Then PictureResourceList.ResourceItems.Add(lMarker)
        Projects.ChipPictures?.Clear()
    End Sub

    ''' <summary>frmMain.PlayGame と同じく frmRunGame を作って開始し、終了コールバックまで（最長 ms）待ちます。</summary>
    Private Shared Function PlayUntilEnd(prj As String, debugWindow As Boolean, ms As Integer) As Boolean
        ' The debug-window flag is set before frmRunGame is created, so the run uses it.
        EditInformation.ShowDebugWindow = debugWindow
        Dim ended As Boolean = False
        Dim diag As New frmRunGame(prj)
        ' The end callback sets ended. The loop pumps messages every 5 ms until the game ends or
        ' ms passes; on timeout the game is stopped and False is returned.
        diag.GameStart(Sub() ended = True)
        Dim sw = Stopwatch.StartNew()
        While Not ended AndAlso sw.ElapsedMilliseconds < ms
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        If Not ended Then diag.GameStop()
        Return ended
    End Function

    <Fact>
    Public Sub TestPlay_RunsSavedProject_UntilGameEndEvent_ThenCallsEditorBack()
        MakeGame(StageEvent_Wait.Event_ID, StageEvent_GameEnd.Event_ID)   ' 100ms 待って、ゲーム終了
        Assert.True(PlayUntilEnd(lPrj, False, 5000))
    End Sub

    <Fact>
    Public Sub Breakpoint_StopsEventAtItsLine_AndNextStepsLineByLine()
        Dim p = MakeGame(StageEvent_Wait.Event_ID, StageEvent_SetSpeedVector.Event_ID, StageEvent_SetSpeedVector.Event_ID, StageEvent_GameEnd.Event_ID)
        ' The breakpoint goes on the second command, index 1, and AllSaveReserve plus SaveProject
        ' write it before play.
        p.ObjectFileList.Item(0).EventStart_CreatePutObject.Events.Item(1).BreakPoint = True
        p.ObjectFileList.Item(0).AllSaveReserve()
        p.SaveProject()
        ' 一時停止中に開くビューアで、止まった行を記録して「次のイベントを実行する」を押します。
        Dim lines As New List(Of Integer)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each f In Application.OpenForms.OfType(Of DataItemViewer).ToArray()
                                     Dim bar As ToolStrip = f.Controls.Find("ToolStrip1", True)(0)
                                     If Not f.Visible OrElse Not bar.Items("btnNext").Enabled Then Continue For
                                     Dim running As EventList = Projects.RunEventEngine.EventPool(0)
                                     lines.Add(running.NowRunLine)
                                     bar.Items("btnNext").PerformClick()
                                 Next
                             End Sub
        tmr.Start()
        Try
            Assert.True(PlayUntilEnd(lPrj, True, 10000))
            Assert.Equal({1, 2, 3}, lines)
            ' 「ブレークポイントの無視」の間は止まりません。
            DataItemViewer.BreakPointEnable = False
            Assert.True(PlayUntilEnd(lPrj, True, 10000))
            Assert.Equal(3, lines.Count)
        Finally
            ' The flag is Shared, so it is restored in Finally for the tests that follow.
            DataItemViewer.BreakPointEnable = True
            tmr.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Release_WritesFolderWithRuntime_ThatTheEngineOpensAndPlays()
        Dim p = MakeGame(StageEvent_Wait.Event_ID, StageEvent_GameEnd.Event_ID)
        Dim out As String = IO.Path.Combine(lDir, "out")
        IO.Directory.CreateDirectory(out)
        ' 発行は起動フォルダー（テストではランナーのフォルダー）から写すので、写す名前のうちそこにないものを、その間だけ置きます。
        Dim own As String = IO.Path.GetDirectoryName(GetType(frmRunGame).Assembly.Location)
        ' Gathers the names held in ReleaseGame's private static fields, whether each is a single
        ' string or an array of strings.
        Dim names = GetType(ReleaseGame).GetFields(BindingFlags.NonPublic Or BindingFlags.Static).SelectMany(
            Function(f) If(TryCast(f.GetValue(Nothing), String()), {CStr(f.GetValue(Nothing))}))
        ' Only names missing from the startup folder are copied in, and only those are deleted
        ' afterwards.
        Dim placed = names.Select(Function(n) IO.Path.Combine(Application.StartupPath, n)).Where(Function(d) Not IO.File.Exists(d)).ToList()
        Dim closer As New Timer With {.Interval = 200}
        ' Every modal form is closed every 200 ms, so a dialog raised during release cannot block
        ' the test.
        AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
        closer.Start()
        Try
            placed.ForEach(Sub(d) IO.File.Copy(IO.Path.Combine(own, IO.Path.GetFileName(d)), d))
            ReleaseGame.ReleaseGameFromProject(p, out)
            ReleaseGame.ReleaseGameFromProject(p, out)   ' 既にあるフォルダーは使わず、Game.prj(1) に出します。
        Finally
            closer.Dispose()
            placed.ForEach(Sub(d) IO.File.Delete(d))
        End Try
        Dim game As String = IO.Path.Combine(out, "Game.prj")
        ' Both release folders must contain each runtime file, and the file name is reported if
        ' one is missing.
        For Each f In {"RunGame.prj", "RunWnd.exe", "RunEng.dll", "libwin32stub.so", "RunEng.dll.config", "System.Resources.Extensions.dll"}
            Assert.True(IO.File.Exists(IO.Path.Combine(game, f)), f)
            Assert.True(IO.File.Exists(IO.Path.Combine(game & "(1)", f)), f)
        Next
        p.Dispose()
        ' The Shared lists are cleared, so the run loads only the released copy.
        ClearShared()
        Assert.True(PlayUntilEnd(IO.Path.Combine(game, "RunGame.prj"), False, 5000))
    End Sub
End Class
