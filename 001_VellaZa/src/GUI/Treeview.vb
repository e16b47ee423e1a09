' Flattens every node of a tree into one list in depth-first pre-order, with each parent before
' its children.
Namespace GUI
Public Class Treeview
    Private Shared TreeNodes As ArrayList
    Private Shared Sub RecurseNodes(ByVal Nodes As System.Windows.Forms.TreeNodeCollection)
        Dim Node As System.Windows.Forms.TreeNode
        For Each Node In Nodes
            TreeNodes.Add(Node)
            If Node.Nodes.Count > 0 Then
                RecurseNodes(Node.Nodes)
            End If
        Next Node
    End Sub
    Public Shared Function GetNodesAsArrayList(ByVal Nodes As System.Windows.Forms.TreeNodeCollection) As ArrayList
        ' Each call starts a new shared list, so lists returned earlier keep their contents.
        TreeNodes = New ArrayList(256)
        RecurseNodes(Nodes)
        Return TreeNodes
    End Function
End Class
End Namespace
