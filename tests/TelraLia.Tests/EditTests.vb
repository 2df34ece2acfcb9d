''' <summary>
''' Drives the ladder and statement-list editors of an xMainForm through the same handlers and menu
''' items a user would reach, then checks the resulting cells and the statement list the ladder
''' reads as. Edits that open a modal dialog run inside Typing or Answering, which fill the dialog
''' from outside while the action waits on it. Typing does this from a Windows Forms timer, whose
''' ticks run in the dialog's message loop. Stl reads the ladder back through LadGetInfo for
''' comparison. xMainForm.SymbolForm is shared across tests, so several tests replace it with a new
''' form first and hide it before disposing the window.
''' </summary>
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
                                 ' A box dialog is taken only while nothing is selected in its
                                 ' tree. The node is found anywhere in the tree by its text, and
                                 ' First throws if none matches, so pass "" only when no box
                                 ' dialog comes up.
                                 For Each F As FormGetBoxCommand In Application.OpenForms.OfType(Of FormGetBoxCommand).ToArray
                                     If F.Visible AndAlso F.TreeView1.SelectedNode Is Nothing Then
                                         F.TreeView1.SelectedNode = Nodes(F.TreeView1.Nodes).First(Function(N) N.Text = Box)
                                         F.OK.PerformClick()
                                     End If
                                 Next
                             End Sub
        ' Ticks fire while Action waits in a dialog. Stop in Finally keeps a failing action's
        ' timer from answering the next test's dialogs.
        Tmr.Start()
        Try
            Action()
        Finally
            Tmr.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Flattens the tree depth first: each node, then all its descendants, then its next sibling.
    ''' </summary>
    Private Function Nodes(ByVal C As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return C.Cast(Of TreeNode).SelectMany(Function(N) {N}.Concat(Nodes(N.Nodes)))
    End Function

    ''' <summary>The ladder as statement list, one "|" between sentences, spaces collapsed.</summary>
    Private Function Stl(ByVal M As xMainForm) As String
        Dim P As New Collection
        Assert.True(M.LadGetInfo(P))
        ' Runs of whitespace become one space, so "LD    I0.0" reads "LD I0.0". LadGetInfo must
        ' return True, or the assert fails before any text is built.
        Return String.Join("|", P.Cast(Of ClassSentence).Select(Function(S) Text.RegularExpressions.Regex.Replace(S.SentenceString, "\s+", " ")))
    End Function

    <Fact>
    Public Sub ContactsBoxAndCoilAreDrawnAndBoxCancelKeepsTheCell()
        Dim M As xMainForm = StartMain()
        Typing(Sub() M.Draw_Contract_Handler(), "", "I0.0")
        ' A closed contact after I0.0 shows up as AN I0.2 in the statement list.
        Typing(Sub() M.Draw_CloseContract_Handler(), "", "I0.2")
        Typing(Sub() M.Draw_Box_Handler(), "TON", "T37", "100")
        M.MainLadForm.theNetworkArray(0).OperControl(0, 1)
        Dim HelpInFront As Boolean
        Answering(Sub() M.Draw_Box_Handler(), Sub(F)
                                                  Dim B As FormGetBoxCommand = CType(F, FormGetBoxCommand)
                                                  B.TreeView1.SelectedNode = Nodes(B.TreeView1.Nodes).First(Function(N) N.Text = "TON")
                                                  ' HelpInFront holds only when the help label has
                                                  ' text and the child at a point 5, 5 inside it is
                                                  ' the label itself, so nothing covers it.
                                                  HelpInFront = B.ExplLabel.Text <> "" AndAlso B.GetChildAtPoint(B.ExplLabel.Location + New Drawing.Size(5, 5)) Is B.ExplLabel
                                                  Answer(DialogResult.Cancel)(F)
                                              End Sub)
        Assert.True(HelpInFront)
        M.MainLadForm.theNetworkArray(1).OperControl(0, 0)
        Typing(Sub() M.Draw_Contract_Handler(), "", "I0.3")
        Typing(Sub() M.Draw_Coil_Handler(), "", "Q0.0")
        ' Each network reads as NETWORK, then "//", then its statements, after the program's first
        ' comment line. TON T37,100 is still there after the cancel.
        Assert.Equal("//程序段注释|NETWORK 0|//|LD I0.0|AN I0.2|TON T37,100|NETWORK 1|//|LD I0.3|= Q0.0", Stl(M))
        M.Dispose()
    End Sub

    <Fact>
    Public Sub CounterIsPlacedOnAHorizontalLink()
        Dim M As xMainForm = StartMain()
        Dim N As ControlNetwork = M.MainLadForm.theNetworkArray(0)
        Typing(Sub() M.Draw_Contract_Handler(), "", "I0.0")
        M.Draw_Ver_Handler()
        N.OperControl(0, 1)
        Typing(Sub() M.Draw_Box_Handler(), "CTU", "C1", "10")
        ' The box drawn at (0, 1) after the vertical link is read back from Sentence(1, 1).
        Assert.Equal("C1", N.theEditManager.Sentence(1, 1)(0))
        M.Dispose()
    End Sub

    <Fact>
    Public Sub LastNetworkKeepsTheCursorAndItsDeleteLeavesTheNewLastActive()
        Dim M As xMainForm = StartMain()
        Dim L As SubLADForm = M.MainLadForm
        Dim Last As Integer = L.theNetworkArray.Count - 1
        L.theNetworkArray(Last).OperControl(0, 2)
        ' Nothing has been edited yet, so undo must be unavailable.
        Assert.False(L.CanUndo)
        Typing(Sub() M.Draw_Contract_Handler(), "", "I0.0")
        Assert.Equal("I0.0", L.theNetworkArray(Last).theEditManager.Sentence(0, 2)(0))
        M.Draw_DeleteNetwork_Handler()
        M.Draw_DeleteNetwork_Handler()
        Typing(Sub() M.Draw_Contract_Handler(), "", "I0.1")
        ' After the two deletes, the next contact lands in network Last - 1, read through
        ' GetEditSentence at (0, 0).
        Assert.Equal("I0.1", L.theNetworkArray(Last - 1).theEditManager.GetEditSentence(0, 0)(0))
        M.Dispose()
    End Sub

    <Fact>
    Public Sub RowColumnAndNetworkAreInsertedAndColumn32IsDropped()
        Dim M As xMainForm = StartMain(Data("edit-or.bap"))
        Dim L As SubLADForm = M.MainLadForm
        Dim Count As Integer = L.theNetworkArray.Count
        L.theNetworkArray(0).OperControl(0, 0)
        M.Draw_Insert_Network_Handler()
        Assert.Equal(Count + 1, L.theNetworkArray.Count)
        M.Draw_DeleteNetwork_Handler()
        Assert.Equal(Count, L.theNetworkArray.Count)
        Dim N As ControlNetwork = L.theNetworkArray(0)
        ' Column 31 is the 32nd column. A column inserted at 0 pushes this cell to 32, which must
        ' be dropped, and the row inserted at 0 must move every cell below row 0.
        N.OperControl(0, 31)
        Typing(Sub() M.Draw_Contract_Handler(), "", "I0.5")
        N.OperControl(0, 0)
        M.Draw_Insert_Col_Handler()
        M.Draw_Ver_Handler()
        N.OperControl(1, 0)
        M.Draw_Ver_Handler()
        N.OperControl(0, 0)
        M.Draw_Insert_Row_Handler()
        Assert.True(N.theEditManager.theArray.Cast(Of ControlEdit).All(Function(E) E.xIndex <= 31 AndAlso E.yIndex > 0))
        Assert.Contains("LD I0.0|O I0.1|= Q0.0", Stl(M))
        M.SelectAllToolStripMenuItem.PerformClick()
        Assert.True(N.Selected)
        M.Dispose()
    End Sub

    <Fact>
    Public Sub RowInsertedUnderABranchKeepsItJoined()
        Dim M As xMainForm = StartMain(Data("edit-or.bap"))
        M.MainLadForm.theNetworkArray(0).OperControl(1, 0)
        M.插入行WToolStripMenuItem.PerformClick()
        ' Inserting a row under the branch at (1, 0) moves I0.1 to row 2, and the program must
        ' still read as the same OR.
        Assert.Equal("I0.1", M.MainLadForm.theNetworkArray(0).theEditManager.Sentence(2, 0)(0))
        Assert.Contains("LD I0.0|O I0.1|= Q0.0", Stl(M))
        M.Dispose()
    End Sub

    <Fact>
    Public Sub CommentOfANetworkThatIsNotActiveIsUndone()
        Dim M As xMainForm = StartMain(Data("edit-or.bap"))
        Dim L As SubLADForm = M.MainLadForm
        L.theNetworkArray(0).OperControl(0, 0)
        Dim Old As String = L.theNetworkArray(1).NetWorkLabel.Text
        ' OnDoubleClick is protected, so it is invoked by reflection on network 1's label while
        ' network 0 is active. The FormGetText that comes up gets the new comment.
        Answering(Sub() GetType(Label).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(L.theNetworkArray(1).NetWorkLabel, {EventArgs.Empty}),
                  Sub(F)
                      CType(F, FormGetText).TextBox1.Text = "新注释"
                      Answer(DialogResult.OK)(F)
                  End Sub)
        Assert.Equal("新注释", L.theNetworkArray(1).NetWorkLabel.Text)
        M.UndoToolStripMenuItem.PerformClick()
        Assert.Equal(Old, L.theNetworkArray(1).NetWorkLabel.Text)
        M.Dispose()
    End Sub

    <Fact>
    Public Sub NetworksAreCutAndPastedWithAllRowsAndWholeBoxes()
        Dim M As xMainForm = StartMain(Data("edit-or.bap"))
        Dim L As SubLADForm = M.MainLadForm
        L.theNetworkArray(0).OperControl(0, 0)
        M.SelectAllToolStripMenuItem.PerformClick()
        M.CutToolStripMenuItem.PerformClick()
        ' Cutting the selected network removes I0.1, and pasting at network 1 puts the whole OR
        ' back.
        Assert.DoesNotContain("I0.1", Stl(M))
        L.theNetworkArray(1).OperControl(0, 0)
        M.PasteToolStripMenuItem.PerformClick()
        Assert.Contains("LD I0.0|O I0.1|= Q0.0", Stl(M))
        L.theNetworkArray(3).OperControl(0, 0)
        Typing(Sub() M.Draw_Box_Handler(), "CTU", "C1", "10")
        M.SelectAllToolStripMenuItem.PerformClick()
        M.CopyToolStripMenuItem.PerformClick()
        M.PasteToolStripMenuItem.PerformClick()
        L.theNetworkArray(3).OperControl(1, 0)
        M.Draw_DelNode_Handler()
        ' Deleting the cell at (1, 0) of the pasted network must leave it with no cells at all.
        Assert.Equal(0, L.theNetworkArray(3).theEditManager.theArray.Count)
        M.Dispose()
    End Sub

    <Fact>
    Public Sub UndoAndRedoGoStepByStepInBothModes()
        Dim M As xMainForm = StartMain()
        Dim L As SubLADForm = M.MainLadForm
        Typing(Sub() M.Draw_Contract_Handler(), "", "I0.0")
        Typing(Sub() M.Draw_Coil_Handler(), "", "Q0.0")
        Dim Cells = Function() L.theNetworkArray(0).theEditManager.theArray.Count
        M.UndoToolStripMenuItem.PerformClick()
        Assert.Equal(1, Cells())
        M.UndoToolStripMenuItem.PerformClick()
        ' Each undo removes one drawn cell: after the first, one is left, and after the second,
        ' none.
        Assert.Equal(0, Cells())
        M.RedoToolStripMenuItem.PerformClick()
        M.RedoToolStripMenuItem.PerformClick()
        Assert.Contains("LD I0.0|= Q0.0", Stl(M))
        M.语句模式TToolStripMenuItem.PerformClick()
        Dim T As SuperText = M.MainTextForm.LText
        Dim Steps As New List(Of String) From {T.Text}
        For Each S As String In {"//注释一", vbLf & "A I0.1"}
            T.SelectionStart = T.TextLength
            T.SelectedText = S
            Steps.Add(T.Text)
        Next
        Assert.Contains("//程序段注释", Steps(0))
        For i As Integer = 1 To 2
            M.UndoToolStripMenuItem.PerformClick()
            ' Steps(2 - i): the first undo returns to Steps(1) and the second to Steps(0). Redo
            ' then walks forward to Steps(1) and Steps(2).
            Assert.Equal(Steps(2 - i), T.Text)
        Next
        For i As Integer = 1 To 2
            M.RedoToolStripMenuItem.PerformClick()
            Assert.Equal(Steps(i), T.Text)
        Next
        M.Dispose()
    End Sub

    <Fact>
    Public Sub StatementListMarksAWrongLineAndSwitchesBackWhenFixed()
        Dim M As xMainForm = StartMain(Data("edit-or.bap"))
        M.语句模式TToolStripMenuItem.PerformClick()
        Dim T As SuperText = M.MainTextForm.LText
        Assert.Matches("O\s+I0.1", T.Text)
        T.SelectionStart = T.TextLength
        T.SelectedText = vbLf & "XYZ I0.3"
        Answering(Sub() M.梯形图模式LToolStripMenuItem.PerformClick())
        ' The line with XYZ makes the switch to ladder fail, so the editor stays in TextMode.
        Assert.Equal(MManager.EditMode.TextMode, M.Emode)
        Assert.False(T.Compile(True))
        T.Select(T.TextLength - 1, 1)
        Assert.True(T.SelectionFont.Bold)
        Assert.Equal(Drawing.Color.Red.ToArgb, T.SelectionColor.ToArgb)
        ' The last eight characters are exactly "XYZ I0.3", the wrong line. The context menu item
        ' and the typed "= Q0.1" then change it.
        T.Select(T.TextLength - 8, 8)
        T.ContextMenuStrip.Items(3).PerformClick()
        T.SelectedText = "= Q0.1"
        M.梯形图模式LToolStripMenuItem.PerformClick()
        Assert.Equal(MManager.EditMode.LadMode, M.Emode)
        Assert.Contains("LD I0.0|O I0.1|= Q0.0|= Q0.1", Stl(M))
        M.Dispose()
    End Sub

    <Fact>
    Public Sub SymbolNameTypedAsOperandGivesItsAddress()
        Dim M As xMainForm = StartMain()
        ' The symbol table is shared, so the row added here is removed in Finally even if an
        ' assert fails.
        Dim Row As DataRow = xMainForm.SymbolForm.SymbolTable.Rows.Add("I0.3", "START", "")
        Try
            Typing(Sub() M.Draw_Contract_Handler(), "", "START")
            Assert.Equal("I0.3", M.MainLadForm.theNetworkArray(0).theEditManager.Sentence(0, 0)(0))
            M.Dispose()
        Finally
            xMainForm.SymbolForm.SymbolTable.Rows.Remove(Row)
        End Try
    End Sub

    <Fact>
    Public Sub SymbolAddressIsNormalisedInTheSortedRowThatWasEdited()
        ' The shared form went with the windows that earlier tests disposed.
        xMainForm.SymbolForm = New SymbolTableForm
        Dim M As xMainForm = StartMain()
        Dim S As SymbolTableForm = xMainForm.SymbolForm
        S.SymbolTable.Rows.Add("Q0.1", "B", "")
        S.SymbolTable.Rows.Add("I0.1", "A", "")
        M.元件注释表RToolStripMenuItem.PerformClick()
        ' Sorted by address, I0.1 is row 0 and Q0.1 is row 1. Cell (1, 0) is B's address, set to "
        ' q0.2". Moving to another cell commits it, and the stored address must read "Q0.2".
        S.SymbolTable.DefaultView.Sort = "地址"
        S.DataGrid1.CurrentCell = New DataGridCell(1, 0)
        S.DataGrid1(1, 0) = " q0.2"
        S.DataGrid1.CurrentCell = New DataGridCell(0, 0)
        Assert.Equal("Q0.2", S.SearchForAddr("B"))
        ' Hidden first, so later windows do not try to show it once it is disposed with this one.
        S.Hide()
        M.Dispose()
    End Sub

    <Fact>
    Public Sub SymbolTableOfAProjectGivenAtTheStartHasEveryRowAndTheNewRowLine()
        ' Made anew, as at a start, so the grid has no handle while the file fills the table.
        xMainForm.SymbolForm = New SymbolTableForm
        Dim M As xMainForm = StartMain(Data("project-two.bap"))
        Dim S As SymbolTableForm = xMainForm.SymbolForm
        M.元件注释表RToolStripMenuItem.PerformClick()
        S.DataGrid1.CurrentCell = New DataGridCell(2, 0)
        Assert.Equal(2, S.DataGrid1.CurrentRowIndex)
        S.Hide()
        M.Dispose()
    End Sub

    <Fact>
    Public Sub SymbolTableOpenedOverARowInEditKeepsNoneOfItsText()
        xMainForm.SymbolForm = New SymbolTableForm
        Dim M As xMainForm = StartMain(Data("project-two.bap"))
        Dim S As SymbolTableForm = xMainForm.SymbolForm
        M.元件注释表RToolStripMenuItem.PerformClick()
        S.DataGrid1.CurrentCell = New DataGridCell(1, 1)
        ' Typing goes into the edit box shown over the current cell.
        S.DataGrid1.Controls.OfType(Of DataGridTextBox).First(Function(B) B.Visible).Text = "Z"
        M.OpenFileDialog1.FileName = Data("sample.bap")
        Answering(Sub() M.OpenToolStripMenuItem.PerformClick(), Answers(DialogResult.No, DialogResult.OK))
        ' After another project is opened, no visible edit box may still show the Z typed before.
        Assert.DoesNotContain(S.DataGrid1.Controls.OfType(Of DataGridTextBox), Function(B) B.Visible AndAlso B.Text = "Z")
        S.Hide()
        M.Dispose()
    End Sub

    <Fact>
    Public Sub SymbolWithAnEmptyCommentIsSavedAndReopenedWithItEmpty()
        Dim File As String = IO.Path.Combine(IO.Path.GetTempPath, "symbol-empty.bap")
        Dim M As xMainForm = StartMain()
        xMainForm.SymbolForm.SymbolTable.Rows.Add("Q0.1", "DUP2", "")
        M.SaveFileDialog1.FileName = File
        Answering(Sub() M.SaveAsToolStripMenuItem.PerformClick())
        M.OpenFileDialog1.FileName = File
        Answering(Sub() M.OpenToolStripMenuItem.PerformClick(), Answers(DialogResult.No, DialogResult.OK))
        ' The reopened row's comment must be the empty string itself, so a DBNull there fails the
        ' assert.
        Assert.Equal("", xMainForm.SymbolForm.SymbolTable.Rows(0)(2))
        M.Dispose()
    End Sub

    <Fact>
    Public Sub UndoLeavesTheKeysOnTheLadder()
        Dim M As xMainForm = StartMain()
        Dim L As SubLADForm = M.MainLadForm
        Typing(Sub() M.Draw_Contract_Handler(), "", "I0.0")
        ' The network must hold focus both after the drawing and after the undo.
        Assert.True(L.theNetworkArray(0).Focused)
        M.UndoToolStripMenuItem.PerformClick()
        Assert.True(L.theNetworkArray(0).Focused)
        M.Dispose()
    End Sub
End Class
