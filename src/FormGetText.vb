''' <summary>
''' Modal prompt that returns edited text. GetText starts Result at the old string, and OK replaces
''' Result with the box contents. Cancel, or closing the window, keeps the old string, which GetText
''' then returns.
''' </summary>
Public Class FormGetText
    Private Result As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Function GetText(Optional ByVal PromptString As String = "请输入注释内容", Optional ByVal OldString As String = "") As String
        ProLabel.Text = PromptString
        TextBox1.Text = OldString
        Result = OldString

        Me.ShowDialog()
        Return Result
    End Function
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Result = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub
End Class
