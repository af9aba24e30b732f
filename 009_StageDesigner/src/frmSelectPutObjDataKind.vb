''' <summary>
''' A modal choice dialog: each of the three buttons stores a DataKind, sets DialogResult (OK for
''' the two choices, Cancel for cancel) and closes the form. The caller reads SetDataKind after
''' ShowDialog returns.
''' </summary>
Public Class frmSelectPutObjDataKind

    Public Enum DataKind

        ''' <summary>マップ上の配置オブジェクトを設定します。</summary>
        SetMapPutObject

        ''' <summary>新しく代入するオブジェクトの種類を設定します。</summary>
        SetObjectKind

        ''' <summary>設定しないことを示します。</summary>
        None
    End Enum

    ''' <summary>
    ''' Until a button sets it, this holds the enum's default first member, SetMapPutObject, so a
    ''' caller should check DialogResult as well as SetDataKind.
    ''' </summary>
    Private setKind As DataKind
    Public ReadOnly Property SetDataKind() As DataKind
        Get
            Return Me.setKind
        End Get
    End Property

    Private Sub btnSetMapObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetMapObj.Click
        Me.setKind = DataKind.SetMapPutObject
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnSetObjKind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetObjKind.Click
        Me.setKind = DataKind.SetObjectKind
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Storing None keeps SetDataKind consistent with the Cancel result.
        Me.setKind = DataKind.None
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
