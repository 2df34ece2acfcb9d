''' <summary>
''' Project files and the main window: new, open, save / save as, exit prompt,
''' subroutines, view and window menus, About and 注册用户.
''' </summary>
Public Class ProjectFileTests
    ''' <summary>
    ''' Calls a non-public instance method by name through reflection, so tests can drive handlers
    ''' such as AddForm and ManageView_KeyDown without going through the UI. Invoke returns the
    ''' method's result, or Nothing for a Sub.
    ''' </summary>
    Private Shared Function Run(ByVal Target As Object, ByVal Name As String, ParamArray Args As Object()) As Object
        Return Target.GetType.GetMethod(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Target, Args)
    End Function

    ''' <summary>
    ''' Builds a fixed path in the temp folder: Temp("a") gives &lt;temp&gt;/project-a.bap. Because
    ''' the names are fixed, each run reuses and overwrites the same files.
    ''' </summary>
    Private Shared Function Temp(ByVal Name As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath, "project-" & Name & ".bap")
    End Function

    ''' <summary>
    ''' Joins the texts of the top-level project tree nodes in their order, such as "主程序,子程序1", so
    ''' one comparison checks the whole program list.
    ''' </summary>
    Private Shared Function Names(ByVal Main As xMainForm) As String
        Return String.Join(",", Main.ManageView.Nodes.Cast(Of TreeNode).Select(Function(N) N.Text))
    End Function

    <Fact>
    Public Sub NewAsksToSaveThenComesUpEmptyAndCancelCallsItOff()
        ' Reads the non-public static xNewWindow field of TelraLia.start, which 新建 sets once it
        ' has closed the window.
        Dim Flag = GetType(xMainForm).Assembly.GetType("TelraLia.start").GetField("xNewWindow", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
        Dim Main As xMainForm = StartMain(Data("project-two.bap"))
        ' Cancel at the save question must leave the window open and the flag unset.
        Assert.Equal("是否保存工程？", Answering(Sub() Main.新建ToolStripMenuItem.PerformClick(), Answers(DialogResult.Cancel)))
        Assert.True(Main.Visible)
        Assert.False(CBool(Flag.GetValue(Nothing)))
        Answering(Sub() Main.新建ToolStripMenuItem.PerformClick(), Answers(DialogResult.No))
        Assert.True(CBool(Flag.GetValue(Nothing)))
        Assert.True(Main.IsDisposed)
        ' The flag is shared static state. Putting it back to False keeps it from staying set for
        ' the tests that run after this one.
        Flag.SetValue(Nothing, False)
        ' A fresh start with no file gives just the main program and an empty symbol table.
        Main = StartMain()
        Assert.Equal("主程序", Names(Main))
        Assert.Equal(0, xMainForm.SymbolForm.SymbolTable.Rows.Count)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub SaveReopenSaveGivesTheSameFileInBothModesAndSaveAsCopiesIt()
        Dim Main As xMainForm = StartMain(Data("project-two.bap"))
        Main.SaveFileDialog1.FileName = Temp("a")
        ' Old files are removed first, so the reads below see only what this run wrote.
        ' File.Delete does nothing when the file is absent.
        IO.File.Delete(Temp("a"))
        IO.File.Delete(Temp("t"))
        Answering(Sub() Main.SaveAsToolStripMenuItem.PerformClick())
        Dim A As String = IO.File.ReadAllText(Temp("a"))
        ' The saved file opens with the symbol table as REMBLOCK lines, one per symbol.
        Assert.StartsWith("REMBLOCK  I0.0,启动,按钮" & vbCrLf & "REMBLOCK  Q0.0,灯,输出", A)
        Main.Dispose()
        Main = StartMain(Temp("a"))
        Assert.Equal("主程序,子程序1", Names(Main))
        Answering(Sub() Main.SaveToolStripMenuItem.PerformClick())
        ' Reopening and saving again must reproduce the ladder-mode file exactly as text.
        Assert.Equal(A, IO.File.ReadAllText(Temp("a")))
        Main.语句模式TToolStripMenuItem.PerformClick()
        Main.SaveFileDialog1.FileName = Temp("t")
        ' The same project saved in statement-list mode gives a second file, T, for the round trip
        ' that follows.
        Answering(Sub() Main.SaveAsToolStripMenuItem.PerformClick())
        Dim T As String = IO.File.ReadAllText(Temp("t"))
        Main.Dispose()
        Main = StartMain()
        Main.语句模式TToolStripMenuItem.PerformClick()
        Main.OpenFileDialog1.FileName = Temp("t")
        ' The mode is switched first, so the file is read in statement-list mode. No declines
        ' saving the current project, and OK answers the open dialog.
        Answering(Sub() Main.OpenToolStripButton.PerformClick(), Answers(DialogResult.No, DialogResult.OK))
        Assert.Equal("主程序,子程序1", Names(Main))
        Answering(Sub() Main.SaveToolStripMenuItem.PerformClick())
        Assert.Equal(T, IO.File.ReadAllText(Temp("t")))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub OpenRefusesABadLineAndKeepsTheProject()
        IO.File.Copy(Data("sample.bap"), Temp("kept"), True)
        IO.File.Copy(Data("project-bad.bap"), Temp("bad"), True)
        Dim Main As xMainForm = StartMain(Temp("kept"))
        Main.OpenFileDialog1.FileName = Temp("bad")
        ' The messages come in this order: the save question, the open dialog, then the error
        ' saying the file cannot be read in ladder mode.
        Assert.Equal("是否保存现有工程？|Open|语句存在错误，无法使用梯形图模式打开文件，请尝试使用指令编辑模式打开文件",
                     Answering(Sub() Main.OpenToolStripMenuItem.PerformClick(), Answers(DialogResult.No, DialogResult.OK)))
        Assert.Equal("主程序,子程序1", Names(Main))
        ' 保存 writes the project on screen to its own file, never into the refused one.
        Answering(Sub() Main.SaveToolStripMenuItem.PerformClick())
        ' The title still names the kept file, and the refused file's text is untouched.
        Assert.StartsWith("TelraLia-" & Temp("kept"), Main.Text)
        Assert.Equal(IO.File.ReadAllText(Data("project-bad.bap")), IO.File.ReadAllText(Temp("bad")))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub OpenInStatementListModeOfABadFileKeepsOnlyItsText()
        IO.File.Copy(Data("project-bad.bap"), Temp("bad"), True)
        Dim Main As xMainForm = StartMain(Data("project-two.bap"))
        Main.语句模式TToolStripMenuItem.PerformClick()
        Main.OpenFileDialog1.FileName = Temp("bad")
        Answering(Sub() Main.OpenToolStripMenuItem.PerformClick(), Answers(DialogResult.No, DialogResult.OK))
        Assert.Equal("主程序", Names(Main))
        Answering(Sub() Main.SaveToolStripMenuItem.PerformClick())
        ' Statement-list mode takes the text as it is, so saving writes it back. Trim lets only
        ' leading and trailing whitespace differ.
        Assert.Equal(IO.File.ReadAllText(Data("project-bad.bap")).Trim, IO.File.ReadAllText(Temp("bad")).Trim)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub ExitPromptYesSavesNoDropsCancelKeeps()
        IO.File.Copy(Data("sample.bap"), Temp("exit"), True)
        Dim Before As String = IO.File.ReadAllText(Temp("exit"))
        Dim Main As xMainForm = StartMain(Temp("exit"))
        ' Cancel keeps the window. No closes it without writing, so the file text stays as it was.
        Answering(Sub() Main.ExitToolStripMenuItem.PerformClick(), Answers(DialogResult.Cancel))
        Assert.False(Main.IsDisposed)
        Answering(Sub() Main.ExitToolStripMenuItem.PerformClick(), Answers(DialogResult.No))
        Assert.True(Main.IsDisposed)
        Assert.Equal(Before, IO.File.ReadAllText(Temp("exit")))
        Main = StartMain(Temp("exit"))
        Answering(Sub() Main.ExitToolStripMenuItem.PerformClick(), Answers(DialogResult.Yes))
        Assert.True(Main.IsDisposed)
        ' Yes saves before closing, so the file now starts with the first network line.
        Assert.StartsWith("NETWORK   0", IO.File.ReadAllText(Temp("exit")))
    End Sub

    <Fact>
    Public Sub SaveThatFailsOrIsCancelledSaysSoAndNeitherExitNorOpenGoesOn()
        IO.File.Copy(Data("sample.bap"), Temp("locked"), True)
        Dim Main As xMainForm = StartMain(Temp("locked"))
        ' FileShare.Read lets other readers in but refuses writers, so every save fails while the
        ' stream is open. The lock ends before the window is disposed.
        Using Lock As New IO.FileStream(Temp("locked"), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Assert.StartsWith("文件存储出错", Answering(Sub() Main.SaveToolStripMenuItem.PerformClick()))
            ' Exit with Yes tries to save, reports the failure and does not close.
            Assert.StartsWith("是否保存工程？|文件存储出错", Answering(Sub() Main.ExitToolStripMenuItem.PerformClick(), Answers(DialogResult.Yes)))
            Assert.False(Main.IsDisposed)
        End Using
        Main.Dispose()
        Main = StartMain()
        Main.OpenFileDialog1.FileName = Data("sample.bap")
        ' An untitled project answered with Yes needs Save As. Cancelling that dialog stops the
        ' open, so the empty project stays.
        Assert.Equal("是否保存现有工程？|Save As", Answering(Sub() Main.OpenToolStripMenuItem.PerformClick(), Answers(DialogResult.Yes, DialogResult.Cancel)))
        Assert.Equal("主程序", Names(Main))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub SubroutineIsAddedOnceAndDeletedButNeverTheMainProgram()
        Dim Main As xMainForm = StartMain()
        ' Adds one subroutine, named 子程序0 here.
        Answering(Sub() Main.NewToolStripMenuItem.PerformClick())
        Assert.Equal("主程序,子程序0", Names(Main))
        ' With no node selected, deleting shows no message at all.
        Assert.Equal("", Answering(Sub() Main.删除子程序段DToolStripMenuItem.PerformClick())) ' no node selected
        ' AddForm with "0" clashes with the subroutine just added, so it is refused with a
        ' name-conflict message.
        Assert.Equal("程序名冲突", Answering(Sub() Run(Main, "AddForm", "0", MManager.EditMode.LadMode)))
        Main.ManageView.SelectedNode = Main.ManageView.Nodes(1)
        ' The Delete key goes straight to the tree's KeyDown handler, the same path a user takes
        ' from the keyboard.
        Answering(Sub() Run(Main, "ManageView_KeyDown", Main.ManageView, New KeyEventArgs(Keys.Delete)))
        Assert.Equal("主程序", Names(Main))
        ' The deleted subroutine was on screen: the main program takes over, and drawing works on it.
        Assert.Equal(Drawing.Color.Yellow, Main.ManageView.Nodes(0).BackColor)
        ' Drawing on the main program must now run without failing. Cancel answers the dialog it
        ' brings up.
        Answering(Sub() Main.Draw_Contract_Handler(), Answers(DialogResult.Cancel))
        Main.ManageView.SelectedNode = Main.ManageView.Nodes(0)
        ' Deleting the main program asks first and is then refused, so the form count stays at
        ' one.
        Assert.Equal("是否删除主程序？|不能删除主程序", Answering(Sub() Run(Main, "ManageView_KeyDown", Main.ManageView, New KeyEventArgs(Keys.Delete))))
        Assert.Equal(1, Main.LadFormCollection.Count)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub ViewAndWindowMenusAboutAndRegister()
        Dim Main As xMainForm = StartMain(Data("sample.bap"))
        Main.ToolBarToolStripMenuItem.PerformClick()
        Main.StatusBarToolStripMenuItem.PerformClick()
        Assert.False(Main.ToolStrip.Visible)
        Assert.False(Main.StatusStrip.Visible)
        Main.TileVerticalToolStripMenuItem.PerformClick()
        ' Tiling puts the two ladder forms side by side, so their Left values differ.
        Assert.True(Main.MainLadForm.Left <> Main.LadFormCollection("子程序1").Left)
        Main.CloseAllToolStripMenuItem.PerformClick()
        Assert.False(Main.MainLadForm.Visible)
        Assert.StartsWith("关于 ", Answering(Sub() Main.AboutToolStripMenuItem.PerformClick()))
        ' Reads the Click handler list through the non-public ClickEvent key and the Events
        ' property. This shows 注册用户 has a handler even though clicking it shows no message.
        Dim Key = GetType(ToolStripItem).GetField("ClickEvent", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        Dim Events = CType(GetType(ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Main.注册用户ToolStripMenuItem), ComponentModel.EventHandlerList)
        Assert.NotNull(Events(Key))
        Assert.Equal("", Answering(Sub() Main.注册用户ToolStripMenuItem.PerformClick()))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub LadSetInfoListsTheLadderForms()
        Dim Main As xMainForm = StartMain()
        Dim C As New Collection
        Main.SaveTextBox.LoadFile(Data("sample.bap"), RichTextBoxStreamType.PlainText)
        ' GetInfo fills C from the loaded text, and LadSetInfo builds the ladder forms from C,
        ' returning True on success.
        Main.SaveTextBox.GetInfo(C)
        Assert.True(Main.LadSetInfo(C))
        Assert.Equal("主程序,子程序1", Names(Main))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub FileTooComplexForLadderOpensWholeInStatementListMode()
        ' Yes answers the question start-up asks for this file. The project then comes up in
        ' statement-list mode, holding the LD lines for both I0.0 and I0.3.
        Dim Main As xMainForm = StartMain(Data("project-3net.bap"), DialogResult.Yes)
        Assert.Equal(MManager.EditMode.TextMode, Main.Emode)
        Assert.Contains("LD        I0.0", Main.MainTextForm.LText.Text)
        Assert.Contains("LD        I0.3", Main.MainTextForm.LText.Text)
        Main.Dispose()
    End Sub
End Class
