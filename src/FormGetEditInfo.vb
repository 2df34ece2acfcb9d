''' <summary>
''' Shows a modal editor for up to three operands of a sentence, labelling each row from the
''' sentence's command, and writes the values back into the sentence after the dialog closes.
''' GetPara is the buffer shared by the handlers: GetInfo fills it with the current operands, OK
''' overwrites it from the text boxes, and Cancel leaves it alone, so cancelling writes the original
''' operands back.
''' </summary>
Public Class FormGetEditInfo
    Dim GetPara(2) As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Function GetInfo(ByVal Sentence As TelraLia.ClassSentence) As Boolean
        Dim Tstr As String
        Me.Text = Sentence.CMD.CmdGeneralExpl
        HelpLabel.Text = Sentence.CMD.CmdHelp

        Label1.Text = Sentence.CMD.PDrawChar(0)
        Label2.Text = Sentence.CMD.PDrawChar(1)
        Label3.Text = Sentence.CMD.PDrawChar(2)

        Tstr = Sentence(0)
        ' An operand of exactly "????" is shown as an empty box rather than as that text.
        TextBox1.Text = IIf(Tstr = "????", "", Tstr)
        Tstr = Sentence(1)
        TextBox2.Text = IIf(Tstr = "????", "", Tstr)
        Tstr = Sentence(2)
        TextBox3.Text = IIf(Tstr = "????", "", Tstr)

        Label4.Text = "操作数1，允许类型为" & Sentence.CMD.PPermissions(0)
        Label5.Text = "操作数2，允许类型为" & Sentence.CMD.PPermissions(1)
        Label6.Text = "操作数3，允许类型为" & Sentence.CMD.PPermissions(2)

        ' Only rows beyond ParaNum are hidden, so a value of 3, or any value not listed, leaves
        ' all three rows visible.
        Select Case Sentence.CMD.ParaNum
            Case 1
                Label2.Hide()
                Label5.Hide()
                TextBox2.Hide()
                Label3.Hide()
                Label6.Hide()
                TextBox3.Hide()
            Case 2
                Label3.Hide()
                Label6.Hide()
                TextBox3.Hide()
            Case 3
        End Select

        GetPara(0) = Sentence(0)
        GetPara(1) = Sentence(1)
        GetPara(2) = Sentence(2)

        Me.ShowDialog()

        ' Only the first ParaNum entries are written back. Each passes through the symbol form's
        ' address lookup, and a non-empty result replaces the entered text. True is returned
        ' whether the user confirmed or cancelled.
        For i As Integer = 0 To Sentence.CMD.ParaNum - 1 Step 1
            Tstr = xMainForm.SymbolForm.SearchForAddr(GetPara(i))
            If Tstr = "" Then
                Sentence(i) = GetPara(i)
            Else
                Sentence(i) = Tstr
            End If
        Next
        Return True

    End Function

    Private Sub OK_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        GetPara(0) = TextBox1.Text
        GetPara(1) = TextBox2.Text
        GetPara(2) = TextBox3.Text
        Me.Close()
    End Sub

    Private Sub Cancel_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CANCEL.Click
        Me.Close()
    End Sub
End Class
