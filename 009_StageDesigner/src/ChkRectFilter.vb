' Lets the user choose whether a hit-rect filter covers every rect of one map object or only one
' chosen rect. The constructor hands the object to the HitRects control, which supplies the rect
' list. OK writes the choice into setVal and closes with DialogResult.OK only when it is valid.
' The caller then reads EditParameter.
Imports RunEng

Public Class ChkRectFilter
    ''' <summary>
    ''' Filled only by the OK handler, so EditParameter holds the user's choice only after the
    ''' dialog returns OK.
    ''' </summary>
    Dim setVal As New Param_HitRectInfo
    Dim lEditObj As MapObjects

    Public Sub New(ByVal setEditObj As MapObjects)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加してください。
        lEditObj = setEditObj

        Me.HitRects.EditObject = setEditObj
    End Sub


    Public ReadOnly Property EditParameter() As Param_HitRectInfo
        Get
            Return setVal
        End Get
    End Property


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim CanClose As Boolean = True

        ' In All mode, ObjID, RectID and StringTag are not written and keep whatever values setVal
        ' already had.
        If rdoRectAll.Checked = True Then
            setVal.UsingRectIs = Param_HitRectInfo.RectSelectMode.All
        Else
            If Me.HitRects.SelectedHitRect Is Nothing Then
                MessageBox.Show("矩形を選択してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Without a selected rect the dialog stays open after the warning, so the user can
                ' pick one or switch mode.
                CanClose = False
            Else
                setVal.UsingRectIs = Param_HitRectInfo.RectSelectMode.SelectRect

                ' The object ID, the rect ID and its tag are copied together so the filter
                ' identifies one rect of this object.
                setVal.ObjID = lEditObj.ID
                setVal.RectID = Me.HitRects.SelectedHitRect.ID
                setVal.StringTag = Me.HitRects.SelectedHitRect.StringTag
            End If

        End If

        If CanClose = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub rdoRectSelect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoRectSelect.CheckedChanged
        ' The rect list can be used only while the select-rect option is checked.
        Me.grpSelectRect.Enabled = rdoRectSelect.Checked
    End Sub
End Class
