''' <summary>
''' A dialog that builds one comparison for a conditional branch: two EditIfParameterInformation
''' panels each pick a value to compare, and a combo box picks the operator. After the dialog
''' closes, the caller reads CompareValue1, CompareValue2 and CompareOperator. FocusEditItem tracks
''' which panel receives key presses. It starts at the first panel, moves to the second when the
''' first reports CompleteSettings, and becomes Nothing when the second completes. Either panel can
''' raise SetOperator to push an operator choice into the combo box, and closing the form unlinks
''' and closes both panels.
''' </summary>
Public Class EditIfParameter

	'左右の比較対象は変数パターンと定数パターンがあり、右辺が定数の場合、左辺と同じタイプでなければならない。
	'aとbを比較する場合、bにaが持つ変数値を定数値として与えることが出来る。

	'各々のTypeは、Param_If.Compare列挙体に対応している。
	Private FocusEditItem As EditIfParameterInformation = EditIfParameterInformation1

	''' <summary>
	''' Operator labels are matched as text in CompareOperator, and the order SetupOperator adds
	''' them in fixes the indices used by the SetOperator handler.
	''' </summary>
	Private Const OPERATOR_OVER As String = "より大きい"
	Private Const OPERATOR_BELOW As String = "より小さい"
	Private Const OPERATOR_EQUAL As String = "と等しい"
	Private Const OPERATOR_NOTEQUAL As String = "と等しくない"
	Private Const OPERATOR_OVEREQUAL As String = "以上"
	Private Const OPERATOR_BELOWEQUAL As String = "以下"

	Public ReadOnly Property CompareValue1() As RunEng.IParam_If_Param
		Get
			Return EditIfParameterInformation1.SelectedParam
		End Get
	End Property

	Public ReadOnly Property CompareValue2() As RunEng.IParam_If_Param
		Get
			Return EditIfParameterInformation2.SelectedParam
		End Get
	End Property

	''' <summary>
	''' Maps the selected label back to the enum. If no label matches, for example when nothing is
	''' selected, setOperator is returned unassigned, which gives the enum's default value.
	''' </summary>
	Public ReadOnly Property CompareOperator() As RunEng.Param_If.CompareParam
		Get
			Dim setOperator As RunEng.Param_If.CompareParam

			Select Case CType(cmbOperator.SelectedItem, String)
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

			Return setOperator

		End Get
	End Property

	'閉じた
	Private Sub EditIfParameter_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
		DebugTools.SetLogData("条件分岐イベントパラメータ設定ダイアログを閉じる(EditIfParameter)")
	End Sub

	'Closedの場合、Formの情報を入れ直す必要有り
	Private Sub EditIfParameter_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

		' The panels' pair links and the key focus are cleared before each panel's CloseItem runs.
		FocusEditItem = Nothing
		EditIfParameterInformation1.UnderPairEditParamInfo = Nothing
		EditIfParameterInformation1.UpperPairEditParamInfo = Nothing
		EditIfParameterInformation2.UnderPairEditParamInfo = Nothing
		EditIfParameterInformation2.UpperPairEditParamInfo = Nothing
		EditIfParameterInformation1.CloseItem()
		EditIfParameterInformation2.CloseItem()

		'ピクチャーボックスの解放
		PictureBox1.Image.Dispose()
		PictureBox1.Image = Nothing

	End Sub

	'情報設定を完了
	Private Sub EditIfParameterInformation1_CompleteSettings(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditIfParameterInformation1.CompleteSettings

		' Once the first value is set, key input goes to the second panel without a click.
		FocusEditItem = EditIfParameterInformation2

	End Sub

	'情報設定をフォーカスした
	Private Sub EditIfParameterInformation1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditIfParameterInformation1.GotFocus
		FocusEditItem = EditIfParameterInformation1
	End Sub

	'情報設定を完了
	Private Sub EditIfParameterInformation2_CompleteSettings(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditIfParameterInformation2.CompleteSettings
		' After both values are set, keys are ignored until a panel regains focus.
		FocusEditItem = Nothing
	End Sub

	'情報設定をフォーカスした
	Private Sub EditIfParameterInformation2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditIfParameterInformation2.GotFocus
		FocusEditItem = EditIfParameterInformation2
	End Sub

	'演算子設定が要求される
	Private Sub EditIfParameterInformation1_SetOperator(ByVal sender As EditIfParameterInformation, ByVal e As StageDesigner.EditIfParamEventArgs) Handles EditIfParameterInformation1.SetOperator, EditIfParameterInformation2.SetOperator

		' Each index must match the order in SetupOperator: Equal 0, Over 1, Below 2, NotEqual 3,
		' EqualOver 4, EqualUnder 5. For example, Below with six items selects index 2, the label
		' より小さい. The Count checks leave the selection unchanged when the list is shorter than
		' that, as it is before Load has filled it.
		Select Case e.SetOperator
			Case RunEng.Param_If.CompareParam.Equal
				'0
				If cmbOperator.Items.Count > 0 Then
					cmbOperator.SelectedIndex = 0
				End If
			Case RunEng.Param_If.CompareParam.Over
				'1
				If cmbOperator.Items.Count > 1 Then
					cmbOperator.SelectedIndex = 1
				End If
			Case RunEng.Param_If.CompareParam.Below
				'2
				If cmbOperator.Items.Count > 2 Then
					cmbOperator.SelectedIndex = 2
				End If
			Case RunEng.Param_If.CompareParam.NotEqual
				'3
				If cmbOperator.Items.Count > 3 Then
					cmbOperator.SelectedIndex = 3
				End If
			Case RunEng.Param_If.CompareParam.EqualOver
				'4
				If cmbOperator.Items.Count > 4 Then
					cmbOperator.SelectedIndex = 4
				End If
			Case RunEng.Param_If.CompareParam.EqualUnder
				'5
				If cmbOperator.Items.Count > 5 Then
					cmbOperator.SelectedIndex = 5
				End If
		End Select

	End Sub

	'キーダウン
	Private Sub EditIfParameter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

		If FocusEditItem Is Nothing Then
			Return
		End If

		FocusEditItem.SetKey(e.KeyCode)

	End Sub

	'ロード
	Private Sub EditIfParameter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		' The operator list is filled here, on Load, rather than in the constructor.
		Call SetupOperator()
	End Sub

	Private Sub SetupOperator()

		' Clearing first keeps the six labels from being added twice if this runs again. Equal is
		' then selected as the default.
		cmbOperator.Items.Clear()
		cmbOperator.Items.Add(OPERATOR_EQUAL)
		cmbOperator.Items.Add(OPERATOR_OVER)
		cmbOperator.Items.Add(OPERATOR_BELOW)
		cmbOperator.Items.Add(OPERATOR_NOTEQUAL)
		cmbOperator.Items.Add(OPERATOR_OVEREQUAL)
		cmbOperator.Items.Add(OPERATOR_BELOWEQUAL)

		cmbOperator.SelectedIndex = 0

	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' DialogResult lets the code that showed the dialog tell OK from Cancel before it reads
		' the properties.
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub


	Public Sub New(ByVal setEditProject As RunEng.Projects, ByVal setEditEventList As RunEng.EventList, ByVal setEditObj As RunEng.MapObjects)

		' この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
		' Both panels edit against the same project, event list and object passed in by the
		' caller.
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

		FocusEditItem = EditIfParameterInformation1

		' InitializeComponent() 呼び出しの後で初期化を追加します。
		HelpBtn_IfEdit.OpenHelpFileName = RunEng.Define.HelpFile_UseIf

	End Sub

End Class
