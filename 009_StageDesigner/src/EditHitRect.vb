' Provides an editor for the hit rectangles of one MapObjects, keeping a tree list (treHitRect), a
' drawing canvas (RectHits) and a set of property text boxes in step. Setting EditObject runs
' SetupForm, which hands the object to the tree and rebuilds the canvas through UpdateRectEdit.
' Canvas item 0 is always the locked object frame, and the rectangles of the type in lEditRectType
' follow it in HitRects order. Selection flows both ways between tree and canvas through the Tag
' of each canvas item. Edits made by dragging or typing are written back into the RectInfo
' objects, with flag fields stopping the text boxes from echoing their own updates. SplitDistance
' is buffered until Load so a host can restore the splitter position early.
Imports System.ComponentModel
Imports RunEng

Public Class EditHitRect
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Raised on mouse move and mouse leave over the buttons, carrying a status text; each leave
    ''' handler sends the same fixed idle text so the host can reset its status display.
    ''' </summary>
    Public Event SendEditMessage(ByVal sender As Object, ByVal e As EditInfoEventArgs)
    ''' <summary>
    ''' Raised only with the property name "SplitDistance", both when the user drags the splitter
    ''' and when the SplitDistance setter succeeds.
    ''' </summary>
    Public Event PropertyChanged(ByVal obj As Object, _
                    ByVal ex As System.ComponentModel.PropertyChangedEventArgs) _
                    Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

#Region "ImageLIst作成"
    Private imgHitRectList As New ImageList
#End Region
    ''' <summary>
    ''' Holds the text of the root tree node of the current selection; AddHitRect compares it with
    ''' the traffic group's node text to choose the new rectangle's type.
    ''' </summary>
    Private HitRectEdit As String
    ''' <summary>
    ''' Kept False while UpdateRectPositionInfo fills the text boxes, so their TextChanged handlers
    ''' do not write the same values back. It starts False, so typing is ignored until a rectangle
    ''' has been loaded once.
    ''' </summary>
    Private flgEditPosChangeEn As Boolean = False
    Private lEditObject As MapObjects
    ''' <summary>
    ''' True only inside the constructor while the offset boxes are filled from RectHits, so the
    ''' offset TextChanged handlers skip writing back.
    ''' </summary>
    Private flgOffsetInitializing As Boolean = False
    ''' <summary>
    ''' Chooses which rectangles UpdateRectEdit draws: Traffic shows only traffic rectangles, ObjHit
    ''' only object-hit ones, and NonSetting shows none besides the object frame.
    ''' </summary>
    Private lEditRectType As RectInfo.RectType
    ''' <summary>
    ''' Bitmap drawn inside the object frame (canvas item 0); it is built from an animation frame in
    ''' ReturnRectPictureDialog and disposed whenever the edited object changes or a new picture is
    ''' chosen.
    ''' </summary>
    Private b As Bitmap


    ''' <summary>
    ''' 編集中オブジェクト
    ''' </summary>
    ''' <value>編集しているオブジェクト</value>
    ''' <remarks>プロパティ変数</remarks>
    Public Property EditObject() As MapObjects
        Get
            Return lEditObject
        End Get
        Set(ByVal value As MapObjects)
            ' The old bitmap is disposed before anything else because it was cut from the previous
            ' object's animation. A Nothing value disables the control and skips SetupForm, so no
            ' later code runs without an object.
            lEditObject = value
            If b IsNot Nothing Then
                b.Dispose()
                b = Nothing
            End If
            If value Is Nothing Then
                Me.Enabled = False
                Exit Property
            End If
            Me.Enabled = True
            SetupForm()
        End Set
    End Property


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        tolHitRect.Visible = True
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        flgOffsetInitializing = True
        Me.txtOriginOffsetX.Text = Me.RectHits.OffsetX
        Me.txtOriginOffsetY.Text = Me.RectHits.OffsetY
        flgOffsetInitializing = False
        HelpBtn_HitRect.OpenHelpFileName = Define.HelpFile_HitRect
        ' The string tag regenerate button starts hidden; its handler only runs if something makes
        ' it visible.
        btnSetStrTag.Visible = False
    End Sub

    ''' <summary>
    ''' Rebuilds the canvas from EditObject.HitRects unless the canvas selection already carries the
    ''' RectInfo selected in the tree. In that case only a redraw is done, which keeps the current
    ''' selection and any drag in progress. ForceRemake always rebuilds.
    ''' </summary>
    Public Sub UpdateRectEdit(Optional ByVal ForceRemake As Boolean = False)

        Dim flgUpdated As Boolean = True
        If lEditObject Is Nothing Then
            Exit Sub
        End If

        If RectHits.SelectedRectangle IsNot Nothing Then
            If DirectCast(RectHits.SelectedRectangle.Tag, RectInfo) Is treHitRect.SelectedHitRect Then
                flgUpdated = False
            End If
        End If
        If (flgUpdated = True) Or (ForceRemake = True) Then
            RectHits.AllClearRect()

            ' Item 0 is the object frame at (0,0) sized to the object. Because of it, hit
            ' rectangle N in the tree sits at canvas index N+1, which treHitRect_AfterSelect
            ' relies on.
            RectHits.AddRect(0, 0, lEditObject.Width, lEditObject.Height, Define.ObjectRectColor)
            RectHits.Items(0).MoveEnable = False
            RectHits.Items(0).SizeChangeEnable = False

            If b IsNot Nothing Then
                RectHits.Items(0).ShowBitmap = b
            End If

            '■■既存の当たり判定矩形を描画する■■
            Dim DiffTypeHitRectExist As Boolean = False
            Dim TrafficHitObjEnable As Boolean = False
            ' Example: with lEditRectType = Traffic and HitRects holding [ObjHit, Traffic,
            ' Traffic], the canvas gets the frame plus two items, tagged with HitRects(1) and
            ' HitRects(2). With NonSetting nothing is added.
            For i As Integer = 0 To EditObject.HitRects.Count - 1
                Dim Edit As Boolean = False
                If (lEditRectType = RectInfo.RectType.Traffic) Then
                    Select Case EditObject.HitRects.Item(i).RectangleType
                        Case RectInfo.RectType.Traffic
                            Edit = True
                            TrafficHitObjEnable = True
                    End Select
                ElseIf (lEditRectType = RectInfo.RectType.ObjHit) Then
                    If EditObject.HitRects.Item(i).RectangleType = RectInfo.RectType.ObjHit Then
                        Edit = True
                        DiffTypeHitRectExist = True
                    End If
                End If
                If Edit = True Then
                    RectHits.AddRect(EditObject.HitRects.Item(i).X, EditObject.HitRects.Item(i).Y, EditObject.HitRects.Item(i).Width, EditObject.HitRects.Item(i).Height, Color.Black)
                    ' ColorTag holds a packed ARGB integer, the same form btnSetRectColor_Click
                    ' stores with Color.ToArgb.
                    RectHits.Items(RectHits.Items.Count - 1).Color = Color.FromArgb(EditObject.HitRects.Item(i).ColorTag)
                    ' The Tag links the canvas item back to its RectInfo; selection sync and
                    ' HitRectChanged read it. The frame item has no Tag.
                    RectHits.Items(RectHits.Items.Count - 1).Tag = EditObject.HitRects.Item(i)
                End If
            Next i

            ' The traffic check box is shown only when at least one traffic rectangle was drawn in
            ' this rebuild.
            chkTrafficHitObj.Visible = TrafficHitObjEnable
        End If

        '■■描画■■
        RectHits.DrawBuffer()
    End Sub

    ''' <summary>
    ''' フォームの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupForm()
        ' The type is reset to NonSetting, so a freshly set object shows only its frame until a
        ' tree node is selected.
        treHitRect.EditObject = lEditObject
        lEditRectType = RectInfo.RectType.NonSetting
        RectHits.AllClearRect()
        UpdateRectEdit()
        treHitRect.UpdateList()
    End Sub

#Region "矩形追加・削除"
    ''' <summary>
    ''' Asks for a name and, if it is not empty, appends a 20x20 rectangle at the origin with a new
    ''' string tag. Its type comes from HitRectEdit (the traffic group's node text gives Traffic,
    ''' anything else ObjHit). lEditRectType is switched to that type so the rebuild draws the new
    ''' rectangle. An empty name adds nothing, but the tree and canvas are still refreshed.
    ''' </summary>
    Public Sub AddHitRect()
        Dim isAdded As Boolean = False
        Using Dia As New frmInputDiag
            Dia.Text = "当たり判定矩形名称の設定"
            Dia.lblInfo.Text = "追加する矩形の名称を設定してください。"
            Dim SelectedRectType As RectInfo.RectType
            SelectedRectType = RectInfo.RectType.NonSetting

            If treHitRect.SelectedHitRect Is Nothing = False Then
                SelectedRectType = treHitRect.SelectedHitRect.RectangleType
            End If


            If Dia.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If Dia.txtInput.Text <> "" Then
                    EditObject.HitRects.Add(0, 0, 20, 20, -1)
                    EditObject.HitRects.Item(EditObject.HitRects.Count - 1).Name = _
                        Dia.txtInput.Text
                    EditObject.HitRects.Item(EditObject.HitRects.Count - 1).CreateNewStringTag()
                    If HitRectEdit = "通行の判定矩形" Then
                        EditObject.HitRects.Item(EditObject.HitRects.Count - 1).RectangleType = RectInfo.RectType.Traffic
                        lEditRectType = RectInfo.RectType.Traffic
                    Else
                        EditObject.HitRects.Item(EditObject.HitRects.Count - 1).RectangleType = RectInfo.RectType.ObjHit
                        lEditRectType = RectInfo.RectType.ObjHit
                    End If

                    isAdded = True
                End If

                ' The log entry is written whenever the dialog returns OK, including when the name
                ' was empty.
                DebugTools.SetLogData("あたり判定矩形新規作成（EditHitRect）")
            End If
        End Using
        treHitRect.UpdateList()
        UpdateRectEdit(False)
        '追加した場合新規追加された矩形を選択
        If isAdded = True Then
            RectHits.SelectedRectangle = RectHits.Items(RectHits.Items.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Copies the four text boxes into the selected canvas item through implicit string-to-integer
    ''' conversion, which throws on non-numeric text. HitRectChanged then carries the canvas values
    ''' into the RectInfo.
    ''' </summary>
    Public Sub ChangeHitRect()
        If Me.RectHits.SelectedRectangle Is Nothing Then
            Exit Sub
        End If
        RectHits.SelectedRectangle.Width = Me.txtHitRectWidth.Text
        RectHits.SelectedRectangle.Height = Me.txtHitRectHeight.Text
        RectHits.SelectedRectangle.X = Me.txtHitRectPositionX.Text
        RectHits.SelectedRectangle.Y = Me.txtHitRectPositionY.Text
        HitRectChanged()

        Me.Refresh()

    End Sub
#End Region

#Region "矩形表示物"

    ''' <summary>
    ''' Pushes canvas selection into the tree; for the frame item the Tag is Nothing, so the tree
    ''' receives Nothing.
    ''' </summary>
    Private Sub RectHits_ItemSelectedChanged(ByVal sender As Object, ByVal e As RectPicture.ItemEventArgs) Handles RectHits.ItemSelectedChanged
        treHitRect.SelectedHitRect = DirectCast(e.Item.Tag, RectInfo)
    End Sub
    Private Sub RectHits_ItemClick(ByVal sender As Object, ByVal e As RectPicture.ItemEventArgs) Handles RectHits.ItemClick
        If (e.Item Is Nothing = True) Then
            Exit Sub
        End If
        If (TypeOf (e.Item.Tag) Is RectInfo) Then
            ' Assigns only when different, so clicking an already selected rectangle does not set
            ' the tree selection again.
            If treHitRect.SelectedHitRect Is e.Item.Tag = False Then
                treHitRect.SelectedHitRect = DirectCast(e.Item.Tag, RectInfo)
            End If
        End If
    End Sub

    Private Sub rectHits_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RectHits.MouseDown
        UpdateRectPositionInfo()
    End Sub
#End Region

#Region "矩形情報の変更"
    ''' <summary>
    ''' Fills the property boxes from the selected canvas item with the write-back flag lowered. The
    ''' check box shows the inverse of TrafficHitObjEnable, matching
    ''' chkTrafficHitObj_CheckedChanged, which stores the inverse of Checked.
    ''' </summary>
    Public Sub UpdateRectPositionInfo()
        If (RectHits.SelectedRectangle Is Nothing = False) Then
            flgEditPosChangeEn = False
            Me.txtHitRectWidth.Text = RectHits.SelectedRectangle.Width
            Me.txtHitRectHeight.Text = RectHits.SelectedRectangle.Height
            Me.txtHitRectPositionX.Text = RectHits.SelectedRectangle.X
            Me.txtHitRectPositionY.Text = RectHits.SelectedRectangle.Y
            If treHitRect.SelectedHitRect Is Nothing = False AndAlso EditObject.HitRects.Count > 0 Then
                Me.txtHitTag.Text = treHitRect.SelectedHitRect.HitTagString
                Me.chkTrafficHitObj.Checked = Not treHitRect.SelectedHitRect.TrafficHitObjEnable
            End If
            flgEditPosChangeEn = True
        End If
    End Sub
#End Region

#Region "矩形の削除"
    Private Sub btnDeleteHitRect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteHitRect.Click
        DelHitRect()
    End Sub

    ''' <summary>
    ''' Removes the tree's selected rectangle after confirmation. The tree and canvas are refreshed
    ''' whichever answer is given.
    ''' </summary>
    Private Sub DelHitRect()
        If (treHitRect.SelectedHitRect Is Nothing) Then
            Exit Sub
        End If
        If MessageBox.Show("本当に当たり判定矩形を削除してもいいですか？", "", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            EditObject.HitRects.Remove(treHitRect.SelectedHitRect)

            '■ログ記録
            DebugTools.SetLogData("あたり判定矩形削除（EditHitRect）")

        End If
        treHitRect.UpdateList()
        UpdateRectEdit(False)
    End Sub
#End Region



    Private Sub txtHitRectHeight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHitRectHeight.KeyPress, txtHitTag.KeyPress
    End Sub

#Region "TreeView動作関連"
    ''' <summary>
    ''' A root node (Level 0) only sets the group in HitRectEdit and disables the property group. A
    ''' child node also selects its canvas item at node index + 1, skipping the frame; for example
    ''' the second child (Index 1) selects canvas item 2. lEditRectType is taken from the selected
    ''' rectangle before UpdateRectEdit, so the canvas switches to that type's rectangles. Any
    ''' exception is swallowed.
    ''' </summary>
    Private Sub treHitRect_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treHitRect.AfterSelect

        Static CurrentName As String = ""
        Dim isSelected As Boolean = False
        Try
            If treHitRect.SelectedNode Is Nothing Then Exit Sub

            If treHitRect.SelectedNode.Level = 0 Then
                HitRectEdit = treHitRect.SelectedNode.Text
            Else
                HitRectEdit = treHitRect.SelectedNode.Parent.Text
                isSelected = True
            End If

            If treHitRect.SelectedHitRect Is Nothing = False Then
                lEditRectType = treHitRect.SelectedHitRect.RectangleType
                lblDebugInfo.Text = treHitRect.SelectedHitRect.ID & vbCrLf & _
                    treHitRect.SelectedHitRect.StringTag
            End If


            UpdateRectEdit()


            If isSelected Then
                RectHits.SelectedIndex = e.Node.Index + 1
                RectHits.Refresh()
            End If
            grpRectProperties.Enabled = isSelected
            ' Index 0 is the frame, which has no RectInfo, so the property boxes are filled only
            ' for a real hit rectangle.
            If RectHits.SelectedIndex > 0 Then
                UpdateRectPositionInfo()
            End If
        Catch
        End Try
    End Sub
#End Region

#Region "画像選択関連イベント"
    'btnSetRectanglePicture差すクリック-------------------------------------------------------------------------------
    Dim WithEvents frmSelecteDiag As frmSetDiag
    Dim lstAnimation As AnimationList
    ''' <summary>
    ''' Opens a non-modal picker listing the object's animations read-only, placed just beside the
    ''' cursor. The choice is applied in ReturnRectPictureDialog when the picker raises ClosedForm.
    ''' </summary>
    Private Sub btnSetRectanglePicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetRectanglePicture.Click
        frmSelecteDiag = New frmSetDiag
        lstAnimation = New AnimationList
        lstAnimation.MapObject = lEditObject
        lstAnimation.EditEnable = False
        lstAnimation.Dock = DockStyle.Fill
        frmSelecteDiag.pnlFrame.Controls.Add(lstAnimation)
        lstAnimation.UpdateList()
        frmSelecteDiag.Show()
        frmSelecteDiag.Left = Cursor.Position.X - 5

        frmSelecteDiag.Top = Cursor.Position.Y - frmSelecteDiag.Height + 35
    End Sub

    ''' <summary>
    ''' Loads the picture of the selected animation and copies the region of its first frame
    ''' (AnimationRects item 0) into a new bitmap of that frame's size, then shows it in the object
    ''' frame. Example: a frame at X=32, Y=0, W=32, H=48 gives a 32x48 bitmap holding source pixels
    ''' (32,0)–(64,48).
    ''' </summary>
    Public Sub ReturnRectPictureDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmSelecteDiag.ClosedForm
        If lstAnimation.SelectedIndex < 0 Then Exit Sub
        Dim BufBitmap As Bitmap = ImageLoad.LoadBitmap(lEditObject.Animations.Item(lstAnimation.SelectedIndex).FullPictureFileName)

        If b IsNot Nothing Then
            b.Dispose()
        End If
        b = New Bitmap(lEditObject.Animations.Item(lstAnimation.SelectedIndex).AnimationRects.Item(0).Width, lEditObject.Animations.Item(lstAnimation.SelectedIndex).AnimationRects.Item(0).Height)
        Dim g As Graphics = Graphics.FromImage(b)
        Dim d As Rectangle
        Try

            If lstAnimation.SelectedIndex <> -1 Then

                d.X = 0
                d.Y = 0
                d.Width = b.Width
                d.Height = b.Height

                g.DrawImage(BufBitmap, d, CInt(lEditObject.Animations.Item(lstAnimation.SelectedIndex).AnimationRects.Item(0).X), CInt(lEditObject.Animations.Item(lstAnimation.SelectedIndex).AnimationRects.Item(0).Y), _
                lEditObject.Animations.Item(lstAnimation.SelectedIndex).AnimationRects.Item(0).Width, lEditObject.Animations.Item(lstAnimation.SelectedIndex).AnimationRects.Item(0).Height, GraphicsUnit.Pixel)
                If Me.RectHits.Items.Count >= 0 Then
                    RectHits.Items(0).ShowBitmap = b

                    RectHits.Refresh()

                End If
            End If

        Finally
            ' The full picture and the Graphics are released here, but the new bitmap is kept
            ' because the canvas keeps displaying it.
            If BufBitmap IsNot Nothing Then
                BufBitmap.Dispose()
            End If
            If g IsNot Nothing Then
                g.Dispose()
            End If
        End Try
    End Sub
#End Region

    Private Sub btnAddHitRect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddHitRect.Click
        AddHitRect()
    End Sub


    ''' <summary>
    ''' During a drag the RectInfo is updated first, then the boxes are refilled; the flag inside
    ''' UpdateRectPositionInfo keeps the boxes from writing back.
    ''' </summary>
    Public Sub HitRectMoving(ByVal sender As Object, ByVal e As RectPicture.ItemEventArgs) Handles RectHits.ItemMoving
        HitRectChanged()
        UpdateRectPositionInfo()
    End Sub
    Public Sub HitRectSizeChanging(ByVal sender As Object, ByVal e As RectPicture.ItemEventArgs) Handles RectHits.ItemSizeChanging
        HitRectChanged()
        UpdateRectPositionInfo()
    End Sub

    ''' <summary>
    ''' Copies the selected canvas item's position and size into the RectInfo in its Tag. It expects
    ''' that Tag to be a RectInfo, which holds for every item except the frame.
    ''' </summary>
    Public Sub HitRectChanged()
        If RectHits.SelectedRectangle IsNot Nothing Then
            Dim hitRect As RectInfo = DirectCast(RectHits.SelectedRectangle.Tag, RectInfo)
            hitRect.X = RectHits.SelectedRectangle.X
            hitRect.Y = RectHits.SelectedRectangle.Y
            hitRect.Width = RectHits.SelectedRectangle.Width
            hitRect.Height = RectHits.SelectedRectangle.Height
        End If
    End Sub


    ''' <summary>
    ''' Only a node of type HIT is accepted; its ID is stored as the object's ParentObjectRectID and
    ''' the tree is reloaded to show the change.
    ''' </summary>
    Private Sub btnSetMostOutside_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetMostOutside.Click
        If treHitRect.SelectedHitRect Is Nothing Then
            Exit Sub
        End If

        Dim current As RectInfo = treHitRect.SelectedHitRect

        If treHitRect.SelectedHitRectTypeIs = HitRectTreeUI.NodeType.HIT Then
            lEditObject.ParentObjectRectID = current.ID
            treHitRect.UpdateList()
        End If
    End Sub

    Private Sub btnSetRectColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetRectColor.Click
        If treHitRect.SelectedHitRect Is Nothing Then
            Exit Sub
        End If
        Using DiaColor As New ColorDialog
            If DiaColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The colour is stored on the RectInfo as ARGB, so it survives the rebuild done by
                ' UpdateRectEdit, which reads ColorTag back.
                With treHitRect.SelectedHitRect
                    .ColorTag = DiaColor.Color.ToArgb
                    If Me.RectHits.SelectedRectangle Is Nothing Then
                    Else
                        Me.RectHits.SelectedRectangle.Color = DiaColor.Color
                    End If
                End With
                UpdateRectEdit()
            Else
                MessageBox.Show("オブジェクト同士の当たり判定でのみ有効な設定です。設定は完了しませんでした。", _
                                "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Using
    End Sub


    Private Sub txtHitTag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHitTag.TextChanged
        ' Clears the orange error colour once the user edits the tag again; the value itself is
        ' applied only by btnAcceptRectHitLevel_Click.
        txtHitTag.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Works only on TRAFFICHIT nodes. The editor changes the live MoveValueInformation, so a clone
    ''' is taken first and put back if the dialog is cancelled. A missing coefficient object is
    ''' created before cloning so the editor always has one. The log is written however the dialog
    ''' closes.
    ''' </summary>
    Private Sub btnEditCoefficient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditCoefficient.Click
        If treHitRect.SelectedHitRect Is Nothing Then
            Exit Sub
        End If
        Dim hitrect As RectInfo = treHitRect.SelectedHitRect
        If treHitRect.SelectedHitRectTypeIs = HitRectTreeUI.NodeType.TRAFFICHIT Then
            Dim evic As EditMoveCoefficient = New EditMoveCoefficient

            If hitrect.MoveValueInformation Is Nothing Then
                hitrect.MoveValueInformation = New RectMoveCoefficient
            End If

            Dim bufCoefficient As RectMoveCoefficient = hitrect.MoveValueInformation.Clone
            evic.EditValInformation = hitrect.MoveValueInformation


            Dim std As frmStandardDiag = New frmStandardDiag(evic)
            std.Information = "各種係数を入力してください。"
            std.Text = "係数設定"
            If std.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                hitrect.MoveValueInformation = bufCoefficient
            End If

            '■ログ記録
            DebugTools.SetLogData("あたり判定矩形移動係数の設定（EditHitRect）")
            std.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Makes sure MoveValueInformation exists before the anchor editor opens. The anchor values
    ''' reach the rectangle only through Accept, which is called only when the dialog returns OK.
    ''' </summary>
    Private Sub btnSetAnchor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetAnchor.Click
        If treHitRect.SelectedHitRect Is Nothing Then
            Exit Sub
        End If

        Dim hitrect As RectInfo = treHitRect.SelectedHitRect
        If hitrect.MoveValueInformation Is Nothing Then
            hitrect.MoveValueInformation = New RectMoveCoefficient
        End If


        Dim setAnc As SetAnchor = New SetAnchor
        setAnc.EditRect = hitrect

        Using std As frmStandardDiag = New frmStandardDiag(setAnc)
            std.Information = "アンカーを設定する場所を入力してください。"
            std.Text = "アンカー設定"
            If std.ShowDialog() = Windows.Forms.DialogResult.OK Then
                setAnc.Accept()
            End If
        End Using
    End Sub


    Private Sub cmbRectZoom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRectZoom.SelectedIndexChanged
        Try
            ' The zoom text is parsed as Decimal; text that does not parse resets the zoom to 1.
            RectHits.Zoom = CType(cmbRectZoom.Text, Decimal)
            RectHits.Refresh()
        Catch ex As Exception
            RectHits.Zoom = 1
        End Try

    End Sub


    ''' <summary>
    ''' The key goes to the canvas first (for keyboard moves), then is matched against the
    ''' configured delete and new shortcuts. UpdateRectEdit runs after any key so the canvas
    ''' reflects the result.
    ''' </summary>
    Public Sub SetKey(ByVal setKeyCode As Keys)
        Me.RectHits.PushKey(setKeyCode)
        Select Case setKeyCode
            Case EditInformation.Key_Del.KeyInfo
                DelHitRect()
            Case EditInformation.KeyC_New.KeyInfo
                AddHitRect()
        End Select
        UpdateRectEdit()
    End Sub
    ''' <summary>
    ''' Key release is forwarded to the canvas and the canvas refreshed, mirroring SetKey without
    ''' the shortcut handling.
    ''' </summary>
    Public Sub UpKey(ByVal setKeyCode As Keys)
        Me.RectHits.UpKey(setKeyCode)
        UpdateRectEdit()
    End Sub

    Private Sub chkTrafficHitObj_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTrafficHitObj.CheckedChanged
        If treHitRect.SelectedHitRect Is Nothing = False Then
            ' The stored flag is the inverse of the check state, matching how
            ' UpdateRectPositionInfo fills the box.
            treHitRect.SelectedHitRect.TrafficHitObjEnable = Not chkTrafficHitObj.Checked
        End If
    End Sub

    Private Sub btnSetStrTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetStrTag.Click
        If treHitRect.SelectedHitRect Is Nothing = False Then
            treHitRect.SelectedHitRect.CreateNewStringTag()
            ' Shows the ID and the newly created string tag in the debug label, the same text
            ' treHitRect_AfterSelect shows.
            lblDebugInfo.Text = treHitRect.SelectedHitRect.ID & vbCrLf & _
                treHitRect.SelectedHitRect.StringTag
        End If
    End Sub

    ''' <summary>
    ''' Ignored while the boxes are filled programmatically. X is stored as Double in the RectInfo
    ''' but as Integer on the canvas; for example "12.5" gives 12.5 in the model and 12 on the
    ''' canvas. A conversion failure turns the box orange, and the canvas is refreshed either way.
    ''' </summary>
    Private Sub txtHitRectPositionX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHitRectPositionX.TextChanged
        If Not (flgEditPosChangeEn) Then Exit Sub
        Try
            txtHitRectPositionX.BackColor = Color.White
            If treHitRect.SelectedHitRect Is Nothing = False Then
                treHitRect.SelectedHitRect.X = CType(txtHitRectPositionX.Text, Double)
                RectHits.SelectedRectangle.X = CType(txtHitRectPositionX.Text, Integer)
            End If
        Catch ex As Exception
            txtHitRectPositionX.BackColor = Color.Orange
        End Try
        UpdateRectEdit()
        RectHits.SelectedRectChanged()
    End Sub

    ''' <summary>
    ''' Same flow as the X box: Double into the RectInfo, Integer onto the canvas, orange on
    ''' conversion failure.
    ''' </summary>
    Private Sub txtHitRectPositionY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHitRectPositionY.TextChanged
        If Not (flgEditPosChangeEn) Then Exit Sub
        Try
            txtHitRectPositionY.BackColor = Color.White
            If treHitRect.SelectedHitRect Is Nothing = False Then
                treHitRect.SelectedHitRect.Y = CType(txtHitRectPositionY.Text, Double)
                RectHits.SelectedRectangle.Y = CType(txtHitRectPositionY.Text, Integer)
            End If
        Catch ex As Exception
            txtHitRectPositionY.BackColor = Color.Orange
        End Try
        UpdateRectEdit()
        RectHits.SelectedRectChanged()
    End Sub

    ''' <summary>
    ''' Width is converted to Integer for both the RectInfo and the canvas; non-numeric text turns
    ''' the box orange and leaves both unchanged.
    ''' </summary>
    Private Sub txtHitRectWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHitRectWidth.TextChanged
        If Not (flgEditPosChangeEn) Then Exit Sub
        Try
            txtHitRectWidth.BackColor = Color.White
            If treHitRect.SelectedHitRect Is Nothing = False Then
                treHitRect.SelectedHitRect.Width = CType(txtHitRectWidth.Text, Integer)
                RectHits.SelectedRectangle.Width = CType(txtHitRectWidth.Text, Integer)
            End If
        Catch ex As Exception
            txtHitRectWidth.BackColor = Color.Orange
        End Try
        UpdateRectEdit()
        RectHits.SelectedRectChanged()
    End Sub

    ''' <summary>
    ''' Same as the width handler, for the height.
    ''' </summary>
    Private Sub txtHitRectHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHitRectHeight.TextChanged
        If Not (flgEditPosChangeEn) Then Exit Sub
        Try
            txtHitRectHeight.BackColor = Color.White
            If treHitRect.SelectedHitRect Is Nothing = False Then
                Me.treHitRect.SelectedHitRect.Height = CType(txtHitRectHeight.Text, Integer)
                Me.RectHits.SelectedRectangle.Height = CType(txtHitRectHeight.Text, Integer)
            End If
        Catch ex As Exception
            txtHitRectHeight.BackColor = Color.Orange
        End Try
        UpdateRectEdit()
        RectHits.SelectedRectChanged()
    End Sub
    ''' <summary>
    ''' The hit tag is applied only when this button is pressed, not as the user types. Any
    ''' exception from the assignment marks the box orange.
    ''' </summary>
    Private Sub btnAcceptRectHitLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptRectHitLevel.Click
        If Not (flgEditPosChangeEn) Then Exit Sub
        Try
            txtHitTag.BackColor = Color.White
            treHitRect.SelectedHitRect.HitTagString = txtHitTag.Text
        Catch ex As Exception
            txtHitTag.BackColor = Color.Orange
        End Try
    End Sub

    ''' <summary>
    ''' Moves the canvas origin offset; non-integer text marks the box orange and leaves the offset
    ''' unchanged.
    ''' </summary>
    Private Sub txtOriginOffsetX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOriginOffsetX.TextChanged
        If flgOffsetInitializing = False Then
            Try
                Me.RectHits.OffsetX = CType(Me.txtOriginOffsetX.Text, Integer)
                txtOriginOffsetX.BackColor = Color.White
            Catch ex As Exception
                txtOriginOffsetX.BackColor = Color.Orange
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as the X offset handler, for the Y offset.
    ''' </summary>
    Private Sub txtOriginOffsetY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOriginOffsetY.TextChanged
        If flgOffsetInitializing = False Then
            Try
                Me.RectHits.OffsetY = CType(Me.txtOriginOffsetY.Text, Integer)
                txtOriginOffsetY.BackColor = Color.White
            Catch ex As Exception
                txtOriginOffsetY.BackColor = Color.Orange
            End Try
        End If
    End Sub

    Private Sub HelpBtn_HitRect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpBtn_HitRect.Click
    End Sub

    ''' <summary>
    ''' The debug label with ID and string tag starts hidden and is shown only from here.
    ''' </summary>
    Private Sub btnShowDebugInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDebugInfo.Click
        lblDebugInfo.Visible = True
    End Sub

    Private Sub btnAcceptRectHitLevel_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnAcceptRectHitLevel.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnAcceptRectHitLevel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnAcceptRectHitLevel.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("あたり判定矩形の判定レベルの変更を適用します。"))
    End Sub

    Private Sub btnAddHitRect_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddHitRect.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnAddHitRect_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnAddHitRect.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("あたり判定矩形を追加します。"))
    End Sub
    Private Sub btnDeleteHitRect_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeleteHitRect.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnDeleteHitRect_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnDeleteHitRect.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているあたり判定矩形を削除します。"))
    End Sub

    Private Sub btnEditCoefficient_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditCoefficient.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnEditCoefficient_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnEditCoefficient.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているあたり判定矩形の移動係数を設定します。"))
    End Sub

    Private Sub btnSetAnchor_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetAnchor.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnSetAnchor_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnSetAnchor.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているあたり判定矩形のアンカー設定をします。"))
    End Sub

    Private Sub btnSetMostOutside_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetMostOutside.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnSetMostOutside_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnSetMostOutside.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているあたり判定矩形を最外殻矩形として登録します。"))
    End Sub

    Private Sub btnSetRectanglePicture_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetRectanglePicture.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnSetRectanglePicture_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnSetRectanglePicture.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("オブジェクトアニメーションをオブジェクト外枠内に描画します。"))
    End Sub

    Private Sub btnSetRectColor_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles btnSetRectColor.MouseLeave
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("操作待ち"))
    End Sub

    Private Sub btnSetRectColor_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnSetRectColor.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs("選択されているあたり判定矩形の表示色を変更します。"))
    End Sub

    ''' <summary>
    ''' Sends an empty status text, and there is no matching leave handler for this button.
    ''' </summary>
    Private Sub btnSetStrTag_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnSetStrTag.MouseMove
        RaiseEvent SendEditMessage(Me, New EditInfoEventArgs(""))
    End Sub

    'それぞれのスプリッターの位置を記録
    Private isLoaded As Boolean = False
    ''' <summary>
    ''' A value of -1 means no splitter position is waiting to be applied.
    ''' </summary>
    Dim bufSplitDist As Integer = -1
    ''' <summary>
    ''' A position set before Load was only buffered; it is applied here through the SplitDistance
    ''' setter, which validates it.
    ''' </summary>
    Private Sub EdithitRect_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        isLoaded = True
        If bufSplitDist > 0 Then
            Me.SplitDistance = bufSplitDist
        End If
    End Sub

    Private Sub MainSplitContainer_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles MainSplitContainer.SplitterMoved
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SplitDistance"))
    End Sub

    ''' <summary>
    ''' Before Load, get and set use the buffer. After Load the value goes straight to
    ''' MainSplitContainer, but only if ChkSplitContainer approves it; a rejected value is silently
    ''' dropped, the buffer is not cleared and no change is raised.
    ''' </summary>
    Public Property SplitDistance As Integer
        Get
            If isLoaded Then
                Return MainSplitContainer.SplitterDistance
            Else
                Return bufSplitDist
            End If

        End Get
        Set(ByVal value As Integer)
            If isLoaded Then
                If ChkSplitContainer.CheckIsSplitChangePossibility( _
                    MainSplitContainer, value) = ChkSplitContainer.CheckResult.Successful Then
                    MainSplitContainer.SplitterDistance = value
                    bufSplitDist = -1
                    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SplitDistance"))
                End If

            Else
                bufSplitDist = value
            End If

        End Set
    End Property
End Class
