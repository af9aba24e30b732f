''' <summary>
''' A dialog that builds one conditional-branch comparison: compare value 1 and compare value 2 are
''' picked in two EditIfParameterInformation controls, and the relation between them in the
''' cmbOperator combo box. The constructor gives both controls the same project, event list and
''' object and links them as an under/upper pair. Key presses go to whichever control FocusEditItem
''' names, and the CompleteSettings events move that target from the first control to the second and
''' then to none. The first control's OperatorSetting event fills and enables the operator list, and
''' either control's SetOperator event selects an entry in it. The three read-only properties expose
''' the resulting selections.
''' </summary>
Public Class EditIfParamDiagV2

    ''' <summary>
    ''' Target of the form's KeyDown forwarding; Nothing means key presses are dropped. The
    ''' constructor points it at the first control, and the GotFocus and CompleteSettings handlers
    ''' move it.
    ''' </summary>
    Private FocusEditItem As EditIfParameterInformation = EditIfParameterInformation1

    '比較対象２との関係指定、条件分岐判定用文字列
    Private Const OPERATOR_OVER As String = "より大きい"
    Private Const OPERATOR_BELOW As String = "より小さい"
    Private Const OPERATOR_EQUAL As String = "と等しい"
    Private Const OPERATOR_NOTEQUAL As String = "と等しくない"
    Private Const OPERATOR_OVEREQUAL As String = "以上"
    Private Const OPERATOR_BELOWEQUAL As String = "以下"

    ReadOnly Property CompareValue1() As RunEng.IParam_If_Param
        Get
            Return EditIfParameterInformation1.SelectedParam

        End Get
    End Property

    ReadOnly Property CompareValue2() As RunEng.IParam_If_Param
        Get
            Return EditIfParameterInformation2.SelectedParam

        End Get
    End Property

    ''' <summary>
    ''' Maps the selected combo text back to the enum. If nothing is selected or the text matches no
    ''' constant, it returns the never-assigned local, which is the enum's default value.
    ''' </summary>
    ReadOnly Property CompareOperator() As RunEng.Param_If.CompareParam
        Get
            Dim retrunObj As RunEng.Param_If.CompareParam
            Select Case CStr(Me.cmbOperator.SelectedItem)

                Case OPERATOR_OVER
                    Return RunEng.Param_If.CompareParam.Over
                Case OPERATOR_BELOW
                    Return RunEng.Param_If.CompareParam.Below
                Case OPERATOR_EQUAL
                    Return RunEng.Param_If.CompareParam.Equal
                Case OPERATOR_NOTEQUAL
                    Return RunEng.Param_If.CompareParam.NotEqual
                Case OPERATOR_OVEREQUAL
                    Return RunEng.Param_If.CompareParam.EqualOver
                Case OPERATOR_BELOWEQUAL
                    Return RunEng.Param_If.CompareParam.EqualUnder
            End Select
            Return retrunObj

        End Get

    End Property


    ''' <summary>
    ''' Writes a log entry when the form is disposed.
    ''' </summary>
    Private Sub EditIfParameter_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        DebugTools.SetLogData("条件分岐イベントパラメータ設定ダイアログを閉じる(EditIfParameter)")
    End Sub

    ''' <summary>
    ''' Clears the references between the two paired controls in both directions and calls CloseItem
    ''' on each, then releases the preview image.
    ''' </summary>
    Private Sub EditIfParameter_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FocusEditItem = Nothing
        EditIfParameterInformation1.UnderPairEditParamInfo = Nothing
        EditIfParameterInformation1.UpperPairEditParamInfo = Nothing
        EditIfParameterInformation2.UnderPairEditParamInfo = Nothing
        EditIfParameterInformation2.UpperPairEditParamInfo = Nothing

        EditIfParameterInformation1.CloseItem()
        EditIfParameterInformation2.CloseItem()


        PictureBox1.Image.Dispose()
        ' Clears the reference so the picture box no longer holds the disposed image.
        PictureBox1.Image = Nothing

    End Sub

    ''' <summary>
    ''' Once value 1 is complete, typing continues into value 2 without a click.
    ''' </summary>
    Private Sub EditIfParameterInformation1_CompleteSettings(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditIfParameterInformation1.CompleteSettings
        FocusEditItem = EditIfParameterInformation2

    End Sub

    Private Sub EditIfParameterInformation1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditIfParameterInformation1.GotFocus
        FocusEditItem = EditIfParameterInformation1

    End Sub

    Private Sub EditIfParameterInformation2_CompleteSettings(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditIfParameterInformation2.CompleteSettings
        ' Both values are set, so key presses stop being forwarded. From here on, Enter activates
        ' btnOK.
        FocusEditItem = Nothing
        Me.AcceptButton = Me.btnOK

    End Sub

    Private Sub EditIfParameterInformation2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditIfParameterInformation2.GotFocus

        FocusEditItem = EditIfParameterInformation2
    End Sub

    ''' <summary>
    ''' Either control can push an operator. This only matches an entry if the current list, built
    ''' by OperatorSetting, contains that operator's string.
    ''' </summary>
    Private Sub EditIfParameterInformation1_SetOperator(ByVal sender As EditIfParameterInformation, ByVal e As EditIfParamEventArgs) Handles EditIfParameterInformation1.SetOperator, EditIfParameterInformation2.SetOperator
        Select Case e.SetOperator
            Case RunEng.Param_If.CompareParam.Equal
                Me.cmbOperator.SelectedItem = OPERATOR_EQUAL
            Case RunEng.Param_If.CompareParam.Over
                Me.cmbOperator.SelectedItem = OPERATOR_OVER
            Case RunEng.Param_If.CompareParam.Below
                Me.cmbOperator.SelectedItem = OPERATOR_BELOW
            Case RunEng.Param_If.CompareParam.NotEqual
                Me.cmbOperator.SelectedItem = OPERATOR_NOTEQUAL
            Case RunEng.Param_If.CompareParam.EqualOver
                Me.cmbOperator.SelectedItem = OPERATOR_OVEREQUAL
            Case RunEng.Param_If.CompareParam.EqualUnder
                Me.cmbOperator.SelectedItem = OPERATOR_BELOWEQUAL
        End Select


    End Sub

    ''' <summary>
    ''' Same name as the handler above, but it takes different event arguments and handles only the
    ''' first control's OperatorSetting. It rebuilds the list on every call.
    ''' </summary>
    Private Sub EditIfParameterInformation1_SetOperator(ByVal sender As EditIfParameterInformation, ByVal e As OperatorSettingEventArgs) Handles EditIfParameterInformation1.OperatorSetting

        Me.cmbOperator.Items.Clear()

        If e.flgOperatorAll = True Then
            ' Full set, in a fixed order, with Equal preselected at index 0.
            Me.cmbOperator.Items.Add(OPERATOR_EQUAL)
            Me.cmbOperator.Items.Add(OPERATOR_OVER)
            Me.cmbOperator.Items.Add(OPERATOR_BELOW)
            Me.cmbOperator.Items.Add(OPERATOR_NOTEQUAL)
            Me.cmbOperator.Items.Add(OPERATOR_OVEREQUAL)
            Me.cmbOperator.Items.Add(OPERATOR_BELOWEQUAL)

            Me.cmbOperator.SelectedIndex = 0

        Else


            ' Only the allowed operators, in the order given. For example, {NotEqual, Equal}
            ' yields "と等しくない" then "と等しい", and NotEqual is preselected.
            For Each subOperator As RunEng.Param_If.CompareParam In e.OperatorList
                Select Case subOperator

                    Case RunEng.Param_If.CompareParam.Equal
                        Me.cmbOperator.Items.Add(OPERATOR_EQUAL)
                    Case RunEng.Param_If.CompareParam.Over
                        Me.cmbOperator.Items.Add(OPERATOR_OVER)
                    Case RunEng.Param_If.CompareParam.Below
                        Me.cmbOperator.Items.Add(OPERATOR_BELOW)
                    Case RunEng.Param_If.CompareParam.NotEqual
                        Me.cmbOperator.Items.Add(OPERATOR_NOTEQUAL)
                    Case RunEng.Param_If.CompareParam.EqualOver
                        Me.cmbOperator.Items.Add(OPERATOR_OVEREQUAL)
                    Case RunEng.Param_If.CompareParam.EqualUnder
                        Me.cmbOperator.Items.Add(OPERATOR_BELOWEQUAL)

                End Select
            Next
            Me.cmbOperator.SelectedIndex = 0
        End If

        ' The combo box stays disabled from Load until this first fill.
        Me.cmbOperator.Enabled = True


    End Sub

    Private Sub EditIfParameter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Keys arriving after value 2 is complete, or before any target is set, are ignored.
        If FocusEditItem Is Nothing Then Exit Sub
        FocusEditItem.SetKey(e.KeyCode)

    End Sub


    Private Sub EditIfParameter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The operator is not choosable until the first control reports which operators apply.
        Me.cmbOperator.Enabled = False

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' DialogResult is set before Close so that ShowDialog returns OK to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Same as OK, but it returns Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Public Sub New(ByVal setEditProject As RunEng.Projects, ByVal setEditEventList As RunEng.EventList, ByVal setEditObj As RunEng.MapObjects)

        ' この呼び出しは必須です。
        Me.InitializeComponent()

        ' Both controls edit against the same project, event list and map object, so their
        ' selections refer to the same data.
        With EditIfParameterInformation1
            .EditEventList = setEditEventList
            .EditProject = setEditProject
            .EditObject = setEditObj
        End With

        With EditIfParameterInformation2
            .EditEventList = setEditEventList
            .EditProject = setEditProject
            .EditObject = setEditObj
        End With


        ' 比較対象２の選択肢は比較対象１の種類で絞り、列挙値は比較対象１のデータアイテムから読む
        EditIfParameterInformation1.UnderPairEditParamInfo = EditIfParameterInformation2
        EditIfParameterInformation2.UpperPairEditParamInfo = EditIfParameterInformation1
        ' Initial key input goes to compare value 1.
        Me.FocusEditItem = EditIfParameterInformation1
        '-----------------------------------------------------------
        '   条件分岐関連のヘルプファイルをセット
        '-----------------------------------------------------------
        HelpBtn_IfEdit.OpenHelpFileName = RunEng.Define.HelpFile_UseIf

    End Sub

End Class
