' Dialog that decides whether a placed object keeps its own data item values or falls back to the
' defaults of its object database. The constructor takes a DeepClone of that database and gives it
' to the embedded editor. The editor raises AcceptDataItemEdit for each accepted edit, and each
' one is queued in setInfo with its ID looked up in the same clone. Nothing reaches the placed
' object until the set button is pressed: it either appends the queue to the object's list or
' clears that list. Cancel drops the queue.
Imports RunEng

Public Class SetPutObjDataItem

    Private lEditPutObj As MapPutObject
    Private lEditDataBase As StageDatabase

    ''' <summary>
    ''' True while SetupForm assigns the radio buttons, so the CheckedChanged handler does not also
    ''' act on those assignments.
    ''' </summary>
    Private flgSetting As Boolean = False

    Private setInfo As New CounterList(Of SetPutObjDataItemInfo)

    Private flgExit As Boolean = False

    Public Sub New(ByVal setPutObj As MapPutObject)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lEditPutObj = setPutObj

        If setPutObj.ObjectInformation.ObjectDataBase Is Nothing Then
            MessageBox.Show("このオブジェクトにはオブジェクトデータベースの" & vbCrLf & "使用設定がなされていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The Load handler reads this flag and closes the dialog, so an object without a
            ' database never gets an editor.
            flgExit = True
        Else
            ' The editor and the ID lookup in AcceptDataItemEdit both use this instance rather
            ' than the object's own database.
            lEditDataBase = setPutObj.ObjectInformation.ObjectDataBase.DeepClone

            Me.SetupForm()

            ' ログデータ書き込み
            DebugTools.SetLogData("配置オブジェクトデータアイテム設定ダイアログ表示開始（SetPutObjDataItem）")
        End If

    End Sub

    Public Sub SetupForm()
        flgSetting = True

        Dim flgUsedException As Boolean = False

        ' The object counts as having its own values only when a list exists and holds at least
        ' one entry; an empty list is treated like no list.
        If lEditPutObj.PutObjDataItemList IsNot Nothing AndAlso lEditPutObj.PutObjDataItemList.Count > 0 Then
            flgUsedException = True
        End If

        '設定方法にしたがって初期値を設定
        rdoNotSetting.Checked = Not flgUsedException
        rdoSetting.Checked = flgUsedException

        grpEdit.Enabled = Not rdoNotSetting.Checked

        '編集用フラグオブジェクトに値セット
        With setEditDataItem
            .EditRootBase = lEditDataBase
            .EditObject = lEditPutObj.ObjectInformation
            .EditProject = MapEditInterface.EditProjects
        End With

        If flgUsedException Then
            '基準にするデータベースの内容に置き換え
            lEditPutObj.PutObjDataItemList.SetDataItem(Me.lEditDataBase)
        End If

        flgSetting = False
    End Sub

    Private Sub rdoNotSetting_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoNotSetting.CheckedChanged
        If flgSetting Then Exit Sub

        grpEdit.Enabled = Not rdoNotSetting.Checked
    End Sub

    Private Sub setEditDataItem_AcceptDataItemEdit(ByVal sender As Object, ByVal e As StageDesigner.AcceptEditEventArgs) Handles setEditDataItem.AcceptDataItemEdit
        '編集された内容を配列に追加
        Dim setParam As New SetPutObjDataItemInfo

        With setParam
            .DataItem = e.EditDataItem
            ' Addr is the ID that the working database reports for the edited item, so the entry
            ' names the item by ID as well as by reference.
            .Addr = Me.lEditDataBase.GetIDFromItem(e.EditDataItem)
        End With
        ' Every accepted edit is appended, so editing the same item twice queues two entries.
        Me.setInfo.Add(setParam)
    End Sub

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        '配置されたデータアイテム情報(SetPutObjDataItemsInfo)を配置オブジェクトに追加する
        '値設定の場合->追加、初期値にする->クリア
        If rdoSetting.Checked Then
            If lEditPutObj.PutObjDataItemList Is Nothing Then
                lEditPutObj.PutObjDataItemList = New SetPutObjDataItemList
            End If

            ' Queued entries go after any entries the list already holds; nothing is removed or
            ' merged here.
            For Each setItem As SetPutObjDataItemInfo In Me.setInfo
                lEditPutObj.PutObjDataItemList.Add(setItem)
            Next
        Else
            ' Choosing the defaults empties the existing list but keeps the list object itself.
            If lEditPutObj.PutObjDataItemList IsNot Nothing Then lEditPutObj.PutObjDataItemList.Clear()
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SetPutObjDataItem_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' ログデータ書き込み
        DebugTools.SetLogData("配置オブジェクトデータアイテム設定ダイアログ表示終了（SetPutObjDataItem）")

    End Sub

    Private Sub SetPutObjDataItem_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        setEditDataItem.ShowEditCheckMsg = False

    End Sub

    Private Sub SetPutObjDataItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Closes at once when the constructor found no object database.
        If flgExit Then Me.Close()
    End Sub
End Class
