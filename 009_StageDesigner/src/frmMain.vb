' Declares the fields and constants of the main form's partial class. These are designer controls
' such as help buttons, panels and a hit-line editor tab, plus child-form references, edit-state
' flags, an edit history and fixed messages. All of them live on one frmMain instance, except two
' Shared strings.
#Region "    Imports"

Imports DxLibPackTest.DxDraw
Imports DxLibPackTest.Point
Imports System.Runtime.InteropServices
Imports RunEng.GameWindow
Imports RunEng.METACharChr
Imports System.Text
Imports RunEng
Imports CommonProc.Common
Imports RunEng.Sound

#End Region
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls reachable from other code in the assembly. WithEvents lets
    ''' Handles clauses bind to their events.
    ''' </summary>
    Friend WithEvents btnMoveOnly As System.Windows.Forms.ToolStripButton
    Friend WithEvents HelpBtn_MapEdit_ObjectList As StageDesigner.HelpButton
    Friend WithEvents HelpBtn_MapEdit_PutObjects As StageDesigner.HelpButton
    Friend WithEvents HelpBtn_EditMap_CameraWorkList As StageDesigner.HelpButton
    Friend WithEvents HelpBtn_EditMap_ConnectPoint As StageDesigner.HelpButton
    Friend WithEvents HelpBtn_EditObj_ObjInfo As StageDesigner.HelpButton
    Friend WithEvents HelpBtn_EditObj_Event As StageDesigner.HelpButton
    Friend WithEvents HelpBtn_EditObj_Animation As StageDesigner.HelpButton
    Friend WithEvents HelpBtn_EditResource_Sounds As StageDesigner.HelpButton
    Friend WithEvents HelpBtn_EditResource_MapChips As StageDesigner.HelpButton
    Friend WithEvents HelpBtn_EditResource_CommonBase As StageDesigner.HelpButton
    Friend WithEvents tbpHitLine As System.Windows.Forms.TabPage
    Friend WithEvents EditHitLineUI As StageDesigner.EditHitLine
    Friend WithEvents HelpBtn_Animation As HelpButton
    Friend WithEvents HelpBtn_Slope As HelpButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents HelpBtn_CommonDB As HelpButton
    Friend WithEvents HelpBtn_Sound As HelpButton
    Friend WithEvents HelpBtn_MapChip As HelpButton
    Friend WithEvents HelpBtn_MapEdit As HelpButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel

    ''' <summary>
    ''' The value -1 matches the Win32 AttachConsole argument that selects the parent process's
    ''' console.
    ''' </summary>
    Const ATTACH_PARENT_PROCESS As Integer = -1

#Region "入出力コンソール"

    Private flgAttachConsole As Boolean

#End Region

#Region "メンバ変数"

    Private WithEvents frmLayer As frmLayerSelect

    Private WithEvents frmLayerInForm As frmLayerSelect

    ''' <summary>
    ''' Assigning a new EditMapControl to this WithEvents field unhooks Handles-bound handlers from
    ''' the old control and hooks them to the new one.
    ''' </summary>
    Private WithEvents SelectedMapTool As EditMapControl

    Private MainMouseButton As MouseButtons

    Private SubMouseButton As MouseButtons

    Private flgEditStarted As Boolean

    Private flgMapTabChangeEnable As Boolean

    Private Const UPDATEPOS_CYCLE As Integer = 100

    Private WithEvents frmEditEventBlock As frmEditEventBlock

    Private WithEvents frmStageMaps As frmMapList

    Private flgShowEditEventBlockForm As Boolean

    Private tbcMapTool_ChangeProhibit As Boolean

    Private tabObjectSet_ChangeProhibit As Boolean

    Private tbcEditField_ChangeProhibit As Boolean

    Private flgExit As Boolean

    Private flgSaveLock As Boolean

    Private lShowDevice As RunEng.DxDrawSet '比較的短いままで辞書対象にしたいので例外設定


    Private Const FIRST_OPEN_MAP_INDEX As Integer = 0
    Private Const MAPCONTROL_INDEX As Integer = 0

    'サイズ変更でのコンテナパネルの最大と最小の幅
    Private Const SIZE_SUB_CONTAINER_MIN_W As Integer = 28
    Private Const SIZE_SUB_CONTAINER_MAX_W As Integer = 160

    ''' <summary>
    ''' Because this is a Const, the two parts joined by vbCrLf form a single two-line message,
    ''' fixed at compile time.
    ''' </summary>
    Private Const MSG_CLOSEMAP As String = "現在編集中のこのマップを閉じてもいいですか？" & vbCrLf & _
                                          "(変更を保存する場合、閉じる前に保存ボタンを使用してください。)"

    ''' <summary>
    ''' Shared gives one pair of strings for every frmMain instance, not a copy per form.
    ''' </summary>
    Private Shared imsg As String, ival As String


    '複数回の操作を履歴保存しておく変数
    Private lstHistory As EditHistory

    ''' <summary>
    ''' This field is WithEvents, so Handles clauses can bind to its events. frmDiag below has the
    ''' same type but lacks WithEvents, so it cannot be wired that way.
    ''' </summary>
    Private WithEvents frmHistoryDiag As frmSetDiag

    Private frmDiag As frmSetDiag

    Private PlayingGame As Boolean


    ''' <summary>
    ''' The builder is created when the form's fields initialize, so it already exists before any
    ''' method uses it.
    ''' </summary>
    Private setText As New StringBuilder
#End Region

#Region "マップタブローカル変数"

    Private WithEvents findDiag As frmFindDataItem


#End Region

    ''' <summary>
    ''' True until the first activation has restored the saved splitter positions.
    ''' </summary>
    Private flgFirst As Boolean = True

#Region "マップステージ固有ローカル変数"

    ''' <summary>
    ''' Public Const is readable as frmMain.RESET_MSG without an instance; the text means "waiting
    ''' for operation".
    ''' </summary>
    Public Const RESET_MSG As String = "操作待ち"

#End Region

End Class
