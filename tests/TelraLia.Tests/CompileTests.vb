''' <summary>
''' Compile 编译, statement segmentation 语句分段 and decoding of the PLC's code (ClassCompile.BinToAsm).
''' </summary>
Public Class CompileTests
    ''' <summary>
    ''' Runs once, before this class is first used, so every ClassSentence built below is parsed
    ''' after CMInit for A3C4001.
    ''' </summary>
    Shared Sub New()
        CmdCC.CMInit(MManager.CPUKind.A3C4001) ' as xMainForm.MainIniti does, for the tests without a window
    End Sub

    ''' <summary>
    ''' Clicks the statement list menu item, then sets the editor's text. An empty Text keeps
    ''' whatever the switch left there, such as an opened project's program. Returns the same window
    ''' so calls can be chained.
    ''' </summary>
    Private Shared Function ToText(ByVal Main As xMainForm, ByVal Text As String) As xMainForm
        Main.语句模式TToolStripMenuItem.PerformClick()
        If Text <> "" Then Main.MainTextForm.LText.Text = Text
        Return Main
    End Function

    ''' <summary>
    ''' Counts lines by prefix only, so "//" matches every comment line whatever follows it.
    ''' </summary>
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
    Public Sub CallToASubroutineOpenedInStatementListModePasses()
        Dim Main As xMainForm = ToText(StartMain(), "")
        Main.OpenFileDialog1.FileName = Data("sample.bap")
        ' The two dialogs that the open brings up are answered No, then OK.
        Answering(Sub() Main.OpenToolStripMenuItem.PerformClick(), Answers(DialogResult.No, DialogResult.OK))
        Assert.Equal("编译成功", Answering(Sub() Main.编译CToolStripMenuItem.PerformClick()))
        Main.MainTextForm.LText.Text = "LD I0.0" & vbLf & "CALL 2"
        ' CALL 2 fails in the same window, so the pass above does not come from any call being let
        ' through.
        Assert.Equal("编译错误", Answering(Sub() Main.编译CToolStripMenuItem.PerformClick()))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub OutOfRangeConstantIsAWrongOperandNotAnOverflow()
        ' 2147483648 is one past Int32.MaxValue, and 99999999999 is past any 32-bit value. Both
        ' must leave SentenceRight False rather than throw, while -32768, the lowest 16-bit signed
        ' value, is accepted.
        Assert.False(New ClassSentence("LDD= 2147483648,VD0", True).SentenceRight)
        Assert.False(New ClassSentence("LDW= VW0,99999999999", True).SentenceRight)
        Assert.True(New ClassSentence("LDW= VW0,-32768", True).SentenceRight)
    End Sub

    <Fact>
    Public Sub OperandsOfTheListedAreasAreAccepted()
        For Each S As String In {"ITA LW0,VB0,0", "ITA T5,VB0,0", "GPA 0,AC0", "GPA 0,*VD4", "SPA 0,AC0", "SPA 0,*VD4"}
            Assert.True(New ClassSentence(S, True).SentenceRight, S)
        Next
    End Sub

    <Fact>
    Public Sub CopyOfASentenceKeepsItsTextAndState()
        For Each S As ClassSentence In {New ClassSentence("LD I0.0,I0.1", True), New ClassSentence("// note", True)}
            Assert.Equal(S.SentenceString, S.clone.SentenceString)
            Assert.Equal(S.InitMsg, S.clone.InitMsg)
        Next
    End Sub

    <Fact>
    Public Sub SignedBinaryConstantIsTwosComplement()
        ' 2#1111_1111_1111_1111 is binary with _ between groups: sixteen ones, &HFFFF, which is -1
        ' in 16-bit two's complement. After the first two bytes of Asm it must come out as 255,
        ' 255, with 18 after it.
        Dim B As Byte() = New ClassSentence("MOVW 2#1111_1111_1111_1111,VW0", True).Asm
        Assert.Equal(New Byte() {255, 255, 18}, B.Skip(2).Take(3).ToArray)
    End Sub

    <Fact>
    Public Sub SegmentationSplitsPlainTextIntoNetworksThatShowAsLadder()
        Dim Main As xMainForm = ToText(StartMain(), String.Join(vbLf, {"LD I0.0", "= Q0.0", "LD I0.1", "A I0.2", "= Q0.2", "LDN I0.3", "CALL 1"}))
        Main.SeptToolStripButton.PerformClick()
        Dim Lines As String() = Main.MainTextForm.LText.Lines
        ' Each header adds one line, so the k-th header lands at its network's first statement
        ' index plus k: LD I0.0 at 0 gives 0, LD I0.1 at 2 gives 3, and LDN I0.3 at 5 gives 7.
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
        ' The test has nine LPS after one LD. Segmenting must put the stack-level message into the
        ' error list rather than throw out of the click.
        Assert.Contains("堆栈指令超出最大允许级数", Main.ErrorListBox.Items.Cast(Of String))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub LadderWhoseCounterWasDeletedCompiles()
        Dim Main As xMainForm = ToText(StartMain(), String.Join(vbLf, {"NETWORK 0", "LD I0.3", "LD I0.4", "CTU C0,10"}))
        Answering(Sub() Main.梯形图模式LToolStripMenuItem.PerformClick())
        Dim N As ControlNetwork = Main.MainLadForm.theNetworkArray(0)
        ' Two cells are deleted in turn, then the cell picked at (0, 1) gets a Q0.0 coil through
        ' the edit dialog. The ladder left after this must compile.
        N.OperControl(1, 1)
        Main.Draw_DelNode_Handler()
        N.OperControl(1, 0)
        Main.Draw_DelNode_Handler()
        N.OperControl(0, 1)
        Answering(Sub() Main.Draw_Coil_Handler(), Sub(F)
                                                      CType(F, FormGetEditInfo).TextBox1.Text = "Q0.0"
                                                      CType(F, FormGetEditInfo).OK.PerformClick()
                                                  End Sub)
        Assert.Equal("编译成功", Answering(Sub() Main.编译CToolStripMenuItem.PerformClick()))
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub BackwardBranchesAreTwosComplement()
        ' Branch offsets are two's complement, low byte first: -5 becomes 256 - 5 = 251 = &HFB,
        ' and -1 becomes &HFF.
        Assert.Equal(New Byte() {&HFB, &HE0}, ASMBIN.cmd_BZ(-5))
        Assert.Equal(New Byte() {&HFF, &HD7}, ASMBIN.cmd_BRA(-1))
    End Sub

    ''' <summary>
    ''' Emits the bank select for Adr &gt;&gt; 8, then Op on Adr's low byte through the bank
    ''' register, with the bit passed as Bit * 2. For Q15.5, Adr = &amp;H110 + 15 = &amp;H11F, which
    ''' gives bank 1, file &amp;H1F and bit 5.
    ''' </summary>
    Private Shared Function Bank(ByVal Op As Func(Of Byte, ASMBIN.b, ASMBIN.a, Byte()), ByVal Adr As Integer, ByVal Bit As Integer) As Byte()
        Return ASMBIN.cmd_MOVLB(CType(Adr >> 8, ASMBIN.BSRn)).Concat(Op(CByte(Adr And 255), CType(Bit * 2, ASMBIN.b), ASMBIN.a.uBsr)).ToArray
    End Function

    ''' <summary>
    ''' Builds the PLC's code with ASMBIN and the tables ClassCompile.SetUpProgAddr / SetUpRAddr
    ''' read, then decodes it as upload does (A521_CommuRS.Report). Areas I, Q, M, V, S, SM, L, TB
    ''' and CB follow one another, so Q15.5, M31.0 and T63 sit on an area's last byte. Labels 0 and
    ''' 1 both go to the = Q0.0 at byte 28.
    ''' </summary>
    <Fact>
    Public Sub CodeBuiltWithAsmbinDecodesBackToItsStatements()
        ' CALL and GOTO below take halved addresses, so for example Serve &H800 is called as
        ' &H400.
        Const Calu As Byte = &H10, StAddr As Integer = &H1000, Serve As Integer = &H800, SubRt As Integer = &HC00
        Dim Src As String() = {"LD Q15.5", "A M31.0", "A T63", "A C0", "LBL 0", "LBL 1", "= Q0.0", "MOVD &T5,VD4", "MOVD &SMB10,VD8", "CALL 1", "SUBRT 1", "LD SM0.0", "= Q0.1"}
        ' Bases of I, Q, M, V, S, SM, L, TB and CB. Each area's last byte is the next base less
        ' one: Q15 = &H110 + 15 = &H11F and M31 = &H120 + 31 = &H13F. T63 is bit 7 of TB + 7 =
        ' &HC24, since 7 * 8 + 7 = 63.
        Dim Areas As Integer() = {&H100, &H110, &H120, &H140, &HB40, &HB50, &HC18, &HC1D, &HC25}
        Dim Acc As ASMBIN.a = ASMBIN.a.Access, b0 As ASMBIN.b = ASMBIN.b.b0
        ' RL, BC0, BTFSC x, BS0 loads x into bit 0 of Calu (LD). BTFSS x, BC0 clears that bit
        ' unless x is set (A).
        Dim RL As Byte() = ASMBIN.cmd_RLNCF(Calu, ASMBIN.d.f, Acc), BC0 As Byte() = ASMBIN.cmd_BCF(Calu, b0, Acc), BS0 As Byte() = ASMBIN.cmd_BSF(Calu, b0, Acc)
        Dim SS0 As Byte() = ASMBIN.cmd_BTFSS(Calu, b0, Acc), SC0 As Byte() = ASMBIN.cmd_BTFSC(Calu, b0, Acc), B1 As Byte() = ASMBIN.cmd_MOVLB(ASMBIN.BSRn.BSR1)
        Dim Served As Func(Of String, Byte()) = Function(S)
                                                   Dim R As Byte() = New ClassSentence(S, True).Asm
                                                   Return ASMBIN.cmd_MOVLW(R(0) - 32).Concat(ASMBIN.cmd_CALL(Serve >> 1)).Concat(ASMBIN.cmd_BRA(R(1) \ 2)).Concat(R.Skip(2)).ToArray
                                               End Function
        Dim Code As New List(Of Byte)
        ' The bytes before B1 add up to 2 + 2 + 4 + 2 + 4 + 2 + 4 + 2 + 4 + 2 = 28, so = Q0.0
        ' starts at StAddr + 28. With bank 1, file &H10 bit 0 is &H110, which is Q0.0.
        For Each W As Byte() In {RL, BC0, Bank(AddressOf ASMBIN.cmd_BTFSC, Areas(1) + 15, 5), BS0,
                                 Bank(AddressOf ASMBIN.cmd_BTFSS, Areas(2) + 31, 0), BC0, Bank(AddressOf ASMBIN.cmd_BTFSS, Areas(7) + 7, 7), BC0,
                                 Bank(AddressOf ASMBIN.cmd_BTFSS, Areas(8), 0), BC0,
                                 B1, SS0, ASMBIN.cmd_BCF(&H10, b0), SC0, ASMBIN.cmd_BSF(&H10, b0),
                                 Served(Src(7)), Served(Src(8)), SS0, ASMBIN.cmd_BRA(2), ASMBIN.cmd_CALL((SubRt + 4) >> 1)}
            Code.AddRange(W)
        Next
        Dim Compiler As New ClassCompile
        ' Code holds only the main part at this point. The GOTO targets the byte after the RETLW 9
        ' added next, which is where the subroutine body starts.
        Compiler.SetUpSubRtArray(ASMBIN.cmd_GOTO((StAddr + Code.Count + 2) >> 1), 4, 4)
        For Each W As Byte() In {ASMBIN.cmd_RETLW(9), RL, BC0, Bank(AddressOf ASMBIN.cmd_BTFSC, Areas(5), 0), BS0,
                                 B1, SS0, ASMBIN.cmd_BCF(&H10, ASMBIN.b.b1), SC0, ASMBIN.cmd_BSF(&H10, ASMBIN.b.b1)}
            Code.AddRange(W)
        Next
        Dim RAddr(63) As Byte
        For i As Integer = 0 To 8
            BitConverter.GetBytes(CShort(Areas(i))).CopyTo(RAddr, i * 2)
        Next
        Compiler.SetUpRAddr(RAddr, 0, 64)
        Compiler.SetUpLabelAddrArray(ASMBIN.cmd_GOTO((StAddr + 28) >> 1).Concat(ASMBIN.cmd_GOTO((StAddr + 28) >> 1)).ToArray, 0, 8)
        Dim Prog As New List(Of Byte)
        For Each A As Integer In {StAddr, StAddr + Code.Count, &HE8 + Calu * 256, Serve, &H810, &H820, &H830, &H840, &H900, &HA00, &HB00, SubRt}
            Prog.AddRange(BitConverter.GetBytes(CUShort(A)))
        Next
        Compiler.SetUpProgAddr(Prog.ToArray)
        Compiler.SetBinInfo = Code.ToArray
        ' Only ClassSentence(Asm, Ptr) moves Ptr, so the loop ends only because each decode
        ' advances it.
        Dim Asm As Byte() = Compiler.BinToAsm, Ptr As Integer = 0, Got As New List(Of String)
        While Ptr < Asm.Length
            Got.Add(New ClassSentence(Asm, Ptr).SentenceString)
        End While
        Assert.Equal(Src.Select(Function(S) New ClassSentence(S, True).SentenceString), Got)
    End Sub
End Class
