''' <summary>
''' A dialog that shows a map object's event start list and sets each started event's camera-out
''' flag. A double-click applies the state of the rdoOutCameraOK radio button to the selected
''' starts, then refreshes the list. The list control is bound to the object's
''' EventStartInformation, and it is rebound whenever the object is replaced.
''' </summary>
Public Class frmEditOutCamera

    Public Sub New(ByVal setObj As RunEng.MapObjects)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        refObj = setObj
        SetupForm()
    End Sub

    Private refObj As RunEng.MapObjects

    Public Property ReferenceMapObject() As RunEng.MapObjects
        Get
            Return refObj
        End Get
        Set(ByVal value As RunEng.MapObjects)
            refObj = value
            ' Replacing the object rebinds the list at once, so the list never keeps showing the
            ' old object's starts.
            SetupForm()
        End Set
    End Property

    Private Sub SetupForm()
        lstEventStarts.ReferenceEventStartList = refObj.EventStartInformation

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub lstEventStarts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEventStarts.DoubleClick
        If lstEventStarts.SelectedStartItem Is Nothing Then
            Exit Sub
        End If

        ' With several rows selected, the flag is written through each row's Tag and the whole
        ' list is redrawn. With one row selected, only that row's index is refreshed.
        If lstEventStarts.SelectedItems.Count > 1 Then
            Dim i As Integer
            For i = 0 To lstEventStarts.SelectedItems.Count - 1
                DirectCast(lstEventStarts.SelectedItems(i).Tag, RunEng.EventStartList.EventStartListItem).CameraOutEnable = rdoOutCameraOK.Checked
            Next
            lstEventStarts.UpdateList()
        Else
            lstEventStarts.SelectedStartItem.CameraOutEnable = rdoOutCameraOK.Checked
            lstEventStarts.UpdateList(lstEventStarts.SelectedItems(0).Index)
        End If
    End Sub

End Class
