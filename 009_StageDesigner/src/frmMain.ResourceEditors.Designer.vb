Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ツールTToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSetEditInformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditPictureUI As EditPicture
    Friend WithEvents tbpMapChipResource As System.Windows.Forms.TabPage
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents EditCommonChipUI As EditCommonChip
    Friend WithEvents EditAnimationUI As EditAnimation
    Friend WithEvents btnReloadPutObj As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuShowDebugWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnShowMapList As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnRelease As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnGroup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSearchDataItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchDataItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDebugMsgEn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabObjTools As System.Windows.Forms.TabControl
    Friend WithEvents tbpPutObjEdit As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents PutObjects As EditObjectList
    Friend WithEvents tolObjectPutTools As System.Windows.Forms.ToolStrip
    Friend WithEvents btnPutObjectGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtPutObjectGridWidth As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtPutObjectGridHeight As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnReloadPutObjList As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LstPutObjectInformation As lstPutObjectProperty
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbZoom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents rdoShowMarker As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCloseSelectedMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnReplaceChip As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpenHelpFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnEditMapInformation As System.Windows.Forms.ToolStripButton

End Class
