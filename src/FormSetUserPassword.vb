''' <summary>
''' Modal dialog that asks for a new password twice: UserSetPassword blocks on ShowDialog, OK stores
''' the text and closes only when both boxes match (otherwise it shows a mismatch message and stays
''' open), and Cancel clears the stored value.
''' </summary>
Public Class FormSetUserPassword
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

#End Region

    Private iSetPassword As String = ""

    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        If SetPassword1.Text = SetPassword2.Text Then
            iSetPassword = SetPassword1.Text
            Me.Close()
        Else
            MsgBox("您两次输入的密码不同，请确认后重新输入。")
        End If
    End Sub

    Public Function UserSetPassword() As String
        Me.ShowDialog()
        Return iSetPassword
    End Function

    Private Sub CANCEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CANCEL.Click
        iSetPassword = ""
        Me.Close()
    End Sub
End Class
