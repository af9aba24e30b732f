''' <summary>
''' SplitContainer の分割位置を設定できるか確認し、設定する
''' </summary>
Public Class ChkSplitContainer

    ''' <summary>
    ''' Result of CheckIsSplitChangePossibility. Only Successful lets SetSplitDist and the EditEvent
    ''' setters move the splitter.
    ''' </summary>
    Public Enum CheckResult
        ''' <summary>設定できる</summary>
        Successful
        ''' <summary>Panel1 の最小サイズより小さい</summary>
        UnderPanel1MinSize
        ''' <summary>Panel2 の最小サイズを確保できない</summary>
        OverPanel2MinSize
    End Enum

    ''' <summary>
    ''' 指定した分割位置が、両方のパネルの最小サイズを満たすか確認する
    ''' </summary>
    Public Shared Function CheckIsSplitChangePossibility(ByVal sc As SplitContainer, ByVal value As Integer) As CheckResult
        ' The length is measured along the split axis: Width when the orientation is Vertical,
        ' Height otherwise.
        Dim fullLength As Integer
        If sc.Orientation = Orientation.Vertical Then
            fullLength = sc.Width
        Else
            fullLength = sc.Height
        End If
        If value < sc.Panel1MinSize Then Return CheckResult.UnderPanel1MinSize
        ' Example: width 500, Panel2MinSize 25 and SplitterWidth 4 give a largest allowed value of
        ' 471, so 472 returns OverPanel2MinSize.
        If value > fullLength - sc.Panel2MinSize - sc.SplitterWidth Then Return CheckResult.OverPanel2MinSize
        Return CheckResult.Successful
    End Function

    ''' <summary>
    ''' 保存された分割位置が設定済み（正の値）か
    ''' </summary>
    Public Shared Function IsSetSplitDist(ByVal value As Integer) As Boolean
        Return value > 0
    End Function

    ''' <summary>
    ''' 設定済みで、かつ設定できる分割位置の場合だけ設定する
    ''' </summary>
    Public Shared Sub SetSplitDist(ByVal sc As SplitContainer, ByVal value As Integer)
        ' Zero and negative values, such as the -1 default buffers, count as not set and leave the
        ' splitter where it is.
        If Not IsSetSplitDist(value) Then Exit Sub
        If CheckIsSplitChangePossibility(sc, value) = CheckResult.Successful Then
            sc.SplitterDistance = value
        End If
    End Sub

End Class
