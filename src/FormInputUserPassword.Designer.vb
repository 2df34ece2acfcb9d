Partial Class FormInputUserPassword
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
    Friend WithEvents PasswordText As System.Windows.Forms.TextBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CANCEL As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.PasswordText = New System.Windows.Forms.TextBox
        Me.OK = New System.Windows.Forms.Button
        Me.CANCEL = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "程序已加密，请输入密码："
        '
        'PasswordText
        '
        Me.PasswordText.AutoSize = False
        Me.PasswordText.Location = New System.Drawing.Point(56, 72)
        Me.PasswordText.MaxLength = 16
        Me.PasswordText.Name = "PasswordText"
        Me.PasswordText.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordText.Size = New System.Drawing.Size(160, 21)
        Me.PasswordText.TabIndex = 1
        Me.PasswordText.Text = ""
        Me.PasswordText.WordWrap = False
        '
        'OK
        '
        Me.OK.Location = New System.Drawing.Point(48, 112)
        Me.OK.Name = "OK"
        Me.OK.TabIndex = 2
        Me.OK.Text = "确认"
        '
        'CANCEL
        '
        Me.CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CANCEL.Location = New System.Drawing.Point(160, 112)
        Me.CANCEL.Name = "CANCEL"
        Me.CANCEL.TabIndex = 3
        Me.CANCEL.Text = "取消"
        '
        'FormInputUserPassword
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CANCEL
        Me.ClientSize = New System.Drawing.Size(272, 158)
        Me.Controls.Add(Me.CANCEL)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.PasswordText)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FormInputUserPassword"
        Me.Text = "请输入密码"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
