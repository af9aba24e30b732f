' Hosts a trial editor where an object's motion is tested on a chosen map before the object is
' placed on the real map. Assigning EditObject fills the numeric fields and resets the view, and
' picking a map loads it with that object ready to place. Placing it hands the placed instance to
' ObjectMotionList and limits the map to moving it. ObjectMotionList starts route editing, and the
' map control ends it; each step is re-raised as StartObjRouteEdit or EndObjRouteEdit, and status
' text from the children and hover hints is re-raised as SendEditMessage.
Imports RunEng

Public Class EditMotion
    Implements System.ComponentModel.INotifyPropertyChanged


    Private lEditObject As MapObjects
    ''' <summary>
    ''' Placed instance on the test map, set only by the ePutObject handler; while it is Nothing,
    ''' btnPutObj does nothing.
    ''' </summary>
    Private lCtrlPutObject As MapPutObject
    Private LoadMapID As Integer
    ''' <summary>
    ''' Makes the saved grid colour apply on the first map load only.
    ''' </summary>
    Private flgFirstLoadMap As Boolean = True
    Private WithEvents picCambus As New PictureBoxEx
    ''' <summary>
    ''' Passed to LoadMap, then disposed and cleared by ResetForm.
    ''' </summary>
    Private lShowDevice As DxDrawSet
    Public Event PutObjRequest(sender As Object, e As PutObjEventArgs)
    Public Event StartObjRouteEdit(sender As Object, e As EventArgs)
    Public Event EndObjRouteEdit(sender As Object, e As EventArgs)
    Public Event PropertyChanged(obj As Object, e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Public Event SendEditMessage(sender As Object, e As EditInfoEventArgs)


    ''' <summary>
    ''' Splitter distance requested before Load; -1 means no value is waiting.
    ''' </summary>
    Private bufSplitDist As Integer = -1
    Private isLoaded As Boolean = False
    Private Sub EditMotion_Load(sender As Object, e As EventArgs) Handles Me.Load
        isLoaded = True
        ' Only a positive buffered value is applied, and it goes through the property setter, so
        ' it gets the same ChkSplitContainer check.
        If bufSplitDist > 0 Then
            Me.SplitDistance = bufSplitDist
        End If
    End Sub

    ''' <summary>
    ''' Before Load, the getter returns the buffer, which is -1 if nothing was set. After Load, a
    ''' value the check rejects is dropped without notice or event. For example, setting 200 before
    ''' Load stores 200, and Load then tries to apply it.
    ''' </summary>
    Public Property SplitDistance As Integer
        Get
            If isLoaded Then
                Return SplitContainer1.SplitterDistance
            Else
                Return bufSplitDist
            End If
        End Get
        Set(value As Integer)
            If isLoaded Then
                If ChkSplitContainer.CheckIsSplitChangePossibility(Me.SplitContainer1, value) = ChkSplitContainer.CheckResult.Successful Then
                    'OKだったら後続の処理
                    SplitContainer1.SplitterDistance = value
                    ' Clears the buffer so it cannot be applied a second time.
                    bufSplitDist = -1
                    RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SplitDistance"))
                End If
            Else
                bufSplitDist = value
            End If
        End Set
    End Property


    Public Property AutoRenderEnable As Boolean
        Get
            Return MotionEditMapControl.AutoRenderEnable
        End Get
        Set(value As Boolean)
            MotionEditMapControl.AutoRenderEnable = value
        End Set
    End Property

    ''' <summary>
    ''' The map control is disabled here, and only the map-selection handler enables it again, so a
    ''' new object needs a map to be chosen again.
    ''' </summary>
    Public Property EditObject() As MapObjects
        Get
            Return lEditObject
        End Get
        Set(ByVal value As MapObjects)
            lEditObject = value
            MotionEditMapControl.Enabled = False
            MotionEditMapControl.Render()
            Call SetupObject()
            Call ResetForm()
        End Set
    End Property


    ''' <summary>
    ''' A negative index, meaning no selection, leaves the current map as it is. Each load resets
    ''' the object to place to lEditObject and returns to put-and-move mode.
    ''' </summary>
    Private Sub cmbMotionEditMap_SelectedIndexChanged(ByVal sender As Object, ByVal e As MapComboBox.SelectedMapEventArgs) Handles cmbMotionEditMap.SelectedMapChanged
        If e.Index >= 0 Then
            With MotionEditMapControl
                .LoadMap(MapEditInterface.EditProjects.MapFileList.Item(e.Index).FullFileName, picCambus, lShowDevice)
                LoadMapID = MapEditInterface.EditProjects.MapFileList.Item(e.Index).ID
                .PutObject() = lEditObject
                .Enabled = True
                .MapEditMode = EditMapControl.EditMode.ObjectPutandMove
                .AutoRenderEnable = True
                If flgFirstLoadMap Then
                    .EditInterface.GridColor = My.Settings.GridColor
                    flgFirstLoadMap = False
                End If
            End With
        End If
    End Sub


    ''' <summary>
    ''' After the first placement, the mode switches to move-only and the placed instance is locked
    ''' into slot 0, so no second copy can be put down.
    ''' </summary>
    Private Sub MotionEditMapControl_(ByVal sender As Object, ByVal e As MapEditInterface.PutObjectEventArgs) Handles MotionEditMapControl.ePutObject
        With MotionEditMapControl
            lCtrlPutObject = e.SelectedPutObject
            ObjectMotionList.CtrlPutObject = lCtrlPutObject
            .MapEditMode = EditMapControl.EditMode.ObjectMoveOnly
            .EditInterface.EditPutObject(0) = lCtrlPutObject
            .EditInterface.LimitChangePutObject = True

        End With
    End Sub

    ''' <summary>
    ''' Disposes the display device and clears the map choice, so no map stays shown from the
    ''' previous object.
    ''' </summary>
    Private Sub ResetForm()
        If lShowDevice IsNot Nothing Then
            lShowDevice.Dispose()
            lShowDevice = Nothing
        End If
        cmbMotionEditMap.Text = ""
    End Sub


    ''' <summary>
    ''' The combo box has no project to list maps from until this is called.
    ''' </summary>
    Public Sub SetupForm()
        cmbMotionEditMap.EditProject = MapEditInterface.EditProjects

    End Sub

    Public Sub Render()
        MotionEditMapControl.Render()
    End Sub

    ''' <summary>
    ''' Nothing disables the whole control. Setting the numeric values fires their ValueChanged
    ''' handlers, which write the values back into lEditObject.
    ''' </summary>
    Private Sub SetupObject()
        ''オブジェクトの設定完了　描画開始============================
        If lEditObject IsNot Nothing Then
            ObjectMotionList.EditObject = lEditObject
            Me.Enabled = True
            MotionEditMapControl.MapEditMode = EditMapControl.EditMode.ObjectPutandMove
            'ペインに表示する値を取得=====================
            numMass.Value = lEditObject.Mass
            ' A NumericUpDown throws if the value lies outside its Minimum to Maximum range.
            numMaxVelocityX.Value = CDec(lEditObject.MaxVelocityX)
            numMaxVelocityY.Value = CDec(lEditObject.MaxVelocityY)
        Else
            Me.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Keys reach the map control only during route editing. ObjectMotionList always gets them, but
    ''' without the Shift flag.
    ''' </summary>
    Public Sub SetKey(ByVal key As Keys, ByVal flgAlt As Boolean, ByVal flgCtrl As Boolean, ByVal flgShift As Boolean)
        If MotionEditMapControl.RouteEditNow Then
            MotionEditMapControl.SetKey(key, flgCtrl, flgAlt, flgShift)
        End If
        ObjectMotionList.SetKey(key, flgAlt, flgCtrl)
    End Sub

    Private Sub BeginRouteEdit(ByVal sender As Object, ByVal e As EventArgs) Handles ObjectMotionList.BeginRouteEdit
        ' Guards against starting a second route edit while one is running.
        If MotionEditMapControl.RouteEditNow Then
            Exit Sub
        End If
        With MotionEditMapControl
            .MapEditMode = EditMapControl.EditMode.ObjectRoute
            .SetupRouteEdit(lCtrlPutObject, ObjectMotionList.SelectedRoute, True, True)
            ' The limit is lifted just long enough to set slot 0 again after SetupRouteEdit, then
            ' restored.
            .EditInterface.LimitChangePutObject = False
            .EditInterface.EditPutObject(0) = lCtrlPutObject
            .EditInterface.LimitChangePutObject = True
        End With
        ' Map choice stays locked until EndRouteEdit, so the map cannot be replaced during a route
        ' edit.
        cmbMotionEditMap.Enabled = False
        RaiseEvent StartObjRouteEdit(Me, New EventArgs())
        Call SetLogData("オブジェクトモーション編集開始（EditMotion）")
    End Sub

    ''' <summary>
    ''' Clears the edited route and tells the list that editing ended, then re-enables map choice.
    ''' </summary>
    Private Sub EndRouteEdit(ByVal sender As Object, ByVal e As EventArgs) Handles MotionEditMapControl.EndRouteEdit
        MotionEditMapControl.MapEditMode = EditMapControl.EditMode.ObjectMoveOnly
        cmbMotionEditMap.Enabled = True
        MotionEditMapControl.EditInterface.EditObjectRoute = Nothing
        ObjectMotionList.SetEndRouteEdit()
        RaiseEvent EndObjRouteEdit(Me, New EventArgs())
        Call SetLogData("オブジェクトモーション編集終了（EditMotion）")
    End Sub

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Enabled = False
        HelpBtn_EditMotion.OpenHelpFileName = Define.HelpFile_Motion

        AddHandler btnPutObj.Click, AddressOf btnPutObj_Click
    End Sub
    ''' <summary>
    ''' Also runs for gravity changes, but writes only the mass. The background turns orange if the
    ''' assignment throws, for example when no object is set, and turns white again on the next
    ''' success.
    ''' </summary>
    Private Sub numGravityAcceleration_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numGravityAcceleration.ValueChanged, numMass.ValueChanged
        Try
            numMass.BackColor = Color.White
            lEditObject.Mass = numMass.Value
        Catch ex As Exception
            numMass.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub numMaxVelocity_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numMaxVelocityX.ValueChanged
        Try
            numMaxVelocityX.BackColor = Color.White
            ' CInt rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4.
            lEditObject.MaxVelocityX = CInt(numMaxVelocityX.Value)
        Catch ex As Exception
            numMaxVelocityX.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub numMaxVelocityY_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numMaxVelocityY.ValueChanged
        Try
            numMaxVelocityY.BackColor = Color.White
            lEditObject.MaxVelocityY = CInt(numMaxVelocityY.Value)

        Catch ex As Exception
            numMaxVelocityY.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With Me.MotionEditMapControl
            ' The camera follows the first put object on the test map.
            .EditInterface.EditMap.Camera.FocusObject = Me.MotionEditMapControl.EditInterface.EditMap.PutObjects.Item(0)
            .StartSimulate()
        End With
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With Me.MotionEditMapControl
            .StopSimulate()
        End With
    End Sub

    ''' <summary>
    ''' Lets the motion list redraw the map after its edits.
    ''' </summary>
    Private Sub ObjectMotionList_RenderRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjectMotionList.RenderRequest
        MotionEditMapControl.Render()
    End Sub


    ''' <summary>
    ''' Asks the main form to place the object on the real map, at the centre of the test object.
    ''' PutObjectIntoMap centres the object on the position it is given.
    ''' </summary>
    Private Sub btnPutObj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Nothing can be placed until an object is set and a test instance has been placed on a
        ' loaded map.
        If lCtrlPutObject Is Nothing OrElse lEditObject Is Nothing Then Exit Sub
        If MotionEditMapControl.EditInterface Is Nothing OrElse MotionEditMapControl.EditInterface.EditMap Is Nothing Then Exit Sub
        ' Integer division gives the centre. For example, X=100 with Width=33 gives 100+16=116.
        Dim center As New Point(lCtrlPutObject.X + lCtrlPutObject.Width \ 2, lCtrlPutObject.Y + lCtrlPutObject.Height \ 2)
        RaiseEvent PutObjRequest(Me, New PutObjEventArgs(center, MotionEditMapControl.EditInterface.EditMap.FullFileName, lEditObject.ID))
    End Sub

    ''' <summary>
    ''' Leaving the button restores the idle status text.
    ''' </summary>
    Private Sub btnPutObj_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPutObj.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))

    End Sub

    ''' <summary>
    ''' Shows the hint for the placement button while the pointer is over it.
    ''' </summary>
    Private Sub btnPutObj_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPutObj.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("テスト用マップ上に配置したテスト用オブジェクトと" _
                & "同じ場所に、配置オブジェクトを実際のマップに配置します。"))
    End Sub

    Private Sub cmbMotionEditMap_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMotionEditMap.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))

    End Sub

    ''' <summary>
    ''' Shows the hint for map selection while the pointer is over the combo box.
    ''' </summary>
    Private Sub cmbMotionEditMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmbMotionEditMap.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("テスト用マップを選択します。"))
    End Sub

    ''' <summary>
    ''' Child messages are raised again with this control as sender, so listeners subscribe in one
    ''' place.
    ''' </summary>
    Private Sub ObjectMotionList_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles ObjectMotionList.SendEditMessage
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(e.StringInfo))
    End Sub

    Private Sub MotionEditMapControl_SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs) Handles MotionEditMapControl.SendEditMessage
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(e.StringInfo))

    End Sub

    ''' <summary>
    ''' A splitter dragged by the user also notifies bindings, since the setter is skipped in that
    ''' case.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("SplitDistance"))
    End Sub
End Class
