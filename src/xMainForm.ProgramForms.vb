' Partial form class that manages a PLC program's editing windows: one main ladder window and one
' main statement-list window, plus subroutine windows, all held in two Collections keyed by window
' name ("主程序" or "子程序"+number). Setting Emode converts the whole program between the two modes. It
' gathers sentences from every window of the old mode (with a SUBRT sentence put before each
' subroutine's sentences) and rebuilds the other mode's windows from that pool. Compile, info and
' refresh routines always pick the collection matching the current mode. WorkingForm names the
' window that receives commands from the instruction tree. The ManageView tree mirrors the current
' collection's names and highlights the working window.
Partial Public Class xMainForm
    Inherits System.Windows.Forms.Form

#Region "主窗口所含对象声明"
    ''' <summary>
    ''' The main ladder and statement windows take this form as owner and are never removed from
    ''' their collections, so both collections always hold at least one entry.
    ''' </summary>
    Friend MainLadForm As New SubLADForm(Me)           '主梯形图窗口
    Friend MainTextForm As New SubTextForm(Me)          '主语句表窗口
    Friend StatusForm As New StatusGridForm          '状态寄存器窗口
    Friend ForceIQForm As New ForceIQ
    Friend PortSetForm As New A521_SetPort
    ''' <summary>
    ''' Both collections are 1-based and keyed by the window's Name, and both modes use the same
    ''' names. That is what lets a name taken from one mode find its counterpart in the other.
    ''' </summary>
    Friend TextFormCollection As New Collection        '语句表窗口集合
    Friend LadFormCollection As New Collection         '梯形图窗口集合

    ''' <summary>
    ''' Kept zero-sized and hidden by MainIniti, so it exists only as a text buffer and never shows
    ''' on screen.
    ''' </summary>
    Friend SaveTextBox As New SuperText                '用于文件存储
#End Region

#Region "主窗口所含事件处理"
    ''' <summary>
    ''' Field initializers run in declaration order, so MainLadForm already exists here and the
    ''' working window starts as the main ladder window.
    ''' </summary>
    Private iWorkingForm As Form = MainLadForm            '当前工作窗口
    Public Property Emode() As MManager.EditMode     '编辑状态获取设置过程
        Get
            Return EM
        End Get
        Set(ByVal value As MManager.EditMode)

            ' The active window's name is taken before any windows are hidden, so RefForm at the
            ' end can reopen the window with the same name in the new mode. With no active child
            ' the name is empty, and RefForm's lookup then fails inside its own Try.
            Dim St As String
            Try
                If (Me.ActiveMdiChild Is Nothing) = False Then
                    St = Me.ActiveMdiChild.Name
                Else
                    St = ""
                End If
            Catch ex As Exception
                St = ""
            End Try


            ' One pool carries the whole program across the switch: the old mode's windows fill
            ' it, and the new mode's windows consume it.
            Dim xPrBrnColl As New Collection
            ' Conversion runs only for a real text-to-ladder or ladder-to-text change. Setting the
            ' mode it already has just refreshes toolbars, windows and trees.
            If EM = MManager.EditMode.TextMode And value = MManager.EditMode.LadMode Then
                If TextGetInfo(xPrBrnColl) Then
                    If LadSetInfo(xPrBrnColl) = False Then
                        MsgBox("语句可能过于复杂，不能用梯形图表示")
                        ' Leaving here skips both the window switch and the assignment below, so a
                        ' failed conversion keeps the old mode and its windows unchanged.
                        Exit Property
                    End If
                Else
                    MsgBox("语句存在错误，无法转换为梯形图")
                    Exit Property
                End If
            ElseIf EM = MManager.EditMode.LadMode And value = MManager.EditMode.TextMode Then
                If LadGetInfo(xPrBrnColl) Then
                    ' TextSetInfo's result is not checked, so once the ladder gathers without
                    ' error, the switch to text mode always goes ahead.
                    TextSetInfo(xPrBrnColl)
                Else
                    MsgBox("梯形图存在错误，无法转换为语句模式")
                    Exit Property
                End If
            End If


            Select Case value
                Case MManager.EditMode.LadMode
                    Me.LADDrawToolStrip.Show()
                    Me.TextHide()
                    Me.StatusForm.Hide()
                    Me.LadShow()
                Case MManager.EditMode.TextMode
                    Me.LADDrawToolStrip.Hide()
                    Me.LadHide()
                    Me.StatusForm.Hide()
                    Me.TextShow()
            End Select

            ' The mode is stored only after the conversion and the window switch. RefForm reads
            ' Emode to pick its collection, so it must come after this assignment to find the new
            ' mode's window.
            CMDTreeViewRefresh(value)
            EM = value
            RefForm(St)  '工作窗口保持不变
        End Set
    End Property
#End Region


#Region "主窗口初始化等"
    ''' <summary>
    ''' The form must be created with a file name, because initialization ends by opening that file.
    ''' </summary>
    Sub New(ByVal FileName As String)
        Call InitializeComponent()
        Call MainIniti(FileName)
    End Sub
    Private Sub MainIniti(ByVal FileName As String)        '主窗口初始化
        ' The command table is set up first. The instruction tree and the box-command form are
        ' built after it from the command collections.
        Call CMInit(MManager.CPUKind.A3C4001)       '初始化 CMB
        Call TreeViewInit()                 '初始化 PF 等的指令树
        GetBoxCommandForm = New FormGetBoxCommand()
        GetBoxCommandFormInit()
        ' Each window's collection key and its Name are both "主程序". RefForm, DelSubHandler and
        ' ManageViewSNC look windows up by Name, so the two must match.
        LadFormCollection.Add(MainLadForm, "主程序")         '把 LAD 表主窗口加到集合中
        MainLadForm.Name = "主程序"
        TextFormCollection.Add(MainTextForm, "主程序")      '把语句表主窗口加到集合中
        MainTextForm.Name = "主程序"
        MainLadForm.MdiParent = Me
        MainTextForm.MdiParent = Me
        ' Ladder windows report errors through LadErrorMsg and statement windows through
        ' ErrorManager. AddForm wires up subroutine windows the same way.
        AddHandler MainLadForm.LadErrorMsg, AddressOf Me.LADFormErrorMsgHandler             ' 把错误消息处理，指挥到该模块，该消息来自子窗口
        AddHandler MainTextForm.ErrorManager, AddressOf Me.ErrorManagerHandler              ' 把错误消息处理，指挥到该模块，该消息来自子窗口
        StatusForm.MdiParent = Me
        SymbolForm.MdiParent = Me
        ' Going through the property rather than the stored value shows the ladder toolbar and
        ' windows, hides the text ones and builds the ladder instruction tree.
        Emode = MManager.EditMode.LadMode                    '编辑模式为 LAD
        MainLadForm.ContextMenuStrip = LADDrawToolStrip.ContextMenuStrip
        SaveTextBox.Height = 0
        SaveTextBox.Width = 0
        SaveTextBox.Hide()
        ' The symbol table is Shared, so a new window would otherwise show the last project's.
        SymbolForm.SetInfo(New Collection)
        ' The file is opened only after both main windows, the symbol table and the edit mode are
        ' in place.
        OpenTheFile(FileName)
    End Sub
    Private Sub GetBoxCommandFormInit()     '功能AND等的操作控件窗口的初始化
        GetBoxCommandForm.Init(AllCMDColl)
    End Sub
    Private Sub TreeViewInit()                'PF等操作指令控件窗口的初始化
        CMDTreeViewRefresh(MManager.EditMode.LadMode)
    End Sub
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Testbut.Visible = False
        ' The program tree starts from the ladder collection, which matches the mode set in
        ' MainIniti.
        ManageViewRefresh(LadFormCollection)      '对树形控件赋值
        注册用户ToolStripMenuItem.Text = "注册用户：已注册"
    End Sub

    ''' <summary>
    ''' A true ClearMessage empties the list before adding the message. CompileAll uses this for its
    ''' timestamp line so each compile starts a fresh list.
    ''' </summary>
    Public Sub ErrorManagerHandler(ByVal ErrorMsg As String, ByVal ClearMessage As Boolean)
        If ClearMessage = True Then
            ErrorListBox.Items.Clear()
        End If
        ErrorListBox.Items.Add(ErrorMsg)
    End Sub
    Private Sub ErrorListBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ErrorListBox.DoubleClick
        MsgBox(ErrorListBox.SelectedItem)
    End Sub

    ''' <summary>
    ''' Gathers sentences from every window of the current mode and appends each sentence's Asm
    ''' bytes in order, skipping sentences whose Asm is Nothing. The first sentence not marked right
    ''' returns False, and any bytes already appended stay in PrBinColl.
    ''' </summary>
    Public Function CompileASM(ByVal PrBinColl As Collection) As Boolean
        Dim PrBrnColl As New Collection
        If GetInfo(PrBrnColl) Then
            For Each sent As ClassSentence In PrBrnColl
                If (sent.SentenceRight = False) Then
                    Return False
                End If
                Dim B() As Byte = sent.Asm
                If Not (B Is Nothing) Then
                    PrBinColl.Add(B)
                End If
            Next

            Return True
        End If
        Return False
    End Function

    Public Function GetInfo(ByVal InfoPool As Collection) As Boolean    '得到信息编译要求的信息
        If Emode = MManager.EditMode.LadMode Then
            Return LadGetInfo(InfoPool)
        Else
            Return TextGetInfo(InfoPool)
        End If
    End Function

    Public Function CompileAll() As Boolean
        ' Subroutine numbers of the current edit mode's forms are registered before compiling so
        ' calls can be matched against existing subroutines.
        CMDCoupleManager.Init()
        ' Subroutine numbers come from whichever collection matches the current mode. The main
        ' program is skipped because it has no number.
        For Each xForm As Form In If(Emode = MManager.EditMode.LadMode, LadFormCollection, TextFormCollection)
            If xForm.Name = "主程序" = False Then
                ' Names are "子程序" plus the number, and that prefix is three characters, so
                ' Substring(3) gives the number text: "子程序12" gives "12".
                CMDCoupleManager.AddSub(xForm.Name.Substring(3))
            End If
        Next
        ErrorManagerHandler("编译时间：" + Now.ToString, True)
        Dim Sucess As Boolean
        If Emode = MManager.EditMode.LadMode Then
            Sucess = LadCompile()

        Else
            Sucess = TextCompile()
        End If
        ' Compile errors return before the call-matching check, so its message appears only when
        ' every window compiled.
        If Not Sucess Then Return False
        ' Any call-matching text is added to the list after the compile messages, and it alone
        ' makes the result False.
        If CMDCoupleManager.Info = "" Then Return True Else ErrorManagerHandler(CMDCoupleManager.Info, False) : Return False
    End Function

    ''' <summary>
    ''' Walks the pool once and inserts NETWORK sentences, numbered 0, 1, 2 and so on, where a new
    ''' rung begins. ox counts open logic blocks: L and A open one, ALD/OLD merge two into one, the
    ''' first E of a run closes one, and CTU/CTD close two and CTUD three. Example: L, A, OUT(E), L
    ''' gives a NETWORK 0 before the first L (ox 0→1), then OUT sets ox to 0, so NETWORK 1 goes
    ''' before the second L.
    ''' </summary>
    Private Function NetWorkSep(ByVal InfoPool As Collection) As Boolean       '处理 Or 指令, L 与 LPS 公用一级堆栈. L/LKPS/LE 分网络
        Dim ox As Integer = 0 'Or 指令的数量 ,该数量为0时，L/LE加入空NETWORK指令
        Dim LeFlag As Boolean

        ' Slots 1 to 8 hold the ox value saved by each LPS, and slot 0 is unused. A ninth nested
        ' LPS is reported and ends the walk.
        Dim InAStk(8) As Integer 'LPS推入堆栈的数值
        Dim FSP As Integer = 0 '堆栈指针
        Dim Lab As Integer = 0  'NetWork 标号自动排序
        ' tNum counts only the sentences that were there at the start, so inserted NETWORK
        ' sentences do not lengthen the loop.
        Dim tNum As Integer = InfoPool.Count
        Dim InNet As Integer = 1
        ' True right after a NETWORK line and the comment or blank lines after it, so an existing
        ' NETWORK is not doubled.
        Dim NetFirstLine As Boolean = False
        While tNum > 0

            Dim PS As ClassSentence = InfoPool(InNet)
            Select Case PS.CMD.CplKind
                Case MManager.CompileKind.LPS
                    FSP = FSP + 1
                    LeFlag = False
                    If (FSP > 8) Then
                        ErrorManagerHandler("堆栈指令超出最大允许级数", False)
                        ' 0 converts to False for the Boolean result. Sentences already inserted
                        ' stay in the pool.
                        Return 0
                    End If
                    InAStk(FSP) = ox

                Case MManager.CompileKind.LRD
                    ' LRD restores the saved count without popping it, so later LRD or LPP
                    ' sentences see the same value.
                    ox = InAStk(FSP)
                    LeFlag = False

                Case MManager.CompileKind.LPP
                    ox = InAStk(FSP)
                    FSP = FSP - 1
                    LeFlag = False
                Case MManager.CompileKind.L
                    If ox = 0 And NetFirstLine = False Then
                        ' The new sentence is inserted before the current index, so it takes index
                        ' InNet and pushes the current sentence one place on. Incrementing InNet
                        ' keeps it pointing at the current sentence.
                        InfoPool.Add(New ClassSentence(CM("NETWORK"), Lab.ToString, "", "", ""), , InNet)
                        InNet = InNet + 1
                        Lab = Lab + 1
                    End If
                    ox = ox + 1
                    LeFlag = False
                Case MManager.CompileKind.LE
                    LeFlag = False
                    ' LE always starts a new network, whatever ox is, unless a NETWORK sentence
                    ' has just been passed.
                    If NetFirstLine = False Then
                        InfoPool.Add(New ClassSentence(CM("NETWORK"), Lab.ToString, "", "", ""), , InNet)
                        InNet = InNet + 1
                        Lab = Lab + 1
                    End If

                Case MManager.CompileKind.ALD, MManager.CompileKind.OLD
                    LeFlag = False
                    ox = ox - 1
                Case MManager.CompileKind.MU      ' '计数器和定时器  以E结尾
                    LeFlag = False
                    Select Case PS.CMD.KeyString
                        Case "CTU", "CTD"
                            ox = ox - 2
                        Case "CTUD"
                            ox = ox - 3
                    End Select

                Case MManager.CompileKind.E '以含E指令结束的块
                    ' Only the first of consecutive E sentences closes a block, so several outputs
                    ' in a row on one rung reduce ox by one. Every other case clears LeFlag.
                    If LeFlag = False Then
                        LeFlag = True
                        ox = ox - 1
                    End If
                Case MManager.CompileKind.A   '与 L 串联
                    ' An A with no open block starts one but inserts no NETWORK, unlike L.
                    If ox = 0 Then
                        LeFlag = False
                        ox = 1
                    End If
            End Select

            ' NULL sentences leave the flag as it is, so blank or comment lines after a NETWORK
            ' still count as directly after it.
            If PS.CMD.KeyString = "NETWORK" Then
                NetFirstLine = True
            ElseIf PS.CMD.KeyString <> "NULL" Then
                NetFirstLine = False
            End If
            InNet = InNet + 1

            tNum = tNum - 1
        End While

        Return True
    End Function

    ''' <summary>
    ''' Collection order puts the main program's sentences first with no header. Each subroutine's
    ''' sentences follow a "SUBRT  n" sentence, which the Set functions use to rebuild windows. The
    ''' first window that fails stops the gathering and leaves the pool partly filled.
    ''' </summary>
    Public Function LadGetInfo(ByVal InfoPool As Collection) As Boolean
        Dim Sucess As Boolean
        Dim xLADForm As SubLADForm
        For Each xLADForm In LadFormCollection
            If xLADForm.Name = "主程序" = False Then
                Dim SubRtSent As String = "SUBRT" + "  " + xLADForm.Name.Substring(3)
                InfoPool.Add(New ClassSentence(SubRtSent, False))
            End If
            Sucess = xLADForm.GetInfo(InfoPool)
            If Sucess = False Then  '可能子窗口语句有错
                Return False
            End If
        Next
        Return True
    End Function
    Public Function TextGetInfo(ByVal InfoPool As Collection) As Boolean
        Dim Sucess As Boolean
        Dim xTextForm As SubTextForm
        For Each xTextForm In TextFormCollection
            If xTextForm.Name = "主程序" = False Then
                Dim SubRtSent As String = "SUBRT" + "  " + xTextForm.Name.Substring(3)
                InfoPool.Add(New ClassSentence(SubRtSent, False))
            End If
            Sucess = xTextForm.GetInfo(InfoPool)
            If Sucess = False Then  '可能子窗口语句有错
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Every window but the main one is disposed, working from the end of the collection. The main
    ''' window is then filled from the start of the pool.
    ''' </summary>
    Public Function TextSetInfo(ByVal InfoPool As Collection) As Boolean     '传回的InfoPool 不管对否
        While TextFormCollection.Count > 1
            Dim xTextForm As SubTextForm = TextFormCollection.Item(TextFormCollection.Count)
            If (xTextForm Is MainTextForm) = False Then
                TextFormCollection.Remove(TextFormCollection.Count)
                xTextForm.Dispose()
            End If
        End While
        MainTextForm.SetInfo(InfoPool)

        ' The loop needs each window's SetInfo to remove the sentences it takes, leaving a SUBRT
        ' sentence first. Para(0) of that sentence is read as the subroutine number, the sentence
        ' is removed, and the rest of the pool goes to the new window.
        While InfoPool.Count > 0
            Dim xTextForm As SubTextForm = AddForm((CType(InfoPool.Item(1), ClassSentence)).Para(0), MManager.EditMode.TextMode)
            If Not (xTextForm Is Nothing) Then
                InfoPool.Remove(1)
                xTextForm.SetInfo(InfoPool)
            Else
                ' AddForm returns Nothing when the number is already used, and rebuilding stops
                ' there with the windows made so far kept.
                Return False
            End If
        End While
        ManageViewRefresh(TextFormCollection)
        Return True
    End Function
    ''' <summary>
    ''' Same rebuild as TextSetInfo, but here a False from any window's SetInfo also stops it and
    ''' fails the mode switch in Emode.
    ''' </summary>
    Public Function LadSetInfo(ByVal InfoPool As Collection) As Boolean     '传回的InfoPool 不管对否
        While LadFormCollection.Count > 1
            Dim xLadForm As SubLADForm = LadFormCollection.Item(LadFormCollection.Count)
            If (xLadForm Is MainLadForm) = False Then
                LadFormCollection.Remove(LadFormCollection.Count)
                xLadForm.Dispose()
            End If
        End While
        If MainLadForm.SetInfo(InfoPool) = False Then Return False

        While InfoPool.Count > 0
            Dim xLadForm As SubLADForm = AddForm((CType(InfoPool.Item(1), ClassSentence)).Para(0), MManager.EditMode.LadMode)
            If Not (xLadForm Is Nothing) Then
                InfoPool.Remove(1)
                If xLadForm.SetInfo(InfoPool) = False Then Return False
            Else
                Return False
            End If
        End While
        ManageViewRefresh(LadFormCollection)
        Return True
    End Function

    ''' <summary>
    ''' Every window is compiled even after one fails, so errors from all of them reach the list.
    ''' Only the main window is compiled with True.
    ''' </summary>
    Public Function LadCompile() As Boolean
        Dim AllCompiled As Boolean = True
        For Each xLADForm As SubLADForm In LadFormCollection
            If (xLADForm Is MainLadForm) Then
                If xLADForm.Compile(True) = False Then AllCompiled = False    '主程序 
            Else
                If xLADForm.Compile(False) = False Then AllCompiled = False
            End If
        Next
        Return AllCompiled
    End Function
    Public Function TextCompile() As Boolean
        Dim AllCompiled As Boolean = True
        For Each xTextForm As SubTextForm In TextFormCollection
            If (xTextForm Is MainTextForm) Then
                If xTextForm.Compile(True) = False Then AllCompiled = False
            Else
                If xTextForm.Compile(False) = False Then AllCompiled = False
            End If
        Next
        Return AllCompiled
    End Function

#End Region

#Region "程序管理器Treeview相关操作"
    '程序管理器Treeview 的选择事件
    Private Sub ManageView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ManageView.AfterSelect
        RefForm(ManageView.SelectedNode.Text)
    End Sub

    ''' <summary>
    ''' Shows, activates and raises the window of that name in the current mode, then makes it the
    ''' working window. A name with no window makes Collection.Item throw, so the working window
    ''' stays as it was. The tree colours are resynced in both cases.
    ''' </summary>
    Private Sub RefForm(ByVal FormName As String)
        Try
            Select Case Emode
                Case MManager.EditMode.LadMode
                    Dim xLadForm As SubLADForm = (LadFormCollection.Item(FormName))
                    xLadForm.Show()
                    If Not (xLadForm Is Nothing) Then xLadForm.Activate()
                    xLadForm.BringToFront()
                    WorkingForm = xLadForm
                Case MManager.EditMode.TextMode
                    Dim xTextForm As SubTextForm = TextFormCollection.Item(FormName)
                    xTextForm.Show()
                    If Not (xTextForm Is Nothing) Then xTextForm.Activate()
                    xTextForm.BringToFront()
                    WorkingForm = xTextForm
                Case Else
            End Select
        Catch ex As Exception '' 输入形如：子程序2 ，关子程序窗口 ，不能调入

        End Try
        ManageViewSNC()
    End Sub
    ''' <summary>
    ''' The setter ignores Nothing, so once set the working window is never cleared.
    ''' </summary>
    Private Property WorkingForm() As Form
        Get
            Return iWorkingForm
        End Get
        Set(ByVal value As Form)
            If value Is Nothing Then Exit Property
            iWorkingForm = value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the tree in collection order and marks the working window by reference.
    ''' ManageViewSNC marks it by name instead.
    ''' </summary>
    Private Function ManageViewRefresh(ByVal FormCollection As Collection) As Boolean

        ManageView.Nodes.Clear()
        For Each Xform As Form In FormCollection
            Dim tn As TreeNode = ManageView.Nodes.Add(Xform.Name)
            If (Xform Is WorkingForm) Then
                tn.BackColor = System.Drawing.Color.Yellow
            End If
        Next
    End Function

    ''' <summary>
    ''' Yellow marks the one node whose text equals the working window's name, and every other node
    ''' turns white.
    ''' </summary>
    Private Function ManageViewSNC() As Boolean  '同步树型管理器与程序管理器对应节点的颜色
        For Each node As TreeNode In ManageView.Nodes
            If (node.Text = WorkingForm.Name) Then
                node.BackColor = System.Drawing.Color.Yellow
            Else
                node.BackColor = System.Drawing.Color.White
            End If
        Next
    End Function

    Private Sub ManageView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ManageView.KeyDown   '用键盘删除子程序
        Select Case e.KeyCode
            Case Keys.Delete
                DelSubHandler()
        End Select
    End Sub
    Private Sub 添加子程序段AToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 添加子程序段AToolStripMenuItem.Click
        File_NewSub_Handler()
    End Sub

    Private Sub 删除子程序段DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除子程序段DToolStripMenuItem.Click
        DelSubHandler()
    End Sub
    Private Sub DelSubHandler()
        If ManageView.SelectedNode Is Nothing Then Exit Sub
        If MsgBox("是否删除" + Me.ManageView.SelectedNode.Text + "？", MsgBoxStyle.OkCancel, "删除程序") = MsgBoxResult.Ok Then
            ' The program on screen hands over to the main program before it goes, as no other
            ' window would become the working one.
            If ManageView.SelectedNode.Text = WorkingForm.Name Then RefForm("主程序")
            Select Case Emode
                Case MManager.EditMode.LadMode
                    ' The main program stays in place. Other windows are removed from the
                    ' collection by key, disposed, and then their node is removed from the tree.
                    If ManageView.SelectedNode.Text = "主程序" = False Then
                        Dim xLadform As Form = LadFormCollection.Item(ManageView.SelectedNode.Text)
                        LadFormCollection.Remove(ManageView.SelectedNode.Text)
                        xLadform.Dispose()
                        ManageView.Nodes.Remove(ManageView.SelectedNode)
                    Else
                        MsgBox("不能删除主程序")
                    End If
                Case MManager.EditMode.TextMode
                    If ManageView.SelectedNode.Text = "主程序" = False Then
                        Dim xtextform As Form = TextFormCollection.Item(ManageView.SelectedNode.Text)
                        TextFormCollection.Remove(ManageView.SelectedNode.Text)
                        xtextform.Dispose()
                        ManageView.Nodes.Remove(ManageView.SelectedNode)
                    Else
                        MsgBox("不能删除主程序")
                    End If
            End Select
        End If
    End Sub
#End Region

#Region "wait menu enable"
    ''' <summary>
    ''' Disables the toolbar and shows the wait window owned by this form. FormWaitEnd undoes both,
    ''' so the two are meant to be called as a pair.
    ''' </summary>
    Private Function FormWait() As Boolean
        Me.ToolStrip.Enabled = False
        WaitForm.Show(Me)
        WaitForm.BringToFront()
    End Function
    Private Function FormWaitEnd() As Boolean
        WaitForm.Hide()
        Me.ToolStrip.Enabled = True
    End Function
#End Region

#Region "指令Treeview的两个handle处理过程，控制其显示"
    '用于控制指令树上双击进行的操作
    Private Sub CMDTreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdTreeView.DoubleClick
        Dim Sn As TreeNode = CmdTreeView.SelectedNode
        If Emode = MManager.EditMode.LadMode Then           'Lad编辑状态
            ' The ladder tree holds only 图形节点 command nodes, so this 命令节点 branch does not match
            ' nodes built by CMDTreeViewRefresh in ladder mode.
            If Sn.Tag = "命令节点" Then          '选中的类型是指令时，窗口设置指令
                CType(WorkingForm, SubLADForm).SetCommand(CM(Sn.Text))
            ElseIf Sn.Tag = "图形节点" Then  '选中的类型是梯形图时，窗口设置指令
                ' Ladder command nodes show LADTreeStr rather than the key, so the text is matched
                ' back to a command's KeyString, and the first match wins.
                Dim xCmd As String = ""
                For Each Xcmd1 As ClassCMD In AllCMDColl
                    If Xcmd1.LADTreeStr = Sn.Text Then
                        xCmd = Xcmd1.KeyString
                        Exit For
                    End If
                Next
                CType(WorkingForm, SubLADForm).SetCommand(CM(xCmd))
            End If

        ElseIf Emode = MManager.EditMode.TextMode Then      'Text编辑状态
            ' Text-mode command nodes show STLTreeStr, which is passed straight to CM. Kind and
            ' explanation nodes do nothing.
            If Sn.Tag = "命令节点" Then          '选中的类型是指令时，窗口设置指令
                CType(WorkingForm, SubTextForm).SetCommand(CM(Sn.Text))
            Else : Exit Sub
            End If

        End If
    End Sub

    '控制管理树开启，关闭后主窗口根据是否有窗口开启控制指令树的显示
    Private Sub MainForm_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MdiChildActivate  '窗口激活事件
        ' Undo/redo buttons are refreshed before the null check, so they update on every
        ' activation change, including the closing of the last child.
        RefUndoRedoEnb()

        If ActiveMdiChild Is Nothing = True Then Exit Sub
        ' Only ladder and statement windows become the working window. Activating the status or
        ' symbol window leaves it unchanged.
        If ActiveMdiChild.GetType Is GetType(SubTextForm) Then
            WorkingForm = (ActiveMdiChild)
            ManageViewSNC()
        ElseIf ActiveMdiChild.GetType Is GetType(SubLADForm) Then
            WorkingForm = (ActiveMdiChild)
            ManageViewSNC()

        End If
    End Sub
    '刷新撤销、重做按钮的可用状态
    Public Sub RefUndoRedoEnb()
        ' Only ladder mode changes the buttons. If the working window is not a ladder window the
        ' cast throws, and the buttons keep their state.
        If Emode = MManager.EditMode.LadMode Then
            Try
                Dim xLadForm As SubLADForm = CType(WorkingForm, SubLADForm)
                If xLadForm.CanUndo Then
                    UndoToolStripButton.Enabled = True
                Else
                    UndoToolStripButton.Enabled = False
                End If
                If xLadForm.CanRedo Then
                    RedoToolStripButton.Enabled = True
                Else
                    RedoToolStripButton.Enabled = False
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub
    '控制指令树
    Private Sub CMDTreeViewRefresh(ByVal Mode As MManager.EditMode)      '刷新TreeView命令列，以便在不同的编辑模式下出现不同的命令
        ' Builds a three-level tree: a 种类节点 for each general kind, a command node under it, and a
        ' 说明节点 with the explanation under that. Kinds appear in the order their first command
        ' occurs in AllCMDColl. The tags are what CMDTreeView_DoubleClick checks.
        Dim tn1, tn2 As TreeNode
        Dim TN00TreeNameIsFind As Boolean
        Dim tn0 As TreeNode
        CmdTreeView.Nodes.Clear()                    '清除节点
        Select Case Mode
            Case MManager.EditMode.LadMode
                For Each CMDClass As ClassCMD In CmdCC.AllCMDColl          '允许在 LAD 下显示的，不是父节点的指令加入 TreeView
                    TN00TreeNameIsFind = False
                    If CMDClass.DispInLAD Then
                        ' A kind node is made only when no top-level node has that text, so each
                        ' kind appears once and later commands of the same kind go under it.
                        For Each tn0 In CmdTreeView.Nodes
                            If CType(tn0.Tag, String) = "种类节点" Then
                                If tn0.Text = CMDClass.CmdGeneralKind Then
                                    TN00TreeNameIsFind = True
                                    tn1 = tn0.Nodes.Add(CMDClass.LADTreeStr)
                                    tn1.Tag = "图形节点"
                                    tn2 = tn1.Nodes.Add(CMDClass.CmdGeneralExpl)
                                    tn2.Tag = "说明节点"
                                End If
                            End If
                        Next
                        If Not TN00TreeNameIsFind Then
                            tn0 = CmdTreeView.Nodes.Add(CMDClass.CmdGeneralKind)
                            tn0.Tag = "种类节点"
                            tn1 = tn0.Nodes.Add(CMDClass.LADTreeStr)
                            tn1.Tag = "图形节点"
                            tn2 = tn1.Nodes.Add(CMDClass.CmdGeneralExpl)
                            tn2.Tag = "说明节点"
                        End If
                    End If
                Next

            Case MManager.EditMode.TextMode
                ' Same build as the ladder case, but filtered by DispInTEXT and labelled with
                ' STLTreeStr and the 命令节点 tag, the only tag that text mode acts on.
                For Each CMDClass As ClassCMD In CmdCC.AllCMDColl          '允许在 TXT 下显示的，不是父节点的指令加入 TreeView
                    TN00TreeNameIsFind = False
                    If CMDClass.DispInTEXT Then

                        For Each tn0 In CmdTreeView.Nodes
                            If CType(tn0.Tag, String) = "种类节点" Then
                                If tn0.Text = CMDClass.CmdGeneralKind Then
                                    TN00TreeNameIsFind = True
                                    Dim tn As TreeNode = tn0.Nodes.Add(CMDClass.STLTreeStr)
                                    tn.Tag = "命令节点"
                                    Dim tn22 As TreeNode = tn.Nodes.Add(CMDClass.CmdGeneralExpl)
                                    tn22.Tag = "说明节点"
                                End If
                            End If
                        Next
                        If Not TN00TreeNameIsFind Then
                            tn0 = CmdTreeView.Nodes.Add(CMDClass.CmdGeneralKind)
                            tn0.Tag = "种类节点"
                            Dim tn As TreeNode = tn0.Nodes.Add(CMDClass.STLTreeStr)
                            tn.Tag = "命令节点"
                            Dim tn22 As TreeNode = tn.Nodes.Add(CMDClass.CmdGeneralExpl)
                            tn22.Tag = "说明节点"
                        End If
                    End If
                Next
            Case Else
        End Select
    End Sub

#End Region

#Region "File菜单的操作重定向"
    Private Sub 新建ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 新建ToolStripMenuItem.Click
        File_New_Handler()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        File_Open_Handler()
    End Sub
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        File_Save_Handler()
    End Sub
    Private Sub SaveAsToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        File_SaveAs_Handler()
    End Sub
    ''' <summary>
    ''' This item calls the new-subroutine handler, like 添加子程序段A, while 新建 calls the new-file
    ''' handler.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        File_NewSub_Handler()
    End Sub

    Private Sub 删除子程序DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除子程序DToolStripMenuItem.Click
        File_DelSub_Handler()
    End Sub
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        File_Print_handler()
    End Sub
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        File_PrintPreview_handler()
    End Sub
    Private Sub PrintSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintSetupToolStripMenuItem.Click
        File_PrintSetup_handler()
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        File_Exit_Handler()
    End Sub

    ''' <summary>
    ''' Creates a subroutine window named "子程序"+number for the given mode and adds it to that mode's
    ''' collection, the tree and the screen, and makes it the working window. A number already in
    ''' use makes the keyed Add throw, and the function returns Nothing without showing the window.
    ''' </summary>
    Private Function AddForm(ByVal SubRtFormNumStr As String, ByVal M As MManager.EditMode) As Form
        Select Case M
            Case MManager.EditMode.LadMode         '增加一个LAD窗口加到集合中
                Dim SubLadForm As New SubLADForm(Me)
                SubLadForm.Name = "子程序" + SubRtFormNumStr
                SubLadForm.Text = "子程序" + SubRtFormNumStr
                Try
                    LadFormCollection.Add(SubLadForm, SubLadForm.Name)
                Catch '子程序重复时发生
                    MsgBox("程序名冲突")
                    Return Nothing
                End Try

                SubLadForm.MdiParent = Me
                ' Subroutine ladder windows get LadFormContextMenuStrip, while the main ladder
                ' window uses the drawing toolbar's menu.
                SubLadForm.ContextMenuStrip = LadFormContextMenuStrip
                SubLadForm.Show()
                AddHandler SubLadForm.LadErrorMsg, AddressOf Me.LADFormErrorMsgHandler             ' 把错误消息处理，指挥到该模块，该消息来自子窗口
                ManageView.Nodes.Add(SubLadForm.Name)
                WorkingForm = SubLadForm
                SubLadForm.Activate()
                ManageViewSNC()
                Return SubLadForm

            Case MManager.EditMode.TextMode      '增加一个Text窗口加到集合中
                Dim SubTextForm As New SubTextForm(Me)
                SubTextForm.Name = "子程序" + SubRtFormNumStr
                SubTextForm.Text = "子程序" + SubRtFormNumStr
                ' The text window is wired to the error list before its name is checked, and the
                ' ladder window only after.
                AddHandler SubTextForm.ErrorManager, AddressOf Me.ErrorManagerHandler
                Try
                    TextFormCollection.Add(SubTextForm, SubTextForm.Name)
                Catch '子程序重复时发生
                    MsgBox("程序名冲突")
                    Return Nothing
                End Try
                SubTextForm.MdiParent = Me
                SubTextForm.Show()
                ManageView.Nodes.Add(SubTextForm.Name)
                WorkingForm = SubTextForm
                SubTextForm.Activate()
                ManageViewSNC()
                Return SubTextForm
            Case Else
                Return Nothing
        End Select
    End Function
#End Region


#Region "Edit菜单的操作重定向"
    ''' <summary>
    ''' These handlers only pass menu clicks on to the shared Edit handlers, as the File region does
    ''' for file commands.
    ''' </summary>
    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        Edit_Undo_Handler()
    End Sub

    Private Sub RedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click
        Edit_Redo_Handler()
    End Sub


    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        Edit_Cut_Handler()
    End Sub
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Edit_Copy_Handler()
    End Sub
#End Region


End Class
