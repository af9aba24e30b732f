' Defines the designer half of the EditEvent user control. It declares the child controls that
' make up the event editor, the project, map, object and event-list references it edits, the
' copy-buffer references used for pasting, and three public events, including the PropertyChanged
' notification that INotifyPropertyChanged requires. Dispose releases the designer's component
' container before handing off to the UserControl base. The Dim fields are private to the class
' and stay Nothing until assigned, so any code that reads them must tolerate Nothing.
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

''' <summary>
''' 開始位置とか並行動作とかを編集するコントロール
''' </summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class EditEvent
    Inherits System.Windows.Forms.UserControl
    Implements INotifyPropertyChanged

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is True only on an explicit Dispose call, not on the finalizer path,
        ' so the container's managed components are released only then. The IsNot Nothing check
        ' avoids a NullReferenceException when no container was ever created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both the explicit and finalizer paths, so the UserControl base still releases
        ' its window handle and child controls; skipping it would leak them.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field is WithEvents, so handlers bound with Handles clauses follow the field:
    ''' assigning a new instance detaches them from the old control and attaches them to the new
    ''' one, and assigning Nothing leaves them unattached.
    ''' </summary>
    Friend WithEvents spcObjectEvent As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlStartInfo As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstEventParameter As EditEventParameter
    Friend WithEvents treEventParts As EventPartsTreeUI
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tabEventParts As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents tbpEventBlock As System.Windows.Forms.TabPage
    Friend WithEvents lstEventBlocks As EventBlocksListUI
    Friend WithEvents tbcEdit As System.Windows.Forms.TabControl
    Friend WithEvents tbpEditEventList As System.Windows.Forms.TabPage
    Friend WithEvents tolEditTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCommandUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCommandDn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rdoAdd As ToolStripRadioButton
    Friend WithEvents rdoInsert As ToolStripRadioButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUpdateEventFlow As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDisableEvent As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEnableEvent As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbpEditEventDataBase As System.Windows.Forms.TabPage
    Friend WithEvents EditLocalDB As EditFlag
    Friend WithEvents EventFlow As EventListUIVer2
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnComment As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A ToolStripSplitButton raises ButtonClick for a click on its face and opens a drop-down from
    ''' its arrow, so a handler on one of these does not fire for the other.
    ''' </summary>
    Friend WithEvents tolSetEventStart As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnMultiRun_Obj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMultiRun_PutObj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents imgFlagImage As System.Windows.Forms.ImageList
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop, so its handlers
    ''' can touch these controls directly without Invoke, and a long handler blocks the UI while it
    ''' runs.
    ''' </summary>
    Friend WithEvents tmrDrawManage As System.Windows.Forms.Timer
    Friend WithEvents btnAllSerial As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAllPararel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddCalc As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ContextMenuStrip appears only when it is assigned to a control's ContextMenuStrip property
    ''' or shown explicitly; declaring it here does not attach it to anything.
    ''' </summary>
    Friend WithEvents mnuEventEditTools As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetBreakpoint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpdateList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJumpEvent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnUpdateEventBlocks As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowSelectedEventComandHelp As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblVal As System.Windows.Forms.Label
    Friend WithEvents btnAddrGet As System.Windows.Forms.Button
    Friend WithEvents btnSearchCmd As System.Windows.Forms.Button
    Friend WithEvents txtFindBox As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlJumpEvents As System.Windows.Forms.Panel
    Friend WithEvents lstQuickStartItem As System.Windows.Forms.ListView
    Friend WithEvents btnDelQuickStartItem As System.Windows.Forms.Button
    Friend WithEvents btnAddQuick As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlEditView As System.Windows.Forms.Panel
    Friend WithEvents btnAddStartItem As System.Windows.Forms.Button
    Friend WithEvents btnDeleteStartItem As System.Windows.Forms.Button
    Friend WithEvents btnNameChangeStartItem As System.Windows.Forms.Button
    Friend WithEvents cmbEventStart As EventStartUI
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnCopyEventStartItem As System.Windows.Forms.Button

#Region "フィールド"
    ''' <summary>
    ''' These hold the editing context. Dim at class level makes them Private, and each starts as
    ''' Nothing, so any code that runs before a target is assigned must check before dereferencing.
    ''' </summary>
    Dim lStartInfo As RunEng.EventStartList
    Dim lEditObject As RunEng.MapObjects
    Dim lEditMap As RunEng.Maps
    Dim lEditProject As RunEng.Projects
    Dim lEditEventList As RunEng.EventList

    ''' <summary>イベント編集における貼り付けの参照チップセットのもとデータベース</summary>
    Dim CopyEventData As RunEng.StageDatabase
    ''' <summary>イベント編集における貼り付け時のオブジェクト情報のもと</summary>
    Dim CopyObjectData As RunEng.MapObjects
    ''' <summary>どのマップのどのイベントファイルをコピーしたのかを記録</summary>
    Dim CopySource As RunEng.EventList

    ''' <summary>プロパティが変化したときに発生するイベント ObjectDataSource使用の為</summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>要求時にオブジェクト編集コントロールへ移動する為のイベント</summary>
    Public Event ObjectChangeRequest As ObjectChangeRequestEventHandler

    ''' <summary>編集中の内容をシステムへ通知する為のイベント</summary>
    Public Event SendEditMessage As SendEditMessageEventHandler

#End Region

#Region "開始・終了位置関連処理"

#End Region

    '貼り付け操作実行中にカーソルキーが押された場合の取り扱い


#Region "強制再描画シーケンス機能"

#End Region

#Region "パラメータ編集内部プロパティ"
    ''' <summary>
    ''' ArrayList stores items as Object, so reads need a cast, and a wrong element type fails only
    ''' at cast time. Both lists start as Nothing and need New before Add or indexing.
    ''' </summary>
    Dim ParamUVal As ArrayList
    Dim ParamRVal As ArrayList

#End Region

End Class
