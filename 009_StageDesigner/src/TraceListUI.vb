' Sets up a three-column details list view for a ReferenceTrace and calls UpdateList whenever a
' trace that is not Nothing is assigned.
Imports RunEng
Partial Public Class TraceListUI
	Inherits ListView

	Dim lRefTraceList As ReferenceTrace
	Public Property ReferenceTraceList As ReferenceTrace
		Get
			Return lRefTraceList
		End Get
		Set(ByVal value As ReferenceTrace)
			lRefTraceList = value
			If value IsNot Nothing Then
				UpdateList()
			End If
		End Set
	End Property

	Public Sub New()
		Me.View = Windows.Forms.View.Details
		Me.Columns.Add("参照先ステージデータ", 150)
		Me.Columns.Add("参照識別タグ", 100)
        Me.Columns.Add("参照配置オブジェクトID", 150)
    End Sub

End Class
