''' <summary>
''' The program's PLC menu items against the device stand-in (stubs/PlcDevice) on a
''' socat pty pair, which each test starts through stubs/plc-device.sh and stops again.
''' </summary>
Public Class PlcLinkTests
    Implements IDisposable

    ''' <summary>
    ''' With the library name "__Internal", Mono looks the entry point up in the running runtime
    ''' itself rather than in a separate library, which is where mono_dllmap_insert lives.
    ''' </summary>
    <Runtime.InteropServices.DllImport("__Internal")>
    Private Shared Sub mono_dllmap_insert(ByVal Image As IntPtr, ByVal Dll As String, ByVal Func As String, ByVal TDll As String, ByVal TFunc As String)
    End Sub

    ''' <summary>
    ''' A Shared constructor runs once, before the first test instance is made. After it, any native
    ''' set_signal call that SerialPort makes through MonoPosixHelper goes to tcdrain instead, so
    ''' opening the pty does not fail on modem-line control.
    ''' </summary>
    Shared Sub New()
        ' What stubs/plc-device.sh's mono.config does for the program: a pty has no modem lines.
        mono_dllmap_insert(IntPtr.Zero, "MonoPosixHelper", "set_signal", "/usr/lib/libMonoPosixHelper.so", "tcdrain")
    End Sub

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own directory. That
    ''' directory holds the pty end "pc", the state file, the pids list and an optional code image.
    ''' </summary>
    ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "plc-" & Guid.NewGuid.ToString("N"))
    Dim Dev As Process
    Dim Main As xMainForm

    ''' <summary>Starts the stand-in (with a code image if given) and the program on sample.bap.</summary>
    Private Sub Link(Optional ByVal Image As String = "", Optional ByVal Open As Boolean = True, Optional ByVal File As String = "sample.bap")
        Dim Script As String = Data(IO.Path.Combine("..", "..", "stubs", "plc-device.sh"))
        ' Standard input is redirected so that SetAtDevice and the "mute" command can drive the
        ' device. With no image, the script receives an empty last argument.
        Dev = Process.Start(New ProcessStartInfo("bash", """" & Script & """ " & Dir & " " & Image) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        ' The redirected standard output is read asynchronously so that the script never blocks on
        ' a full pipe.
        Dev.BeginOutputReadLine()
        ' plc.state appears only once the device is running, so neither the program nor the port
        ' is started before the pty exists.
        Do Until IO.File.Exists(Dir & "/plc.state")
            Threading.Thread.Sleep(50)
        Loop
        ' StartMain answers any dialogs that come up while the program loads the file. Their texts
        ' go into Messages, which the next steps clear.
        Main = StartMain(Data(File))
        ' Port settings here are 9600 baud, no parity, 8 data bits, 1 stop bit and a 1000 ms
        ' timeout. Tests that pass Open:=False open the port through the program's own dialog
        ' instead.
        If Open Then A521_CommuRS.OpenPort(Dir & "/pc", 9600, IO.Ports.Parity.None, 8, 1, 1000)
        ' Messages is cleared so that each assertion sees only the dialogs raised by the test's
        ' own clicks.
        Messages.Clear()
    End Sub

    Private Function State() As String
        Return IO.File.ReadAllText(Dir & "/plc.state")
    End Function

    ''' <summary>Sets the stand-in's memory: "AREA ADDR W VALUE".</summary>
    Private Sub SetAtDevice(ByVal Line As String)
        ' The state file's text before the write is the reference, so the loop ends as soon as the
        ' device has applied the line. A line that changes nothing in the file would keep this
        ' waiting.
        Dim Before As String = State()
        Dev.StandardInput.WriteLine(Line)
        Do While State() = Before
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Clicks a menu item; each modal dialog meanwhile goes to the next handler (OK when
    ''' none is left), and its text is recorded in Messages.</summary>
    Private Sub Click(ByVal Item As ToolStripItem, ByVal ParamArray Handlers As Action(Of Form)())
        ' PerformClick runs inside Answering, so each dialog the menu item opens is answered by
        ' the Answering timer while the click is still blocked in ShowDialog.
        Answering(AddressOf Item.PerformClick, Handlers)
    End Sub

    Private Shared Function Ctl(ByVal F As Form, ByVal Name As String) As Control
        ' The search covers nested containers. If no control has the name, indexing the empty
        ' result throws.
        Return F.Controls.Find(Name, True)(0)
    End Function

    ''' <summary>Types Text into the named box and clicks the named button; with no names, into
    ''' the first text box, then OK.</summary>
    Private Shared Function Typing(ByVal Text As String, Optional ByVal Name As String = "", Optional ByVal Button As String = "") As Action(Of Form)
        Return Sub(F)
                   If Name = "" Then
                       ' AllControls yields controls depth-first, so this picks the first TextBox
                       ' found in that order. Setting DialogResult then ends the modal loop as OK.
                       AllControls(F).OfType(Of TextBox).First.Text = Text
                       F.DialogResult = DialogResult.OK
                   Else
                       Ctl(F, Name).Text = Text
                       ' A named button is clicked rather than DialogResult being set, so the
                       ' dialog's own OK handler runs its checks.
                       CType(Ctl(F, Button), Button).PerformClick()
                   End If
               End Sub
    End Function

    Private Shared Function AllControls(ByVal C As Control) As IEnumerable(Of Control)
        ' Each child is followed by all of its descendants before the next sibling comes, which
        ' gives a pre-order walk of the whole control tree.
        Return C.Controls.Cast(Of Control).SelectMany(Function(X) {X}.Concat(AllControls(X)))
    End Function

    Private Sub Wait(ByVal Ms As Integer)
        ' Messages are pumped instead of sleeping. This keeps the program's timers, such as the
        ' continuous read, and Answering's timer working while the test waits.
        Dim Until As Date = Now.AddMilliseconds(Ms)
        Do While Now < Until
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>Waits until the stand-in's state file contains Text (the last frame of a job may
    ''' still be on its way) and returns the state.</summary>
    Private Function StateWith(ByVal Text As String) As String
        ' The wait is capped at 6 seconds. After that the state is returned anyway, so the
        ' caller's assertion fails with the actual text instead of hanging.
        Dim Until As Date = Now.AddSeconds(6)
        Do Until State().Contains(Text) OrElse Now > Until
            Wait(20)
        Loop
        Return State()
    End Function

    ''' <summary>Fills an empty status table with rows "address format" and returns its 目前值.</summary>
    Private Function StatusRows(ByVal ParamArray Addrs As String()) As String()
        Dim T As DataTable = Main.StatusForm.STable
        ' Rows are added only to an empty table. Later calls with no arguments just read the
        ' current values back.
        If T.Rows.Count = 0 Then
            For Each A As String In Addrs
                Dim R As DataRow = T.NewRow
                ' Each argument holds an address and a format separated by one space. For example,
                ' "VW2 有符号值" becomes the address VW2 with the format 有符号值.
                R("地址") = A.Split(" "c)(0)
                R("格式") = A.Split(" "c)(1)
                T.Rows.Add(R)
            Next
        End If
        ' Appending "" turns a cell that was never read (DBNull) into empty text rather than
        ' failing in CStr.
        Return T.Rows.Cast(Of DataRow).Select(Function(R) CStr(R("目前值") & "")).ToArray
    End Function

    <Fact>
    Public Sub PortDialogAndConnectReachTheDeviceAndWrongAddressEndsInErrorBox()
        ' With the port left closed, the connect below can only reach the device if the dialog
        ' applied the pty path and baud rate.
        Link(Open:=False)
        Click(Main.通讯MToolStripMenuItem, Sub(F)
                                          Ctl(F, "SelCom").Text = Dir & "/pc"
                                          Ctl(F, "Sel_Baud").Text = "57600"
                                          CType(Ctl(F, "OK_Button"), Button).PerformClick()
                                      End Sub)
        Messages.Clear()
        Click(Main.连接PLCNToolStripMenuItem)
        ' An empty Messages means the connect showed no error box. The device's count of one
        ' request shows the frame arrived.
        Assert.Empty(Messages)
        Assert.Contains("requests 1" & vbLf, State())
        ' This checks that the baud rate typed into the dialog (57600) reached the communication
        ' module.
        Assert.Equal(57600, A521_CommuRS.SPBaudRate)
        ' With a parity the dialog hands SerialPort 8 data bits, not 9.
        Click(Main.通讯MToolStripMenuItem, Sub(F)
                                          ' Address 2 is kept through the next dialog pass. The
                                          ' connect at the end therefore goes to an address the
                                          ' device does not answer, which ends in the error box.
                                          Ctl(F, "Sel_Adr").Text = "2"
                                          Ctl(F, "Sel_Parity").Text = "偶校验"
                                          CType(Ctl(F, "OK_Button"), Button).PerformClick()
                                      End Sub)
        Assert.Equal(8, Main.PortSetForm.Databits)
        ' Parity goes back to none, while the address 2 set above stays.
        Click(Main.通讯MToolStripMenuItem, Sub(F)
                                          Ctl(F, "Sel_Parity").Text = "无校验"
                                          CType(Ctl(F, "OK_Button"), Button).PerformClick()
                                      End Sub)
        Messages.Clear()
        Click(Main.连接PLCNToolStripMenuItem)
        Assert.Equal("与PLC通讯错误，请确认PLC是否已经与PC可靠连接并处在正确的状态", Assert.Single(Messages))
    End Sub

    <Fact>
    Public Sub PortDialogCancelKeepsTheTimeoutAndAnAddressThatIsNoNumberIsAskedAgain()
        Link(Open:=False)
        Click(Main.通讯MToolStripMenuItem, Sub(F)
                                          ' This timeout is typed and then cancelled. The
                                          ' assertion at the end checks that Timeout is still the
                                          ' 1000 that was there before.
                                          Ctl(F, "TimeOutBox").Text = "2000"
                                          CType(Ctl(F, "Cancel_Button"), Button).PerformClick()
                                      End Sub)
        ' OK outside the timer's handler, so that its message box can be answered, then Cancel.
        Click(Main.通讯MToolStripMenuItem, Sub(F)
                                          Ctl(F, "Sel_Adr").Text = "abc"
                                          F.BeginInvoke(New Action(Sub()
                                                                       Try
                                                                           CType(Ctl(F, "OK_Button"), Button).PerformClick()
                                                                       Finally
                                                                           ' Finally makes sure Cancel is clicked even if the
                                                                           ' OK click throws, so the dialog cannot stay open
                                                                           ' and block the test.
                                                                           CType(Ctl(F, "Cancel_Button"), Button).PerformClick()
                                                                       End Try
                                                                   End Sub))
                                      End Sub)
        Assert.Equal("请输入数字", Messages.Last)
        ' An OK with the boxes as the dialog now fills them gives Addr 1. That means neither the
        ' cancelled "abc" nor the rejected value was taken.
        Click(Main.通讯MToolStripMenuItem, Sub(F) CType(Ctl(F, "OK_Button"), Button).PerformClick())
        Assert.Equal({1000, 1}, {Main.PortSetForm.Timeout, Main.PortSetForm.Addr})
    End Sub

    <Fact>
    Public Sub RunStopAndRestartSetTheRunState()
        Link()
        Click(Main.运行RToolStripMenuItem)
        Assert.Contains("run 1" & vbLf, State())
        Click(Main.停止SToolStripMenuItem)
        Assert.Contains("run 0" & vbLf, State())
        Click(Main.重启EToolStripMenuItem)
        Assert.Contains("run 1" & vbLf & "restarts 1" & vbLf, StateWith("restarts 1"))
        ' Run, stop and restart each raise one dialog, answered OK, which makes three in total.
        Assert.Equal(3, Messages.Count)
    End Sub

    <Fact>
    Public Sub SingleAndMultiScanReachTheDeviceWithTheirCounts()
        Link()
        Click(Main.单周期扫描SToolStripMenuItem)
        Assert.Contains("scans 1" & vbLf, State())
        Click(Main.多周期扫描MToolStripMenuItem, Typing("3"))
        ' The single scan counted 1 and the three-cycle scan adds 3, giving 4.
        Assert.Contains("scans 4" & vbLf, State())
        ' 200 lies outside the accepted range. The count stays at 4, which shows no scan frame was
        ' sent.
        Click(Main.多周期扫描MToolStripMenuItem, Typing("200"))
        Assert.Contains("输入数字超出范围", Messages.Last)
        Assert.Contains("scans 4" & vbLf, State())
    End Sub

    <Fact>
    Public Sub MultiScanOfZeroIsOutOfRangeAndSendsNothing()
        Link()
        Click(Main.多周期扫描MToolStripMenuItem, Typing("0"))
        Assert.Contains("输入数字超出范围", Messages.Last)
        ' Zero is rejected like 200, and the device's request count of 0 shows nothing at all
        ' reached it.
        Assert.Contains("requests 0" & vbLf, State())
    End Sub

    <Fact>
    Public Sub StatusTableReadsWritesAndFollowsTheDevice()
        Link()
        ' Each line sets one area, address, width and value in the device. These are the values
        ' the five rows below expect to read.
        For Each L As String In {"I 0.0 0 1", "M 1 1 7", "V 2 2 1234", "T 37 2 55", "C 5 2 9"}
            SetAtDevice(L)
        Next
        StatusRows("I0.0 位", "MB1 无符号值", "VW2 有符号值", "T37 有符号值", "C5 无符号值")
        Click(Main.读状态RToolStripMenuItem)
        ' The bit I0.0 set to 1 shows as "ON". The other rows show their values in the chosen
        ' formats.
        Assert.Equal({"ON", "7", "1234", "55", "9"}, StatusRows())
        ' Row 2 is VW2. The value -2 is the 16-bit word FFFE, which the device records as byte 254
        ' at V2 and byte 255 at V3, as asserted below.
        Main.StatusForm.STable.Rows(2)("写入值") = "-2"
        Click(Main.写状态WToolStripMenuItem)
        Assert.Contains("mem V 2 254" & vbLf & "mem V 3 255" & vbLf, State())
        ' This menu item toggles. The first click starts the continuous read and the click after
        ' the loop stops it.
        Click(Main.连续读状态CToolStripMenuItem)
        SetAtDevice("M 1 1 9")
        Dim Until As Date = Now.AddSeconds(5)
        ' The loop polls the table until the continuous read has picked up the new MB1 value 9,
        ' giving up after 5 seconds.
        Do Until StatusRows()(1) = "9" OrElse Now > Until
            Wait(50)
        Loop
        Click(Main.连续读状态CToolStripMenuItem)
        ' Every row is read again after the write, so VW2 now shows -2 read back from the device.
        Assert.Equal({"ON", "9", "-2", "55", "9"}, StatusRows())
    End Sub

    <Fact>
    Public Sub StatusTableWordRowLeftWithTheFloatFormatKeepsTheRowsAfterIt()
        Link()
        SetAtDevice("M 1 1 7")
        ' A VD row switched to 浮点数 whose address was then edited to a word.
        StatusRows("VW2 浮点数", "MB1 无符号值")
        Click(Main.读状态RToolStripMenuItem)
        ' Row 1 (MB1 = 7) must still be read correctly after a word row left with the float
        ' format.
        Assert.Equal("7", StatusRows()(1))
    End Sub

    <Fact>
    Public Sub StatusTableFormatDropDownIsAsWideAsItsCellAndStaysOnTheClickThatShowedIt()
        Link()
        SetAtDevice("V 10 2 4660")
        StatusRows("VW10 有符号值", "VD30 有符号值")
        ' This shows the status window so that its grid and the format drop-down can be driven.
        Main.状态观察表WToolStripMenuItem.PerformClick()
        Dim G As DataGrid = Main.StatusForm.StatusGrid, C As ComboBox = Main.StatusForm.MyCombo
        ' A click into the cell: the cell becomes current, then the grid raises Click.
        G.CurrentCell = New DataGridCell(0, 1)
        ' OnClick is protected, so it is called through reflection to raise the grid's Click after
        ' the cell has become current, in the same order a real click would.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(G, {EventArgs.Empty})
        Assert.True(C.Visible)
        ' The drop-down must match the width of the current cell.
        Assert.Equal(G.GetCurrentCellBounds().Width, C.Width)
        C.Text = "16进制值"
        ' Moving to another cell ends the edit, so the hex format is in the table before the read.
        G.CurrentCell = New DataGridCell(1, 0)
        Click(Main.读状态RToolStripMenuItem)
        ' 4660 is hex 1234. In the 16进制值 format this shows as 16#_12_34.
        Assert.Equal("16#_12_34", StatusRows()(0))
    End Sub

    <Fact>
    Public Sub StatusTableFormatCellPassedThroughMakesUpNoWriteValue()
        Link()
        SetAtDevice("I 0.0 0 1")
        StatusRows("I0.0 位", "VW10 有符号值")
        Main.状态观察表WToolStripMenuItem.PerformClick()
        Main.StatusForm.StatusGrid.CurrentCell = New DataGridCell(0, 1)
        ' The current cell passes over row 0's format cell and stops on row 1's write value
        ' column.
        Main.StatusForm.StatusGrid.CurrentCell = New DataGridCell(1, 3)
        Main.StatusForm.STable.Rows(1)("写入值") = "77"
        Click(Main.写状态WToolStripMenuItem)
        Assert.Contains("mem V 10 77" & vbLf, StateWith("77"))
        ' I0.0 is still 1, which shows that passing through row 0 gave it no write value that
        ' would have cleared the bit.
        Assert.Contains("mem I 0 1" & vbLf, State())
    End Sub

    <Fact>
    Public Sub StatusTableTabbedAcrossARowLeavesTheNextRowsAddress()
        Link()
        SetAtDevice("V 10 2 4660")
        StatusRows("I0.0 位", "VW10 有符号值")
        Main.状态观察表WToolStripMenuItem.PerformClick()
        Dim G As DataGrid = Main.StatusForm.StatusGrid
        G.CurrentCell = New DataGridCell(0, 0)
        G.CurrentCell = New DataGridCell(0, 1)
        ' Under Mono the Tab's character reaches the 地址 edit box after the grid has moved on.
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(CType(G.TableStyles(0).GridColumnStyles(0), DataGridTextBoxColumn).TextBox, {New KeyPressEventArgs(ControlChars.Tab)})
        G.CurrentCell = New DataGridCell(0, 3)
        G.CurrentCell = New DataGridCell(1, 0)
        Click(Main.读状态RToolStripMenuItem)
        ' I0.0 reads "OFF" and VW10 reads 4660, which shows both rows kept their addresses after
        ' the Tab.
        Assert.Equal({"OFF", "4660"}, StatusRows())
    End Sub

    <Fact>
    Public Sub StatusTableFormatDropDownIsHiddenByAScroll()
        Link()
        ' The 40 rows VW0 to VW78 are more than the grid shows at once, so the wheel below can
        ' scroll it.
        StatusRows(Enumerable.Range(0, 40).Select(Function(I) "VW" & 2 * I & " 有符号值").ToArray)
        Main.状态观察表WToolStripMenuItem.PerformClick()
        Dim G As DataGrid = Main.StatusForm.StatusGrid
        G.CurrentCell = New DataGridCell(0, 1)
        Assert.True(Main.StatusForm.MyCombo.Visible)
        ' A wheel delta of -120 is one notch down.
        GetType(Control).GetMethod("OnMouseWheel", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(G, {New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120)})
        Assert.False(Main.StatusForm.MyCombo.Visible)
    End Sub

    ''' <summary>The pixels of the status table's second 目前值 cell as they are on the screen (the
    ''' first row is the current one, which reading selects and so repaints anyway).</summary>
    Private Function ShownValue() As String
        Dim G As DataGrid = Main.StatusForm.StatusGrid
        ' GetCellBounds takes a row and then a column, so (1, 2) is row 1's 目前值 cell, converted to
        ' screen coordinates for the copy.
        Dim R As Drawing.Rectangle = G.RectangleToScreen(G.GetCellBounds(1, 2))
        Dim B As New Drawing.Bitmap(R.Width, R.Height)
        Drawing.Graphics.FromImage(B).CopyFromScreen(R.Location, Drawing.Point.Empty, R.Size)
        ' Every pixel's ARGB value is joined row by row into one string. Two captures are equal
        ' only if the cell looks exactly the same.
        Return String.Join(",", From Y In Enumerable.Range(0, R.Height), X In Enumerable.Range(0, R.Width) Select B.GetPixel(X, Y).ToArgb)
    End Function

    <Fact>
    Public Sub StatusTableShowsTheValuesOfASingleAndOfAContinuousRead()
        Link()
        StatusRows("VB0 无符号值", "VW10 有符号值")
        Click(Main.读状态RToolStripMenuItem)
        ' The half-second pump gives the grid time to repaint before the pixels are taken.
        Wait(500)
        Dim Shown As String = ShownValue()
        SetAtDevice("V 10 2 12")
        Click(Main.读状态RToolStripMenuItem)
        Wait(500)
        ' The value has changed from 0 to 12, so the cell's pixels must differ after the second
        ' single read.
        Assert.NotEqual(Shown, ShownValue())
        Click(Main.连续读状态CToolStripMenuItem)
        Wait(1000)
        Shown = ShownValue()
        SetAtDevice("V 10 2 34")
        Dim Until As Date = Now.AddSeconds(5)
        Do Until StatusRows()(1) = "34" OrElse Now > Until
            Wait(50)
        Loop
        Wait(500)
        Assert.NotEqual(Shown, ShownValue())
        Click(Main.连续读状态CToolStripMenuItem)
    End Sub

    ''' <summary>A 64 KiB code image holding "LD I0.0 / = Q0.1" as PIC18 code made with ASMBIN, with
    ''' the area table at F000 and the start/end table at FF00 that upload reads first.</summary>
    Private Function CodeImage() As String
        ' The code bytes go to address &H1000, and the &H10 register is used both as an operand
        ' and in an end-table entry.
        Const Calu As Byte = &H10, StAddr As Integer = &H1000
        Dim Img(65535) As Byte
        For i As Integer = 0 To 65535
            ' Every byte not written below remains &HFF.
            Img(i) = &HFF
        Next
        Dim Acc As ASMBIN.a = ASMBIN.a.Access, b0 As ASMBIN.b = ASMBIN.b.b0, B1 As Byte() = ASMBIN.cmd_MOVLB(ASMBIN.BSRn.BSR1)
        Dim Code As New List(Of Byte)
        For Each W As Byte() In {ASMBIN.cmd_RLNCF(Calu, ASMBIN.d.f, Acc), ASMBIN.cmd_BCF(Calu, b0, Acc), B1, ASMBIN.cmd_BTFSC(0, b0, ASMBIN.a.uBsr), ASMBIN.cmd_BSF(Calu, b0, Acc),
                                 B1, ASMBIN.cmd_BTFSS(Calu, b0, Acc), ASMBIN.cmd_BCF(&H10, ASMBIN.b.b1), ASMBIN.cmd_BTFSC(Calu, b0, Acc), ASMBIN.cmd_BSF(&H10, ASMBIN.b.b1)}
            Code.AddRange(W)
        Next
        Code.CopyTo(Img, StAddr)
        ' These nine 16-bit values are written in sequence at F000, two bytes per entry.
        Dim Areas As Integer() = {&H100, &H110, &H120, &H140, &HB40, &HB50, &HC18, &HC1D, &HC25}
        For i As Integer = 0 To 8
            BitConverter.GetBytes(CShort(Areas(i))).CopyTo(Img, &HF000 + i * 2)
        Next
        Dim k As Integer = &HFF00
        ' There are twelve 16-bit entries here, so k runs from FF00 up to FF18. The third entry is
        ' &HE8 + &H10 * 256 = &H10E8.
        For Each A As Integer In {StAddr, StAddr + 64, &HE8 + Calu * 256, &H800, &H810, &H820, &H830, &H840, &H900, &HA00, &HB00, &HC00}
            BitConverter.GetBytes(CUShort(A)).CopyTo(Img, k)
            k += 2
        Next
        IO.Directory.CreateDirectory(Dir)
        IO.File.WriteAllBytes(Dir & "/code.bin", Img)
        Return Dir & "/code.bin"
    End Function

    Private Shared Function SetPassword(ByVal Pw As String) As Action(Of Form)
        Return Sub(F)
                   ' Both password boxes get the same text so that the dialog accepts the pair
                   ' when OK is clicked.
                   Ctl(F, "SetPassword1").Text = Pw
                   Ctl(F, "SetPassword2").Text = Pw
                   CType(Ctl(F, "OK"), Button).PerformClick()
               End Sub
    End Function

    Private Function Records() As String()
        Dim S As String = State()
        ' Only the lines after the first "records " line count, and blank lines are dropped. A
        ' state file without that word makes Substring throw.
        Return S.Substring(S.IndexOf("records ")).Split(CChar(vbLf)).Skip(1).Where(Function(L) L <> "").ToArray
    End Function

    <Fact>
    Public Sub DownloadDeliversTheCompiledRecordsAndEncryptedDownloadStoresThePassword()
        Link(File:="compile-sub.bap")
        ' The first dialog of the download is answered OK and the second No.
        Click(Main.下载DToolStripMenuItem, Answer(DialogResult.OK), Answer(DialogResult.No))
        Dim Col As New Collection
        ' CompileASM fills the collection with byte arrays. They are formatted as space-separated
        ' hex so they compare equal to the device's record lines.
        Main.CompileASM(Col)
        Dim Sent As String() = Col.Cast(Of Byte()).Select(Function(B) BitConverter.ToString(B).Replace("-", " ")).ToArray
        Assert.Equal(Sent, Records())
        Assert.Contains("info 03 03 FF ", State())
        Click(Main.加密下载LToolStripMenuItem, Answer(DialogResult.OK), SetPassword("abc123"), Answer(DialogResult.No))
        ' The encrypted download sends two more records in front of the same compiled ones.
        Assert.Equal(Sent, Records().Skip(2))
        Assert.Contains("info 03 03 A5 FF 61 62 63 31 32 33 20 20 ", State())
    End Sub

    <Fact>
    Public Sub UploadAsksForThePasswordAndShowsTheImageAsStatements()
        Link(CodeImage())
        Click(Main.加密下载LToolStripMenuItem, Answer(DialogResult.OK), SetPassword("abc123"), Answer(DialogResult.No))
        ' The first upload is tried with the wrong password "abc", which must end in 密码校验错误.
        Click(Main.上载UToolStripMenuItem, Answer(DialogResult.No), Typing("abc", "PasswordText", "OK"))
        Assert.Contains("密码校验错误", Messages.Last)
        Click(Main.上载UToolStripMenuItem, Answer(DialogResult.No), Typing("abc123", "PasswordText", "OK"))
        ' Whitespace inside each line is collapsed, and blank and NETWORK lines are dropped, so
        ' only the statement text is compared.
        Assert.Equal({"LD I0.0", "= Q0.1"}, Main.MainTextForm.LText.Lines.Select(Function(L) Text.RegularExpressions.Regex.Replace(L.Trim, "\s+", " ")).Where(Function(L) L <> "" AndAlso Not L.StartsWith("NETWORK")).ToArray)
    End Sub

    <Fact>
    Public Sub UploadThatLosesTheDeviceInTheCodeEndsInItsMessage()
        Link(CodeImage())
        ' StopRun, LoadInfo and the 26 table reads are answered, the first code read is not.
        Dev.StandardInput.WriteLine("mute 29")
        Click(Main.上载UToolStripMenuItem, Answer(DialogResult.No))
        Assert.Equal("上载失败，请检查PLC状态及型号", Messages.Last)
    End Sub

    <Fact>
    Public Sub LadderMonitoringShowsContactsAndCounterBitsFromTheDevice()
        Link(File:="compile-sub.bap")
        SetAtDevice("SM 0.0 0 1")
        ' CB 1.5 is byte 1, bit 5, which is counter bit 1 × 8 + 5 = 13. The test expects that bit
        ' under the name C13.
        SetAtDevice("CB 1.5 0 1")
        Click(Main.梯形图监控LToolStripMenuItem)
        ' SM0.0 is a contact of the shown subroutine, so drawing has asked for it; C13 is asked here.
        A521_RWPLC.ReadPLCReg("C13", False, 0)
        Wait(1000)
        Assert.Equal({"1", "1"}, {A521_RWPLC.ReadPLCReg("SM0.0", False, 0), A521_RWPLC.ReadPLCReg("C13", False, 0)})
        Click(Main.梯形图监控LToolStripMenuItem)
        ' The second click turns monitoring off, and Watching shows the polling has stopped.
        Assert.False(A521_RWPLC.Watching)
    End Sub

    <Fact>
    Public Sub ForceSetsQ01AndI02AtTheDeviceAndUnforceClearsThem()
        Link()
        Click(Main.输入输出强制FToolStripMenuItem, Sub(F)
                                                   CType(Ctl(F, "BtForceSwitch"), Button).PerformClick()
                                                   CType(Ctl(F, "FQ01"), CheckBox).Checked = True
                                                   CType(Ctl(F, "BQ01"), Button).PerformClick()
                                                   CType(Ctl(F, "FI02"), CheckBox).Checked = True
                                                   CType(Ctl(F, "BI02"), Button).PerformClick()
                                                   ' Hiding a modal form ends its ShowDialog, so the
                                                   ' click returns while the form and its check states
                                                   ' survive.
                                                   F.Hide()
                                               End Sub)
        Assert.Contains(" Qor 02 00 ", State())
        Assert.Contains(" Ior 04 00 ", State())
        ' The unforce handler is not public, so it is called through reflection on the main form.
        Main.GetType.GetMethod("Debug_UnforceAll_Handler", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main, Nothing)
        Assert.Contains(" Qor 00 00 ", State())
        Assert.Contains(" Ior 00 00 ", State())
    End Sub

    ''' <summary>Whether Mono lets input reach the main window: a modal dialog switches its native
    ''' window off while the dialog is up, which Control.Enabled does not show.</summary>
    Private Function MainTakesInput() As Boolean
        Dim Hwnd As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Hwnd")
        ' The internal Hwnd type is looked up by name and its Enabled value is read through late
        ' binding. That value is false while a modal dialog has switched the main window off.
        Return Hwnd.GetProperty("Enabled").GetValue(Hwnd.GetMethod("ObjectFromHandle").Invoke(Nothing, {Main.Handle}))
    End Function

    <Fact>
    Public Sub ClosingTheForceDialogHidesItKeepsItsForcingAndGivesTheMainWindowBack()
        Link()
        Dim Seen As Integer = Messages.Count
        ' The close is posted with BeginInvoke so that it runs after Answering's tick handler has
        ' returned.
        Dim Close As Action(Of Form) = Sub(F) F.BeginInvoke(New Action(AddressOf F.Close))
        ' Nothing is forced yet, so this close must not ask whether to keep the forcing.
        Click(Main.输入输出强制FToolStripMenuItem, Close)
        Assert.True(MainTakesInput())
        Click(Main.输入输出强制FToolStripMenuItem, Sub(F)
                                                   CType(Ctl(F, "FQ00"), CheckBox).Checked = True
                                                   CType(Ctl(F, "BQ00"), Button).PerformClick()
                                                   CType(Ctl(F, "BtForceSwitch"), Button).PerformClick()
                                                   Close(F)
                                               End Sub, Answer(DialogResult.Yes))
        Assert.True(MainTakesInput())
        Assert.Contains(" Qor 01 00 ", State())
        ' The dialog was only hidden, so its check boxes still hold the forcing that was set.
        Assert.True(CType(Ctl(Main.ForceIQForm, "FQ00"), CheckBox).Checked)
        ' Answering No to the forcing question clears the forcing at the device.
        Click(Main.输入输出强制FToolStripMenuItem, Close, Answer(DialogResult.No))
        Assert.True(MainTakesInput())
        Assert.Contains(" Qor 00 00 ", State())
        ' The question must have been asked exactly twice, on the second and third close, and not
        ' on the first.
        Assert.Equal(2, Messages.Skip(Seen).LongCount(Function(M) M = "是否保持强制状态？"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' StopRef is called first, then the link's timer and port are stopped through their
        ' private shared fields.
        A521_RWPLC.StopRef()
        ' The link is module-wide: stop its polling and close the port before the pty goes away.
        Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        CType(GetType(A521_CommuRS).GetField("_RcCycTmr", Flags).GetValue(Nothing), Timer).Stop()
        CType(GetType(A521_CommuRS).GetField("_SPort", Flags).GetValue(Nothing), IO.Ports.SerialPort).Close()
        ' The port dialog is hidden, not disposed, after use; left to the finalizer at the end of
        ' the run, Mono's Form.Dispose lays out its disposed fonts and ends the runner.
        ' The main window does not dispose its timers: a continuous read that a failed test left
        ' running would tick on into the next test and ask for the closed port.
        If Main IsNot Nothing Then Main.ContinueReadTimer.Stop() : Main.PortSetForm.Dispose() : Main.Dispose()
        ' The script writes the process ids of the pty pair to "pids", separated by spaces.
        For Each Id As String In IO.File.ReadAllText(Dir & "/pids").Trim.Split(" "c)
            ' On a slow machine the pty pair may already have ended with the port's close.
            Try
                ' ArgumentException means the process is already gone. InvalidOperationException
                ' means it ended between the lookup and Kill.
                Process.GetProcessById(CInt(Id)).Kill()
            Catch ex As ArgumentException
            Catch ex As InvalidOperationException
            End Try
        Next
        ' The wait lets the script exit, up to 5 seconds, before its directory is removed.
        Dev.WaitForExit(5000)
        ' The directory is deleted recursively, together with the state file, pids list and code
        ' image.
        IO.Directory.Delete(Dir, True)
    End Sub
End Class
