''' <summary>
''' CMDCoupleManager's pairing rules, through a compile of a project opened as the program opens it.
''' </summary>
Public Class CoupleTests
    ''' <summary>
    ''' Writes Program to a temp file with each "|" as a line break and opens it as a project,
    ''' answering Yes. Returns CompileAll's result and joins every error list entry into Errors. The
    ''' window and the file are removed even when the compile throws.
    ''' </summary>
    Private Function Compile(ByVal Program As String, ByRef Errors As String) As Boolean
        Dim File As String = IO.Path.GetTempFileName
        IO.File.WriteAllText(File, Program.Replace("|", vbNewLine) & vbNewLine)
        Dim Main As xMainForm = StartMain(File, DialogResult.Yes)
        Try
            Compile = Main.CompileAll()
            Errors = String.Join(vbLf, Main.ErrorListBox.Items.Cast(Of String))
        Finally
            Main.Dispose()
            IO.File.Delete(File)
        End Try
    End Function

    <Fact>
    Public Sub MatchedPairsCompileClean()
        Dim Errors As String = ""
        ' Every pair kind in one program: CALL 1 with SUBRT 1, JMP 2 with LBL 2, and FOR with
        ' NEXT.
        Assert.True(Compile("NETWORK 1|LD I0.0|CALL 1|NETWORK 2|LD I0.1|JMP 2|NETWORK 3|LBL 2|NETWORK 4|LD I0.2|FOR VW0,1,5|NETWORK 5|NEXT|SUBRT 1|NETWORK 1|LD SM0.0|= Q0.1", Errors), Errors)
    End Sub

    ''' <summary>
    ''' Each row gives a program with one broken pair and a message that the joined errors must
    ''' contain.
    ''' </summary>
    <Theory>
    <InlineData("NETWORK 1|LD I0.0|CALL 2|SUBRT 1|NETWORK 1|LD SM0.0|= Q0.1", "调用的子程序2不存在")>
    <InlineData("NETWORK 1|LD I0.0|ATCH 3,10", "调用的子程序3不存在")>
    <InlineData("NETWORK 1|SCRE", "SCRE指令缺少对应的LSCR")>
    <InlineData("NETWORK 1|LSCR S0.1|NETWORK 2|LSCR S0.2|NETWORK 3|SCRE", "LSCR指令不能嵌套")>
    <InlineData("NETWORK 1|LSCR S0.1", "LSCR指令缺少对应的SCRE")>
    <InlineData("NETWORK 1|NEXT", "NEXT指令缺少对应的FOR")>
    <InlineData("NETWORK 1|LD I0.0|FOR VW0,1,5", "FOR指令缺少对应的NEXT")>
    <InlineData("NETWORK 1|LBL 1|NETWORK 2|LBL 1", "标号1重复定义")>
    <InlineData("NETWORK 1|LD I0.0|JMP 5", "JMP跳转的标号5不存在")>
    Public Sub BrokenPairFailsTheCompile(ByVal Program As String, ByVal Message As String)
        Dim Errors As String = ""
        Assert.False(Compile(Program, Errors))
        Assert.Contains(Message, Errors)
    End Sub

    <Fact>
    Public Sub ForNestsEightDeepAtMost()
        Dim Errors As String = ""
        ' Eight FOR networks come first, then eight NEXT networks; Substring(1) drops the leading
        ' "|". The same program with nine of each must fail.
        Dim Eight As String = String.Concat(Enumerable.Repeat("|NETWORK 1|LD I0.0|FOR VW0,1,5", 8)) & String.Concat(Enumerable.Repeat("|NETWORK 1|NEXT", 8))
        Assert.True(Compile(Eight.Substring(1), Errors), Errors)
        Dim Nine As String = String.Concat(Enumerable.Repeat("|NETWORK 1|LD I0.0|FOR VW0,1,5", 9)) & String.Concat(Enumerable.Repeat("|NETWORK 1|NEXT", 9))
        Assert.False(Compile(Nine.Substring(1), Errors))
        Assert.Contains("FOR循环嵌套超过最多8层", Errors)
    End Sub
End Class
