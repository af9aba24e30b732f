Imports RunEng
Partial Public Class TraceListUI

	''' <summary>
	''' トレース情報を一覧に表示しなおす（参照先データ名、参照識別タグ、配置オブジェクトID）
	''' </summary>
	Public Sub UpdateList()
		' Redraw is suspended while the rows are cleared and refilled, so the view repaints once
		' at EndUpdate.
		Me.BeginUpdate()
		Me.Items.Clear()
		If lRefTraceList IsNot Nothing Then
			For Each traceItem As ReferenceTraceItem In lRefTraceList
				Dim lvi As New ListViewItem("")
				' Both values default to empty, so every row has both sub-items and the columns
				' stay aligned even when the value is not a ReferencePutObject.
				Dim refTag As String = ""
				Dim refObjID As String = ""
				If traceItem.ReferenceItem IsNot Nothing Then
					lvi.Text = traceItem.ReferenceItem.Name
					Dim refData As ReferencePutObject = TryCast(traceItem.ReferenceItem.Value, ReferencePutObject)
					If refData IsNot Nothing AndAlso refData.ReferenceBase IsNot Nothing Then
						refTag = refData.ReferenceBase.ReferenceTag
						refObjID = CStr(refData.ReferenceBase.ReferenceObjectID)
					End If
				End If
				lvi.SubItems.Add(refTag)
				lvi.SubItems.Add(refObjID)
				' The row keeps its trace item, so a selected row leads straight back to the trace
				' entry.
				lvi.Tag = traceItem
				Me.Items.Add(lvi)
			Next
		End If
		Me.EndUpdate()
	End Sub

End Class
