Partial Class ControlNetwork
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Control Button Style........Control Button Style........Control Button Style
    Friend WithEvents NetWorkLabel As System.Windows.Forms.Label
    Friend WithEvents NetNameLabel As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlNetwork))
        Me.NetNameLabel = New System.Windows.Forms.Label()
        Me.NetWorkLabel = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.删除结点DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.常开触点CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.常闭触点SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.输出线圈QToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.指令盒XToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.右下连线RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.左下连线6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.右上连线7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.左上连线8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.横连线VToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.插入行WToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.插入列LToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.插入语句条NToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.删除语句条EToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'NetNameLabel
        '
        Me.NetNameLabel.BackColor = System.Drawing.Color.Gainsboro
        Me.NetNameLabel.Location = New System.Drawing.Point(24, 0)
        Me.NetNameLabel.Name = "NetNameLabel"
        Me.NetNameLabel.Size = New System.Drawing.Size(96, 14)
        Me.NetNameLabel.TabIndex = 2
        Me.NetNameLabel.Text = "Network"
        '
        'NetWorkLabel
        '
        Me.NetWorkLabel.BackColor = System.Drawing.Color.Gainsboro
        Me.NetWorkLabel.Location = New System.Drawing.Point(120, 0)
        Me.NetWorkLabel.Name = "NetWorkLabel"
        Me.NetWorkLabel.Size = New System.Drawing.Size(1500, 14)
        Me.NetWorkLabel.TabIndex = 3
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.CutToolStripMenuItem, Me.ToolStripSeparator6, Me.RedoToolStripMenuItem, Me.UndoToolStripMenuItem, Me.ToolStripSeparator1, Me.删除结点DToolStripMenuItem, Me.ToolStripSeparator22, Me.常开触点CToolStripMenuItem, Me.常闭触点SToolStripMenuItem, Me.输出线圈QToolStripMenuItem, Me.指令盒XToolStripMenuItem, Me.ToolStripSeparator19, Me.右下连线RToolStripMenuItem, Me.左下连线6ToolStripMenuItem, Me.右上连线7ToolStripMenuItem, Me.左上连线8ToolStripMenuItem, Me.横连线VToolStripMenuItem, Me.ToolStripSeparator20, Me.插入行WToolStripMenuItem, Me.插入列LToolStripMenuItem, Me.ToolStripSeparator21, Me.插入语句条NToolStripMenuItem, Me.删除语句条EToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(153, 502)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SelectAllToolStripMenuItem.Text = "全选(&A)"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CopyToolStripMenuItem.Text = "复制(&C)"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = CType(resources.GetObject("PasteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.PasteToolStripMenuItem.Text = "粘贴(&P)"
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CutToolStripMenuItem.Text = "剪切(&T)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(149, 6)
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Image = CType(resources.GetObject("RedoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RedoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RedoToolStripMenuItem.Text = "重复(&R)"
        Me.RedoToolStripMenuItem.Visible = False
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Image = CType(resources.GetObject("UndoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UndoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.UndoToolStripMenuItem.Text = "撤消(&U)"
        Me.UndoToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        Me.ToolStripSeparator1.Visible = False
        '
        '删除结点DToolStripMenuItem
        '
        Me.删除结点DToolStripMenuItem.Name = "删除结点DToolStripMenuItem"
        Me.删除结点DToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.删除结点DToolStripMenuItem.Text = "删除结点"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(149, 6)
        '
        '常开触点CToolStripMenuItem
        '
        Me.常开触点CToolStripMenuItem.Name = "常开触点CToolStripMenuItem"
        Me.常开触点CToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.常开触点CToolStripMenuItem.Text = "常开触点"
        '
        '常闭触点SToolStripMenuItem
        '
        Me.常闭触点SToolStripMenuItem.Name = "常闭触点SToolStripMenuItem"
        Me.常闭触点SToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.常闭触点SToolStripMenuItem.Text = "常闭触点"
        '
        '输出线圈QToolStripMenuItem
        '
        Me.输出线圈QToolStripMenuItem.Name = "输出线圈QToolStripMenuItem"
        Me.输出线圈QToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.输出线圈QToolStripMenuItem.Text = "输出线圈"
        '
        '指令盒XToolStripMenuItem
        '
        Me.指令盒XToolStripMenuItem.Name = "指令盒XToolStripMenuItem"
        Me.指令盒XToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.指令盒XToolStripMenuItem.Text = "指令盒"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(149, 6)
        '
        '右下连线RToolStripMenuItem
        '
        Me.右下连线RToolStripMenuItem.Name = "右下连线RToolStripMenuItem"
        Me.右下连线RToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.右下连线RToolStripMenuItem.Text = "右下连线"
        '
        '左下连线6ToolStripMenuItem
        '
        Me.左下连线6ToolStripMenuItem.Name = "左下连线6ToolStripMenuItem"
        Me.左下连线6ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.左下连线6ToolStripMenuItem.Text = "左下连线"
        '
        '右上连线7ToolStripMenuItem
        '
        Me.右上连线7ToolStripMenuItem.Name = "右上连线7ToolStripMenuItem"
        Me.右上连线7ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.右上连线7ToolStripMenuItem.Text = "右上连线"
        '
        '左上连线8ToolStripMenuItem
        '
        Me.左上连线8ToolStripMenuItem.Name = "左上连线8ToolStripMenuItem"
        Me.左上连线8ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.左上连线8ToolStripMenuItem.Text = "左上连线"
        '
        '横连线VToolStripMenuItem
        '
        Me.横连线VToolStripMenuItem.Name = "横连线VToolStripMenuItem"
        Me.横连线VToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.横连线VToolStripMenuItem.Text = "横连线"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(149, 6)
        '
        '插入行WToolStripMenuItem
        '
        Me.插入行WToolStripMenuItem.Name = "插入行WToolStripMenuItem"
        Me.插入行WToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.插入行WToolStripMenuItem.Text = "插入行"
        '
        '插入列LToolStripMenuItem
        '
        Me.插入列LToolStripMenuItem.Name = "插入列LToolStripMenuItem"
        Me.插入列LToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.插入列LToolStripMenuItem.Text = "插入列"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(149, 6)
        '
        '插入语句条NToolStripMenuItem
        '
        Me.插入语句条NToolStripMenuItem.Name = "插入语句条NToolStripMenuItem"
        Me.插入语句条NToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.插入语句条NToolStripMenuItem.Text = "插入NETWORK"
        '
        '删除语句条EToolStripMenuItem
        '
        Me.删除语句条EToolStripMenuItem.Name = "删除语句条EToolStripMenuItem"
        Me.删除语句条EToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.删除语句条EToolStripMenuItem.Text = "删除NETWORK"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripSeparator2, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripSeparator3, Me.ToolStripMenuItem8, Me.ToolStripMenuItem7})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(137, 170)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem2.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem2.Text = "复制(&C)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Image = CType(resources.GetObject("ToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem3.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem3.Text = "粘贴(&P)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Image = CType(resources.GetObject("ToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem4.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem4.Text = "剪切(&T)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(133, 6)
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Image = CType(resources.GetObject("ToolStripMenuItem5.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem5.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem5.Text = "重复(&R)"
        Me.ToolStripMenuItem5.Visible = False
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Image = CType(resources.GetObject("ToolStripMenuItem6.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem6.ImageTransparentColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem6.Text = "撤消(&U)"
        Me.ToolStripMenuItem6.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(133, 6)
        Me.ToolStripSeparator3.Visible = False
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem8.Text = "插入NETWORK"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(136, 22)
        Me.ToolStripMenuItem7.Text = "删除NETWORK"
        '
        'ControlNetwork
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.NetWorkLabel)
        Me.Controls.Add(Me.NetNameLabel)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Name = "ControlNetwork"
        Me.Size = New System.Drawing.Size(1080, 105)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 删除结点DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 常开触点CToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 常闭触点SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 输出线圈QToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 指令盒XToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 右下连线RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 左下连线6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 右上连线7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 左上连线8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 横连线VToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 插入行WToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 插入列LToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 插入语句条NToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除语句条EToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem

End Class
