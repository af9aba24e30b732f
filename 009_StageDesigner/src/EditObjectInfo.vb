''' <summary>
''' A WinForms user control that edits one map object of a project and keeps an animated preview in
''' step with each change. Both EditObject and EditProject must be set before SetupForm loads the
''' fields; until then the control stays disabled. Handlers write each edit straight into the object
''' and usually redraw the preview. flgInitializing stops the checkbox handlers from writing back
''' while SetupForm fills the controls. Name or category edits raise ObjectNameUpdate, and the
''' database editor opens as a modeless window whose closing re-enables the database controls.
''' </summary>
Public Class EditObjectInfo
    Public Event ObjectNameUpdate(ByVal sender As Object, e As EditObjInfoEventArgs)

    ''' <summary>
    ''' Passes straight through to the preview control, so the preview's own setting is the only
    ''' state.
    ''' </summary>
    Public Property AutoRenderEnable() As Boolean
        Get
            Return picObjAnimation.AutoRenderEnable
        End Get
        Set(value As Boolean)
            picObjAnimation.AutoRenderEnable = value
        End Set
    End Property

    Dim lEditObject As RunEng.MapObjects
    ''' <summary>
    ''' Setting a non-Nothing value reloads every field, but only once EditProject is also set; the
    ''' two setters may run in either order.
    ''' </summary>
    Property EditObject() As RunEng.MapObjects
        Get
            Return lEditObject
        End Get
        Set(ByVal value As RunEng.MapObjects)
            lEditObject = value
            If value Is Nothing = False Then
                SetupForm()
            End If
        End Set
    End Property

    Dim lEditProject As RunEng.Projects
    ''' <summary>
    ''' Mirrors EditObject: the form loads when whichever of the two is set second arrives, and
    ''' loads again if either is replaced.
    ''' </summary>
    Property EditProject() As RunEng.Projects
        Get
            Return lEditProject
        End Get
        Set(ByVal value As RunEng.Projects)
            lEditProject = value
            If value Is Nothing = False Then
                SetupForm()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Copies every property of the edited object into the controls and sets which panels are
    ''' enabled, then redraws the preview. The rotate and rotate-center text boxes have TextChanged
    ''' handlers that do not check flgInitializing. Assigning their Text here therefore runs those
    ''' handlers, which convert back to radians, store the value and render.
    ''' </summary>
    Private Sub SetupForm()
        If lEditObject Is Nothing Or lEditProject Is Nothing Then
            Exit Sub
        End If

        ' The constructor starts the control disabled, so it only becomes usable once both object
        ' and project are present.
        Me.Enabled = True

        ' Raised so the CheckedChanged handlers below skip their write-back while controls are
        ' filled from the object.
        flgInitializing = True
        txtObjectName.Text = lEditObject.Name
        txtObjectWidth.Text = lEditObject.Width
        txtObjectHeight.Text = lEditObject.Height
        txtHitPoint.Text = lEditObject.HitPoint

        txtCategoryTag.Text = lEditObject.CategoryTag
        txtKindTag.Text = lEditObject.KindTag

        picObjAnimation.refProject = lEditProject
        picObjAnimation.ShowObject = lEditObject

        chkFreeSize.Checked = lEditObject.FreeSizeEnable
        chkOutCameraActivate.Checked = lEditObject.OutCameraActivate

        chkRotateEnable.Checked = lEditObject.RotateEnable
        txtRotateDegree.Enabled = chkRotateEnable.Checked
        ' Angles are stored in radians and shown in degrees, for example an InitRotateRadian of
        ' Math.PI / 2 shows as 90.
        txtRotateDegree.Text = 180.0 * lEditObject.InitRotateRadian / Math.PI
        chkRotCenterEnable.Checked = lEditObject.RotateCenterEnable
        pnlRotCenterSet.Enabled = chkRotCenterEnable.Checked
        txtRotateCenterX.Text = lEditObject.RotateCenterX
        txtRotateCenterY.Text = lEditObject.RotateCenterY
        chkAutoRotEnable.Checked = lEditObject.AutoRotEnable
        pnlAutoRotSet.Enabled = chkAutoRotEnable.Checked
        txtRotateVelocity.Text = 180.0 * lEditObject.RotateVelocity / Math.PI
        txtRotateAcceleration.Text = 180.0 * lEditObject.RotateAcceleration / Math.PI
        txtAutoRotMaxVelocity.Text = 180.0 * lEditObject.RotateMaxVelocity / Math.PI

        chkWrapMode.Checked = lEditObject.WrapMode
        ' Wrap mode can only be changed while free size is on; chkFreeSize_CheckedChanged keeps
        ' this in step afterwards.
        chkWrapMode.Enabled = chkFreeSize.Checked

        chkObjectDataBase.Checked = lEditObject.ObjectDatabaseEnable
        btnEditObjectDatabase.Enabled = lEditObject.ObjectDatabaseEnable

        ' OutForceEffect has three values, shown as one checkbox plus two radio buttons. AddForce
        ' checks the enable radio, any other non-None value checks the disable radio. None clears
        ' the checkbox and leaves the enable radio as the default.
        If lEditObject.OutForceEffect <> RunEng.MapObjects.OutForceSettings.None Then
            chkOutForceSetEn.Checked = True
            If lEditObject.OutForceEffect = RunEng.MapObjects.OutForceSettings.AddForce Then
                rdoOutForceEnable.Checked = True
                rdoOutForceDisable.Checked = False
            Else
                rdoOutForceEnable.Checked = False
                rdoOutForceDisable.Checked = True
            End If
        Else
            chkOutForceSetEn.Checked = False
            rdoOutForceEnable.Checked = True
            rdoOutForceDisable.Checked = False
        End If
        pnlOutForceSelectSet.Enabled = chkOutForceSetEn.Checked

        chkAutoKill.Checked = lEditObject.AutoKill

        btnSetText.Enabled = lEditObject.FreeSizeEnable

        ' Shows the ID and StringTag in a label that Load hides until the debug button is pressed.
        lblDebugInfo.Text = lEditObject.ID & vbCrLf & lEditObject.StringTag
        flgInitializing = False

        picObjAnimation.Render(True)
        picObjAnimation.Render(True)
    End Sub

    Sub Render()
        picObjAnimation.Render(True)
    End Sub

    ''' <summary>
    ''' Rejects names containing any character that Path.GetInvalidFileNameChars reports, shows an
    ''' error and restores the stored name. Otherwise it stores the name and tells listeners through
    ''' ObjectNameUpdate.
    ''' </summary>
    Private Sub txtObjectName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtObjectName.LostFocus
        If lEditObject Is Nothing Then
            Exit Sub
        End If
        Dim findInvalidChars As Char() = System.IO.Path.GetInvalidFileNameChars
        If txtObjectName.Text.IndexOfAny(findInvalidChars) >= 0 Then
            MessageBox.Show("ファイル名として使用できない文字が含まれています。", "作成失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtObjectName.Text = lEditObject.Name
            Exit Sub
        End If

        lEditObject.Name = txtObjectName.Text
        RaiseEvent ObjectNameUpdate(Me, New EditObjInfoEventArgs(lEditObject))
    End Sub

    ''' <summary>
    ''' The text is converted implicitly to the property's type. A conversion or assignment failure
    ''' lands in Catch and turns the box orange instead of changing the object. The white reset
    ''' comes first, so a later valid entry clears the mark.
    ''' </summary>
    Private Sub txtObjectWidth_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtObjectWidth.LostFocus
        Try
            txtObjectWidth.BackColor = Color.White
            lEditObject.Width = txtObjectWidth.Text
            picObjAnimation.ShowObject = lEditObject
            picObjAnimation.Render(True)
        Catch
            txtObjectWidth.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtObjectHeight_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtObjectHeight.LostFocus
        Try
            txtObjectHeight.BackColor = Color.White
            lEditObject.Height = txtObjectHeight.Text
            picObjAnimation.ShowObject = lEditObject
            picObjAnimation.Render(True)
        Catch
            txtObjectHeight.BackColor = Color.Orange
        End Try
    End Sub

    ''' <summary>
    ''' Same orange-on-failure pattern as the width box, but with no preview redraw.
    ''' </summary>
    Private Sub txtHitPoint_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHitPoint.LostFocus
        Try
            txtHitPoint.BackColor = Color.White
            lEditObject.HitPoint = txtHitPoint.Text
        Catch
            txtHitPoint.BackColor = Color.Orange
        End Try
    End Sub

    ''' <summary>
    ''' Also raises ObjectNameUpdate, so listeners showing the object's label refresh when the
    ''' category changes.
    ''' </summary>
    Private Sub txtCategoryTag_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCategoryTag.LostFocus
        lEditObject.CategoryTag = txtCategoryTag.Text
        RaiseEvent ObjectNameUpdate(Me, New EditObjInfoEventArgs(lEditObject))
    End Sub

    Private Sub chkWrapMode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWrapMode.CheckedChanged
        If flgInitializing Then
            Exit Sub
        End If

        lEditObject.WrapMode = chkWrapMode.Checked
    End Sub

    ''' <summary>
    ''' The wrap checkbox's enabled state follows free size even during initialization; only the
    ''' write to the object is suppressed.
    ''' </summary>
    Private Sub chkFreeSize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFreeSize.CheckedChanged
        If flgInitializing = False Then
            lEditObject.FreeSizeEnable = chkFreeSize.Checked
        End If
        chkWrapMode.Enabled = chkFreeSize.Checked
    End Sub

    Private Sub chkAutoKill_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoKill.CheckedChanged
        If flgInitializing = False Then
            lEditObject.AutoKill = chkAutoKill.Checked
        End If
    End Sub

    ''' <summary>
    ''' Copies only the R, G and B bytes of the chosen colour. The preview is redrawn whether or not
    ''' the dialog was confirmed.
    ''' </summary>
    Private Sub btnSetColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetColor.Click
        Using dlgNewColor As New ColorDialog
            If dlgNewColor.ShowDialog = Windows.Forms.DialogResult.OK Then
                lEditObject.ColorR = dlgNewColor.Color.R
                lEditObject.ColorG = dlgNewColor.Color.G
                lEditObject.ColorB = dlgNewColor.Color.B
            End If
        End Using
        picObjAnimation.ShowObject = lEditObject
        picObjAnimation.Render(True)
    End Sub

    ''' <summary>
    ''' Shows the project's object list inside a standard dialog and copies the colour of the object
    ''' picked there.
    ''' </summary>
    Private Sub btnSetColorFromObj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetColorFromObj.Click
        Dim fLib As New EditObjectList
        fLib.ObjectFileList = lEditProject.ObjectFileList

        Using dlgSelect As New frmStandardDiag(fLib)
            dlgSelect.Information = "色情報を参照するオブジェクトを選択してください。"
            dlgSelect.Text = "色情報の設定"
            If dlgSelect.ShowDialog = Windows.Forms.DialogResult.OK Then
                If fLib.SelectedObject Is Nothing Then
                    ' Jumping out of the Using block still disposes the dialog, and the preview is
                    ' refreshed at the label just as on the normal path.
                    GoTo SKIPED
                End If
                lEditObject.ColorR = fLib.SelectedObject.ColorR
                lEditObject.ColorG = fLib.SelectedObject.ColorG
                lEditObject.ColorB = fLib.SelectedObject.ColorB
            End If
        End Using
SKIPED:
        picObjAnimation.ShowObject = lEditObject
        picObjAnimation.Render(True)
    End Sub

    ''' <summary>
    ''' Takes the colour the user picked from a picture view dialog and copies its R, G and B into
    ''' the object.
    ''' </summary>
    Private Sub btnSetColorFromPict_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetColorFromPict.Click
        Using newColor As New frmPictView
            If newColor.ShowDialog = Windows.Forms.DialogResult.OK Then
                lEditObject.ColorR = newColor.SelectedColor.R
                lEditObject.ColorG = newColor.SelectedColor.G
                lEditObject.ColorB = newColor.SelectedColor.B
            End If
        End Using
        picObjAnimation.ShowObject = lEditObject
        picObjAnimation.Render(True)
    End Sub

    Private Const MSG_DELOBJDATA As String = "この操作をすると、このオブジェクトおよび参照する配置オブジェクトのデータベースが消去されます。" & vbCrLf & _
                                             "操作を続行しますか？"
    ''' <summary>
    ''' True while SetupForm copies values into controls; checked by most handlers to avoid writing
    ''' those values back.
    ''' </summary>
    Private flgInitializing As Boolean = False
    ''' <summary>
    ''' Guards the re-check below: setting Checked from code raises CheckedChanged again, and this
    ''' flag makes that nested call return at once.
    ''' </summary>
    Private flgLockObjDataBaseCheck As Boolean = False
    ''' <summary>
    ''' Checking the box enables the database directly. Unchecking asks for confirmation with No as
    ''' the default button, because the message warns that the databases are erased. On No the box
    ''' is put back to checked and the object is left unchanged.
    ''' </summary>
    Private Sub chkObjectDataBase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkObjectDataBase.CheckedChanged
        If flgInitializing Or flgLockObjDataBaseCheck Then
            Exit Sub
        End If

        Dim setEnable As Boolean = True

        If chkObjectDataBase.Checked = False Then
            setEnable = False
            If MessageBox.Show(MSG_DELOBJDATA, "", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                setEnable = True
            Else
                flgLockObjDataBaseCheck = True
                chkObjectDataBase.Checked = True
                flgLockObjDataBaseCheck = False
            End If
        End If

        If setEnable Then
            lEditObject.ObjectDatabaseEnable = chkObjectDataBase.Checked
            btnEditObjectDatabase.Enabled = chkObjectDataBase.Checked
        End If
    End Sub

    ''' <summary>
    ''' Declared WithEvents so frmEditDB_FormClosed receives the modeless window's FormClosed event.
    ''' </summary>
    Private WithEvents frmEditDB As frmEditDataBase
    Private flgEditDataBase As Boolean = False
    ''' <summary>
    ''' Stays True while the database window is open, so the button cannot open a second one.
    ''' </summary>
    Private flgShowEditDBForm As Boolean = False
    ''' <summary>
    ''' Opens the database editor modelessly with the project, the object's root database and the
    ''' object. Both database controls are disabled meanwhile, so the database cannot be switched
    ''' off while it is being edited.
    ''' </summary>
    Private Sub btnEditObjectDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditObjectDatabase.Click
        If lEditObject.ObjectDatabaseEnable = False Then
            Exit Sub
        End If
        If flgShowEditDBForm Then
            Exit Sub
        End If

        flgShowEditDBForm = True
        frmEditDB = New frmEditDataBase
        frmEditDB.EditProject = lEditProject
        frmEditDB.EditRootBase = lEditObject.ObjectDataBase
        frmEditDB.EditObject = lEditObject
        frmEditDB.Show()
        flgEditDataBase = True
        chkObjectDataBase.Enabled = False
        btnEditObjectDatabase.Enabled = False
    End Sub

    ''' <summary>
    ''' After the editor closes, CreateMapId is called for every object in the project that has a
    ''' database enabled. The open flag and the two controls are reset inside the loop, so they are
    ''' restored only when at least one listed object has its database enabled.
    ''' </summary>
    Private Sub frmEditDB_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles frmEditDB.FormClosed
        If flgEditDataBase = False Then
            Exit Sub
        End If

        For Each diagEditObject As RunEng.MapObjects In lEditProject.ObjectFileList
            If diagEditObject.ObjectDatabaseEnable Then
                diagEditObject.ObjectDataBase.CreateMapId()
                flgShowEditDBForm = False
                chkObjectDataBase.Enabled = True
                btnEditObjectDatabase.Enabled = True
            End If
        Next
    End Sub

    Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' Kept disabled until SetupForm has both an object and a project to show.
        Me.Enabled = False

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Private Sub btnSetActOutCamera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetActOutCamera.Click
        ' The dialog gets the object itself and edits it directly; its result is not inspected.
        Dim dlg As New frmEditOutCamera(lEditObject)
        Using dlg
            dlg.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Toggles by the object's current value rather than by the checkbox: None becomes AddForce and
    ''' anything else becomes None. Turning the setting on therefore always starts at AddForce.
    ''' </summary>
    Private Sub chkOutForceSetEn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOutForceSetEn.CheckedChanged
        If lEditObject Is Nothing Then
            Exit Sub
        End If

        If flgInitializing Then
            Exit Sub
        End If

        pnlOutForceSelectSet.Enabled = chkOutForceSetEn.Checked
        If lEditObject.OutForceEffect = RunEng.MapObjects.OutForceSettings.None Then
            lEditObject.OutForceEffect = RunEng.MapObjects.OutForceSettings.AddForce
        Else
            lEditObject.OutForceEffect = RunEng.MapObjects.OutForceSettings.None
        End If
    End Sub

    ''' <summary>
    ''' Only the enable radio has a handler. Checking the disable radio unchecks this one, so this
    ''' handler runs for either choice and picks AddForce or ForceIgnore from its own state.
    ''' </summary>
    Private Sub rdoOutForceEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoOutForceEnable.CheckedChanged
        If lEditObject Is Nothing Then
            Exit Sub
        End If

        If flgInitializing Then
            Exit Sub
        End If

        If rdoOutForceEnable.Checked Then
            lEditObject.OutForceEffect = RunEng.MapObjects.OutForceSettings.AddForce

        Else
            lEditObject.OutForceEffect = RunEng.MapObjects.OutForceSettings.ForceIgnore
        End If
    End Sub

    Private Sub chkOutCameraActivate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOutCameraActivate.CheckedChanged
        If lEditObject Is Nothing Then
            Exit Sub
        End If

        If flgInitializing Then
            Exit Sub
        End If

        lEditObject.OutCameraActivate = chkOutCameraActivate.Checked
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Throw (New Exception("Value1が9を超えました。"))
    End Sub

    ''' <summary>
    ''' Strips CR and LF characters one at a time, warning each time. Assigning Text re-raises this
    ''' handler, so the nested call finishes the stripping and stores KindTag before the outer loop
    ''' resumes. Stepping the index back re-examines the character that moved into the removed slot.
    ''' The length check exits because the loop bound was fixed before the text shrank. For "ab"
    ''' followed by CR LF, the CR is removed, the nested call removes the LF and stores "ab", and
    ''' the outer loop then stops at index 2.
    ''' </summary>
    Private Sub txtKindTag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKindTag.TextChanged
        If lEditObject Is Nothing Then
            Exit Sub
        End If

        If flgInitializing Then
            Exit Sub
        End If

        For positionIndex As Integer = 0 To txtKindTag.Text.Length - 1
            Dim checkChar As String
            If positionIndex >= txtKindTag.Text.Length Then
                Exit For

            End If
            checkChar = txtKindTag.Text.Substring(positionIndex, 1)
            If checkChar = vbLf Or checkChar = vbCr Then
                MessageBox.Show("改行文字を入れることはできません。", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtKindTag.Text = txtKindTag.Text.Remove(positionIndex, 1)
                positionIndex -= 1
            End If
        Next

        lEditObject.KindTag = txtKindTag.Text
    End Sub

    Private Sub txtCategoryTag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCategoryTag.TextChanged

    End Sub

    Private Sub EditObjectInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblDebugInfo.Visible = False
    End Sub

    Private Sub btnDebugBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDebugBtn.Click
        lblDebugInfo.Visible = True
    End Sub

    ''' <summary>
    ''' Stores the flag and enables the angle box only when rotation is on, then redraws so the
    ''' preview shows the change.
    ''' </summary>
    Private Sub chkRotateEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRotateEnable.CheckedChanged
        If lEditObject Is Nothing Then
            Exit Sub
        End If

        If flgInitializing Then
            Exit Sub
        End If

        lEditObject.RotateEnable = chkRotateEnable.Checked
        txtRotateDegree.Enabled = chkRotateEnable.Checked
        picObjAnimation.ShowObject = lEditObject
        picObjAnimation.Render(True)
    End Sub

    Private Sub txtHitPoint_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHitPoint.TextChanged

    End Sub

    ''' <summary>
    ''' Degrees typed here are stored as radians, so 90 becomes Math.PI / 2. Text that does not
    ''' convert turns the box orange and leaves the stored angle unchanged.
    ''' </summary>
    Private Sub txtRotateDegree_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRotateDegree.TextChanged
        Try
            txtRotateDegree.BackColor = Color.White
            lEditObject.InitRotateRadian = txtRotateDegree.Text * (Math.PI / 180.0)
            picObjAnimation.ShowObject = lEditObject
            picObjAnimation.Render(True)
        Catch
            txtRotateDegree.BackColor = Color.Orange
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every keystroke, unlike the size boxes, so the preview follows the rotation center
    ''' as it is typed.
    ''' </summary>
    Private Sub txtRotateCenterX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRotateCenterX.TextChanged
        Try
            txtRotateCenterX.BackColor = Color.White
            lEditObject.RotateCenterX = txtRotateCenterX.Text
            picObjAnimation.ShowObject = lEditObject
            picObjAnimation.Render(True)
        Catch
            txtRotateCenterX.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtRotateCenterY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRotateCenterY.TextChanged
        Try
            txtRotateCenterY.BackColor = Color.White
            lEditObject.RotateCenterY = txtRotateCenterY.Text
            picObjAnimation.ShowObject = lEditObject
            picObjAnimation.Render(True)
        Catch
            txtRotateCenterY.BackColor = Color.Orange
        End Try
    End Sub

    ''' <summary>
    ''' Enables the rotation center panel together with the object's setting, then redraws the
    ''' preview.
    ''' </summary>
    Private Sub chkRotCenterEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRotCenterEnable.CheckedChanged
        If lEditObject Is Nothing Then
            Exit Sub
        End If

        If flgInitializing Then
            Exit Sub
        End If

        lEditObject.RotateCenterEnable = chkRotCenterEnable.Checked
        pnlRotCenterSet.Enabled = chkRotCenterEnable.Checked
        picObjAnimation.ShowObject = lEditObject
        picObjAnimation.Render(True)
    End Sub

    ''' <summary>
    ''' Enables the auto-rotation panel together with the object's setting, then redraws the
    ''' preview.
    ''' </summary>
    Private Sub chkAutoRotEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoRotEnable.CheckedChanged
        If lEditObject Is Nothing Then
            Exit Sub
        End If

        If flgInitializing Then
            Exit Sub
        End If

        lEditObject.AutoRotEnable = chkAutoRotEnable.Checked
        pnlAutoRotSet.Enabled = chkAutoRotEnable.Checked
        picObjAnimation.ShowObject = lEditObject
        picObjAnimation.Render(True)
    End Sub

    ''' <summary>
    ''' Velocity, acceleration and maximum velocity all use the same degree-to-radian conversion as
    ''' the initial angle, and the same orange marking on failure.
    ''' </summary>
    Private Sub txtRotateVelocity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRotateVelocity.TextChanged
        Try
            txtRotateVelocity.BackColor = Color.White
            lEditObject.RotateVelocity = txtRotateVelocity.Text * (Math.PI / 180.0)
            picObjAnimation.ShowObject = lEditObject
            picObjAnimation.Render(True)
        Catch
            txtRotateVelocity.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtRotateAcceleration_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRotateAcceleration.TextChanged
        Try
            txtRotateAcceleration.BackColor = Color.White
            lEditObject.RotateAcceleration = txtRotateAcceleration.Text * (Math.PI / 180.0)
            picObjAnimation.ShowObject = lEditObject
            picObjAnimation.Render(True)
        Catch
            txtRotateAcceleration.BackColor = Color.Orange
        End Try
    End Sub

    Private Sub txtAutoRotMaxVelocity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAutoRotMaxVelocity.TextChanged
        Try
            txtAutoRotMaxVelocity.BackColor = Color.White
            lEditObject.RotateMaxVelocity = txtAutoRotMaxVelocity.Text * (Math.PI / 180.0)
            picObjAnimation.ShowObject = lEditObject
            picObjAnimation.Render(True)
        Catch
            txtAutoRotMaxVelocity.BackColor = Color.Orange
        End Try
    End Sub

    ''' <summary>
    ''' Reassigns the object and renders twice; any exception is caught and ignored, so this button
    ''' never shows an error.
    ''' </summary>
    Private Sub btnRefreshView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshView.Click
        Try
            picObjAnimation.ShowObject = lEditObject
            picObjAnimation.Render(True)
            picObjAnimation.Render(True)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtObjectWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtObjectWidth.TextChanged

    End Sub

    Private Sub txtObjectHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtObjectHeight.TextChanged

    End Sub
End Class
