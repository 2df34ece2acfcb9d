''' <summary>
''' Checks start-up: with no file, the main window shows its 主程序 form and a filled instruction tree,
''' and a file given at start brings up two ladder forms.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowComesUpWithMainProgramAndInstructionTree()
        Dim Main As xMainForm = StartMain()
        Assert.Same(Main.MainLadForm, Main.LadFormCollection("主程序"))
        Assert.True(Main.MainLadForm.Visible)
        Assert.True(Main.CmdTreeView.Nodes.Count > 0)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub FileGivenAtStartIsOpened()
        Dim Main As xMainForm = StartMain(Data("sample.bap"))
        Assert.Equal(2, Main.LadFormCollection.Count)
        Main.Dispose()
    End Sub
End Class
