Partial Class FormSetUserPassword
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SetPassword1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CANCEL As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents SetPassword2 As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.SetPassword1 = New System.Windows.Forms.TextBox
        Me.SetPassword2 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CANCEL = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "请输入您需要设定的密码，密码可以为0～16位英文字母、数字、ASCII字符等："
        '
        'SetPassword1
        '
        Me.SetPassword1.Location = New System.Drawing.Point(72, 72)
        Me.SetPassword1.MaxLength = 16
        Me.SetPassword1.Name = "SetPassword1"
        Me.SetPassword1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SetPassword1.Size = New System.Drawing.Size(128, 21)
        Me.SetPassword1.TabIndex = 1
        Me.SetPassword1.Text = ""
        Me.SetPassword1.WordWrap = False
        '
        'SetPassword2
        '
        Me.SetPassword2.Location = New System.Drawing.Point(72, 152)
        Me.SetPassword2.MaxLength = 16
        Me.SetPassword2.Name = "SetPassword2"
        Me.SetPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SetPassword2.Size = New System.Drawing.Size(128, 21)
        Me.SetPassword2.TabIndex = 2
        Me.SetPassword2.Text = ""
        Me.SetPassword2.WordWrap = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "请再次输入您设定的密码："
        '
        'CANCEL
        '
        Me.CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CANCEL.Location = New System.Drawing.Point(160, 208)
        Me.CANCEL.Name = "CANCEL"
        Me.CANCEL.TabIndex = 5
        Me.CANCEL.Text = "取消"
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(48, 208)
        Me.OK.Name = "OK"
        Me.OK.TabIndex = 4
        Me.OK.Text = "确认"
        '
        'FormSetUserPassword
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.CANCEL)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SetPassword2)
        Me.Controls.Add(Me.SetPassword1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FormSetUserPassword"
        Me.Text = "请设定密码"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
