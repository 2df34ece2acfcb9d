Public NotInheritable Class AboutBox1

    '使用所有文本信息填充“关于框”。
    '若要更改“关于框”中的详细信息，请更改项目的
    '“程序集信息”中的应用程序相关信息值。
    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '将对话框的标题设置为“关于”
        Dim ApplicationTitle As String
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ' An empty Title falls back to the assembly name, and the extension strip cuts at the
            ' last dot, so "TelraLia.Tools" shows as "TelraLia".
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("关于 {0}", ApplicationTitle)
        '初始化“关于框”中的所有文本显示。
        '  已将 AboutBox 的程序集信息中的 Assembly Information ==> Description 
        '  设置为依赖于系统的说明。否则，它就是多语言源代码中所定义的。
        '  (这需要特定于某个文化的资源文件)
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("版本 {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    ''' <summary>
    ''' The button's DialogResult already closes a modal dialog; Close also covers a form opened
    ''' with Show.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
