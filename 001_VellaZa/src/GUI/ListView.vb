' Edits ListView contents and saves and loads a TreeView as XML. Saving copies the tree into
' TreeViewData, whose constructor passes each root node to the recursive TreeNodeData constructor;
' XmlSerializer then writes that snapshot to the file. Loading runs the other way: the file is
' deserialized into TreeViewData, and PopulateTree calls ToTreeNode on each root, which rebuilds
' the children recursively. The ListView helpers share no state and act directly on the control
' they are given.
Namespace GUI
Public Class ListView
    Public Shared Sub AddItem(ByVal lvwListview As System.Windows.Forms.ListView, ByVal Name As String, Optional ByVal SubItemText As String = "", Optional ByVal Tag As String = "")
        Dim item As New System.Windows.Forms.ListViewItem
        item.Text = Name
        item.Tag = Tag
        ' An empty SubItemText adds no sub-item, so the item then has only its main text column.
        If SubItemText.Length > 0 Then
            item.SubItems.Add(SubItemText)
        End If
        lvwListview.Items.Add(item)
        item = Nothing
    End Sub
    Public Shared Sub DeselectAll(ByVal lvwListview As System.Windows.Forms.ListView)
        If lvwListview.SelectedItems.Count = 0 Then Exit Sub
        Dim i As Integer  'cannot use For each
        ' Unselecting an item removes it from SelectedItems, so the loop runs from the end; a
        ' forward index would skip the item that slides into each freed slot.
        For i = lvwListview.SelectedItems.Count - 1 To 0 Step -1
            lvwListview.SelectedItems(i).Selected = False
        Next
    End Sub
    Public Shared Sub RemoveChecked(ByVal lvwListview As System.Windows.Forms.ListView)
        Dim i As Integer 'cannot use foreach below
        ' Each Remove shrinks CheckedItems, so walking backwards keeps the remaining indexes
        ' valid.
        For i = lvwListview.CheckedItems.Count - 1 To 0 Step -1
            lvwListview.CheckedItems(i).Remove()
        Next
    End Sub
    Public Shared Function IsUnique(ByVal lvwListview As System.Windows.Forms.ListView, ByVal itemText As String) As Boolean
        Dim i As Integer  'cannot use foreach
        For i = 0 To lvwListview.Items.Count - 1
            ' The first match returns False; an empty list returns True.
            If lvwListview.Items(i).Text = itemText Then Return False
        Next
        Return True
    End Function
    Public Shared Sub LoadTreeviewContents(ByVal TreeViewControl As System.Windows.Forms.TreeView, ByVal Filename As String)
        Dim serializer As System.Xml.Serialization.XmlSerializer
        Dim fs As System.IO.FileStream
        Dim xtr As System.Xml.XmlTextReader
        Dim data As TreeViewData
        serializer = New System.Xml.Serialization.XmlSerializer(GetType(TreeViewData))
        fs = New System.IO.FileStream(Filename, System.IO.FileMode.Open)
        xtr = New System.Xml.XmlTextReader(fs)
        ' A file that contains a DTD makes reading throw instead of processing the DTD.
        xtr.DtdProcessing = System.Xml.DtdProcessing.Prohibit
        ' A file that fails to load is still closed before the error reaches the caller.
        Try
            data = CType(serializer.Deserialize(xtr), TreeViewData)
            ' The loaded nodes are appended after any nodes already in the tree, which is not
            ' cleared first.
            data.PopulateTree(TreeViewControl)
        Finally
            xtr.Close()
            fs.Close()
        End Try
        fs = Nothing
    End Sub
    Public Shared Sub SaveTreeviewContents(ByVal TreeViewControl As System.Windows.Forms.TreeView, ByVal Filename As String)
        Dim serializer As System.Xml.Serialization.XmlSerializer
        Dim fs As System.IO.FileStream
        Dim xtw As System.Xml.XmlTextWriter
        serializer = New System.Xml.Serialization.XmlSerializer(GetType(TreeViewData))
        ' FileMode.Create truncates an existing file, so a failed save can leave it empty or
        ' partly written.
        fs = New System.IO.FileStream(Filename, System.IO.FileMode.Create)
        ' With a Nothing encoding, XmlTextWriter writes UTF-8.
        xtw = New System.Xml.XmlTextWriter(fs, Nothing)
        ' A tree that fails to serialize still has its file closed before the error reaches the
        ' caller.
        Try
            serializer.Serialize(xtw, New TreeViewData(TreeViewControl))
        Finally
            xtw.Close()
            fs.Close()
        End Try
        fs = Nothing
    End Sub
End Class

''' <summary>
''' A snapshot of a tree's root nodes in a shape that XmlSerializer can write through public fields.
''' </summary>
<Serializable()> _
Public Structure TreeViewData
    Public Nodes() As TreeNodeData
    Public Sub New(ByVal treeview As System.Windows.Forms.TreeView)
        Dim i As Integer
        Dim nodedata As TreeNodeData
        ' An empty tree leaves Nodes as Nothing, which is why PopulateTree checks for Nothing.
        If treeview.Nodes.Count = 0 Then Exit Sub
        ReDim Nodes(treeview.Nodes.Count - 1)
        For i = 0 To treeview.Nodes.Count - 1
            nodedata = New TreeNodeData(treeview.Nodes(i))
            Nodes(i) = nodedata
        Next
    End Sub
    Public Sub PopulateTree(ByVal treeview As System.Windows.Forms.TreeView)
        Dim i As Integer
        If Nodes Is Nothing Then Exit Sub
        If Nodes.Length = 0 Then Exit Sub
        For i = 0 To Nodes.Length - 1
            treeview.Nodes.Add(Nodes(i).ToTreeNode)
        Next
    End Sub
End Structure

<Serializable()> _
Public Structure TreeNodeData
    Public Text As String
    Public ImageIndex As Integer
    Public SelectedImageIndex As Integer
    ''' <summary>
    ''' Tag is saved here, but ToTreeNode builds nodes from Text and the two image indexes only, so
    ''' loaded nodes have no Tag.
    ''' </summary>
    Public Tag As Object
    Public Nodes() As TreeNodeData
    Public Sub New(ByVal node As System.Windows.Forms.TreeNode)
        Dim i As Integer
        Dim nodedata As TreeNodeData
        Me.Text = node.Text
        Me.ImageIndex = node.ImageIndex
        Me.SelectedImageIndex = node.SelectedImageIndex
        Me.Tag = node.Tag

        ' A leaf keeps Nodes as Nothing; otherwise each child is copied by this same constructor,
        ' down to every depth.
        If node.Nodes.Count = 0 Then Exit Sub
        ReDim Nodes(node.Nodes.Count - 1)
        For i = 0 To node.Nodes.Count - 1
            nodedata = New TreeNodeData(node.Nodes(i))
            Nodes(i) = nodedata
        Next
    End Sub
    Public Function ToTreeNode() As System.Windows.Forms.TreeNode
        Dim i As Integer
        Dim treenode As System.Windows.Forms.TreeNode

        ' The children are rebuilt depth-first, and each is added under its parent in the saved
        ' order.
        treenode = New System.Windows.Forms.TreeNode(Me.Text, Me.ImageIndex, Me.SelectedImageIndex)
        If Not Nodes Is Nothing Then
            If Nodes.Length > 0 Then
                For i = 0 To Nodes.Length - 1
                    treenode.Nodes.Add(Nodes(i).ToTreeNode())
                Next i
            End If
        End If

        Return treenode
    End Function
End Structure
End Namespace 'VellaZa.GUI
