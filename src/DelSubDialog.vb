''' <summary>
''' Shows a copy of a caller's tree so the user can pick one node. LoadTree clones each top-level
''' node, subtree included, onto white background in TreeView1; OK publishes TreeView1's selection
''' (a clone, not the caller's node) through SelectedNode, and Cancel clears it.
''' </summary>
Public Class DelSubDialog

    Public SelectedNode As TreeNode

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        SelectedNode = Me.TreeView1.SelectedNode
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.SelectedNode = Nothing
        Me.Close()
    End Sub
    Function LoadTree(ByVal Tree As TreeView) As Boolean
        For Each RealSubNode As TreeNode In Tree.Nodes
            Dim NodeForSel As TreeNode
            NodeForSel = CType(RealSubNode.Clone, TreeNode)
            NodeForSel.BackColor = Color.White
            Me.TreeView1.Nodes.Add(NodeForSel)
        Next
        Return True
    End Function
End Class
