''' <summary>
''' A dialog for picking map objects from the project's object list into an output list and
''' exporting each one as a .opk file into a folder the user chooses. While the objects are
''' exported, the event start items they use are collected. Each distinct item is then written once
''' as a .blk file, and a package list naming those events is written to the same folder.
''' </summary>
Public Class frmExportObjs

    Public Sub New(ByVal setProj As RunEng.Projects)
        MyBase.New()

        ' Windows フォーム デザイナでは、まっすぐにこの呼び出しは必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lEditProj = setProj
        ' The embedded picker gets the project and its object file list, and it is the source for
        ' AddObj.
        EditObjectList1.EditProject = lEditProj
        EditObjectList1.ObjectFileList = lEditProj.ObjectFileList
    End Sub

    Private lEditProj As RunEng.Projects

    Public Property EditProject() As RunEng.Projects
        Get
            Return lEditProj
        End Get
        Set(ByVal value As RunEng.Projects)
            ' The setter only replaces the field. EditObjectList1 stays bound to the project given
            ' to the constructor.
            lEditProj = value
        End Set
    End Property


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Using dlgFolder As New FolderBrowserDialog
            System.Windows.Forms.MessageBox.Show("出力先のフォルダを選択してください。" & vbCrLf & _
                                                 "なお、フォルダは自動生成されないので、必要に応じてフォルダの新規作成をしてください。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            dlgFolder.ShowNewFolderButton = True
            ' ExportObject fills this with the event start items that the exported objects refer
            ' to. One item may appear more than once.
            Dim outEventList As New RunEng.CounterList(Of RunEng.EventStartList.EventStartListItem)

            If dlgFolder.ShowDialog() = DialogResult.OK Then
                System.Windows.Forms.Application.DoEvents()

                Dim sFilePath As String = dlgFolder.SelectedPath
                If Not (IO.Directory.Exists(sFilePath)) Then
                    MessageBox.Show("選択されたファイルパスが見つかりませんでした。" & vbCrLf & _
                                    "もう一度設定を行ってください。", _
                                    "出力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Leaving here keeps the dialog open so the user can pick again. The Using
                    ' block still disposes the folder dialog.
                    Exit Sub
                End If

                Dim WaitForm As New frmWaitObjIO
                WaitForm.Show()
                Application.DoEvents()

                ' One ObjectIO serves the whole batch: StartExport comes before every ExportObject
                ' call, and EndExport comes after them.
                Dim lIO As New ObjectIO(lEditProj, ConflictMode.Check, SameNameMode.Check, False)
                lIO.StartExport()

                Dim i As Integer
                For i = 0 To lstOutputObjects.Items.Count - 1
                    Dim lMapObj As RunEng.MapObjects = DirectCast(lstOutputObjects.Items(i).Tag, RunEng.MapObjects)
                    ' For example, an object named "Door" goes to "<folder>\Door.opk". AddObj
                    ' keeps names unique, so no two objects write the same path.
                    Dim lPath As String = sFilePath & "\" & lMapObj.Name & ".opk"

                    lIO.ExportObject(lMapObj, lPath, outEventList)
                Next

                lIO.EndExport()

                Dim outputEvList As New RunEng.CounterList(Of RunEng.EventStartList.EventStartListItem)
                Dim ev As RunEng.EventStartList.EventStartListItem
                ' Duplicates are found by reference. If two objects share one event start item,
                ' only one .blk file is written for it.
                For Each ev In outEventList
                    Dim bNew As Boolean = True
                    Dim outEv As RunEng.EventStartList.EventStartListItem
                    For Each outEv In outputEvList
                        If outEv Is ev Then bNew = False : Exit For
                    Next
                    If bNew Then
                        Dim lEvIO As New EventBlockIO(lEditProj, True, ConflictMode.Check, SameNameMode.Check)
                        Dim res As Boolean = lEvIO.ExportBlock(ev, sFilePath & "\" & ev.Name & ".blk")
                        outputEvList.Add(ev)
                    End If

                Next

                WaitForm.Close()

                ' The package list gets only the events that were actually written as blocks.
                OutObjectPackageList.OutPackageList(dlgFolder.SelectedPath, outputEvList)
            End If
        End Using
        ' The dialog also closes when the folder dialog is cancelled.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        AddObj()
    End Sub

    Private Sub AddObj()
        ' Sub-objects take priority. If there are none, the single selected object is used
        ' instead, and with nothing selected nothing is added.
        Dim lObjList As List(Of RunEng.MapObjects) = EditObjectList1.GetSubObj
        If lObjList.Count <= 0 Then
            If EditObjectList1.SelectedObject Is Nothing Then
                Exit Sub
            End If
            lObjList.Add(EditObjectList1.SelectedObject)
        End If
        Dim lMapObj As RunEng.MapObjects
        For Each lMapObj In lObjList

            Dim bAdd As Boolean = True
            Dim lItem As ListViewItem
            For Each lItem In lstOutputObjects.Items
                ' Duplicates are checked by display name, not by reference. A second object with
                ' the same name is skipped silently.
                If lItem.Text = lMapObj.Name Then bAdd = False : Exit For
            Next

            If bAdd Then
                Dim lNewItem As New ListViewItem()
                lNewItem.Text = lMapObj.Name
                lNewItem.Tag = lMapObj
                lstOutputObjects.Items.Add(lNewItem)
            End If
        Next
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If lstOutputObjects.SelectedItems.Count = 0 Then Exit Sub

        ' Each removal shrinks SelectedItems, so index 0 is taken every time until none are left.
        While lstOutputObjects.SelectedItems.Count > 0
            lstOutputObjects.Items.Remove(lstOutputObjects.SelectedItems(0))
        End While
    End Sub

    ''' <summary>
    ''' A double-click in the picker does the same as the Add button.
    ''' </summary>
    Private Sub EditObjectList1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditObjectList1.DoubleClick
        AddObj()
    End Sub
End Class
