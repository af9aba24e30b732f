''' <summary>
''' frmReleaseRunGame1 opens RunGame.prj beside the running exe (Application.StartupPath), which
''' under the test runner is the runner's folder: each test lays a game there and removes it.
''' </summary>
Public Class RunWndTests
    Private Shared ReadOnly GameFiles As String() = {"RunGame.prj", "Maps", "Objects", "Commands", "Resources", "Sav"}

    Private Shared Sub RemoveGame()
        For Each f In GameFiles
            Dim path As String = IO.Path.Combine(Application.StartupPath, f)
            If IO.File.Exists(path) Then IO.File.Delete(path)
            If IO.Directory.Exists(path) Then IO.Directory.Delete(path, True)
        Next
    End Sub

    ''' <summary>
    ''' A 200×100 project made with the engine; with a start map of one empty layer, or none.
    ''' </summary>
    Private Shared Sub MakeGame(ByVal withMap As Boolean)
        RemoveGame()
        Dim p As New RunEng.Projects(IO.Path.Combine(Application.StartupPath, "RunGame.prj"), False, True)
        If withMap Then
            p.AddMapDataBase("Map1.map")
            Dim m As RunEng.Maps = p.MapFileList.MapOfLastIndex().NewMap(200, 100, 20, 20, Nothing)
            m.LayerAdd("Layer1")
            m.SaveMap()
            p.StartupMapID = p.MapFileList.Item(0).ID
        End If
        RunEng.Projects.DisplaySizeWidth = 200
        RunEng.Projects.DisplaySizeHeight = 100
        p.SaveProject()
    End Sub

    ''' <summary>
    ''' Message boxes are modal: a timer ticking inside their loop notes each caption and closes the box.
    ''' </summary>
    Private Shared Function StartBoxCloser(ByVal captions As List(Of String)) As Timer
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If f.Modal Then captions.Add(f.Text) : f.Close()
                                    Next
                                End Sub
        closer.Start()
        Return closer
    End Function

    Private Shared Function PumpUntil(ByVal cond As Func(Of Boolean)) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until cond() OrElse sw.ElapsedMilliseconds > 10000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return cond()
    End Function

    <Fact>
    Public Sub StartMapRunsFramesUntilGameEnd()
        MakeGame(True)
        Dim captions As New List(Of String)
        Using StartBoxCloser(captions)
            Try
                Dim frm As New RunWnd.frmReleaseRunGame1
                frm.Show()
                Assert.Equal(New Size(200, 100), frm.ClientSize)
                ' RunFPS counts the frames of the last full second.
                Assert.True(PumpUntil(Function() RunEng.Projects.RunningProject IsNot Nothing AndAlso RunEng.Projects.RunningProject.RunFPS > 0))
                Dim ev As New RunEng.StageEvent_GameEnd
                ev.Invoke(New RunEng.StageEvent_GameEnd.Param_GameEndEvent With {.RunProject = RunEng.Projects.RunningProject})
                Assert.True(PumpUntil(Function() frm.IsDisposed))
                Assert.Empty(captions)
            Finally
                RemoveGame()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NoStartMapSaysSoAndRunsNothing()
        MakeGame(False)
        Dim captions As New List(Of String)
        Using StartBoxCloser(captions)
            Try
                Dim frm As New RunWnd.frmReleaseRunGame1
                frm.Show()
                Assert.Equal({"エラー"}, captions.ToArray())
                Threading.Thread.Sleep(500)
                Assert.Null(RunEng.Projects.RunningProject)
                frm.Close()
            Finally
                RemoveGame()
            End Try
        End Using
    End Sub
End Class
