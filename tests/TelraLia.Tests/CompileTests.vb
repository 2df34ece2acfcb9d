''' <summary>
''' Compile 编译, statement segmentation 语句分段 and decoding of the PLC's code (ClassCompile.BinToAsm).
''' </summary>
Public Class CompileTests
    Private Shared Function ToText(ByVal Main As xMainForm, ByVal Text As String) As xMainForm
        Main.语句模式TToolStripMenuItem.PerformClick()
        If Text <> "" Then Main.MainTextForm.LText.Text = Text
        Return Main
    End Function

    Private Shared Function Count(ByVal Lines As IEnumerable(Of String), ByVal Start As String) As Integer
        Return Lines.Where(Function(L) L.StartsWith(Start)).Count
    End Function

    <Fact>
    Public Sub CompileFromMenuAndToolbarReportsIntoErrorList()
        Dim Main As xMainForm = StartMain(Data("compile-sub.bap"))
        Answering(Sub() Main.CompileToolStripButton.PerformClick())
        Assert.Equal(1, Main.ErrorListBox.Items.Count)
        ToText(Main, "LD I0.0" & vbLf & "= Q99.0")
        Answering(Sub() Main.编译CToolStripMenuItem.PerformClick())
        Assert.StartsWith("第2行发现错误", Main.ErrorListBox.Items(1))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub OutOfRangeConstantIsAWrongOperandNotAnOverflow()
        Assert.False(New ClassSentence("LDD= 2147483648,VD0", True).SentenceRight)
        Assert.False(New ClassSentence("LDW= VW0,99999999999", True).SentenceRight)
        Assert.True(New ClassSentence("LDW= VW0,-32768", True).SentenceRight)
    End Sub

    <Fact>
    Public Sub SignedBinaryConstantIsTwosComplement()
        Dim B As Byte() = New ClassSentence("MOVW 2#1111_1111_1111_1111,VW0", True).Asm
        Assert.Equal(New Byte() {255, 255, 18}, B.Skip(2).Take(3).ToArray)
    End Sub

    <Fact>
    Public Sub SegmentationSplitsPlainTextIntoNetworksThatShowAsLadder()
        Dim Main As xMainForm = ToText(StartMain(), String.Join(vbLf, {"LD I0.0", "= Q0.0", "LD I0.1", "A I0.2", "= Q0.2", "LDN I0.3", "CALL 1"}))
        Main.SeptToolStripButton.PerformClick()
        Dim Lines As String() = Main.MainTextForm.LText.Lines
        Assert.Equal({0, 3, 7}, Enumerable.Range(0, Lines.Length).Where(Function(i) Lines(i).StartsWith("NETWORK")).ToArray)
        Answering(Sub() Main.梯形图模式LToolStripMenuItem.PerformClick())
        Assert.Equal(MManager.EditMode.LadMode, Main.Emode)
        Dim Pool As New Collection
        Main.LadGetInfo(Pool)
        Assert.Equal(3, Pool.Cast(Of ClassSentence).Where(Function(S) S.CMD.KeyString = "NETWORK").Count)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub SegmentingLadderTextKeepsOneNetworkPerNetwork()
        Dim Main As xMainForm = ToText(StartMain(Data("compile-sub.bap")), "")
        Main.语句分段SToolStripMenuItem.PerformClick()
        Assert.Equal(5, Count(Main.MainTextForm.LText.Lines, "NETWORK"))
        Assert.Equal(5, Count(Main.MainTextForm.LText.Lines, "//"))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub NinthNestedLPSIsReportedNotThrown()
        Dim Main As xMainForm = ToText(StartMain(), "LD I0.0" & vbLf & String.Join(vbLf, Enumerable.Repeat("LPS", 9)))
        Main.语句分段SToolStripMenuItem.PerformClick()
        Assert.Contains("堆栈指令超出最大允许级数", Main.ErrorListBox.Items.Cast(Of String))
        Main.Dispose()
    End Sub
End Class
