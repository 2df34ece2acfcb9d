''' <summary>
''' Dialog that lists the texts of a tree view's root nodes as checkable items and, after OK or
''' Cancel sets DialogResult and closes it, exposes the checked items to the caller.
''' </summary>
Public Class 打印程序选择窗体

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property CheckedItem() As System.Windows.Forms.CheckedListBox.CheckedItemCollection
        Get
            Return SubListBox.CheckedItems
        End Get
    End Property

    ''' <summary>
    ''' Only root nodes are listed, not their children. Each node is cloned and recoloured, but only
    ''' its text reaches the list, so the tree is not changed. Items are appended, so a second call
    ''' adds duplicates. True is always returned.
    ''' </summary>
    Public Function LoadTree(ByVal Tree As System.Windows.Forms.TreeView) As Boolean

        For Each oldnodes As TreeNode In Tree.Nodes
            Dim tmptreenode As TreeNode = DirectCast(oldnodes.Clone, System.Windows.Forms.TreeNode)
            tmptreenode.BackColor = Color.White
            SubListBox.Items.Add(tmptreenode.Text)
        Next
        Return True
    End Function
End Class
