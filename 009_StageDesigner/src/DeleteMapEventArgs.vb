''' <summary>
''' Carries a tree node together with a map list entry for a delete notification. The constructor
''' stores both, and the two read-only properties return them; no setter exists, so neither can be
''' replaced after construction.
''' </summary>
Public Class DeleteMapEventArgs
    Private setNode As System.Windows.Forms.TreeNode
    Private lMapInfo As RunEng.MapListItem

    Public ReadOnly Property SelectedMapInformation() As RunEng.MapListItem
        Get
            Return lMapInfo
        End Get
    End Property

    Public ReadOnly Property SelectedNode() As System.Windows.Forms.TreeNode
        Get
            Return setNode
        End Get
    End Property

    Public Sub New(ByVal SelNode As System.Windows.Forms.TreeNode, ByVal setMapInfo As RunEng.MapListItem)
        setNode = SelNode
        lMapInfo = setMapInfo
    End Sub
End Class
