' Builds a three-level command picker tree and returns the command the user picks. Init groups
' LAD-visible commands under kind nodes tagged "种类节点", each holding a tree-string node tagged
' "图形节点" with its reference node beneath. GetCommand resets the choice to the "NULL" command,
' shows the form modally, and returns whatever the selection handlers left in theGetCMD.
Imports System.Activator
Public Class FormGetBoxCommand

    ''' <summary>
    ''' Current choice; the "NULL" command serves as the "nothing chosen" value.
    ''' </summary>
    Dim theGetCMD As ClassCMD = CmdCC.CM("NULL")

    Public Sub New()
        MyBase.New()

        'Windows 窗体设计器需要此调用。
        InitializeComponent()
        MyInit()
    End Sub


    Private Sub MyInit()

    End Sub


    ''' <summary>
    ''' 初始化 从数据库中获得命令集，然后只导入在LAD中能看到的指令 不管怎样都有一个NULL命令。。。
    ''' </summary>
    ''' <param name="iCMC">从数据库中获得的命令集</param>
    Public Function Init(ByVal iCMC As Collection) As Boolean
        Dim tmpNode As TreeNode
        Dim tmpNode2 As TreeNode
        Dim tmpNode3 As TreeNode

        Dim TmpBool As Boolean
        Dim tmpCMD As ClassCMD
        For Each tmpCMD In iCMC
            TmpBool = False
            If tmpCMD.DispInLAD Then
                '没有出现在Treeview1中的节点有两个原因
                '1、原本就不在DB中，也不在代码中(说明指令集里面不希望这个指令出现于LAD中）
                '2、DB中没有但是在代码中，
                For Each kindNode As TreeNode In Me.TreeView1.Nodes
                    ' Only root nodes tagged as kind nodes are matched, so command and reference
                    ' nodes never take children here.
                    If CType(kindNode.Tag, String) = "种类节点" Then
                        If kindNode.Text = tmpCMD.CmdGeneralKind Then
                            TmpBool = True
                            tmpNode = kindNode.Nodes.Add(tmpCMD.LADTreeStr)
                            tmpNode.Tag = "图形节点"
                            tmpNode2 = tmpNode.Nodes.Add(tmpCMD.LADRef)
                            tmpNode2.Tag = "说明节点"
                        End If
                    End If
                Next
                ' No kind node matched, so one is created at the root; a second command of the
                ' same kind then finds it and is added beneath it, keeping one kind node per kind.
                If TmpBool = False Then
                    '没有出现在Treeview1中的节点有两个原因
                    '1、原本就不在DB中，也不在代码中(说明指令集里面不希望这个指令给用户看到）
                    '2、DB中没有但是在代码中，
                    tmpNode = Me.TreeView1.Nodes.Add(tmpCMD.CmdGeneralKind)
                    tmpNode.Tag = "种类节点"
                    tmpNode2 = tmpNode.Nodes.Add(tmpCMD.LADTreeStr)
                    tmpNode2.Tag = "图形节点"
                    tmpNode3 = tmpNode2.Nodes.Add(tmpCMD.LADRef)
                    tmpNode3.Tag = "说明节点"
                End If
            End If
        Next

    End Function


    ''' <summary>
    ''' 获得从DB中读入的指令集，并且Show对话框，用户选择过后返回getcmd
    ''' </summary>
    Public Function GetCommand() As ClassCMD
        ' Clears any selection left from an earlier showing, so the result depends only on this
        ' dialog session.
        TreeView1.SelectedNode = Nothing
        theGetCMD = CmdCC.CM("NULL")
        ShowDialog()
        Return theGetCMD
    End Function

    Private Sub OK_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Keeps theGetCMD as the last AfterSelect set it, possibly still "NULL".
        Me.Close()
    End Sub

    Private Sub cancel_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CANCEL.Click
        theGetCMD = CmdCC.CM("NULL")
        Me.Close()
    End Sub


    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        '右边是说明的空间
        If CType(TreeView1.SelectedNode.Tag, String) = "图形节点" Then
            Dim keystring As String = ""
            Dim templadcmd As ClassCMD
            ' Takes the first command whose LADTreeStr equals the node text; if none matches,
            ' keystring stays empty.
            For Each templadcmd In CmdCC.AllCMDColl()
                If templadcmd.LADTreeStr = TreeView1.SelectedNode.Text Then
                    keystring = templadcmd.KeyString
                    Exit For
                End If
            Next
            Me.theGetCMD = CmdCC.CM(keystring)
            Me.CMDNameLabel.Text = Me.theGetCMD.LADRef

            Me.ExplLabel.Text = Me.theGetCMD.CmdHelp
        Else
            ' Kind and reference nodes are not choices, so selecting them resets to "NULL" and
            ' blanks the labels.
            Me.theGetCMD = CmdCC.CM("NULL")
            Me.CMDNameLabel.Text = ""
            Me.ExplLabel.Text = ""
        End If
    End Sub

    Private Sub TreeView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        ' Compares object identity, so double-click closes only when a graphic node's command is
        ' selected.
        If theGetCMD Is CmdCC.CM("NULL") Then
            Exit Sub
        Else
            Me.Close()
            Exit Sub
        End If
    End Sub

End Class
