' Lets the user edit the friction and repulsion coefficients of objects' hit rectangles in the
' running game and of map chips. The constructor gathers the put objects of every running map and
' the project's object list, then fills the table. A table edit is written to the running
' rectangle and copied to the project rectangle with the same StringTag. Selecting a chip loads or
' creates the coefficient record at its start cell, and the eight text boxes write into that
' record as the user types. A timer redraws the chip view.
Imports System.Windows.Forms
Imports TableEditor

Public Class frmEditRunningObjValue
    ''' <summary>
    ''' Object list handed in from the running engine; the table lists all of it when rdoRunningOnly
    ''' is unchecked.
    ''' </summary>
    Dim lEditObjListFromRunning As RunEng.ObjectList
    ''' <summary>
    ''' Every put object from every non-null running map, flattened into one list; duplicates of the
    ''' same object are allowed here.
    ''' </summary>
    Dim lRunningPutObjs As New List(Of RunEng.MapPutObject)
    ''' <summary>
    ''' Project-side object list that table edits are mirrored into, matched by StringTag.
    ''' </summary>
    Dim lEditObjListFromEdit As RunEng.ObjectList

    Dim lEditRunningChipList As RunEng.MapChipList
    ''' <summary>
    ''' Chip last reported as main-selected by chpChipView; replaced on every SelectedMainChip
    ''' event.
    ''' </summary>
    Dim lEditSelChip As SelChipInfo
    ''' <summary>
    ''' Record the eight text boxes write into; while it is Nothing every TextChanged handler
    ''' returns at once.
    ''' </summary>
    Dim lEditChipMoveVal As RunEng.RectMoveCoefficient

    Public Sub New(ByVal lObjList As RunEng.ObjectList, ByVal RunningMap As List(Of RunEng.Maps), ByVal chipList As RunEng.MapChipList)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        chpChipView.EditEnable = False
        ' Object setup runs first and ends by calling MakeTable, which reads lRunningPutObjs and
        ' lEditObjListFromEdit filled here.
        Call InitializeEditObjMoveVal(lObjList, RunningMap)
        Call InitializeEditChipMoveVal(chipList)
    End Sub


    ''' <summary>
    ''' Restricts the chip view to single selection without sub-selection or marker, so one chip
    ''' cell is edited at a time.
    ''' </summary>
    Private Sub InitializeEditChipMoveVal(ByVal setEditChipList As RunEng.MapChipList)
        treChipTree.EditChipList = setEditChipList
        chpChipView.MultiSelect = False
        chpChipView.ShowSubSelRectEnable = False
        chpChipView.MarkerShow = False
        lEditRunningChipList = setEditChipList
    End Sub

    ''' <summary>
    ''' Collects the running put objects and the project object list, labels the value columns with
    ''' images, then builds the table.
    ''' </summary>
    Sub InitializeEditObjMoveVal(ByVal lObjList As RunEng.ObjectList, _
                                 ByVal RunningMap As List(Of RunEng.Maps))
        lEditObjListFromRunning = lObjList
        For Each lMap In RunningMap
            ' Maps that are Nothing are skipped, so a partly loaded running map list is still
            ' accepted.
            If lMap IsNot Nothing Then
                For lCnt = 0 To lMap.PutObjects.Count - 1
                    lRunningPutObjs.Add(lMap.PutObjects.Item(lCnt))
                Next
            End If
        Next

        lEditObjListFromEdit = MapEditInterface.EditProjects.ObjectFileList

        ' Columns from index 2 on get image indexes 0, 1, 2 and so on; with 10 columns the loop
        ' runs 0 to 7, giving columns 2 to 9 images 0 to 7.
        For lPartsCnt = 0 To dteObjectValues.Columns.Count - 3
            dteObjectValues.Columns.Item(lPartsCnt + 2).ImageIndex = lPartsCnt
        Next
        MakeTable()
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the table: one row per hit rectangle that has move values, each row
    ''' tagged with its owning object.
    ''' </summary>
    Public Sub MakeTable()
        Dim tObjectList As New List(Of RunEng.MapObjects)
        Dim noAdd As Boolean

        dteObjectValues.Items.Clear()

        ' Running-only mode lists just the objects actually placed on the running maps, each once.
        If rdoRunningOnly.Checked Then

            For Each pput In lRunningPutObjs
                noAdd = True
                ' Duplicates are found by reference, not by name: three put objects sharing two
                ' distinct objects give two entries.
                For Each lMapObj As RunEng.MapObjects In tObjectList
                    If lMapObj Is pput.ObjectInformation Then
                        noAdd = False
                    End If
                Next
                If noAdd Then
                    tObjectList.Add(pput.ObjectInformation)
                End If
            Next
        Else
            ' Otherwise every object in the running object list is shown, placed or not.
            For Each lObj As RunEng.MapObjects In lEditObjListFromRunning
                tObjectList.Add(lObj)
            Next
        End If

        For Each lObj As RunEng.MapObjects In tObjectList
            Dim lListItem As New ListViewItem
            lListItem.Text = lObj.Name
            lListItem.Tag = lObj

            For Each lRect As RunEng.RectInfo In lObj.HitRects
                Dim lSubItems() As ListViewItem.ListViewSubItem
                ' ReDim (8) makes nine sub-items: the rectangle name plus eight coefficients;
                ' after the item text they fill columns 1 to 9, which ItemValueChanged reads by
                ' ColumnIndex.
                ReDim lSubItems(8)
                ' Rectangles without move values get no row; an object whose rectangles all lack
                ' them does not appear at all.
                If lRect.MoveValueInformation IsNot Nothing Then
                    For lSubCnt = 0 To 8
                        lSubItems(lSubCnt) = New ListViewItem.ListViewSubItem
                    Next
                    lSubItems(0).Text = lRect.Name
                    lSubItems(1).Text = lRect.MoveValueInformation.TopFrictionValue
                    lSubItems(2).Text = lRect.MoveValueInformation.BottomFrictionValue
                    lSubItems(3).Text = lRect.MoveValueInformation.LeftFrictionValue
                    lSubItems(4).Text = lRect.MoveValueInformation.RightFrictionValue
                    lSubItems(5).Text = lRect.MoveValueInformation.TopRepulsionValue
                    lSubItems(6).Text = lRect.MoveValueInformation.BottomRepulsionValue
                    lSubItems(7).Text = lRect.MoveValueInformation.LeftRepulsionValue
                    lSubItems(8).Text = lRect.MoveValueInformation.RightRepulsionValue

                    For lSubCnt = 0 To 8
                        ' Each cell carries the rectangle so the edit handler can read it back
                        ' from e.Tag.
                        lSubItems(lSubCnt).Tag = lRect
                    Next
                    lListItem.SubItems.AddRange(lSubItems)
                    dteObjectValues.Items.Add(lListItem)

                    ' A fresh item is started for the object's next rectangle with empty text, so
                    ' only the first row shows the object name while every row keeps the object as
                    ' Tag.
                    lListItem = New ListViewItem

                    lListItem.Text = ""
                    lListItem.Tag = lObj
                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Finds the project object whose StringTag equals the edited object's, then its rectangle with
    ''' the edited rectangle's StringTag, and applies the typed text to both.
    ''' </summary>
    Private Sub dteObjectValues_ItemValueChanged(ByVal sender As Object, ByVal e As TableEditor.ItemValChangedEventArgs) Handles dteObjectValues.ItemValueChanged
        Dim lObj As RunEng.MapObjects = e.ParentTag
        Dim lEditObject As RunEng.MapObjects = Nothing
        Dim lRunRect As RunEng.RectInfo = e.Tag
        Dim lEditRect As RunEng.RectInfo = Nothing

        For Each lEditObj As RunEng.MapObjects In lEditObjListFromEdit
            If lObj.StringTag = lEditObj.StringTag Then
                lEditObject = lEditObj
                Exit For
            End If
        Next

        ' If the object has no project counterpart the edit is dropped entirely, the running
        ' rectangle included.
        If lEditObject Is Nothing Then Exit Sub

        If lRunRect IsNot Nothing Then
            For Each lRect As RunEng.RectInfo In lEditObject.HitRects
                If lRect.StringTag = lRunRect.StringTag Then
                    lEditRect = lRect
                    Exit For
                End If
            Next
        End If


        ' The object is marked unsaved before the value is applied, so even rejected input sets
        ' the flag.
        lEditObject.EditSaved = False
        Select Case e.ColumnIndex
            Case 1
                ' Column 1 is the rectangle name; the project rectangle is renamed only when a
                ' match was found.
                lRunRect.Name = e.InputText
                If lEditRect IsNot Nothing Then lEditRect.Name = e.InputText
            Case 2
                ' Assigning text to a coefficient can throw; the running rectangle is set first,
                ' so if the text is rejected neither changes, and if no project rectangle matched,
                ' the second assignment fails and only the running value changes.
                Try
                    lRunRect.MoveValueInformation.TopFrictionValue = e.InputText
                    lEditRect.MoveValueInformation.TopFrictionValue = e.InputText
                Catch ex As Exception

                End Try
            Case 3
                Try
                    lRunRect.MoveValueInformation.BottomFrictionValue = e.InputText
                    lEditRect.MoveValueInformation.BottomFrictionValue = e.InputText
                Catch ex As Exception

                End Try
            Case 4
                Try
                    lRunRect.MoveValueInformation.LeftFrictionValue = e.InputText
                    lEditRect.MoveValueInformation.LeftFrictionValue = e.InputText
                Catch ex As Exception

                End Try
            Case 5
                Try
                    lRunRect.MoveValueInformation.RightFrictionValue = e.InputText
                    lEditRect.MoveValueInformation.RightFrictionValue = e.InputText
                Catch ex As Exception

                End Try
            Case 6
                Try
                    lRunRect.MoveValueInformation.TopRepulsionValue = e.InputText
                    lEditRect.MoveValueInformation.TopRepulsionValue = e.InputText
                Catch ex As Exception

                End Try
            Case 7
                Try
                    lRunRect.MoveValueInformation.BottomRepulsionValue = e.InputText
                    lEditRect.MoveValueInformation.BottomRepulsionValue = e.InputText
                Catch ex As Exception

                End Try
            Case 8
                Try
                    lRunRect.MoveValueInformation.LeftRepulsionValue = e.InputText
                    lEditRect.MoveValueInformation.LeftRepulsionValue = e.InputText
                Catch ex As Exception

                End Try
            Case 9
                Try
                    lRunRect.MoveValueInformation.RightRepulsionValue = e.InputText
                    lEditRect.MoveValueInformation.RightRepulsionValue = e.InputText
                Catch ex As Exception

                End Try
        End Select
    End Sub

    Private Sub frmEditRunningObjValue_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Rebuilds from the current lists and the current radio button choice, picking up values
        ' changed elsewhere.
        Call MakeTable()
    End Sub

    Private Sub treChipTree_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treChipTree.AfterSelect
        ' Ignores tree selections that are not chips; otherwise shows the chip and opens the value
        ' panel.
        If treChipTree.SelectedChip Is Nothing Then Exit Sub
        chpChipView.DrawChip = treChipTree.SelectedChip
        pnlChipMoveVal.Enabled = True

    End Sub

    ''' <summary>
    ''' Validates the main selection, then loads the coefficient record of its start cell into the
    ''' text boxes.
    ''' </summary>
    Private Sub chpChipView_SelectedMainChip(ByVal sender As Object, ByVal e As System.EventArgs) Handles chpChipView.SelectedMainChip
        lEditSelChip = chpChipView.MainSelectedChip

        Dim inRange As Boolean = False


        ' Despite its name, inRange set to True means the selection cannot be edited: no chip, no
        ' chip info, or a corner beyond the edit canvas.
        If lEditSelChip Is Nothing Then inRange = True
        If Not inRange AndAlso lEditSelChip.ChipInfo Is Nothing Then inRange = True
        If Not inRange Then
            With lEditSelChip
                ' The test is strict, so a coordinate equal to the canvas width or height still
                ' passes.
                If .StartX > .ChipInfo.EditCampusWidth Then inRange = True
                If .StartY > .ChipInfo.EditCampusHeight Then inRange = True
                If .EndX > .ChipInfo.EditCampusWidth Then inRange = True
                If .EndY > .ChipInfo.EditCampusHeight Then inRange = True
            End With
        End If



        If inRange Then
            pnlChipMoveVal.Enabled = False
            Exit Sub
        End If

        ' Only the cell at StartX, StartY is edited, even when the selection reaches to EndX,
        ' EndY.
        If lEditSelChip.ChipInfo.MoveValueInformation(lEditSelChip.StartX, lEditSelChip.StartY) IsNot Nothing Then
            lEditChipMoveVal = lEditSelChip.ChipInfo.MoveValueInformation(lEditSelChip.StartX, lEditSelChip.StartY)

        Else
            ' A cell with no record gets an all-zero one, stored back into the chip at once so
            ' text-box edits persist.
            lEditChipMoveVal = New RunEng.RectMoveCoefficient
            lEditChipMoveVal.TopFrictionValue = 0
            lEditChipMoveVal.TopRepulsionValue = 0
            lEditChipMoveVal.BottomFrictionValue = 0
            lEditChipMoveVal.BottomRepulsionValue = 0
            lEditChipMoveVal.LeftFrictionValue = 0
            lEditChipMoveVal.LeftRepulsionValue = 0
            lEditChipMoveVal.RightFrictionValue = 0
            lEditChipMoveVal.RightRepulsionValue = 0
            lEditSelChip.ChipInfo.MoveValueInformation(lEditSelChip.StartX, lEditSelChip.StartY) = lEditChipMoveVal
        End If


        ' Setting each Text raises its TextChanged handler, which writes the same value back into
        ' lEditChipMoveVal and resets the box color.
        txtTopFric.Text = lEditChipMoveVal.TopFrictionValue
        txtTopRep.Text = lEditChipMoveVal.TopRepulsionValue

        txtBottomFric.Text = lEditChipMoveVal.BottomFrictionValue
        txtBottomRep.Text = lEditChipMoveVal.BottomRepulsionValue

        txtLeftFric.Text = lEditChipMoveVal.LeftFrictionValue
        txtLeftRep.Text = lEditChipMoveVal.LeftRepulsionValue

        txtRightFric.Text = lEditChipMoveVal.RightFrictionValue
        txtRightRep.Text = lEditChipMoveVal.RightRepulsionValue
        pnlChipMoveVal.Enabled = True
    End Sub

    Private Sub txtTopFric_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTopFric.TextChanged
        ' Each handler clears the warning color, then assigns; if the text cannot be converted the
        ' assignment throws, the box turns orange and the previous value stays.
        If lEditChipMoveVal Is Nothing Then Exit Sub
        Try
            txtTopFric.BackColor = Color.White
            lEditChipMoveVal.TopFrictionValue = txtTopFric.Text
        Catch ex As Exception
            txtTopFric.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtBottomFric_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBottomFric.TextChanged
        If lEditChipMoveVal Is Nothing Then Exit Sub
        Try
            txtBottomFric.BackColor = Color.White
            lEditChipMoveVal.BottomFrictionValue = txtBottomFric.Text
        Catch ex As Exception
            txtBottomFric.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtLeftFric_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLeftFric.TextChanged
        If lEditChipMoveVal Is Nothing Then Exit Sub
        Try
            txtLeftFric.BackColor = Color.White
            lEditChipMoveVal.LeftFrictionValue = txtLeftFric.Text
        Catch ex As Exception
            txtLeftFric.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtRightFric_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRightFric.TextChanged
        If lEditChipMoveVal Is Nothing Then Exit Sub
        Try
            txtRightFric.BackColor = Color.White
            lEditChipMoveVal.RightFrictionValue = txtRightFric.Text
        Catch ex As Exception
            txtRightFric.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtTopRep_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTopRep.TextChanged
        If lEditChipMoveVal Is Nothing Then Exit Sub
        Try
            txtTopRep.BackColor = Color.White
            lEditChipMoveVal.TopRepulsionValue = txtTopRep.Text
        Catch ex As Exception
            txtTopRep.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtBottomRep_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBottomRep.TextChanged
        If lEditChipMoveVal Is Nothing Then Exit Sub
        Try
            txtBottomRep.BackColor = Color.White
            lEditChipMoveVal.BottomRepulsionValue = txtBottomRep.Text
        Catch ex As Exception
            txtBottomRep.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtLeftRep_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLeftRep.TextChanged
        If lEditChipMoveVal Is Nothing Then Exit Sub
        Try
            txtLeftRep.BackColor = Color.White
            lEditChipMoveVal.LeftRepulsionValue = txtLeftRep.Text
        Catch ex As Exception
            txtLeftRep.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtRightRep_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRightRep.TextChanged
        If lEditChipMoveVal Is Nothing Then Exit Sub
        Try
            txtRightRep.BackColor = Color.White
            lEditChipMoveVal.RightRepulsionValue = txtRightRep.Text
        Catch ex As Exception
            txtRightRep.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub chpChipView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chpChipView.Load

    End Sub

    Private Sub dteObjectValues_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dteObjectValues.SelectedIndexChanged

    End Sub

    Private Sub tmrRender_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRender.Tick
        ' Redraws only while the chip view is enabled.
        If chpChipView.Enabled Then
            chpChipView.Render()
        End If
    End Sub
End Class
