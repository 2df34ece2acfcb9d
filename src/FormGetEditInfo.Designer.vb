Partial Class FormGetEditInfo
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CANCEL As System.Windows.Forms.Button
    Friend WithEvents HelpLabel As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label


    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.CANCEL = New System.Windows.Forms.Button()
        Me.HelpLabel = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(40, 48)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = ""
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(40, 128)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 1
        Me.TextBox2.Text = ""
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(40, 200)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.TabIndex = 2
        Me.TextBox3.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 32)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "操作数1："
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 32)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "操作数2："
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 160)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 32)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "操作数3："
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(64, 384)
        Me.OK.Name = "OK"
        Me.OK.TabIndex = 6
        Me.OK.Text = "确定"
        '
        'CANCEL
        '
        Me.CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CANCEL.Location = New System.Drawing.Point(232, 384)
        Me.CANCEL.Name = "CANCEL"
        Me.CANCEL.TabIndex = 7
        Me.CANCEL.Text = "取消"
        '
        'HelpLabel
        '
        Me.HelpLabel.Location = New System.Drawing.Point(16, 248)
        Me.HelpLabel.Name = "HelpLabel"
        Me.HelpLabel.Size = New System.Drawing.Size(376, 120)
        Me.HelpLabel.TabIndex = 8
        Me.HelpLabel.Text = "Help"
        Me.HelpLabel.UseMnemonic = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(160, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(224, 56)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Label4"
        Me.Label4.UseMnemonic = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(160, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(224, 56)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Label5"
        Me.Label5.UseMnemonic = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(160, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(224, 56)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Label6"
        Me.Label6.UseMnemonic = False
        '
        'FormGetEditInfo
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CANCEL
        Me.ClientSize = New System.Drawing.Size(400, 430)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.HelpLabel)
        Me.Controls.Add(Me.CANCEL)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Name = "FormGetEditInfo"
        Me.Text = "请输入命令参数"
        Me.ResumeLayout(False)

    End Sub

End Class
