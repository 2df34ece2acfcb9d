Partial Class FormGetBoxCommand
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 下面的过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '请不要使用代码编辑器修改它。
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CANCEL As System.Windows.Forms.Button
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents ExplLabel As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CMDNameLabel As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.OK = New System.Windows.Forms.Button
        Me.CANCEL = New System.Windows.Forms.Button
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ExplLabel = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.CMDNameLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(32, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "请选择命令："
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(184, 448)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "确认"
        '
        'CANCEL
        '
        Me.CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CANCEL.Location = New System.Drawing.Point(288, 448)
        Me.CANCEL.Name = "CANCEL"
        Me.CANCEL.Size = New System.Drawing.Size(75, 23)
        Me.CANCEL.TabIndex = 4
        Me.CANCEL.Text = "取消"
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(32, 56)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(224, 368)
        Me.TreeView1.TabIndex = 6
        '
        'ExplLabel
        '
        Me.ExplLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ExplLabel.Location = New System.Drawing.Point(280, 104)
        Me.ExplLabel.Name = "ExplLabel"
        Me.ExplLabel.Size = New System.Drawing.Size(200, 296)
        Me.ExplLabel.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(288, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 24)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "命令帮助："
        '
        'CMDNameLabel
        '
        Me.CMDNameLabel.Location = New System.Drawing.Point(280, 56)
        Me.CMDNameLabel.Name = "CMDNameLabel"
        Me.CMDNameLabel.Size = New System.Drawing.Size(200, 40)
        Me.CMDNameLabel.TabIndex = 9
        '
        'FormGetBoxCommand
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CANCEL
        Me.ClientSize = New System.Drawing.Size(520, 550)
        Me.ControlBox = False
        Me.Controls.Add(Me.CMDNameLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ExplLabel)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.CANCEL)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FormGetBoxCommand"
        Me.ShowInTaskbar = False
        Me.Text = "选择命令种类"
        Me.ResumeLayout(False)

    End Sub

End Class
