''' <summary>
''' A TreeView that lists sound items as children of a single root node, with each child's Tag
''' holding its SoundDataItem. Setting EditSoundList to a non-Nothing value rebuilds the children
''' through UpdateList, and SelectedItem reads the Tag of the selected node. OnHandleDestroyed saves
''' the selected node, so SelectedItem can still answer after the window holding the tree has
''' closed.
''' </summary>
Public Class SoundListUI
    Inherits TreeView
    ''' <summary>
    ''' 編集するサウンドデータ
    ''' </summary>
    ''' <remarks></remarks>
    Dim lEditSoundList As RunEng.SoundData
    ''' <summary>
    ''' ツリービューの親項目
    ''' </summary>
    ''' <remarks></remarks>
    Dim ParentNodeCollection As TreeNodeCollection
    ''' <summary>
    ''' ルートノード名
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ROOTNODE_NAME As String = "サウンドデータ"
    ''' <summary>
    ''' ルートノードイメージ位置
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ROOTNODE_IMG_INDEX As Integer = 0

    Public Property EditSoundList As RunEng.SoundData
        Get
            Return lEditSoundList
        End Get
        Set(ByVal value As RunEng.SoundData)
            lEditSoundList = value
            If value Is Nothing = False Then
                ' 一覧に追加
                UpdateList()
            End If
        End Set
    End Property
    ''' <summary>
    ''' 選択されているサウンドデータを返します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedItem As RunEng.SoundDataItem
        Get
            ' If the handle is gone and nothing is selected, the node saved in OnHandleDestroyed
            ' is used. The root node yields Nothing because its Tag is not a SoundDataItem.
            Dim node As TreeNode = If(SelectedNode Is Nothing AndAlso Not IsHandleCreated, lClosedNode, SelectedNode)
            If node Is Nothing = False Then
                If TypeOf (node.Tag) Is RunEng.SoundDataItem Then
                    Return DirectCast(node.Tag, RunEng.SoundDataItem)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>Mono はダイアログを閉じるとツリーの選択を外すので、閉じた後のために選択を残す</summary>
    Private lClosedNode As TreeNode
    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        lClosedNode = SelectedNode
        MyBase.OnHandleDestroyed(e)
    End Sub

    Sub New()
        ' ルートノード追加
        Call AddParentNode()
    End Sub
    Private Sub AddParentNode()
        ' ノードのクリア
        Me.Nodes.Clear()
        ' 親ノードの追加
        Dim ParentNode As New TreeNode
        ParentNode.ImageIndex = ROOTNODE_IMG_INDEX
        ParentNode.Text = ROOTNODE_NAME
        Me.Nodes.Add(ParentNode)
        ' This keeps the root's child collection, which UpdateList clears and fills.
        ParentNodeCollection = ParentNode.Nodes
    End Sub
    Public Sub UpdateList()
        ' With two or more top-level nodes, the root is rebuilt so only one remains. Otherwise
        ' only its children are cleared.
        If Me.Nodes.Count >= 2 Then
            Call AddParentNode()
        End If
        ParentNodeCollection.Clear()
        ' lEditSoundList must already be set, because this public method loops over it directly.
        For Each TmpSoundItem As RunEng.SoundDataItem In lEditSoundList
            Dim newNode As New TreeNode
            newNode.Text = TmpSoundItem.Name
            newNode.Tag = TmpSoundItem
            ' Item nodes use image 1, and the root uses ROOTNODE_IMG_INDEX, which is 0.
            newNode.ImageIndex = 1
            Call ParentNodeCollection.Add(newNode)
        Next
    End Sub
End Class
