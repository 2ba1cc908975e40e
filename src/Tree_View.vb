' Copies a TreeView's node hierarchy into plain structures and rebuilds TreeNodes from them.
' TreeViewData holds the root entries, and each TreeNodeData recursively holds one node's text,
' image indexes, check and expansion state, tag and children. The constructors walk the tree
' depth-first, and ToTreeNode rebuilds the same shape. PopulateTree appends the rebuilt roots to a
' target view between BeginUpdate and EndUpdate.
Imports System.Windows.Forms

Public Class Tree_View

    Structure TreeViewData
        Public Nodes() As TreeNodeData
        Sub New(ByVal treeview As TreeView)
            ' An empty view leaves Nodes as Nothing, which PopulateTree checks before looping.
            If treeview.Nodes.Count = 0 Then Exit Sub
            ReDim Nodes(treeview.Nodes.Count - 1)
            For x As Integer = 0 To treeview.Nodes.Count - 1
                Nodes(x) = New TreeNodeData(treeview.Nodes(x))
            Next
        End Sub
        Sub PopulateTree(ByVal treeView As TreeView)
            If Nodes Is Nothing Then Exit Sub
            If Nodes.Length = 0 Then Exit Sub
            treeView.BeginUpdate()
            For i As Integer = 0 To Nodes.Length - 1
                ' Existing nodes are not cleared, so calling this twice adds the roots twice.
                treeView.Nodes.Add(Nodes(i).ToTreeNode)
            Next
            treeView.EndUpdate()
        End Sub
    End Structure

    Structure TreeNodeData
        Public Text As String
        Public ImageIndex As Integer
        Public SelectedImageIndex As Integer
        Public Checked As Boolean
        Public Expanded As Boolean
        Public Tag As Object
        Public Nodes() As TreeNodeData
        Sub New(ByVal node As TreeNode)
            Text = node.Text
            ImageIndex = node.ImageIndex
            SelectedImageIndex = node.SelectedImageIndex
            Checked = node.Checked
            Expanded = node.IsExpanded
            ' A tag whose type is not serializable is dropped, so the rebuilt node's Tag is
            ' Nothing.
            If Not node.Tag Is Nothing AndAlso node.Tag.GetType.IsSerializable Then
                Tag = node.Tag
            End If
            ' Leaf nodes keep Nodes as Nothing, which ToTreeNode checks before recursing.
            If node.Nodes.Count = 0 Then Exit Sub
            ReDim Nodes(node.Nodes.Count - 1)
            For x As Integer = 0 To node.Nodes.Count - 1
                Nodes(x) = New TreeNodeData(node.Nodes(x))
            Next
        End Sub
        Function ToTreeNode() As TreeNode
            Dim node As New TreeNode(Text, ImageIndex, SelectedImageIndex)
            node.Checked = Checked
            node.Tag = Tag
            If Expanded Then node.Expand()
            If Not Nodes Is Nothing AndAlso Nodes.Length <> 0 Then
                For j As Integer = 0 To Nodes.Length - 1
                    node.Nodes.Add(Nodes(j).ToTreeNode)
                Next
            End If
            Return node
        End Function
    End Structure

End Class
