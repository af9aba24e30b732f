' The engine's data stores as Projects.SaveProject / LoadProject and the data item events use them.
Public Class DataStoreTests

    ''' <summary>
    ''' Each item gets its own StringTag from MakeStringTag; value may be Nothing, as for the Empty
    ''' item.
    ''' </summary>
    Private Shared Function NewItem(name As String, value As IDataValue) As StageDatabaseItem
        Dim item As New StageDatabaseItem
        item.Name = name
        item.Value = value
        item.StringTag = StageDatabaseItem.MakeStringTag()
        Return item
    End Function

    ' BaseRoot: Score(Int 7), Speed(Dbl 2.5), Message(Str, two lines), Gate(ConnectPoint 4), Empty(no value);
    ' child Player: HP(Int 100); its child Items: Count(Int 0).
    Private Shared Function MakeBase() As StageDatabase
        Dim root As New StageDatabase("BaseRoot")
        Dim i As New StageData_Int : i.Value = 7
        Dim d As New StageData_Double : d.Value = 2.5
        Dim s As New StageData_String : s.Value = "a" & vbCrLf & "b"
        Dim cp As New StageData_ConnectPoint : cp.Value.ConnectPointID = 4
        root.Add(NewItem("Score", i), True)
        root.Add(NewItem("Speed", d), True)
        root.Add(NewItem("Message", s), True)
        root.Add(NewItem("Gate", cp), True)
        root.Add(NewItem("Empty", Nothing), True)
        ' root(4) is the Empty item; its comment holds a line break, so save and load must keep
        ' multi-line text.
        root(4).CommentString = "line1" & vbCrLf & "line2"
        Dim player As New StageDatabase("Player")
        root.ChildItem.Add(player)
        Dim hp As New StageData_Int : hp.Value = 100
        player.Add(NewItem("HP", hp), True)
        Dim items As New StageDatabase("Items")
        player.ChildItem.Add(items)
        items.Add(NewItem("Count", New StageData_Int), True)
        Return root
    End Function

    Private Shared Function TempFile() As String
        ' GetRandomFileName only makes a name; the file first appears when Save writes it, and
        ' each test deletes it after loading.
        Return IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    End Function

    <Fact>
    Public Sub SaveAndLoadGiveTheSameTree_PlainAndScrambled()
        For Each scramble As Boolean In {False, True}
            Dim src = MakeBase(), file = TempFile()
            ' The second argument is False here, unlike the game save test; the third scrambles
            ' the text, which the next assert checks by looking for the item name Score in it.
            src.Save(file, False, scramble)
            Assert.Equal(scramble, Not IO.File.ReadAllText(file).Contains("Score"))
            Dim loaded As New StageDatabase
            loaded.Load(file)
            IO.File.Delete(file)

            ' The two trees are compared through their full save text rather than member by
            ' member.
            Assert.Equal(src.OutputSaveStr(False), loaded.OutputSaveStr(False))
            ' The value type of each of the five root items survives, including None for the item
            ' saved without a value.
            Assert.Equal({"Int", "Dbl", "Str", "ConnectPoint", "None"},
                         Enumerable.Range(0, 5).Select(Function(n) loaded(n).DataTypeIs.ToString))
            Assert.Equal("a" & vbCrLf & "b", CType(loaded(2).Value, StageData_String).Value)
            Assert.Equal(4, CType(loaded(3).Value, StageData_ConnectPoint).Value.ConnectPointID)
            ' IDs survive, so an ID path taken from the source finds the loaded item in its own base.
            Dim countItem = src.ChildItem.Item(0).ChildItem.Item(0)(0)
            ' The ID path is taken from the source tree and searched in the loaded one, so it
            ' finds Count only if loading keeps every ID.
            Dim found = loaded.SearchItemFromIDs(src.GetIDFromItem(countItem))
            Assert.Equal("Count", found.Name)
            ' Loading also relinks each item to its database and each database to its parent.
            Assert.Same(loaded.ChildItem.Item(0).ChildItem.Item(0), found.ParentBase)
            Assert.Same(loaded.ChildItem.Item(0), found.ParentBase.ParentDataBase)
        Next
    End Sub

    <Fact>
    Public Sub GameSaveDataWritesBackSavableValuesOnly()
        Dim db = MakeBase(), file = TempFile()
        db.Save(file, True, False)
        ' Changes made after saving; loading that file then shows which of them are undone.
        CType(db(0).Value, StageData_Int).Value = 1
        CType(db(1).Value, StageData_Double).Value = 9.5
        CType(db(2).Value, StageData_String).Value = "changed"
        CType(db.ChildItem.Item(0)(0).Value, StageData_Int).Value = 5
        db.Load(file)
        IO.File.Delete(file)

        ' Int, Double and the child database's Int are written back from the file; the String
        ' keeps the value set after saving.
        Assert.Equal(7, CType(db(0).Value, StageData_Int).Value)
        Assert.Equal(2.5, CType(db(1).Value, StageData_Double).Value)
        Assert.Equal("changed", CType(db(2).Value, StageData_String).Value)
        Assert.Equal(100, CType(db.ChildItem.Item(0)(0).Value, StageData_Int).Value)
        ' Load fills the existing items instead of adding any: the root still has five items and
        ' one child database.
        Assert.Equal(5, db.Count)
        Assert.Equal(1, db.ChildItem.Count)
    End Sub

    <Fact>
    Public Sub LookupsByIdPathAndNames()
        Dim db = MakeBase()
        Dim player = db.ChildItem.Item(0), items = player.ChildItem.Item(0), count = items(0)

        ' The path lists the IDs of each database below the root, then the item's own ID; the
        ' root's ID is not in it.
        Dim path = db.GetIDFromItem(count)
        Assert.Equal({player.ID, items.ID, count.ID}, path)
        Assert.Same(count, db.SearchItemFromIDs(path))
        ' A one-element path names an item of the root itself.
        Assert.Same(db(1), db.SearchItemFromIDs({db(1).ID}))
        Assert.Same(items, db.SearchChildDataBaseFromIDs(db.GetIDFromBase(items)))
        ' The root's own path leads back to the root.
        Assert.Same(db, db.SearchChildDataBaseFromIDs(db.GetIDFromBase(db)))
        ' 99 is not an item ID in Player, and an item outside the tree has no path; both give
        ' Nothing rather than throwing.
        Assert.Null(db.SearchItemFromIDs({player.ID, 99}))
        Assert.Null(db.GetIDFromItem(New StageDatabaseItem))

        Assert.Same(count, db.SearchItemFromNames({"Player", "Items", "Count"}))
        ' The search matches part of a name: of Score, Speed, Message, Gate, Empty, HP and Count
        ' only Count contains Coun, and its Parents list runs from the root down to Items.
        Dim result = db.SearchItemFromName("Coun")
        Assert.Single(result)
        Assert.Same(count, result(0).Item)
        Assert.Equal({"BaseRoot", "Player", "Items"}, result(0).Parents.Select(Function(p) p.Name))
        ' With the three names and 2, the existing Items database is returned and no second
        ' database is added under Player, as the child count shows.
        Assert.Same(items, db.MakeChildItemFromNames({"Player", "Items", "Count"}, 2))
        Assert.Equal(1, player.ChildItem.Count)
    End Sub

    ' An array reference (a database and an index) indexes that database, not the base it was
    ' picked from, and finds nothing once that database is deleted.
    <Fact>
    Public Sub ArrayReferenceIndexesItsOwnDatabase()
        Dim db = MakeBase()
        Dim player = db.ChildItem.Item(0)
        For n = 1 To 6
            player.Add(NewItem("P" & n, New StageData_Int), True)   ' Player: 7 items, the base: 6
        Next
        ' make builds an array-mode reference into Player at index at; when indexFrom is given,
        ' the index is taken from that item's value instead, and at is passed as -1.
        Dim make = Function(at As Integer, indexFrom As StageDatabaseItem) As StageEventParam_DataBase
                       Dim r As New StageEventParam_DataBase With {.ArrayMode = True}
                       r.SetDataItem(player, at, db)
                       If indexFrom IsNot Nothing Then
                           r.ArrayDataIndexFromDataItem = New StageEventParam_DataBase
                           r.ArrayDataIndexFromDataItem.SetDataItem(indexFrom, db)
                       End If
                       Return r
                   End Function
        Dim index = NewItem("Index", New StageData_Int With {.Value = 2})
        db.Add(index, True)
        ' Player has HP and P1..P6, so index 6 is P6; the root has only six items (0..5), so index
        ' 6 would miss there.
        Assert.Equal("P6", make(6, Nothing).ReferenceDataItem.Name)
        ' Index holds 2, which picks P2 in Player where the root would give Message.
        Assert.Equal("P2", make(-1, index).ReferenceDataItem.Name)
        ' With Player removed from the root, both kinds of reference resolve to Nothing.
        db.ChildItem.Remove(player)
        Assert.Null(make(2, Nothing).ReferenceDataItem)
        Assert.Null(make(-1, index).ReferenceDataItem)
    End Sub

    ' In the editor an object's event knows only the object being edited, not a placed one; a
    ' reference item in that object's base that points into its own base then reads from it too.
    <Fact>
    Public Sub ReferenceItemInMyBaseResolvesWhileEditingTheObject()
        Dim mine = EventParameter.EditEventItem.ParamDataBaseSelect.ObjectBaseFromMe
        Dim objDb = MakeBase()
        Dim inner As New StageEventParam_DataBase With {.UseDataBase = mine}
        ' inner points at Score, whose value 7 the link item should read.
        inner.SetDataItem(objDb(0), objDb)
        Dim link As New StageData_Reference_PutObj
        link.SetData(inner)
        ' Link becomes root item 5, after the five items MakeBase adds.
        objDb.Add(NewItem("Link", link), True)
        Dim q As New Param_EventBlockDBChange(True)
        ' The edited object's database is objDb, the only base ObjectBaseFromMe can resolve
        ' against while editing.
        q.EditObject = New MapObjects("a.obj", "", 32, 32, 1, True) With {.ObjectDataBase = objDb}
        Dim r As New StageEventParam_DataBase With {.UseDataBase = mine}
        r.SetParameter(q)
        r.SetDataItem(objDb(5), objDb)
        ' After Reset the reference resolves through the edited object and finds Link at index 5.
        r.Reset()
        Assert.Equal("Link", r.ReferenceDataItem.Name)
        Assert.Equal(7, link.Value)
    End Sub

    ' A cleared list gives out its IDs again from 1.
    <Fact>
    Public Sub ClearedListHandsOutItsIDsAgain()
        Dim db = MakeBase()
        ' The ID state map is built while items exist, and Clear must still reset it so IDs start
        ' at 1 again.
        db.MakeIDStateMap()
        db.Clear()
        Dim item = NewItem("New", New StageData_Int)
        db.Add(item, True)
        Assert.Equal(1, item.ID)
        Assert.Same(item, db.SearchIDItem(1))
    End Sub

    <Fact>
    Public Sub DeepCloneSharesNothingWithItsSource()
        Dim src = MakeBase()
        Dim before = src.OutputSaveStr(False)
        ' The clone's save text matches, yet its child database is a new object whose parent links
        ' point into the clone, not the source.
        Dim clone = src.DeepClone
        Assert.Equal(before, clone.OutputSaveStr(False))
        Assert.NotSame(src.ChildItem.Item(0), clone.ChildItem.Item(0))
        Assert.Same(clone, clone.ChildItem.Item(0).ParentDataBase)
        Assert.Same(clone.ChildItem.Item(0), clone.ChildItem.Item(0)(0).ParentBase)

        ' Values, a name, an added item and a cleared child list are changed on the clone; the
        ' source's save text must stay as captured before.
        CType(clone.ChildItem.Item(0)(0).Value, StageData_Int).Value = 1
        CType(clone(2).Value, StageData_String).Value = "x"
        clone(0).Name = "Renamed"
        clone.ChildItem.Item(0).Add(NewItem("New", New StageData_Int), True)
        clone.ChildItem.Item(0).ChildItem.Clear()
        Assert.Equal(before, src.OutputSaveStr(False))
    End Sub

    ' A copy of a reference item or an object kind item loads or takes a value on its own.
    <Fact>
    Public Sub CopiesOfReferenceAndKindItemsLeaveTheirSourceAlone()
        Dim db = MakeBase()
        Dim refs As New List(Of StageEventParam_DataBase)
        For n = 0 To 1
            Dim r As New StageEventParam_DataBase
            r.UseDataBase = EventParameter.EditEventItem.ParamDataBaseSelect.CommonBase
            ' Two references, to Score and Speed, so src and other hold different text.
            r.SetDataItem(db(n), db)
            refs.Add(r)
        Next
        For Each make In New Func(Of IDataValue)() {Function() New StageData_Reference_ObjKind, Function() New StageData_Reference_PutObj}
            Dim src = make(), other = make()
            src.SetData(refs(0)) : other.SetData(refs(1))
            Dim before = src.OutputSaveStr
            Dim copy = src.DeepClone
            ' The copy takes other's text; the source's own text must not change with it.
            copy.InputLoadStr(other.OutputSaveStr)
            Assert.Equal(other.OutputSaveStr, copy.OutputSaveStr)
            Assert.Equal(before, src.OutputSaveStr)
        Next

        Dim kind As New StageData_ObjKindID
        kind.InputLoadStr("3,abc")
        Dim kindCopy = CType(kind.DeepClone, StageData_ObjKindID)
        ' Setting Value on the copy rewrites both parts of its text, while the source keeps
        ' "3,abc".
        kindCopy.Value = 5
        Assert.Equal("3,abc", kind.OutputSaveStr)
        Assert.Equal("5,[---]", kindCopy.OutputSaveStr)
    End Sub

    <Fact>
    Public Sub ValueDeepCloneKeepsTheValueAndOwnsItsMapInfo()
        Dim en As New StageData_EnumInt : en.Value = 42      ' no member holds 42, so value mode
        Assert.Equal(42, CType(en.DeepClone, StageData_EnumInt).Value)
        Dim target As New StageData_EnumInt : target.SetData(en)
        Assert.Equal(42, target.Value)

        Dim map As New StageData_MapID : map.Value = 3
        ' Each clone owns its MapID and MapInfo: changing or replacing them on the clone leaves
        ' the source's 3 and 2.
        CType(map.DeepClone, StageData_MapID).Value = 8
        Assert.Equal(3, map.Value)
        Dim cp As New StageData_ConnectPoint : cp.MapInfo.MapID = 2
        CType(cp.DeepClone, StageData_ConnectPoint).MapInfo = New Param_MapInfo With {.MapID = 9}
        Assert.Equal(2, cp.MapInfo.MapID)
    End Sub

    <Fact>
    Public Sub SoundListSavedAndLoadedBack()
        Dim dir = IO.Path.GetTempPath(), file = TempFile()
        Dim sounds As New SoundData(dir)
        Dim wave As New SoundDataItem_Wave(dir, sounds)
        ' The 3 and 8 in the first lines of these texts become the IDs that loaded(3) and
        ' loaded(8) look up after loading.
        wave.InputLoadStr("3" & vbCrLf & "0.5" & vbCrLf & "Jump" & vbCrLf & "jump.wav" & vbCrLf & "True" & vbCrLf & "1")
        Dim ogg As New SoundDataItem_Ogg(dir, sounds)
        ogg.InputLoadStr("8" & vbCrLf & "1" & vbCrLf & "BGM" & vbCrLf & "bgm.ogg" & vbCrLf & "False" & vbCrLf & "-1")
        sounds.Add(wave, True)
        sounds.Add(ogg, True)
        Dim rule As New PlaySoundRuleItem
        rule.Name = "Stop jump"
        ' A rule on sound 8 that stops while it plays; after loading, playing the Ogg item 8 makes
        ' the Wave item 3 unplayable.
        rule.Add(New PlaySoundRuleItemValue With {.SoundId = 8, .SetSoundRule = PlaySoundRuleItemValue.SoundRule.StopSound_WhilePlay})
        sounds.PlaySoundRuleList.Add(rule)
        sounds.Save(file)

        Dim loaded As New SoundData(dir)
        loaded.Load(file)
        IO.File.Delete(file)
        Assert.Equal(2, loaded.Count)
        ' The save keeps each item's class, so Load rebuilds a Wave and an Ogg item rather than
        ' one kind.
        Assert.IsType(Of SoundDataItem_Wave)(loaded(3))
        Assert.IsType(Of SoundDataItem_Ogg)(loaded(8))
        Assert.Equal(wave.OutputSaveStr, loaded(3).OutputSaveStr)
        Assert.Equal(ogg.OutputSaveStr, loaded(8).OutputSaveStr)
        Assert.Equal(sounds.PlaySoundRuleList.OutputSaveStr, loaded.PlaySoundRuleList.OutputSaveStr)
        Assert.True(loaded.ChkCanPlay(loaded(3)))
        loaded.GetPlaySound(loaded(8))
        Assert.False(loaded.ChkCanPlay(loaded(3)))
    End Sub

    <Fact>
    Public Sub EnumListSavedAndLoadedBack()
        Dim file = TempFile()
        Dim list As New EnumList
        For Each def In {New With {.Id = 2, .Name = "Direction", .Members = {"Left", "Right"}},
                         New With {.Id = 5, .Name = "Mode", .Members = {"Easy"}}}
            Dim members As New ItemManageList(Of StageDataEnumItem)
            For m As Integer = 0 To def.Members.Length - 1
                ' Members get IDs 1, 2, … and values 0, 10, …; Direction is stored under ID 2 and
                ' Mode under 5.
                members.Add(New StageDataEnumItem With {.Name = def.Members(m), .Value = m * 10}, m + 1)
            Next
            list.Add(New EnumListItem(def.Name, members), def.Id)
        Next
        list.Save(file)

        Dim loaded As New EnumList
        loaded.Load(file)
        IO.File.Delete(file)
        Assert.Equal(2, loaded.Count)
        Assert.Equal("Direction", loaded(2).Name)
        Assert.Equal({"Left", "Right"}, loaded(2).Item.Cast(Of StageDataEnumItem).Select(Function(m) m.Name))
        Assert.Equal({0, 10}, loaded(2).Item.Cast(Of StageDataEnumItem).Select(Function(m) m.Value))
        ' Item(2) looks a member up by ID 2, which is Right.
        Assert.Equal("Right", loaded(2).Item(2).Name)
        ' EqualItemIs finds the loaded Mode equal to the source's; once a member value differs (3
        ' instead of 0) it finds none, so values take part in the match.
        Assert.Same(loaded(5), loaded.EqualItemIs(list(5)))
        list(5).Item(1).Value = 3
        Assert.Null(loaded.EqualItemIs(list(5)))
    End Sub
End Class
