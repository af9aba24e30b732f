Imports RunEng
Imports StageDesigner

''' <summary>
''' 起動ダイアログ・置き換えダイアログ・ルート編集ウィンドウを、呼び出し元と同じ使い方で確かめます。
''' </summary>
Public Class FormsTests
    ''' <summary>
    ''' Controls.Find searches nested child controls too. Indexing (0) throws when no control has
    ''' that name, so a renamed designer control makes the test fail at once.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(frm As Form, name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub Opening_ReturnsPushedButton_AndTitleBarCloseMeansExit()
        ' frmMain の起動ループと同じく ShowDialog の後で PushedButton を読みます。
        Using f As New frmOpening
            ' The Shown handler runs inside ShowDialog's modal loop, so the button is pressed
            ' while the dialog is really open, and ShowDialog returns only after that press has
            ' closed it.
            AddHandler f.Shown, Sub() Find(Of Button)(f, "btnOpenProject").PerformClick()
            f.ShowDialog()
            Assert.Equal(frmOpening.PushInfo.OpenProjectButton, f.PushedButton)
        End Using
        Using f As New frmOpening
            ' Closing without pressing any button stands for the title-bar close, and PushedButton
            ' must then read ExitButton.
            AddHandler f.Shown, Sub() f.Close()
            f.ShowDialog()
            Assert.Equal(frmOpening.PushInfo.ExitButton, f.PushedButton)
        End Using
    End Sub

    <Fact>
    Public Sub RefObjItem_ReturnsChosenObject_OnlyAfterAChoice()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Dim proj As New Projects(IO.Path.Combine(dir, "test.prj"), False, True)
        Dim obj As New MapObjects(IO.Path.Combine(dir, "obj.obj"), dir, 32, 32, 1, True) With {.Name = "Enemy"}
        proj.ObjectFileList.Add(obj)
        ' EditProjects is assigned through the type, so the dialog takes its object list from this
        ' project, which holds only obj.
        MapEditInterface.EditProjects = proj

        Using f As New frmRefObjItem("OldEnemy")
            ' Starts True so that the False assertion proves the handler really read btnOK before
            ' anything was chosen.
            Dim okBeforeChoice As Boolean = True
            AddHandler f.Shown, Sub()
                                    okBeforeChoice = Find(Of Button)(f, "btnOK").Enabled
                                    Find(Of ListBox)(f, "lstItems").SelectedItem = obj
                                    Find(Of Button)(f, "btnOK").PerformClick()
                                End Sub
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.False(okBeforeChoice)
            Assert.Same(obj, f.SetObject)
        End Using
    End Sub

    <Fact>
    Public Sub EditRoute_EditsRouteOfPlacedObject_RaisesChangeRouteAndEndEdit()
        Dim putObj As New MapPutObject(Nothing, True)
        Dim route As RouteInformation = putObj.Routes
        Dim kind As RouteStack = RouteInformation.RouteList.Item(0)
        ' Two routes of the first registered kind give the list one route to delete and one left
        ' over to reverse.
        route.Add(kind.CreateMe(True))
        route.Add(kind.CreateMe(True))
        route.NavigateItem = putObj
        Dim editIF As New MapEditInterface(Nothing)
        Dim changed As Integer = 0
        Dim ended As Integer = 0

        Using f As New frmEditRoute(editIF)
            AddHandler f.ChangeRoute, Sub(s, e) changed += 1
            AddHandler f.EndEdit, Sub(s, e) ended += 1
            f.EditRoute = route
            f.Show()
            ' クリックで追加されるルートの種類と座標の指定が MapEditInterface に渡っている
            Assert.Same(kind, editIF.SetRoute)
            ' The radio button's state reaches EditRouteUnit at once, and disabling it must fall
            ' back to Relativity even though Checked was set.
            Find(Of RadioButton)(f, "rdoAbsolutePosition").Checked = True
            Assert.Equal(RouteStack.PositionUnitMode.Absolute, editIF.EditRouteUnit)
            Find(Of RadioButton)(f, "rdoAbsolutePosition").Enabled = False
            Assert.Equal(RouteStack.PositionUnitMode.Relativity, editIF.EditRouteUnit)

            Find(Of ListView)(f, "lstRoutes").Items(0).Selected = True
            ' With the first row selected, Delete removes one of the two routes and raises
            ' ChangeRoute exactly once.
            f.SetKey(Keys.Delete, False, False, False)
            Assert.Equal(1, route.Count)
            Assert.Equal(1, changed)

            ' Checking reverse adds a second route after the remaining one, and that new route is
            ' flagged ReverseRoute.
            Find(Of CheckBox)(f, "chkReverseRoute").Checked = True
            Assert.Equal(2, route.Count)
            Assert.True(route(1).ReverseRoute)

            Find(Of Button)(f, "btnFinish").PerformClick()
            Assert.Equal(1, ended)
        End Using
    End Sub
End Class
