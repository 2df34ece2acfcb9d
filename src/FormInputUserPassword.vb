''' <summary>
''' Modal password prompt: GetInputPassword blocks on ShowDialog, and OK stores the typed text
''' before closing; closing any other way returns whatever the field already holds, initially an
''' empty string.
''' </summary>
Public Class FormInputUserPassword
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

#End Region

    Private iInputPassword As String = ""

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        iInputPassword = PasswordText.Text
        Me.Close()
    End Sub

    Public Function GetInputPassword() As String
        Me.ShowDialog()
        Return iInputPassword
    End Function
End Class
