Public Class EditTests
    ''' <summary>
    ''' Runs Action; each operand dialog that comes up gets the next text as operand 1 (and the
    ''' one after as operand 2 when it shows two), and each box dialog gets the command named Box.
    ''' </summary>
    Private Sub Typing(ByVal Action As Action, ByVal Box As String, ByVal ParamArray Texts As String())
        Dim Q As New Queue(Of String)(Texts)
        Dim Tmr As New Timer With {.Interval = 100}
        AddHandler Tmr.Tick, Sub()
                                 For Each F As FormGetEditInfo In Application.OpenForms.OfType(Of FormGetEditInfo).ToArray
                                     If F.Tag Is Nothing AndAlso F.Visible Then
                                         F.Tag = 1
                                         F.TextBox1.Text = Q.Dequeue
                                         If F.TextBox2.Visible Then F.TextBox2.Text = Q.Dequeue
                                         F.OK.PerformClick()
                                     End If
                                 Next
                                 For Each F As FormGetBoxCommand In Application.OpenForms.OfType(Of FormGetBoxCommand).ToArray
                                     If F.Visible AndAlso F.TreeView1.SelectedNode Is Nothing Then
                                         F.TreeView1.SelectedNode = Nodes(F.TreeView1.Nodes).First(Function(N) N.Text = Box)
                                         F.OK.PerformClick()
                                     End If
                                 Next
                             End Sub
        Tmr.Start()
        Try
            Action()
        Finally
            Tmr.Stop()
        End Try
    End Sub

    Private Function Nodes(ByVal C As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return C.Cast(Of TreeNode).SelectMany(Function(N) {N}.Concat(Nodes(N.Nodes)))
    End Function

    ''' <summary>The ladder as statement list, one "|" between sentences, spaces collapsed.</summary>
    Private Function Stl(ByVal M As xMainForm) As String
        Dim P As New Collection
        Assert.True(M.LadGetInfo(P))
        Return String.Join("|", P.Cast(Of ClassSentence).Select(Function(S) Text.RegularExpressions.Regex.Replace(S.SentenceString, "\s+", " ")))
    End Function

    <Fact>
    Public Sub ContactsBoxAndCoilAreDrawnAndBoxCancelKeepsTheCell()
        Dim M As xMainForm = StartMain()
        Typing(Sub() M.Draw_Contract_Handler(), "", "I0.0")
        Typing(Sub() M.Draw_CloseContract_Handler(), "", "I0.2")
        Typing(Sub() M.Draw_Box_Handler(), "TON", "T37", "100")
        M.MainLadForm.theNetworkArray(0).OperControl(0, 1)
        Answering(Sub() M.Draw_Box_Handler(), {DialogResult.Cancel})
        M.MainLadForm.theNetworkArray(1).OperControl(0, 0)
        Typing(Sub() M.Draw_Contract_Handler(), "", "I0.3")
        Typing(Sub() M.Draw_Coil_Handler(), "", "Q0.0")
        Assert.Equal("//程序段注释|NETWORK 0|//|LD I0.0|AN I0.2|TON T37,100|NETWORK 1|//|LD I0.3|= Q0.0", Stl(M))
        M.Dispose()
    End Sub
End Class
