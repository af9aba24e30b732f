' The engine's jobs as the editor and RunWnd use them: a project made with Projects.New (edit mode),
' saved, opened again from its file (play mode) and played with RunLoop on a window.
Public Class ProjectJobsTests
    Implements IDisposable

    Private ReadOnly lDir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly lPrj As String = IO.Path.Combine(lDir, "Game.prj", "Game.prj")
    Private lFlag, lCount, lTrace As StageDatabaseItem
    Private lMap2ID As Integer
    Private lGame As Projects

    Public Sub Dispose() Implements IDisposable.Dispose
        If lGame IsNot Nothing Then lGame.Dispose()
        Try
            IO.Directory.Delete(lDir, True)
        Catch
        End Try
    End Sub

    ' The picture MapEditTools adds to the shared pictures once per process (ID 30, not saved).
    Private Shared lMarker As PictureResource

    ' The lists a new process starts without; Projects keeps them Shared and loads them only while empty.
    Private Shared Sub ClearSharedLists()
        If lMarker Is Nothing Then lMarker = PictureResourceList.ResourceItems(30)
        PictureResourceList.ResourceItems.Clear()
        Projects.ChipPictures?.Clear()
        Projects.SoundDatas?.Clear()
    End Sub

#Region "Building a project as the editor does"
    Private Shared Function DbItem(p As Projects, name As String, value As Integer) As StageDatabaseItem
        Dim item As New StageDatabaseItem With {.Name = name, .StringTag = StageDatabaseItem.MakeStringTag()}
        item.Value = New StageData_Int With {.Value = value}
        p.StageDatas.Add(item, True)
        Return item
    End Function

    Private Shared Sub SetEdit(q As EventParameter, row As Integer, value As Object)
        q.Item(row).setValue = value
        Assert.Equal(EventParameter.AcceptInfo.OK, q.AcceptEdit(row))
    End Sub

    Private Shared Sub AddEvent(ev As EventList, id As Integer, Optional setup As Action(Of EventParameter) = Nothing)
        Dim item As New EventList.EventListItem(0, True)
        item.EventID = id
        item.Parameter = EventEngine.EventDB(id).RunEventObject.CreateParamObject(True)
        If setup IsNot Nothing Then setup(item.Parameter)
        ev.Add(item)
    End Sub

    Private Shared Function DbRef(item As StageDatabaseItem) As StageEventParam_DataBase
        Dim r As New StageEventParam_DataBase
        r.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
        r.SetDataItem(item, item.ParentBase)
        Return r
    End Function

    ' Condition "item op value" for If / While.
    Private Shared Sub SetCondition(q As EventParameter, item As StageDatabaseItem, op As Param_If.CompareParam, value As Integer)
        Dim c1 As New Param_If_IntFromDataBase
        c1.ReferenceDataParam.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
        c1.ReferenceDataParam.SetDataItem(item, item.ParentBase)
        SetEdit(q, 0, c1) : SetEdit(q, 1, op) : SetEdit(q, 2, New Param_If_Int With {.IntValue = value})
    End Sub

    ' item = item * mul + add, as two data item events.
    Private Shared Sub AddCalc(ev As EventList, item As StageDatabaseItem, mul As Integer, add As Integer)
        For Each e In {New With {.ID = StageEvent_IntDataBaseValueMultiplication.Event_ID, .V = mul}, New With {.ID = StageEvent_IntDataBaseValueAdd.Event_ID, .V = add}}
            Dim v As Integer = e.V
            AddEvent(ev, e.ID, Sub(q)
                                   SetEdit(q, 0, DbRef(item)) : SetEdit(q, 2, DbRef(item)) : SetEdit(q, 3, v)
                               End Sub)
        Next
    End Sub

    Private Shared Function MakeMap(p As Projects, name As String, chip As MapChips, floorRow As Integer) As Maps
        p.AddMapDataBase(name & ".map")
        Dim m As Maps = p.MapFileList.MapOfLastIndex().NewMap(10 * 32, 8 * 32, 32, 32, Nothing)
        m.LayerAdd("layer1")
        For x = 0 To 9
            m.Layer.Item(0).PutChip(x, floorRow, 0, 0, chip)
            m(x, floorRow) = Maps.TH_NOT
        Next
        Return m
    End Function

    ' 10 x 8 cells of 32: stage1 (floor on row 7) and stage2 (floor on row 5), each with the object
    ' "player" placed at (96, 64); its create event is filled by makeEvents.
    Private Sub MakeProject(makeEvents As Action(Of EventList, MapObjects))
        ClearSharedLists()
        If lMarker IsNot Nothing Then PictureResourceList.ResourceItems.Add(lMarker)
        Dim p As New Projects(lPrj, True, True)
        Projects.DisplaySizeWidth = 320 : Projects.DisplaySizeHeight = 256 : Projects.GravityAcceleration = 0.25
        Using bmp As New Bitmap(64, 32)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.ForestGreen) : g.FillRectangle(Brushes.Red, 32, 0, 32, 32)
            End Using
            bmp.Save(IO.Path.Combine(p.ProjectPath, "Resources", "Pictures", "chips.png"))
        End Using
        PictureResourceList.Add("chips.png")
        Dim picID As Integer = PictureResourceList.ResourceItems.Item(PictureResourceList.ResourceItems.Count - 1).ID
        Dim chip As New MapChips(picID, -1, True, 32, 32)
        Projects.ChipPictures.Add(chip)
        lFlag = DbItem(p, "Flag", 1) : lCount = DbItem(p, "Count", 0) : lTrace = DbItem(p, "Trace", 0)

        p.ObjectFileList.Add("player", 32, 32)
        Dim obj As MapObjects = p.ObjectFileList.Item(0)
        obj.Name = "player"
        obj.HitRects.Add(0, 0, 32, 32)
        obj.Animations.Add(picID)
        obj.Animations.Item(0).AnimationRects.Add(32, 0, 32, 32, 100)
        Dim maps = {MakeMap(p, "stage1", chip, 7), MakeMap(p, "stage2", chip, 5)}
        lMap2ID = p.MapFileList.Item(1).ID
        Dim ev As New EventList
        makeEvents(ev, obj)
        obj.EventStart_CreatePutObject.Events = ev
        For Each m In maps
            Assert.Equal(PutObjectList.AddResult.OK, m.PutObjects.Add(96, 64, obj.ID))
            m.PutObjects.Item(0).StringTag = m.FileName & Now.Ticks   ' as MapEditInterface.PutObjectIntoMap
            m.SaveMap()
        Next
        p.StartupMapID = p.MapFileList.Item(0).ID
        p.SaveProject()
        p.Dispose()
    End Sub

    Private Shared Function DataValue(p As Projects, name As String) As Integer
        For i = 0 To p.StageDatas.Count - 1
            If p.StageDatas(i).Name = name Then Return CType(p.StageDatas(i).Value, StageData_Int).Value
        Next
        Return -1
    End Function

    Private Shared Function RunningMap(p As Projects) As Maps
        ' The game thread may be adding a map meanwhile; then none counts as running yet.
        Try
            Return p.RunMaps.FirstOrDefault(Function(m) m IsNot Nothing)
        Catch ex As InvalidOperationException
            Return Nothing
        End Try
    End Function
#End Region

    ' Opens the saved file as RunWnd does (into lGame) and plays it on a window until done(lGame) or
    ' the time is up. Returns True when RunLoop ended by itself; either way it told GameStopMethod.
    Private Function Play(done As Func(Of Projects, Boolean), Optional ms As Integer = 5000) As Boolean
        ClearSharedLists()
        lGame = New Projects(lPrj, True, False)
        Assert.Equal(Projects.LOADERR_NONE, lGame.LoadError)
        Dim game As Projects = lGame, stopped As Boolean = False
        game.GameStopMethod = Sub() stopped = True
        Using f As New Form With {.ClientSize = New Size(320, 256)}
            Dim h As IntPtr = f.Handle
            Dim th As New Threading.Thread(Sub() game.RunLoop(h))
            th.Start()
            Dim sw = Stopwatch.StartNew()
            While th.IsAlive AndAlso sw.ElapsedMilliseconds < ms AndAlso Not (RunningMap(game) IsNot Nothing AndAlso done(game))
                Threading.Thread.Sleep(5)
            End While
            Dim ended As Boolean = Not th.IsAlive
            game.LoopStop()
            Assert.True(th.Join(3000))
            Assert.True(stopped)
            Return ended
        End Using
    End Function

    <Fact>
    Public Sub CreatedProjectSavesAndOpensAgainUnchanged()
        MakeProject(Sub(ev, ob) AddEvent(ev, StageEvent_Wait.Event_ID, Sub(q) SetEdit(q, 0, 500)))
        Dim copy As String = lDir & "-copy"
        My.Computer.FileSystem.CopyDirectory(lDir, copy)
        Try
            ClearSharedLists()
            Dim p As New Projects(IO.Path.Combine(copy, "Game.prj", "Game.prj"), True, True)
            Assert.Equal(Projects.LOADERR_NONE, p.LoadError)
            Assert.Equal({"player"}, p.ObjectFileList.Select(Function(o As MapObjects) o.Name))
            Assert.Equal({"stage1", "stage2"}, p.MapFileList.Select(Function(m As MapListItem) m.FileName))
            Assert.Equal(1, DataValue(p, "Flag"))
            ' Written again from what was read, every file comes out the same.
            For Each mi As MapListItem In p.MapFileList
                Dim m As New Maps(mi.ID, mi.StringTag, False, mi.FullFileName, True, Nothing, p.ObjectFileList, p.MapFileList)
                m.SaveMap()
            Next
            p.ObjectFileList.Item(0).AllSaveReserve()
            p.SaveProject()
            p.Dispose()
            For Each f In IO.Directory.GetFiles(lDir, "*", IO.SearchOption.AllDirectories)
                ' Loading gives the shared object data its root folder, which a new project has not got yet.
                If f.EndsWith("ObjItemDataBase.sdb") Then Continue For
                Assert.Equal(IO.File.ReadAllBytes(f), IO.File.ReadAllBytes(f.Replace(lDir, copy)))
            Next
        Finally
            IO.Directory.Delete(copy, True)
        End Try
    End Sub

    ' The digit commands on a negative number and a division by zero into an integer item finish
    ' with Done instead of throwing.
    <Fact>
    Public Sub DigitAndDivisionCommandsFinishOnSignAndZeroDivisor()
        ClearSharedLists()
        Dim p As New Projects(lPrj, True, True)
        Try
            Dim a = DbItem(p, "A", -52), r = DbItem(p, "R", 9)
            Dim run = Function(id As Integer, setup As Action(Of EventParameter)) As Integer
                          Dim ev = EventEngine.EventDB(id).RunEventObject
                          Dim q = ev.CreateParamObject(True)
                          setup(q)
                          q.RunProject = p
                          Assert.Equal(IStageEvent.RunInfo.Done, ev.Invoke(q))
                          Return CType(r.Value, StageData_Int).Value
                      End Function
            ' R = A / 0 leaves R as it was.
            Assert.Equal(9, run(StageEvent_IntDataBaseValueDivision.Event_ID, Sub(q)
                                        SetEdit(q, 0, DbRef(r)) : SetEdit(q, 2, DbRef(a)) : SetEdit(q, 3, 0)
                                    End Sub))
            ' Digits of -52 counted from the left (GetNumber) and from the right (GetNumber2); the sign gives 0.
            For Each e In {New With {.ID = StageEvent_GetNumber.Event_ID, .Pos = 1, .Want = 0}, New With {.ID = StageEvent_GetNumber.Event_ID, .Pos = 2, .Want = 5},
                           New With {.ID = StageEvent_GetNumber2.Event_ID, .Pos = 3, .Want = 0}, New With {.ID = StageEvent_GetNumber2.Event_ID, .Pos = 1, .Want = 2}}
                Dim pos As Integer = e.Pos
                Assert.Equal(e.Want, run(e.ID, Sub(q)
                                                   SetEdit(q, 0, DbRef(a)) : SetEdit(q, 1, DbRef(r)) : SetEdit(q, 2, pos)
                                               End Sub))
            Next
        Finally
            p.Dispose()
        End Try
    End Sub

    ' Add keeps the fraction of decimal amounts, typed or read from a decimal item; a program
    ' calculation whose edit list also lists its operands takes a new target into its target row,
    ' and one whose result fits no Integer (NaN, 1E+10) finishes and leaves an Int target as it was.
    <Fact>
    Public Sub CalcCommandsKeepDecimalAmountsAndTheirTarget()
        ClearSharedLists()
        Dim p As New Projects(lPrj, True, True)
        Try
            Dim d As New StageDatabaseItem With {.Name = "D", .StringTag = StageDatabaseItem.MakeStringTag()}
            d.Value = New StageData_Double With {.Value = 2.5}
            p.StageDatas.Add(d, True)
            Dim add = EventEngine.EventDB(StageEvent_IntDataBaseValueAdd.Event_ID).RunEventObject
            Dim q = add.CreateParamObject(True)
            SetEdit(q, 0, DbRef(d)) : SetEdit(q, 1, "1.25") : SetEdit(q, 4, DbRef(d))
            q.RunProject = p
            Assert.Equal(IStageEvent.RunInfo.Done, add.Invoke(q))
            Assert.Equal(3.75, CType(d.Value, StageData_Double).Value)

            Dim calc As New StageEvent_IntDataBaseProgramCalc.Param_ProgramCalc(True)
            Dim operand = DbRef(DbItem(p, "A", 1)), target = DbRef(d)
            calc.ProgramCalcList.Add(New ProgCalc With {.CalcDataKind = ProgCalc.DataKind.DataItem, .DataItem = operand})
            calc.OutObjItem()                   ' rows: the operand, then the target
            calc.SetDataItem = target
            Assert.Same(operand, calc(0).setValue)
            Assert.Same(target, calc(1).setValue)

            Dim n = DbItem(p, "N", 7), run As New StageEvent_IntDataBaseProgramCalc
            For Each c In {New ProgCalc With {.Value = -1, .CalcOperator = ProgCalc.OperatorKind.Sqrt}, New ProgCalc With {.Value = 10000000000.0}}
                Dim pq As New StageEvent_IntDataBaseProgramCalc.Param_ProgramCalc(False) With {.SetDataItem = DbRef(n), .RunProject = p}
                pq.ProgramCalcList.Add(c)
                Assert.Equal(IStageEvent.RunInfo.Done, run.Invoke(pq))
                Assert.Equal(7, CType(n.Value, StageData_Int).Value)
            Next
        Finally
            p.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FileOfNewerVersionOrAnotherKindIsRefused()
        MakeProject(Sub(ev, ob) AddEvent(ev, StageEvent_Wait.Event_ID, Sub(q) SetEdit(q, 0, 500)))
        Dim lines = IO.File.ReadAllLines(lPrj)
        lines(0) = "StageDesigner/ProjectFile/" & (CLng(Define.AppVersion) + 1)
        IO.File.WriteAllLines(lPrj, lines)
        ClearSharedLists()
        Dim p As New Projects(lPrj, True, True)
        Assert.Equal(Projects.LOADERR_FILEVER, p.LoadError)
        Assert.Equal(0, p.ObjectFileList.Count)
        Assert.Equal(0, p.MapFileList.Count)

        ' A file of another kind is refused whatever its version.
        lines(0) = "OtherTool/ProjectFile/1"
        IO.File.WriteAllLines(lPrj, lines)
        ClearSharedLists()
        p = New Projects(lPrj, True, True)
        Assert.Equal(Projects.LOADERR_SOMETHING, p.LoadError)
        Assert.Equal(0, p.MapFileList.Count)
    End Sub

    <Fact>
    Public Sub OlderFileLoadsAndBrokenFileLeavesNothingLoaded()
        MakeProject(Sub(ev, ob) AddEvent(ev, StageEvent_Wait.Event_ID, Sub(q) SetEdit(q, 0, 500)))
        Dim lines = IO.File.ReadAllLines(lPrj)
        lines(0) = "StageDesigner/ProjectFile/1"
        IO.File.WriteAllLines(lPrj, lines)
        ClearSharedLists()
        Dim p As New Projects(lPrj, True, True)
        Assert.Equal(Projects.LOADERR_FILEVER_OLD, p.LoadError)
        Assert.Equal(2, p.MapFileList.Count)
        Assert.Equal(1, Projects.ChipPictures.Count)

        ' A bad group ID on the last map: everything read before it is let go again.
        lines(Array.IndexOf(lines, "stage2.map") + 2) = "x"
        IO.File.WriteAllLines(lPrj, lines)
        ClearSharedLists()
        p = New Projects(lPrj, True, True)
        Assert.Equal(Projects.LOADERR_SOMETHING, p.LoadError)
        Assert.Equal({0, 0, 0, 0}, {p.MapFileList.Count, p.ObjectFileList.Count, PictureResourceList.ResourceItems.Count, p.StageDatas.Count})
    End Sub

    <Fact>
    Public Sub FramesMoveObjectBySpeedAndGravityAndStopItOnSolidChip()
        MakeProject(Sub(ev, ob) AddEvent(ev, StageEvent_SetSpeedVector.Event_ID, Sub(q) SetEdit(q, 2, 2)))
        Dim inAir As New List(Of Vector)
        Dim landed As Func(Of Projects, Boolean) =
            Function(g)
                Dim o As MapPutObject = RunningMap(g).PutObjects.Item(0)
                If o.Y < 7 * 32 - 32 Then inAir.Add(New Vector(o.SpeedVector.X1, o.SpeedVector.Y1))
                Return o.Y = 7 * 32 - 32 AndAlso o.X > 120
            End Function
        Play(landed)
        Dim obj As MapPutObject = RunningMap(lGame).PutObjects.Item(0)
        Assert.Equal(7 * 32 - 32, obj.Y)            ' resting on the floor row, not through it
        Assert.True(obj.X > 120)
        Assert.Contains(inAir, Function(v) v.X1 = 2 AndAlso v.Y1 > 1 AndAlso v.Y1 <= 6)   ' falling, up to MaxVelocityY
        Assert.True(obj.SpeedVector.Y1 <= Projects.GravityAcceleration)
    End Sub

    <Fact>
    Public Sub EventListRunsIfElseWhileAndWaitInOrder()
        MakeProject(Sub(ev, ob)
                        AddEvent(ev, StageEvent_If.Event_ID, Sub(q) SetCondition(q, lFlag, Param_If.CompareParam.Equal, 1))
                        AddCalc(ev, lTrace, 10, 1)
                        AddEvent(ev, StageEvent_Else.Event_ID)
                        AddCalc(ev, lTrace, 10, 2)
                        AddEvent(ev, StageEvent_EndIf.Event_ID)
                        AddEvent(ev, StageEvent_While.Event_ID, Sub(q) SetCondition(q, lCount, Param_If.CompareParam.Below, 3))
                        AddCalc(ev, lCount, 1, 1)
                        AddCalc(ev, lTrace, 10, 3)
                        AddEvent(ev, StageEvent_Wait.Event_ID, Sub(q) SetEdit(q, 0, 100))
                        AddEvent(ev, StageEvent_EndWhile.Event_ID)
                        AddCalc(ev, lTrace, 10, 4)
                    End Sub)
        Dim took As Integer
        Play(Function(g)
                 took = g.TimeBetweenStart
                 Return DataValue(g, "Trace") = 13334
             End Function)
        Assert.Equal(13334, DataValue(lGame, "Trace"))   ' If branch, three loops, then past EndWhile
        Assert.Equal(3, DataValue(lGame, "Count"))
        Assert.True(took >= 300)                      ' three waits of 100 ms
    End Sub

    <Fact>
    Public Sub MapChangeLoadsTheOtherMap()
        MakeProject(Sub(ev, ob) AddEvent(ev, StageEvent_MapChange.Event_ID, Sub(q) SetEdit(q, 0, New Param_MapInfo With {.MapID = lMap2ID})))
        Play(Function(g) RunningMap(g).FileName = "stage2")
        Dim running = lGame.RunMaps.Where(Function(m) m IsNot Nothing).ToList
        Assert.Equal({"stage2"}, running.Select(Function(m) m.FileName))
        Assert.Equal(1, running(0).PutObjects.Count)
    End Sub

    ' The command set to keep X moves the object to the other map at its current X (96), not at
    ' the X typed in (200).
    <Fact>
    Public Sub InheritCommandKeepsTheCoordinateSetToBeInherited()
        MakeProject(Sub(ev, ob)
                        AddEvent(ev, StageEvent_If.Event_ID, Sub(q) SetCondition(q, lCount, Param_If.CompareParam.Equal, 0))
                        AddCalc(ev, lCount, 1, 1)
                        AddEvent(ev, StageEvent_ObjectInheritsVer2.Event_ID, Sub(q)
                                                                                SetEdit(q, 0, New Param_MapInfo With {.MapID = lMap2ID})
                                                                                SetEdit(q, 4, EventParameter.EditEventItem.ParamYesNo.Yes) : SetEdit(q, 5, 200)
                                                                                SetEdit(q, 8, EventParameter.EditEventItem.ParamYesNo.No) : SetEdit(q, 9, 0)
                                                                            End Sub)
                        AddEvent(ev, StageEvent_MapChange.Event_ID, Sub(q) SetEdit(q, 0, New Param_MapInfo With {.MapID = lMap2ID}))
                        AddEvent(ev, StageEvent_EndIf.Event_ID)
                    End Sub)
        Play(Function(g) RunningMap(g).FileName = "stage2" AndAlso RunningMap(g).PutObjects.Count = 2)
        Dim moved = RunningMap(lGame).PutObjects.Cast(Of MapPutObject).Single(Function(o) o.StringTag.StartsWith("stage1"))
        Assert.Equal(96, moved.X)
    End Sub

    ' A placed-object argument of an event block carries the chosen object's map into the block's item.
    <Fact>
    Public Sub EventBlockPutObjectArgumentTakesTheChosenObjectsMap()
        MakeProject(Sub(ev, ob) AddEvent(ev, StageEvent_Wait.Event_ID, Sub(q) SetEdit(q, 0, 500)))
        ClearSharedLists()
        Dim p As New Projects(lPrj, True, True)
        Try
            Dim mi As MapListItem = p.MapFileList.Item(1)
            Dim m As New Maps(mi.ID, mi.StringTag, False, mi.FullFileName, True, Nothing, p.ObjectFileList, p.MapFileList)
            Dim args As New StageDatabase("args")
            args.Add(New StageDatabaseItem With {.Name = "who", .StringTag = StageDatabaseItem.MakeStringTag(), .Value = New StageData_PutObj}, True)
            Dim q As New Param_EventBlockDBChange(True)
            q.ReferenceEventBase = args
            q.RunProject = p
            q.PutOneselfObject = m.PutObjects.Item(0)   ' the argument's default choice: the calling object
            q.SetValueToEventBlockDB()
            Dim info As ValBase_PutObj = CType(args(0).Value, StageData_PutObj).PutObjInfo
            Assert.Equal(m.PutObjects.Item(0).StringTag, info.StringTag)
            Assert.Equal({mi.ID.ToString, mi.StringTag}, {info.MapInfo.MapID.ToString, info.MapInfo.StringTag})
        Finally
            p.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub GameEndStopsRunLoop()
        MakeProject(Sub(ev, ob)
                        AddEvent(ev, StageEvent_Wait.Event_ID, Sub(q) SetEdit(q, 0, 200))
                        AddEvent(ev, StageEvent_GameEnd.Event_ID)
                    End Sub)
        Assert.True(Play(Function(g) False))
        Assert.True(lGame.IsEndGameReserved)
    End Sub

    <Fact>
    Public Sub SetMotionPlaysTheObjectsMotionFromWhereItStands()
        MakeProject(Sub(ev, ob)
                        ob.Routes.Add("right")
                        ' Routes of zero length first (curves and a line ending where they start): each ends at once.
                        ob.Routes.Item(0).Add(New BezierRouteGuider(1, 1, 0, 0, Nothing, RouteStack.PositionUnitMode.Relativity))
                        ob.Routes.Item(0).Add(New BezierRouteGuider_v2(1, 0, 0, Nothing, RouteStack.PositionUnitMode.Relativity))
                        ob.Routes.Item(0).Add(New LineRouteGuider_v2(1, 1, 1, True, 0, 0, Nothing, RouteStack.PositionUnitMode.Relativity))
                        ob.Routes.Item(0).Add(New LineRouteGuider_v2(2, 1, 2, False, 64, 0, Nothing, RouteStack.PositionUnitMode.Relativity))
                        AddEvent(ev, StageEvent_SetMotion.Event_ID, Sub(q) SetEdit(q, 0, New Param_Motion With {.MotionID = ob.Routes.Item(0).ID}))
                    End Sub)
        Dim xs As New List(Of Integer)
        Play(Function(g)
                 xs.Add(RunningMap(g).PutObjects.Item(0).X)
                 Return xs.Count > 20 AndAlso xs.Last >= 96 + 64 - 2 AndAlso xs(xs.Count - 20) = xs.Last
             End Function)
        ' Stepped along the route at its speed of 2 and stopped at its end (the last step of 2 is
        ' dropped when the finished route resets the position).
        Assert.InRange(xs.Last, 96 + 64 - 2, 96 + 64)
        Assert.True(xs.Distinct.Count > 20)
    End Sub

    <Fact>
    Public Sub ElseOfTakenInnerIfLeavesTheOuterIfOpen()
        MakeProject(Sub(ev, ob)
                        AddEvent(ev, StageEvent_If.Event_ID, Sub(q) SetCondition(q, lFlag, Param_If.CompareParam.Equal, 1))
                        AddEvent(ev, StageEvent_If.Event_ID, Sub(q) SetCondition(q, lFlag, Param_If.CompareParam.Equal, 1))
                        AddCalc(ev, lTrace, 10, 1)
                        AddEvent(ev, StageEvent_Else.Event_ID)
                        AddCalc(ev, lTrace, 10, 9)
                        AddEvent(ev, StageEvent_EndIf.Event_ID)
                        AddCalc(ev, lTrace, 10, 2)
                        AddEvent(ev, StageEvent_Else.Event_ID)
                        AddCalc(ev, lTrace, 10, 3)
                        AddEvent(ev, StageEvent_EndIf.Event_ID)
                        AddCalc(ev, lTrace, 10, 4)
                    End Sub)
        Play(Function(g) DataValue(g, "Trace") >= 124)
        Assert.Equal(124, DataValue(lGame, "Trace"))   ' both If branches, never the outer Else
    End Sub

    ' After the first frame: the map alpha command moves on to the next line, and an object given a
    ' new draw rank stays in its layer's draw list though it is the only object there.
    <Fact>
    Public Sub MapAlphaAndDrawRankCommandsFinishAndKeepTheObjectDrawn()
        MakeProject(Sub(ev, ob)
                        AddEvent(ev, StageEvent_Wait.Event_ID, Sub(q) SetEdit(q, 0, 100))
                        AddEvent(ev, StageEvent_MapAlphaChange.Event_ID, Sub(q) SetEdit(q, 0, 128))
                        AddEvent(ev, StageEvent_ChangeRenderRank.Event_ID, Sub(q) SetEdit(q, 0, 5))
                        AddCalc(ev, lTrace, 10, 1)
                    End Sub)
        Play(Function(g) DataValue(g, "Trace") = 1)
        Assert.Equal(1, DataValue(lGame, "Trace"))
        Dim m As Maps = RunningMap(lGame), obj As MapPutObject = m.PutObjects.Item(0)
        Assert.Equal({128, 5}, {obj.Alpha, obj.RenderRank})
        Assert.Contains(obj, m.ObjectSortList(0))
    End Sub

    ' A rectangle anchored to the bottom (not the right) moves down with the object's height, one
    ' anchored to the right moves right, and the centre follows both.
    <Fact>
    Public Sub AnchoredRectFollowsResizeAndItsCentreMoves()
        Dim bottom As New RectInfo(10, 20, 30, 40, 0) With {.AnchorTop = False, .AnchorBottom = True}
        bottom.ConvertAnchorSize(100, 100, 100, 150)
        Assert.Equal({10.0, 70.0, 30, 40}, {bottom.X, bottom.Y, bottom.Width, bottom.Height})
        Assert.Equal({25.0, 90.0}, {bottom.CenterPointX, bottom.CenterPointY})
        Dim right As New RectInfo(10, 20, 30, 40, 0) With {.AnchorLeft = False, .AnchorRight = True}
        right.ConvertAnchorSize(100, 100, 150, 100)
        Assert.Equal({75.0, 40.0}, {right.CenterPointX, right.CenterPointY})
        ' A rect as made, or as read from its saved text, has its centre from the start.
        Dim made As New RectInfo(10, 20, 30, 40, 0)
        Assert.Equal({25.0, 40.0, 15.0, 20.0}, {made.CenterPointX, made.CenterPointY, made.CenterPointWithoutPositionX, made.CenterPointWithoutPositionY})
        Dim loaded As New RectInfo(made.OutputSaveStr)
        bottom.InputLoadStr(made.OutputSaveStr)
        Assert.Equal({25.0, 40.0, 25.0, 40.0}, {loaded.CenterPointX, loaded.CenterPointY, bottom.CenterPointX, bottom.CenterPointY})
    End Sub

    ' A picture read from a picture pack makes one texture for each device that draws it, and makes
    ' it again on a reload.
    <Fact>
    Public Sub PackedPictureMakesTexturesForEveryDeviceAndReload()
        Dim pic As New PictureResource(New Bitmap(4, 2), "packed.png", 1)
        Dim d1 As New DxLib.DxTest(IntPtr.Zero), d2 As New DxLib.DxTest(IntPtr.Zero)
        For Each d In {d1, d1, d2}
            Assert.Equal(4, pic(d).ltexPicture.Image.Width)
            Assert.True(pic(d).lIsOpened)              ' made once, not again on each request
        Next
        pic.Reload()
        Assert.Equal(2, pic(d2).ltexPicture.Image.Height)
        ' It has no file, yet it shows its bitmap and goes into a pack saved again.
        Assert.Equal(4, pic.PictureBitmap.Width)
        ClearSharedLists()
        PictureResourceList.ResourceItems.Add(pic)
        Dim pack As String = IO.Path.GetTempFileName()
        PictureResourceList.SaveBinary(pack)
        PictureResourceList.ResourceItems.Clear()
        PictureResourceList.LoadBinary(pack)
        IO.File.Delete(pack)
        Dim back As PictureResource = PictureResourceList.IDPicture(1)
        Assert.Equal("packed.png", back.FileName)
        Assert.Equal(4, back.PictureBitmap.Width)
        back.Dispose()
        ClearSharedLists()
        pic.Dispose()
    End Sub

    <Fact>
    Public Sub HitLineMissesRectsOffTheSegmentAndHitsOnesOverItsEnd()
        Dim rising As New HitLine, floor As New HitLine
        rising.SetPointPosition(100, 150, 200, 250)         ' parallel to one diagonal of the rect
        floor.SetPointPosition(100, 0, 200, 0)
        Assert.Equal(HitLine.HitCheckResult.Null, rising.HitCheck(New Rectangle(-10, -10, 20, 20), 0))
        Assert.Equal(HitLine.HitCheckResult.Null, floor.HitCheck(New Rectangle(-10, -10, 20, 20), 0))      ' on its extension only
        Assert.NotEqual(HitLine.HitCheckResult.Null, floor.HitCheck(New Rectangle(195, -10, 20, 20), 0))   ' over its end point
    End Sub

    <Fact>
    Public Sub EditingAClonedRouteLeavesTheOriginalAlone()
        Dim routes As RouteStack() = {New LineRouteGuider(2D, 1D, 64, 0, Nothing, RouteStack.PositionUnitMode.Relativity),
                                      New BezierRouteGuider_v2(2, 64, 0, Nothing, RouteStack.PositionUnitMode.Relativity),
                                      New CircleRouteGuider(), New CircleRouteGuider_v2()}
        For Each src In routes
            Dim before = src.OutputSaveStr()
            Dim clone = src.DeepClone()
            If src.EndPositionVecEnable Then clone.EndPositionVec.X1 = 10
            For Each i In If(TypeOf src Is LineRouteGuider, {}, {0, 2})
                clone.lEditListItem(i).setValue = 40
                clone.AcceptEdit(i)
            Next
            Assert.NotEqual(before, clone.OutputSaveStr())
            Assert.Equal(before, src.OutputSaveStr())
        Next
    End Sub

    ' Dragging a handle of the clone moves only the clone, and disposing the clone leaves the
    ' original's handles in place.
    <Fact>
    Public Sub DraggingOrDisposingAClonedRoutesHandleLeavesTheOriginalAlone()
        For Each c In {Tuple.Create(Of RouteStack, Point)(New SinWaveRouteGuider_v2(), New Point(30, 0)),
                       Tuple.Create(Of RouteStack, Point)(New SinWaveRouteGuider(), New Point(30, 0)),
                       Tuple.Create(Of RouteStack, Point)(New ShotRouteGuider(), New Point(10, 10))}
            Dim src = c.Item1, h = c.Item2
            Dim before = src.OutputSaveStr()
            Dim clone = src.DeepClone()
            clone.CursorPointCheck(h.X, h.Y).X1 = 50
            Assert.NotEqual(before, clone.OutputSaveStr())
            Assert.Equal(before, src.OutputSaveStr())
            clone.Dispose()
            Assert.NotNull(src.CursorPointCheck(h.X, h.Y))
        Next
    End Sub

    ' The wave routes' preview ends when the angle stops advancing: initial and minimum angular
    ' velocity 0, a minimum of 0 reached by slowing down, and (first version) initial velocity and
    ' acceleration 0.
    <Fact>
    Public Sub WaveRoutePreviewEndsWhenTheAngleStopsAdvancing()
        Dim routes As RouteStack() = {New SinWaveRouteGuider_v2(1, 0, 0, 1, 0, False, Nothing),
                                      New SinWaveRouteGuider_v2(1, 0, -0.1, 1, 0.05, False, Nothing),
                                      New SinWaveRouteGuider(1D, 0D, 1, Nothing)}
        Using f As New Form, d As New DxDrawSet
            Assert.True(d.Init_DDraw(f.Handle.ToInt32, 320, 256))
            For Each r In routes
                r.MoveItem = New MapPutObject(Nothing, True, Nothing)   ' as RouteInformation gives each route its object
                Dim th As New Threading.Thread(Sub() r.RenderLine(d, 0, 0)) With {.IsBackground = True}
                th.Start()
                Dim ended As Boolean = th.Join(5000)
                If Not ended Then th.Abort()
                Assert.True(ended)
            Next
        End Using
    End Sub
End Class
