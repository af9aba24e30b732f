' Dialog that replaces one map chip with another on the layer being edited. The constructor
' captures the edit map and layer from the interface and preselects the chip to find from the
' caller's main or sub chip. The radio buttons switch between those and a custom choice, and two
' chip pickers fill the find and replace chips. OK passes both chips and the chkSetTraffic state
' to ReplaceMapChip, then closes.
Imports System.Windows.Forms

Public Class frmReplace
    '参照編集インターフェース
    Private lEditIF As MapEditInterface

    ''' <summary>参照編集インターフェース</summary>
    Public Property EditInterface() As MapEditInterface
        Set(ByVal value As MapEditInterface)
            lEditIF = value
        End Set
        Get
            Return lEditIF
        End Get
    End Property

    ''' <summary>
    ''' setFindChip and setReplaceChip are what OK sends to ReplaceMapChip; either can still be
    ''' Nothing at that point.
    ''' </summary>
    Private setFindChip As SelChipInfo = Nothing '検索するチップ
    Private setReplaceChip As SelChipInfo = Nothing '置換するチップ
    ''' <summary>
    ''' Chips handed in by the caller, kept so the radio buttons can switch back to them.
    ''' </summary>
    Private selectedMainChip As SelChipInfo = Nothing '選択されていたメインマップチップ
    Private selectedSubChip As SelChipInfo = Nothing '選択されていたサブマップチップ
    Private lEditMap As RunEng.Maps '編集されたマップ
    Private lEditLayer As RunEng.MapLayer '編集されたマップレイヤー

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="setEditInterface">編集インターフェース</param>
    ''' <param name="setMainChip">選択されていたメインマップチップ</param>
    ''' <param name="setSubChip">選択されていたサブマップチップ</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal setEditInterface As MapEditInterface, ByVal setMainChip As SelChipInfo, ByVal setSubChip As SelChipInfo)
        MyBase.New()

        Me.InitializeComponent()

        lEditIF = setEditInterface

        ' Read once here; the chip pickers and preview boxes use these references even if the
        ' interface later points elsewhere.
        lEditMap = lEditIF.EditMap
        lEditLayer = lEditIF.EditLayer

        selectedMainChip = setMainChip
        selectedSubChip = setSubChip

        SetupForm()
    End Sub

    ''' <summary>
    ''' フォームの初期設定を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupForm()
        Dim isSetFind As Boolean = False

        piccFindChip.ReferenceLayer = lEditLayer
        piccReplaceChip.ReferenceLayer = lEditLayer

        ' The main chip wins, and the sub chip is only tried when there is no main chip. With main
        ' Nothing and sub X, the main radio is disabled, X becomes the find chip and the pick
        ' button is off. With both Nothing, both radios are disabled and setFindChip stays
        ' Nothing.
        If selectedMainChip Is Nothing Then
            rdoMainChip.Enabled = False
            rdoMainChip.Checked = False
        Else
            piccFindChip.ShowChipInformation = selectedMainChip
            setFindChip = selectedMainChip

            isSetFind = True
        End If

        If isSetFind = False Then
            If selectedSubChip Is Nothing Then
                rdoSubChip.Enabled = False
                rdoSubChip.Checked = False
            Else
                piccFindChip.ShowChipInformation = selectedSubChip
                setFindChip = selectedSubChip

                isSetFind = True
            End If
        End If

        ' Custom picking is only offered at start when neither caller chip was usable.
        btnSetFindChip.Enabled = Not isSetFind
    End Sub

    ''' <summary>
    ''' 検索するチップを設定する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSetFindChip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetFindChip.Click
        Dim selectChipPress As New SelectChipUI

        Using dlg As New frmStandardDiag(selectChipPress)
            selectChipPress.ReferenceChipList = RunEng.Projects.ChipPictures
            selectChipPress.SetInitialize(lEditMap, lEditLayer)
            ' Starts the picker on the first chip picture, so ChipPictures needs at least one
            ' entry.
            selectChipPress.ChipSelect.DrawChip = RunEng.Projects.ChipPictures.Item(0)

            dlg.Information = "検索するマップチップを入力してください。"

            ' A Cancel, or a pick with no main chip, keeps the previous find chip.
            If dlg.ShowDialog() = DialogResult.OK Then
                If selectChipPress.MainSelectedChip IsNot Nothing Then
                    setFindChip = selectChipPress.MainSelectedChip
                    piccFindChip.ShowChipInformation = selectChipPress.MainSelectedChip
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' 置換するチップを設定する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSetReplaceChip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetReplaceChip.Click
        Dim selectChipPress As New SelectChipUI

        Using dlg As New frmStandardDiag(selectChipPress)
            selectChipPress.ReferenceChipList = RunEng.Projects.ChipPictures
            selectChipPress.SetInitialize(lEditMap, lEditLayer)
            selectChipPress.ChipSelect.DrawChip = RunEng.Projects.ChipPictures.Item(0)

            dlg.Information = "置換するマップチップを入力してください。"

            ' Unlike the find chip, OK here takes the pick even when it is Nothing, which clears
            ' any earlier replacement chip.
            If dlg.ShowDialog() = DialogResult.OK Then
                setReplaceChip = selectChipPress.MainSelectedChip
                piccReplaceChip.ShowChipInformation = selectChipPress.MainSelectedChip
            End If
        End Using
    End Sub

    ''' <summary>
    ''' OKボタンがクリックされたのを処理する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The replacement runs after DialogResult is set and before Close, with whatever chips are
        ' held at that moment.
        Me.DialogResult = DialogResult.OK

        lEditIF.ReplaceMapChip(setFindChip, setReplaceChip, chkSetTraffic.Checked, Nothing)

        Me.Close()
    End Sub

    ''' <summary>
    ''' キャンセルボタンがクリックされたのを処理する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' サブチップが検索対象になったことを処理する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rdoSubChip_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSubChip.CheckedChanged
        ' CheckedChanged fires for a radio both when it gains and when it loses its check, so only
        ' the newly checked one updates the find chip.
        btnSetFindChip.Enabled = False

        If rdoSubChip.Checked = True Then
            piccFindChip.ShowChipInformation = selectedSubChip
            setFindChip = selectedSubChip
        End If
    End Sub

    ''' <summary>
    ''' メインチップが検索対象になったことを処理する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rdoMainChip_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoMainChip.CheckedChanged
        btnSetFindChip.Enabled = False

        If rdoMainChip.Checked = True Then
            piccFindChip.ShowChipInformation = selectedMainChip
            setFindChip = selectedMainChip
        End If
    End Sub

    ''' <summary>
    ''' 新規に検索対象を選択することを処理する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rdoCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCustom.CheckedChanged
        ' Drops any preset find chip, so only a chip picked through btnSetFindChip can be used.
        btnSetFindChip.Enabled = True

        setFindChip = Nothing
    End Sub

End Class
