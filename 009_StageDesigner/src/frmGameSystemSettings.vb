' Edits a project's game-wide system settings: display size, zoom, start map and gravity. Load
' copies the current values into the controls, and OK runs SetValue to write them back before
' closing, while Cancel closes without writing. Size, zoom and gravity are read and written
' through Projects' shared members. The EditProject instance supplies the start map list and
' receives StartupMapID, so it must be set before the form loads for the controls to be filled.
' PushedButton reports how the dialog ended.
Imports RunEng

Public Class frmGameSystemSettings

    Public Enum Buttons As Integer
        OK
        Cancel
    End Enum

    Private lEditProject As Projects
    ''' <summary>
    ''' Starts as Cancel, so a dialog closed by any path other than btnOK reports Cancel.
    ''' </summary>
    Private lPushedButton As Buttons = Buttons.Cancel

    Public Property EditProject() As Projects
        Set(value As Projects)
            lEditProject = value
        End Set
        Get
            Return lEditProject
        End Get
    End Property

    Public ReadOnly Property PushedButton() As Buttons
        Get
            Return lPushedButton
        End Get
    End Property

    ''' <summary>
    ''' These are the two preset sizes; any other width and height pair is treated as a custom size.
    ''' </summary>
    Private Const DISP_SIZE_320240_W As Integer = 320
    Private Const DISP_SIZE_320240_H As Integer = 240
    Private Const DISP_SIZE_640480_W As Integer = 640
    Private Const DISP_SIZE_640480_H As Integer = 480

    '=========================================================
    '　フォームロード
    '=========================================================
    Private Sub frmGameSystemSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Without a project, the controls keep their designer defaults and the help buttons get no
        ' file names.
        If EditProject IsNot Nothing Then
            If Projects.DisplaySizeWidth = DISP_SIZE_320240_W And Projects.DisplaySizeHeight = DISP_SIZE_320240_H Then
                Me.rdoScreen320_240.Checked = True
            ElseIf Projects.DisplaySizeWidth = DISP_SIZE_640480_W And Projects.DisplaySizeHeight = DISP_SIZE_640480_H Then
                Me.rdoScreen640_480.Checked = True
            Else
                ' For example, 800x600 matches neither preset, so it lands here and both text
                ' boxes are filled with the stored numbers.
                Me.rdoScreenSizeSet.Checked = True
                Me.txtDisplaySizeX.Text = Projects.DisplaySizeWidth
                Me.txtDisplaySizeY.Text = Projects.DisplaySizeHeight
            End If

            Me.cmbStartMap.RefProject = Me.lEditProject
            Me.txtGravityAcceleration.Text = Projects.GravityAcceleration
            '画面拡大
            Me.chkUseZoom.Checked = Projects.ZoomEnable
            Me.txtZoomVal.Text = Projects.ZoomValue

            '各ヘルプボタンの設定
            Me.hBtn_Disp.OpenHelpFileName = Define.HelpFile_GameSysSet_DispSize
            Me.hBtn_StartMap.OpenHelpFileName = Define.HelpFile_GameSysSet_StartMap
            Me.hBtn_SetGravity.OpenHelpFileName = Define.HelpFile_GameSysSet_SetGravity
        End If
    End Sub

    ''' <summary>
    ''' Writes each setting as it goes. Returns False only when the custom size fails to parse; the
    ''' size is then not stored, and zoom, start map and gravity are left as they were.
    ''' </summary>
    Private Function SetValue() As Boolean
        '表示領域設定
        If Me.rdoScreen320_240.Checked Then
            Projects.DisplaySizeWidth = DISP_SIZE_320240_W
            Projects.DisplaySizeHeight = DISP_SIZE_320240_H
        ElseIf Me.rdoScreen640_480.Checked Then
            Projects.DisplaySizeWidth = DISP_SIZE_640480_W
            Projects.DisplaySizeHeight = DISP_SIZE_640480_H
        Else
            '任意の値を設定
            Try
                ' CInt accepts decimal text and rounds it, so "320.6" gives 321; non-numeric or
                ' empty text throws and is caught below. Both values are parsed before either is
                ' stored, so a bad height leaves the width unchanged too.
                Dim w As Integer = CInt(Me.txtDisplaySizeX.Text)
                Dim h As Integer = CInt(Me.txtDisplaySizeY.Text)
                Projects.DisplaySizeWidth = w
                Projects.DisplaySizeHeight = h
            Catch ex As Exception
                MessageBox.Show("画面サイズを半角数字で正しく入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End Try
        End If

        '画面拡大機能
        Projects.ZoomEnable = Me.chkUseZoom.Checked
        If Me.chkUseZoom.Checked Then
            Try
                ' A parse failure only warns. ZoomValue keeps its prior value, and the range check
                ' below still runs on it.
                Projects.ZoomValue = CDbl(Me.txtZoomVal.Text)
            Catch
                '数字入力をしていない状態でOKボタン押した場合
                MessageBox.Show("ズーム値を半角数字で正しく入力してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
            '拡大率の下限設定
            If Projects.ZoomValue < 1.0 Then
                MessageBox.Show("画面拡大機能の拡大率が小さすぎます。拡大率を1に設定しなおします。" & vbNewLine &
                                "最小拡大率は" & 1 & "です。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Projects.ZoomValue = 1.0
            ElseIf Projects.ZoomValue > 5.0 Then
                MessageBox.Show("画面拡大機能の拡大率が大きすぎます。拡大率を5に設定しなおします。" & vbNewLine &
                                "最大拡大率は" & 5 & "です。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Projects.ZoomValue = 5.0
            End If
        End If

        '開始マップ設定
        If Me.cmbStartMap.SelectedMapID >= 1 Then
            Me.lEditProject.StartupMapID = Me.cmbStartMap.SelectedMapID
        End If
        '重力加速度
        If Me.txtGravityAcceleration.Text <> "" Then
            Try
                Projects.GravityAcceleration = CDbl(Me.txtGravityAcceleration.Text)
            Catch ex As Exception
                '数字入力をしていない状態でOKボタン押した場合
                '無視して終了
            End Try
        End If

        Return True
    End Function

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If Not SetValue() Then
            ' Setting None keeps the dialog open so the user can correct the size fields.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Return
        End If
        Me.lPushedButton = Buttons.OK
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' The dialog closes as OK only when SetValue succeeds.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.lPushedButton = Buttons.Cancel
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub rdoScreen640_480_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoScreen640_480.CheckedChanged

    End Sub

    Private Sub rdoScreenSizeSet_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoScreenSizeSet.CheckedChanged
        ' The custom width and height inputs are editable only while the custom size option is
        ' selected.
        Me.pnlSetDisplaySize.Enabled = Me.rdoScreenSizeSet.Checked
    End Sub

    Private Sub chkUseZoom_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUseZoom.CheckedChanged
        ' The zoom factor box follows the same pattern, editable only while zoom is turned on.
        Me.txtZoomVal.Enabled = Me.chkUseZoom.Checked
    End Sub

    Private Sub chkReleaseZoom_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkReleaseZoom.CheckedChanged

    End Sub
End Class
