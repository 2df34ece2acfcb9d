' A WinForms control that edits one ladder network on a grid of 32 columns and a variable number
' of rows, and converts that grid to and from a statement list. Cell commands live in a
' ManagerEdit and vertical links in a ManagerLink. Keyboard, mouse and menu input move a cursor
' and change cells or links through OperControl and Manage; both rescale with CheckScale and
' redraw both managers. LadToSentences numbers the grid's wire nodes, turns each cell into a
' branch (ClassLB), merges branches in parallel and in series, then reorders the resulting
' statements. SentencesToLad rebuilds nested blocks from statements and writes them back onto the
' grid, and Compile and SetInfo depend on that round trip, so the two directions have to agree.
Imports System.Drawing.Text.TextRenderingHint

Public Class ControlNetwork
#Region "Event"
    ''' <summary>
    ''' Raised by Manage when Up is pressed on row 0 (ISUp True) or Down on the last row (ISUp
    ''' False). It carries the cursor column so a listener can place the cursor in the neighbouring
    ''' network.
    ''' </summary>
    Public Event AskForLostOper(ByVal sender As ControlNetwork, ByVal OperXIndex As Integer, ByVal ISUp As Boolean)
    ''' <summary>
    ''' Raised at the end of every OperControl call, after the cursor has moved and the grid has
    ''' been redrawn.
    ''' </summary>
    Public Event OperAtMe(ByVal sender As ControlNetwork)
    ''' <summary>
    ''' Raised by CheckScale only when the row count actually changes, after Height has already been
    ''' updated.
    ''' </summary>
    Public Event ChangeScale(ByVal sender As ControlNetwork)
    ''' <summary>
    ''' Raised once per message through Errorhandler; compile and conversion failures report here
    ''' before returning False.
    ''' </summary>
    Public Event ReportError(ByVal sender As ControlNetwork, ByVal ErrorMsg As String)
#End Region

#Region "变量定义"
    Enum sNetWorkDoThings
        EditInfoChange
        InsertANewCol
        InsertANewRow
    End Enum
    ''' <summary>
    ''' Cell grid, one command per (row, column). Clone replaces it with a copy built for the new
    ''' control.
    ''' </summary>
    Public theEditManager As ManagerEdit
    ''' <summary>
    ''' Vertical links. As MarkNode reads them, theLinkManager(y, x) = True joins the left-edge node
    ''' of cell (y, x) to the left-edge node of cell (y + 1, x).
    ''' </summary>
    Public theLinkManager As ManagerLink
    ''' <summary>
    ''' Statement list from the latest Compile. Compile replaces it with a new Collection each time,
    ''' so earlier contents are dropped.
    ''' </summary>
    Public NetSentencePool As Collection = New Collection
    ''' <summary>
    ''' Set only by SetHost. Double-click and menu handlers dereference it, so SetHost has to be
    ''' called before the user can interact with the control.
    ''' </summary>
    Private HostForm As SubLADForm
    ''' <summary>
    ''' Backing field of Selected; whole-network selection, which also decides which context menu is
    ''' attached.
    ''' </summary>
    Private NSelect As Boolean = False
    Public NowOperAtMe As Boolean
    ''' <summary>
    ''' Cursor row. OperControl clamps it at 0 from below but not from above, and CheckScale grows
    ''' MaxRowIndex to include it.
    ''' </summary>
    Public OperControlYIndex As Integer
    ''' <summary>
    ''' Cursor column, kept within 0..31 by OperControl.
    ''' </summary>
    Public OperControlXIndex As Integer
    ''' <summary>
    ''' Index of the last grid row, so the row count is MaxRowIndex + 1. After construction only
    ''' CheckScale and Clone change it, and every compile loop runs rows 0 to MaxRowIndex.
    ''' </summary>
    Private MaxRowIndex As Integer = 0


#Region "菜单定义"


#End Region

#End Region

#Region "基本函数"
    ''' <summary>
    ''' MyInitialize reads NetNameLabel.Height, so it has to run after InitializeComponent has
    ''' created the labels.
    ''' </summary>
    Public Sub New()
        '该调用是设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化。
        Call Me.MyInitialize()


    End Sub
    ''' <summary>
    ''' Copies both managers, the comment, the height and the row count. NetName, selection, cursor and host are
    ''' not copied.
    ''' </summary>
    Public Function Clone() As ControlNetwork
        ' The new control runs its own constructor first. Its fresh managers are then replaced by
        ' copies that are handed the new control, the same way MyInitialize hands Me to new ones.
        Dim theNetwork As New ControlNetwork
        theNetwork.theEditManager = Me.theEditManager.clone(theNetwork)
        theNetwork.theLinkManager = Me.theLinkManager.clone(theNetwork)
        theNetwork.NetWorkLabel.Text = Me.NetWorkLabel.Text
        theNetwork.Height = Me.Height
        ' MaxRowIndex is copied directly rather than through CheckScale, so no ChangeScale event
        ' fires for the clone.
        theNetwork.MaxRowIndex = Me.MaxRowIndex
        Return theNetwork
    End Function

    ''' <summary>
    ''' Both managers receive this control as owner. Width is 16 + 80 + 32 × 105 = 3456 pixels,
    ''' leaving 105 pixels for each of the 32 columns. Height is 118 plus the name label's height,
    ''' so a 20-pixel label gives 138.
    ''' </summary>
    Private Sub MyInitialize()
        theLinkManager = New ManagerLink(Me)
        theEditManager = New ManagerEdit(Me)
        Me.Height = 18 + 100 + Me.NetNameLabel.Height
        Me.Width = 16 + 80 + 32 * 105
    End Sub
    Public Sub SetHost(ByVal host As SubLADForm)
        HostForm = host
    End Sub
    Public Property NetName() As String
        Get
            Return Me.NetNameLabel.Text
        End Get
        Set(ByVal Value As String)
            Me.NetNameLabel.Text = Value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return NSelect
        End Get
        Set(ByVal NewSelect As Boolean)
            NSelect = NewSelect
            ' Right-clicking a selected network keeps it selected (see Me_MouseDown), so
            ' ContextMenuStrip2 is the menu shown for a selected network.
            If NSelect Then
                Me.ContextMenuStrip = Me.ContextMenuStrip2
            Else
                Me.ContextMenuStrip = Me.ContextMenuStrip1
            End If
        End Set
    End Property
    ''' <summary>
    ''' Cells are drawn before links, so links are painted after them. The Selected flag is passed
    ''' through so the edit manager can show whole-network selection.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        '重画NetWork
        Call theEditManager.DrawingAll(e.Graphics, Selected)
        Call theLinkManager.DrawingAll(e.Graphics)

        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' MaxRowIndex becomes the largest of the edit manager's extent, the link manager's extent and
    ''' the cursor row. The cursor row is included so that a cursor moved below the last row gets a
    ''' row to stand on.
    ''' </summary>
    Private Sub CheckScale()
        Dim Temp As Integer
        Temp = SK.MaxOf(theEditManager.CheckScale(), theLinkManager.CheckScale)
        Temp = SK.MaxOf(Temp, Me.OperControlYIndex)
        If MaxRowIndex <> Temp Then
            MaxRowIndex = Temp
            ' Height = (MaxRowIndex + 1.5) × 80 + 18, so MaxRowIndex 0 gives 138 and MaxRowIndex 2
            ' gives 298. The Double product is always whole, because (k + 1.5) × 80 = 80k + 120.
            ' ChangeScale is raised only after Height is set, so listeners see the new size.
            Me.Height = (MaxRowIndex + 1 + 0.5) * 80 + 16 + 2

            '报告改变
            RaiseEvent ChangeScale(Me)

            ' This redraw happens only when the row count changed; callers also redraw after
            ' calling CheckScale.
            Call theEditManager.DrawingAll(Selected)
            Call theLinkManager.DrawingAll()
        End If
    End Sub

#End Region


#Region "外部界面或主程序设置的接口"

    ''' <summary>
    ''' Moves the cursor, takes keyboard focus, clamps the position, rescales, redraws and raises
    ''' OperAtMe. For example, (−1, 40) becomes (0, 31). Rows below the last one are accepted, and
    ''' CheckScale then adds them.
    ''' </summary>
    Public Sub OperControl(ByVal yIndex As Integer, ByVal xIndex As Integer)
        '测TheEditManager的All控制块
        Me.NowOperAtMe = True
        Me.Focus()
        Me.OperControlYIndex = yIndex
        Me.OperControlXIndex = xIndex
        ' IIf returns Object, which is converted back to Integer on assignment. Both branches are
        ' evaluated, which is harmless with plain values like these.
        Me.OperControlYIndex = IIf(Me.OperControlYIndex < 0, 0, Me.OperControlYIndex)
        Me.OperControlXIndex = IIf(Me.OperControlXIndex < 0, 0, Me.OperControlXIndex)
        ' Columns run 0..31, so any x of 32 or more becomes 31.
        Me.OperControlXIndex = IIf(Me.OperControlXIndex >= 31 + 1, 31, Me.OperControlXIndex)
        ' CheckScale runs before the redraw so that a newly reached row exists when the managers
        ' draw.
        Call CheckScale()
        Call theEditManager.DrawingAll(Selected)
        Call theLinkManager.DrawingAll()

        RaiseEvent OperAtMe(Me)
    End Sub
    ''' <summary>
    ''' Clears the cursor flag and the selection and resets the cursor to (0, 0). CheckScale can
    ''' then drop a row that existed only because the cursor stood on it. No return value is
    ''' assigned, so callers always receive False.
    ''' </summary>
    Public Function LostOper() As Boolean
        Me.NowOperAtMe = False
        Me.Selected = False
        Me.OperControlYIndex = 0
        Me.OperControlXIndex = 0
        Call CheckScale()
        Call theEditManager.DrawingAll(Selected)
        Call theLinkManager.DrawingAll()
    End Function

    ''' <summary>
    ''' Writes the toolbar command's base kind at the cursor with four empty operands. Unlike
    ''' Manage's LD, LDN and VER, it leaves the cursor where it is.
    ''' </summary>
    Public Sub SetCommand(ByVal Command As ClassCMD)
        '把工具栏的命令加进菜单,结果可能为链接指令出错
        theEditManager.SetCommand(Me.OperControlYIndex, Me.OperControlXIndex, New ClassSentence(CmdCC.CM(Command.BaseKind), "", "", "", ""))
        Call CheckScale()
        Call theEditManager.DrawingAll(Selected)
        Call theLinkManager.DrawingAll()
    End Sub
    ''' <summary>
    ''' Writes a complete sentence, including operands, into the cursor cell.
    ''' </summary>
    Public Sub SetSentence(ByVal Sen As ClassSentence)
        theEditManager.SetSentence(Me.OperControlYIndex, Me.OperControlXIndex, Sen)
        Call CheckScale()
        Call theEditManager.DrawingAll(Selected)
        Call theLinkManager.DrawingAll()
    End Sub
    ''' <summary>
    ''' Dispatches one editing command. Contacts and VER fill the cursor cell and step one column
    ''' right. OUT writes "=" and steps one row down. The four link commands toggle one vertical
    ''' link and move the cursor along that link.
    ''' </summary>
    Public Sub Manage(ByVal ManageCMD As MManager.LadCMD)
        Dim TempB As Boolean

        Select Case ManageCMD
            Case MManager.LadCMD.LD
                theEditManager.SetCommand(Me.OperControlYIndex, Me.OperControlXIndex, New ClassSentence(CmdCC.CM("LD"), "", "", "", ""))
                Call OperControl(Me.OperControlYIndex, Me.OperControlXIndex + 1)
            Case MManager.LadCMD.LDN
                theEditManager.SetCommand(Me.OperControlYIndex, Me.OperControlXIndex, New ClassSentence(CmdCC.CM("LDN"), "", "", "", ""))
                Call OperControl(Me.OperControlYIndex, Me.OperControlXIndex + 1)
            Case MManager.LadCMD.OUT
                theEditManager.SetCommand(Me.OperControlYIndex, Me.OperControlXIndex, New ClassSentence(CmdCC.CM("="), "", "", "", ""))
                Call OperControl(Me.OperControlYIndex + 1, Me.OperControlXIndex)
            Case MManager.LadCMD.RDL
                ' Toggles the link on the right edge of the cursor cell (column x + 1) between
                ' rows y and y + 1, then moves down. From cursor (0, 3) this toggles (0, 4) and
                ' moves to (1, 3).
                TempB = theLinkManager(OperControlYIndex, OperControlXIndex + 1)
                theLinkManager(OperControlYIndex, OperControlXIndex + 1) = IIf(TempB = True, False, True)
                Call OperControl(Me.OperControlYIndex + 1, Me.OperControlXIndex)
            Case MManager.LadCMD.LDL
                ' Same as RDL, but on the left edge of the cursor cell (column x).
                TempB = theLinkManager(OperControlYIndex, OperControlXIndex)
                theLinkManager(OperControlYIndex, OperControlXIndex) = IIf(TempB = True, False, True)
                Call OperControl(Me.OperControlYIndex + 1, Me.OperControlXIndex)
            Case MManager.LadCMD.RUL
                ' Toggles the right-edge link between rows y − 1 and y and follows it up and to
                ' the right. From (2, 3) this toggles (1, 4) and moves to (1, 4).
                TempB = theLinkManager(Me.OperControlYIndex - 1, Me.OperControlXIndex + 1)
                theLinkManager(Me.OperControlYIndex - 1, Me.OperControlXIndex + 1) = IIf(TempB = True, False, True)
                Call OperControl(Me.OperControlYIndex - 1, Me.OperControlXIndex + 1)
            Case MManager.LadCMD.LUL
                ' Toggles the left-edge link above the cursor. OperControl is then called with the
                ' unchanged position, only to redraw and raise OperAtMe.
                TempB = theLinkManager(Me.OperControlYIndex - 1, Me.OperControlXIndex)
                theLinkManager(Me.OperControlYIndex - 1, Me.OperControlXIndex) = IIf(TempB = True, False, True)
                Call OperControl(Me.OperControlYIndex, Me.OperControlXIndex)
            Case MManager.LadCMD.VER
                theEditManager.SetCommand(Me.OperControlYIndex, Me.OperControlXIndex, New ClassSentence(CmdCC.CM("VER"), "", "", "", ""))
                Call OperControl(Me.OperControlYIndex, Me.OperControlXIndex + 1)
            Case MManager.LadCMD.InsertRow
                ' Row and column insertion act at the cursor and leave the cursor where it was.
                Call InsertARow(Me.OperControlYIndex)

            Case MManager.LadCMD.InsertCol
                Call InsertACol(Me.OperControlXIndex)
            Case MManager.LadCMD.KeyBackSpace
                ' Blanks the cell, clears both vertical links on its left edge (the one going up
                ' and the one going down), then steps left unless already in column 0.
                theEditManager.SetCommand(OperControlYIndex, OperControlXIndex, New ClassSentence(CmdCC.CM("NULL"), "", "", "", ""))
                theLinkManager(Me.OperControlYIndex - 1, Me.OperControlXIndex) = False
                theLinkManager(Me.OperControlYIndex, Me.OperControlXIndex) = False
                If (OperControlXIndex > 0) Then
                    Call OperControl(Me.OperControlYIndex, Me.OperControlXIndex - 1)
                End If
            Case MManager.LadCMD.KeyDel
                ' Delete only blanks the cell; links and cursor are left unchanged.
                theEditManager.SetCommand(OperControlYIndex, OperControlXIndex, New ClassSentence(CmdCC.CM("NULL"), "", "", "", ""))

            Case MManager.LadCMD.KeyUp
                ' On row 0 the cursor stays put, and the event hands the column to whoever owns
                ' the network above.
                If Me.OperControlYIndex = 0 Then
                    RaiseEvent AskForLostOper(Me, Me.OperControlXIndex, True)
                Else
                    Call OperControl(Me.OperControlYIndex - 1, Me.OperControlXIndex)
                End If

            Case MManager.LadCMD.KeyDown
                ' On the last row the cursor stays put, and the event asks for the network below.
                If Me.OperControlYIndex = Me.MaxRowIndex Then
                    RaiseEvent AskForLostOper(Me, Me.OperControlXIndex, False)
                Else
                    Call OperControl(Me.OperControlYIndex + 1, Me.OperControlXIndex)
                End If

            Case MManager.LadCMD.KeyLeft
                ' Moving left from column 0 gives −1, which OperControl clamps back to 0; moving
                ' right past column 31 is clamped the same way.
                Call OperControl(Me.OperControlYIndex, Me.OperControlXIndex - 1)

            Case MManager.LadCMD.KeyRight
                Call OperControl(Me.OperControlYIndex, Me.OperControlXIndex + 1)

        End Select

        ' This final rescale and redraw also covers branches that never call OperControl, such as
        ' Delete or Up and Down at an edge.
        Call CheckScale()
        Call theEditManager.DrawingAll(Selected)
        Call theLinkManager.DrawingAll()
    End Sub

    Public Sub SelectAll()
        ' Selected is set before OperControl, so the redraw inside OperControl already shows the
        ' selection.
        Selected = True
        OperControl(0, 0)
    End Sub

#End Region

    Private Sub Me_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim tempX As Integer
        Dim tempY As Integer
        ' A left click always acts. A right click acts only on an unselected network, so
        ' right-clicking a selected one keeps the selection and its context menu.
        If e.Button = Windows.Forms.MouseButtons.Left OrElse (e.Button = Windows.Forms.MouseButtons.Right AndAlso Me.Selected = False) Then
            ' The leftmost 24 pixels act as a selection strip. A click there selects the whole
            ' network with the cursor at (0, 0); elsewhere the click clears the selection and
            ' hit-tests a cell.
            If e.X < 24 Then
                Selected = True
                OperControl(0, 0)
            Else
                Selected = False
                ' The cursor moves only when FindEditPosition reports a hit; a miss leaves the old
                ' cursor position unchanged.
                If theEditManager.FindEditPosition(e.Y, e.X, tempY, tempX) Then
                    OperControl(tempY, tempX)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the sentence stored in the cursor cell.
    ''' </summary>
    Public Function GetActEditSentence() As ClassSentence
        'ClassSentence
        Return theEditManager.GetEditSentence(Me.OperControlYIndex, Me.OperControlXIndex)
    End Function



    Private Sub ControlNetwork_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        ' The host is notified first, then the edit manager re-reads the command of the cursor
        ' cell, then the grid is rescaled and redrawn.
        HostForm.NetworkChange(Me)
        '取得theEditmanager,clearm然后所有,重画minfo
        theEditManager.ReGetCommand(Me.OperControlYIndex, Me.OperControlXIndex)
        Call CheckScale()
        Call theEditManager.DrawingAll(Selected)
        Call theLinkManager.DrawingAll()
    End Sub

    '***********************************************************************************
    '*   Function            :   在Graph窗口添加以下函数                               *
    '*   Argement            :   Ladder Graph 转 语句表 ,编译                            *
    '*   Returns             :   若运行有错,将会返回                                *
    '***********************************************************************************

#Region "编译"

    ''' <summary>
    ''' Raises ReportError with the message and returns an empty string; callers here ignore the
    ''' result.
    ''' </summary>
    Public Function Errorhandler(ByVal value As String) As String
        RaiseEvent ReportError(Me, value)
        Return ""
    End Function

    ''' <summary>
    ''' Rebuilds NetSentencePool from the grid, checks or registers the flow-control statements,
    ''' then converts the statements back to the grid. It returns True only if every stage succeeds;
    ''' failures have already been reported through ReportError.
    ''' </summary>
    Public Function Compile(ByVal ISMAIN As Boolean) As Boolean
        NetSentencePool = New Collection
        If LadToSentences(NetSentencePool) = True Then
            '删除主程序加入的END指令验证测试语句
            '优化语句

            If ISMAIN = False Then
                Dim TempSen As ClassSentence
                For Each TempSen In NetSentencePool
                    Select Case TempSen.CMD.CodeNum

                        ' In a subroutine, the first statement with any of these eight codes
                        ' aborts the compile with a single message.
                        Case 201, 203, 232, 233, 236, 237, 239, 240
                            Errorhandler("子程序中不能使用CALL、SCRE、LSCR、SCRT、FOR、NEXT、ATCH、DISI等指令")
                            Compile = False
                            Exit Function
                    End Select
                Next
            Else
                ' For the main program, codes 240 and 203 pass their first operand to CALLSub, 235
                ' to AddLabel and 234 to JMPLabel. Codes 239, 236, 232 and 233 call SCRE, LSCR,
                ' ForBegin and NextEnd, in statement order.
                Dim TempSen As ClassSentence
                For Each TempSen In NetSentencePool
                    Select Case TempSen.CMD.CodeNum

                        Case 240
                            Call CMDCoupleManager.CALLSub(TempSen(0))
                        Case 239
                            Call CMDCoupleManager.SCRE()
                        Case 236
                            Call CMDCoupleManager.LSCR()
                        Case 232
                            Call CMDCoupleManager.ForBegin()
                        Case 233
                            Call CMDCoupleManager.NextEnd()
                        Case 203
                            Call CMDCoupleManager.CALLSub(TempSen(0))
                        Case 235
                            Call CMDCoupleManager.AddLabel(TempSen(0))
                        Case 234
                            Call CMDCoupleManager.JMPLabel(TempSen(0))

                    End Select
                Next
            End If

            ' The grid is rebuilt from the statements just produced, so after a successful compile
            ' the ladder shows the form that the statement list describes.
            If SentencesToLad(NetSentencePool) = True Then
                Return True
            End If
        End If

        Return False
    End Function


    Public Function GetInfo(ByVal InfoPool As Collection) As Boolean
        ' A network with a blank comment and no cells contributes nothing and still succeeds.
        If Me.NetWorkLabel.Text.Trim & "" = "" AndAlso Me.theEditManager.theArray.Count = 0 Then
            Return True

        End If
        ' The comment is written as "//" plus the label text. SetInfo strips exactly those two
        ' characters when reading it back.
        InfoPool.Add(New ClassSentence("//" & Me.NetWorkLabel.Text, False))
        Return LadToSentences(InfoPool)
    End Function
    Public Function SetInfo(ByVal InfoPool As Collection) As Boolean
        ' Only a leading sentence marked ExpOnly is taken as the comment. It is removed from the
        ' caller's collection before the remaining statements are converted.
        If InfoPool.Count > 0 Then
            Dim FirstSen As ClassSentence
            FirstSen = InfoPool(1)
            If FirstSen.InitMsg = MManager.InitMessage.ExpOnly Then
                ' Substring(2) drops the "//" that GetInfo wrote in front of the comment.
                Me.NetWorkLabel.Text = FirstSen.Expl.Substring(2)
                InfoPool.Remove(1)
            End If
        End If
        Return SentencesToLad(InfoPool)

    End Function

    ''' <summary>
    ''' Merges the first pair of branches that share both end nodes, i.e. two branches in parallel,
    ''' and returns at once with TopoChanged True. LadToSentences calls it again until it finds no
    ''' pair. The merged branch's statements are appended to the surviving branch, followed by OLD.
    ''' </summary>
    Private Function ParLB(ByVal LBPool As Collection, ByRef TopoChanged As Boolean) As Boolean
        '合并并联链路,同时检查有无短路回路
        Dim LB1, LB2 As ClassLB

        For Each LB1 In LBPool
            For Each LB2 In LBPool
                If LB1 IsNot LB2 Then
                    If LB1.FromBus = LB2.FromBus AndAlso LB1.ToBus = LB2.ToBus Then
                        ' Keys are unique in LBPool, so exactly one comparison is true and the two
                        ' variables hold different branches. The comparison is between strings:
                        ' keys come from Str, so " 10" sorts before " 2".
                        Dim theSmaller As ClassLB = IIf(LB1.KeyString < LB2.KeyString, LB1, LB2)
                        Dim theBigger As ClassLB = IIf(LB1.KeyString > LB2.KeyString, LB1, LB2)

                        ' Item(1) followed by Remove(1) moves the statements one at a time while
                        ' keeping their order.
                        Do While theBigger.Sentence.Count > 0
                            theSmaller.Sentence.Add(theBigger.Sentence.Item(1))
                            theBigger.Sentence.Remove(1)
                        Loop
                        theSmaller.Sentence.Add(New ClassSentence(CmdCC.CM("OLD"), "", "", "", ""))
                        ' The pool is changed during the For Each, and Exit Function leaves the
                        ' enumeration straight away.
                        LBPool.Remove(theBigger.KeyString)

                        If theSmaller.FromBus = theSmaller.ToBus Then
                            Errorhandler("有短路或环路存在")
                            ParLB = False
                            Exit Function
                        End If
                        TopoChanged = True
                        ParLB = True
                        Exit Function
                    End If
                End If
            Next
        Next
        TopoChanged = False
        ParLB = True
    End Function

    ''' <summary>
    ''' Merges series branches. For each branch LB1, it collects the branches that start at LB1's
    ''' end node. If exactly one exists, that branch is appended with ALD. If several exist and all
    ''' end at outputs, they are appended as an LPS/LRD/LPP fan-out. A successor that ends at a
    ''' positive node sets TopoChanged, which forces another ParLB/SerLB round.
    ''' </summary>
    Private Function SerLB(ByVal LBPool As Collection, ByRef TopoChanged As Boolean) As Boolean

        TopoChanged = False
        '合并串联链路
        Dim LB1, LB2 As ClassLB
        Dim LB3 As String

        For Each LB1 In LBPool
            Dim CanSer As Boolean ' 可以合并
            Dim TempL As New Collection
            CanSer = True
            Dim ByPass As Boolean = False
            For Each LB2 In LBPool
                ' ByPass marks a node that another branch also feeds. Such a join has to be merged
                ' by ParLB first, so LB1 is not extended past it in this call.
                If LB2 IsNot LB1 AndAlso LB2.ToBus = LB1.ToBus Then
                    ByPass = True
                End If
                ' LB1 cannot be its own successor, because ConLB rejects any branch whose start
                ' and end nodes are the same.
                If LB2.FromBus = LB1.ToBus Then
                    TempL.Add(LB2.KeyString)
                    If LB2.ToBus > 0 Then
                        CanSer = False
                        TopoChanged = True
                    End If
                End If
            Next

            ' Single successor case. For example, LB " 0" (0 → 1) and LB " 1" (1 → −2) merge into
            ' one branch 0 → −2 holding both statement lists followed by ALD.
            If ByPass = False And TempL.Count = 1 Then
                LB2 = LBPool(TempL(1))
                Do While LB2.Sentence.Count > 0
                    LB1.Sentence.Add(LB2.Sentence.Item(1))
                    LB2.Sentence.Remove(1)
                Loop
                LB1.ToBus = LB2.ToBus
                LB1.Sentence.Add(New ClassSentence(CmdCC.CM("ALD"), "", "", "", ""))
                LBPool.Remove(LB2.KeyString)
                If LB1.FromBus = LB1.ToBus Then
                    Errorhandler("有短路或环路存在")
                    Return False
                End If

            ElseIf ByPass = False AndAlso TempL.Count > 1 Then
                '进行多行列情况处理

                If CanSer = True Then
                    ' tempI counts down from the number of successors. The first successor is
                    ' wrapped as LPS … ALD, the middle ones as LRD … ALD and the last as LPP …
                    ' ALD. With successors A, B and C the result is LPS A ALD LRD B ALD LPP C ALD;
                    ' with only two it is LPS A ALD LPP B ALD.
                    Dim tempI As Integer = TempL.Count
                    For Each LB3 In TempL
                        LB2 = LBPool(LB3)
                        If tempI = TempL.Count Then
                            LB1.Sentence.Add(New ClassSentence(CmdCC.CM("LPS"), "", "", "", ""))
                            '剩余的第一个
                            Do While LB2.Sentence.Count > 0
                                LB1.Sentence.Add(LB2.Sentence.Item(1))
                                LB2.Sentence.Remove(1)
                            Loop
                            ' LB1 takes on the end node of the successor just absorbed. After the
                            ' last successor this is that output's negative node.
                            LB1.ToBus = LB2.ToBus
                            LB1.Sentence.Add(New ClassSentence(CmdCC.CM("ALD"), "", "", "", ""))
                        ElseIf tempI > 1 AndAlso tempI <> TempL.Count Then
                            '剩余的中间者
                            LB1.Sentence.Add(New ClassSentence(CmdCC.CM("LRD"), "", "", "", ""))
                            Do While LB2.Sentence.Count > 0
                                LB1.Sentence.Add(LB2.Sentence.Item(1))
                                LB2.Sentence.Remove(1)
                            Loop
                            LB1.ToBus = LB2.ToBus
                            LB1.Sentence.Add(New ClassSentence(CmdCC.CM("ALD"), "", "", "", ""))
                        ElseIf tempI = 1 Then
                            '剩余的倒数第一个
                            LB1.Sentence.Add(New ClassSentence(CmdCC.CM("LPP"), "", "", "", ""))
                            Do While LB2.Sentence.Count > 0
                                LB1.Sentence.Add(LB2.Sentence.Item(1))
                                LB2.Sentence.Remove(1)
                            Loop
                            LB1.ToBus = LB2.ToBus
                            LB1.Sentence.Add(New ClassSentence(CmdCC.CM("ALD"), "", "", "", ""))
                        End If
                        tempI -= 1
                        ' Each absorbed successor is removed by its key, so it is not emitted a
                        ' second time.
                        LBPool.Remove(LB2.KeyString)
                    Next
                End If
            End If


        Next
        Return True
    End Function
    ''' <summary>
    ''' One pass of node merging. A V-kind cell joins its left and right nodes, and a link at (y, x)
    ''' joins node (y, x) with node (y + 1, x); both sides take the smaller number. It returns True
    ''' if anything changed. The caller repeats it because a smaller number found on a later row is
    ''' not carried back up in the same pass.
    ''' </summary>
    Private Function MarkNode(ByRef Pnode(,) As Integer) As Boolean
        Dim st As Boolean = False
        Dim xIndex, yIndex, PreIndex As Integer
        For yIndex = 0 To Me.MaxRowIndex
            For xIndex = 0 To 31
                '检查节点
                PreIndex = xIndex + yIndex * 32
                ' 序列化
                If theEditManager.ManageCMD(yIndex, xIndex).CplKind = MManager.CompileKind.V Then
                    ' Worked case: with a V cell at (1, 0) and a link at (0, 1), the first pass
                    ' sets (0, 1) and (1, 1) to 1 and then (1, 1) to 0. Only the second pass
                    ' lowers (0, 1) to 0.
                    If Pnode(yIndex, xIndex + 1) <> Pnode(yIndex, xIndex) Then
                        Pnode(yIndex, xIndex) = SK.MinOf(Pnode(yIndex, xIndex), Pnode(yIndex, xIndex + 1))
                        Pnode(yIndex, xIndex + 1) = Pnode(yIndex, xIndex)
                        st = True
                    End If
                End If
                '向下输出存在节点时
                If yIndex < Me.MaxRowIndex Then
                    If Pnode(yIndex + 1, xIndex) <> Pnode(yIndex, xIndex) AndAlso theLinkManager(yIndex, xIndex) Then
                        Pnode(yIndex, xIndex) = SK.MinOf(Pnode(yIndex, xIndex), Pnode(yIndex + 1, xIndex))
                        Pnode(yIndex + 1, xIndex) = Pnode(yIndex, xIndex)
                        st = True
                    End If
                End If
            Next
        Next
        MarkNode = st
    End Function
    ''' <summary>
    ''' Creates one branch per cell, running from the cell's left node to its right node, except for
    ''' NULL, VER and MULTISTATIC cells. The key is Str(x + y × 32), so cell (1, 2) gets " 34". A
    ''' cell whose two nodes were merged together is rejected.
    ''' </summary>
    Private Function ConLB(ByVal PNode(,) As Integer, ByVal LBPool As Collection) As Boolean
        '连接各链路
        Dim xIndex, yIndex As Integer
        Dim sentemp As Integer
        ' Columns form the outer loop, so LBPool receives branches column by column; this is the
        ' order in which they are later emitted.
        For xIndex = 0 To 31
            For yIndex = 0 To Me.MaxRowIndex
                sentemp = xIndex + yIndex * 32
                Dim BaseCommand As String
                BaseCommand = theEditManager.ManageCMD(yIndex, xIndex).BaseKind

                If BaseCommand = "NULL" OrElse BaseCommand = "VER" OrElse BaseCommand = "MULTISTATIC" Then
                    '此处屏蔽了VER竖着流的可能.如需实现需加入检查

                Else
                    Dim ToLB As New ClassLB
                    ToLB.FromBus = PNode(yIndex, xIndex)
                    ToLB.ToBus = PNode(yIndex, xIndex + 1)
                    ToLB.KeyString = Str(sentemp)
                    ToLB.Sentence.Add(theEditManager.Sentence(yIndex, xIndex))

                    If ToLB.FromBus = ToLB.ToBus Then
                        Errorhandler("有短路或环路存在")

                        ConLB = False
                        Exit Function
                    End If

                    Select Case theEditManager.ManageCMD(yIndex, xIndex).CplKind
                        '上面是直流，直完直出
                        Case MManager.CompileKind.L, MManager.CompileKind.A, MManager.CompileKind.O

                            ' L, A and O cells with code 242, 243 or 6 get an extra NE statement
                            ' after their own.
                            If theEditManager.ManageCMD(yIndex, xIndex).CodeNum = 242 OrElse theEditManager.ManageCMD(yIndex, xIndex).CodeNum = 243 OrElse theEditManager.ManageCMD(yIndex, xIndex).CodeNum = 6 Then
                                ToLB.Sentence.Add(New ClassSentence(CmdCC.CM("NE"), "", "", "", ""))
                            End If

                            LBPool.Add(ToLB, ToLB.KeyString)
                            ' '下面是从上面换到下面
                        Case MManager.CompileKind.E
                            ' Output kinds E, LE and MU negate their end node, for example node 2
                            ' becomes −2, and append NE. A negative end marks a terminal: OUTCheck
                            ' skips it and SerLB accepts it as the end of a fan-out.
                            ToLB.ToBus = ToLB.ToBus * -1
                            ToLB.Sentence.Add(New ClassSentence(CmdCC.CM("NE"), "", "", "", ""))
                            LBPool.Add(ToLB, ToLB.KeyString)
                            ' '下面是从下面换到上面
                        Case MManager.CompileKind.LE
                            ToLB.ToBus = ToLB.ToBus * -1
                            ToLB.Sentence.Add(New ClassSentence(CmdCC.CM("NE"), "", "", "", ""))
                            LBPool.Add(ToLB, ToLB.KeyString)

                        Case MManager.CompileKind.MU
                            ToLB.ToBus = ToLB.ToBus * -1
                            ToLB.Sentence.Add(New ClassSentence(CmdCC.CM("NE"), "", "", "", ""))
                            LBPool.Add(ToLB, ToLB.KeyString)
                        ' Cells of the remaining kinds build a branch that is never added to
                        ' LBPool, so they add no statements.
                        Case MManager.CompileKind.S
                        Case MManager.CompileKind.N
                        Case MManager.CompileKind.V

                        Case MManager.CompileKind.R
                        Case MManager.CompileKind.ALD

                        Case MManager.CompileKind.OLD
                        Case MManager.CompileKind.LPS
                        Case MManager.CompileKind.LRD
                            ToLB.Sentence.Add(New ClassSentence(CmdCC.CM("NE"), "", "", "", ""))
                        Case MManager.CompileKind.LPP
                            ToLB.Sentence.Add(New ClassSentence(CmdCC.CM("NE"), "", "", "", ""))
                    End Select


                End If
            Next
        Next

        Return True
    End Function
    ''' <summary>
    ''' Every branch that ends at a positive node must have another branch starting at that node.
    ''' Otherwise the wire dangles and the function returns False. GoTo skips to the next branch as
    ''' soon as a successor is found.
    ''' </summary>
    Private Function OUTCheck(ByVal LBPool As Collection) As Boolean
        Dim LB1, LB2 As ClassLB

        For Each LB1 In LBPool
            If LB1.ToBus > 0 Then
                For Each LB2 In LBPool
                    If LB2.FromBus = LB1.ToBus Then
                        GoTo lbl2
                    End If
                Next
                OUTCheck = False
                Exit Function

            End If
lbl2:
        Next
        Return True
    End Function

    ''' <summary>
    ''' Converts the grid to statements in stages: number the nodes, merge them, build branches,
    ''' check for dangling outputs, merge branches in parallel and in series, emit the statements,
    ''' reorder them and validate them. Each stage that fails reports its reason and returns False.
    ''' </summary>
    Public Function LadToSentences(ByVal SentencePool As Collection) As Boolean
        '第一步建立PNode
        Dim PNode(Me.MaxRowIndex + 1, 32) As Integer
        Dim PreIndex As Integer
        Dim LBPool As New Collection

        For yIndex = 0 To MaxRowIndex
            For xIndex = 0 To 32
                PreIndex = xIndex + yIndex * 32
                PNode(yIndex, xIndex) = PreIndex
                '每一行第一个设定为 0
                If xIndex = 0 Then
                    ' Column 0 is the left rail, node 0. Forcing it also keeps the numbers unique:
                    ' without it, (y, 32) = 32(y + 1) would equal (y + 1, 0).
                    PNode(yIndex, xIndex) = 0
                End If
            Next
        Next
        Dim TempB As Boolean = False
        Do
            ' MarkNode is repeated until a whole pass changes nothing.
            TempB = MarkNode(PNode)
        Loop Until TempB = False

        If Not ConLB(PNode, LBPool) Then
            Return False
        End If

        '检查输出断线
        If Not OUTCheck(LBPool) Then
            ' Reported here, since OUTCheck itself raises no message.
            Errorhandler("有输出断线存在")
            Return False

        End If


        ' ParLB merges only one pair per call, and SerLB reports new series chances, so the two
        ' alternate until a round changes neither.
        Dim THE_CHANGED As Boolean = True
        Do While THE_CHANGED = True
            Dim TopoChanged, TopoChanged2 As Boolean
            TopoChanged = False
            TopoChanged2 = False
            If ParLB(LBPool, TopoChanged) = False Then Return False
            If SerLB(LBPool, TopoChanged2) = False Then Return False
            THE_CHANGED = TopoChanged OrElse TopoChanged2
        Loop


        Dim LBA As ClassLB

        For Each LBA In LBPool
            '检查有无输入
            If LBA.FromBus <> 0 Then
                Errorhandler("有线圈缺少输入")
                Return False
            End If
            Dim tempN As Integer
            For tempN = 1 To LBA.Sentence.Count
                SentencePool.Add(LBA.Sentence(tempN))
            Next

        Next
        Dim CMD As ClassSentence
        Dim NextSen As ClassSentence
        Dim COUNT_Of_ALD As Integer
        Dim SenNum As Integer
        Dim TempI1, TempI2 As Integer
        Dim NeedChange As Boolean
        ' Peephole pass over adjacent pairs, scanned from the end toward the start. Each ALD or
        ' OLD is either folded into the load before it, cancelled together with a CTAO statement,
        ' or moved left. Passes repeat until one makes no change.
        Do   '优化指令

            TempI1 = 0
            COUNT_Of_ALD = 0
            NeedChange = False
            Dim SenPos As Integer
            SenPos = SentencePool.Count
            ' The pair examined is (SenPos − 1, SenPos), so scanning stops once SenPos reaches 1.
            Do While SenPos >= 1 + 1
                SenNum = SenPos - 1

                TempI2 = SenPos

                CMD = SentencePool(SenNum)
                NextSen = SentencePool(TempI2)

                If NextSen.CMD.CplKind = MManager.CompileKind.ALD Then
                    Select Case CMD.CMD.CplKind
                        Case MManager.CompileKind.L
                            ' A load followed by ALD is merged through CombinWithALD, and the ALD
                            ' is dropped.
                            CMD.CombinWithALD()
                            SentencePool.Remove(TempI2)
                            NeedChange = True
                        Case MManager.CompileKind.CTAO

                            ' A CTAO statement followed by ALD removes both. SenPos is decremented
                            ' so that the scan continues before the removed pair.
                            SentencePool.Remove(TempI2)
                            SentencePool.Remove(SenNum)
                            SenPos -= 1
                            NeedChange = True

                        Case MManager.CompileKind.A, MManager.CompileKind.LPS, MManager.CompileKind.LRD, MManager.CompileKind.LPP, MManager.CompileKind.E, MManager.CompileKind.LE
                            '必须调换


                            SentencePool.Remove(TempI2)
                            ' ALD is inserted in front of these kinds, so repeated passes move it
                            ' left until it reaches a load or another ALD.
                            SentencePool.Add(NextSen, , SenNum)
                            NeedChange = True

                        ' For ALD after ALD, the scan walks back adding 1 for each ALD or OLD and
                        ' subtracting 1 for each load or CTAO until the count returns to 0. It
                        ' then moves the later ALD there. For example, [L1, L2, L3, ALD, ALD]
                        ' becomes [L1, L2, ALD, L3, ALD].
                        Case MManager.CompileKind.ALD
                            Dim NewPos As Integer
                            COUNT_Of_ALD = 0
                            For NewPos = SenNum To 1 Step -1
                                Select Case SentencePool(NewPos).CMD.CplKind
                                    Case MManager.CompileKind.OLD, MManager.CompileKind.ALD
                                        COUNT_Of_ALD += 1
                                    Case MManager.CompileKind.CTAO, MManager.CompileKind.L
                                        COUNT_Of_ALD -= 1
                                End Select
                                If COUNT_Of_ALD = 0 Then
                                    If NewPos > 0 Then
                                        SentencePool.Remove(TempI2)
                                        SentencePool.Add(NextSen, , NewPos)
                                        ' This increment cancels the shared decrement at the end
                                        ' of the loop, so the next pair checked, here L3 followed
                                        ' by ALD, starts at the same position.
                                        SenPos += 1
                                    End If
                                    Exit For ' 一般都知道第一行0 只是怕源程序出错
                                End If
                            Next

                    End Select
                ElseIf NextSen.CMD.CplKind = MManager.CompileKind.OLD Then
                    '如果后面为OR
                    Select Case CMD.CMD.CplKind
                        ' OLD follows the same rules as ALD: a load folds through CombinWithOLD,
                        ' CTAO cancels with it, O and the stack or output kinds swap, and OLD
                        ' after OLD moves back to the point where the count balances.
                        Case MManager.CompileKind.L
                            Call CMD.CombinWithOLD()
                            SentencePool.Remove(TempI2)
                            NeedChange = True
                        Case MManager.CompileKind.CTAO

                            SentencePool.Remove(TempI2)
                            SentencePool.Remove(SenNum)
                            SenPos -= 1
                            NeedChange = True

                        Case MManager.CompileKind.O, MManager.CompileKind.LPS, MManager.CompileKind.LRD, MManager.CompileKind.LPP, MManager.CompileKind.E, MManager.CompileKind.LE
                            '必须调换
                            SentencePool.Remove(TempI2)
                            SentencePool.Add(NextSen, , SenNum)
                            NeedChange = True
                        Case MManager.CompileKind.OLD
                            Dim NewPos As Integer
                            COUNT_Of_ALD = 0
                            For NewPos = SenNum To 1 Step -1
                                Select Case SentencePool(NewPos).CMD.CplKind
                                    Case MManager.CompileKind.OLD, MManager.CompileKind.ALD
                                        COUNT_Of_ALD += 1
                                    Case MManager.CompileKind.CTAO, MManager.CompileKind.L
                                        COUNT_Of_ALD -= 1
                                End Select
                                If COUNT_Of_ALD = 0 Then
                                    '调换 有点麻烦


                                    SentencePool.Remove(TempI2)
                                    SentencePool.Add(NextSen, , NewPos)
                                    SenPos += 1
                                    Exit For ' 一般都知道第一行0 只是怕源程序出错
                                End If

                            Next
                    End Select
                End If
                ' Step one pair toward the start of the list.
                SenPos -= 1
            Loop

        Loop While NeedChange = True


        ' Second pass, which tidies stack statements. It scans backward from each LPP or LRD over
        ' the output (E) statements in front of it to the previous stack statement.
        Dim TempI As Integer
        Do
            Dim counttemp As Integer
            TempI = 0
            NeedChange = False

            counttemp = SentencePool.Count
            Do While counttemp > 0
                SenNum = counttemp - 1
                CMD = SentencePool(counttemp)

                ' The Is test compares object references, so it relies on CmdCC.CM returning the
                ' same object every time for "LPP".
                If CMD.CMD Is CmdCC.CM("LPP") Then
                    Do While SenNum > 1
                        Select Case SentencePool(SenNum).CMD.CplKind
                            Case MManager.CompileKind.E
                                SenNum -= 1
                            ' An LPS reached through outputs only is dropped together with the
                            ' LPP. For example, [LD x, LPS, E1, LPP, E2] becomes [LD x, E1, E2].
                            Case MManager.CompileKind.LPS
                                SentencePool.Remove(counttemp)
                                SentencePool.Remove(SenNum)
                                counttemp = SenNum - 1
                                Exit Do
                            Case MManager.CompileKind.LRD
                                SentencePool.Remove(counttemp)
                                ' Add with the After argument followed by Remove turns the earlier
                                ' LRD into this LPP. For example, [LPS, a, LRD, E1, LPP, E2]
                                ' becomes [LPS, a, LPP, E1, E2], and scanning resumes at the new
                                ' LPP.
                                SentencePool.Add(CMD, , , SenNum)

                                SentencePool.Remove(SenNum)
                                counttemp = SenNum
                                Exit Do
                            Case Else
                                counttemp -= 1
                                Exit Do
                        End Select
                    Loop

                ElseIf CMD.CMD Is CmdCC.CM("LRD") Then
                    ' An earlier LRD separated only by outputs is merged with this one. For
                    ' example, [LRD, E1, LRD, E2] becomes [LRD, E1, E2].
                    Do While SenNum > 0
                        Select Case SentencePool(SenNum).CMD.CplKind
                            Case MManager.CompileKind.E
                                SenNum -= 1
                            Case MManager.CompileKind.LRD
                                SentencePool.Remove(counttemp)
                                SentencePool.Add(CMD, , , SenNum)
                                SentencePool.Remove(SenNum)
                                counttemp = SenNum
                                Exit Do
                            Case MManager.CompileKind.LPP
                                counttemp -= 1
                                Exit Do
                            Case Else
                                counttemp -= 1
                                Exit Do
                        End Select
                    Loop
                Else
                    counttemp -= 1
                End If
            Loop
        Loop While NeedChange = True ' RemoveNouse

        Dim TempSentence As ClassSentence
        For Each TempSentence In SentencePool
            ' Each emitted statement must pass its own operand check. The first failure names the
            ' network in the message.
            If TempSentence.SentenceRight = False Then
                Errorhandler(Me.NetName & "存在错误，指令参数不符")
                Return False
            End If
        Next

        ' The conversion does not change the grid, but the row count is brought up to date before
        ' returning.
        Me.CheckScale()
        Return True

    End Function
#End Region

#Region "反编译"
    ''' <summary>
    ''' Builds ClassBlock objects from the statement list. TempB2 is the block being extended and
    ''' TempB is the one before it. BlockStack holds the open blocks under keys "#n". Each statement
    ''' becomes an EditInfo in its block, and ALD and OLD combine the two topmost blocks. Statements
    ''' with code 256 or above are skipped.
    ''' </summary>
    Private Function ConBlock(ByVal SentencePool As Collection, ByVal BlockStack As Collection) As Boolean
        Dim TempB As ClassBlock
        Dim TempB2 As New ClassBlock

        Dim CurrentSentence As ClassSentence
        Dim BlockCount As Integer = 0
        Dim TempEditInfo As ClassEditInfo
        Dim HaveMuti As Boolean = False
        ' The local HaveMuti hides the field of the same name. Me.HaveMuti writes the field that
        ' SentencesToLad later reads.
        Me.HaveMuti = False
        Dim HaveOut As Boolean = False
        Dim TempParallelStack As New ClassBlock
        Dim ParallelStack As New Collection
        For Each CurrentSentence In SentencePool
            If CurrentSentence.CMD.CodeNum >= 256 Then
            ElseIf HaveMuti Then
                Errorhandler("过于复杂，无法编译")
                Return False
            Else

                Select Case CurrentSentence.CMD.CplKind
                    ' A load always opens a new block and pushes it onto BlockStack.
                    Case MManager.CompileKind.L
                        Dim TempBlock As New ClassBlock
                        ' Str gives keys such as "# 0", while the E and LPS cases use ToString and
                        ' give "#0". BlockCount rises on every block, so keys never repeat.
                        TempBlock.KeyString = "#" & Str(BlockCount)

                        BlockCount += 1
                        BlockStack.Add(TempBlock, TempBlock.KeyString)
                        TempB = TempB2
                        TempB2 = TempBlock

                        TempB2.EditInfoArray.Add(New ClassEditInfo)
                        TempEditInfo = TempB2.EditInfoArray(TempB2.EditInfoArray.Count)
                        TempEditInfo.Sentence = CurrentSentence
                    Case MManager.CompileKind.A
                        Dim TempBlock As New ClassBlock
                        TempBlock.KeyString = "#" & Str(BlockCount)
                        BlockCount += 1
                        '推栈
                        TempB = TempB2
                        TempB2 = TempBlock
                        TempB2.EditInfoArray.Add(New ClassEditInfo)
                        TempEditInfo = TempB2.EditInfoArray(TempB2.EditInfoArray.Count)
                        TempEditInfo.Sentence = CurrentSentence
                        ' Without open branches, A is joined in series to the current block.
                        ' Otherwise it becomes one more branch and is pushed so that MassSub can
                        ' collapse it later.
                        If TempB.HaveBranch = False Then
                            Call SeriesBlocks(TempB, TempB2)
                            TempB2 = TempB
                        Else
                            '如果还有其余支路
                            TempB.BranchBlockCollection.Add(TempBlock)
                            BlockStack.Add(TempBlock, TempBlock.KeyString)

                        End If
                    ' O is stacked in parallel below the current block, and the combined block
                    ' stays current.
                    Case MManager.CompileKind.O
                        Dim TempBlock As New ClassBlock
                        TempBlock.KeyString = "#" & Str(BlockCount)
                        BlockCount += 1
                        '推栈
                        TempB = TempB2
                        TempB2 = TempBlock
                        TempB2.EditInfoArray.Add(New ClassEditInfo)
                        TempEditInfo = TempB2.EditInfoArray(TempB2.EditInfoArray.Count)
                        TempEditInfo.Sentence = CurrentSentence
                        If ParallelBlocks(TempB, TempB2) = False Then
                            Return False
                        End If
                        TempB2 = TempB
                    Case MManager.CompileKind.ALD
                        '合并STACK中的并联到TEMPB2,令TEMPB2为STACK的toppest,TEMPB为stack中第二
                        TempB2 = BlockStack.Item(BlockStack.Count)
                        BlockStack.Remove(BlockStack.Count)
                        TempB = BlockStack.Item(BlockStack.Count)
                        Call SeriesBlocks(TempB, TempB2)
                        TempB2 = TempB
                    Case MManager.CompileKind.OLD
                        '检查STACK,合并最后一个到倒二个
                        TempB2 = BlockStack.Item(BlockStack.Count)
                        BlockStack.Remove(BlockStack.Count)
                        TempB = BlockStack.Item(BlockStack.Count)
                        If ParallelBlocks(TempB, TempB2) = False Then
                            Return False
                        End If
                        TempB2 = TempB
                    Case MManager.CompileKind.LE
                        ' LE starts a fresh block like a load, but also marks that the network has
                        ' an output, which later forbids a multi-row statement.
                        HaveOut = True
                        Dim TempBlock As New ClassBlock
                        TempBlock.KeyString = "#" & Str(BlockCount)
                        BlockCount += 1
                        BlockStack.Add(TempBlock, TempBlock.KeyString)
                        TempB = TempB2
                        TempB2 = TempBlock

                        TempB2.EditInfoArray.Add(New ClassEditInfo)
                        TempEditInfo = TempB2.EditInfoArray(TempB2.EditInfoArray.Count)
                        TempEditInfo.Sentence = CurrentSentence

                    Case MManager.CompileKind.E
                        HaveOut = True
                        Dim TempBlock As New ClassBlock
                        TempBlock.KeyString = "#" & BlockCount.ToString
                        BlockCount += 1
                        BlockStack.Add(TempBlock, TempBlock.KeyString)
                        TempB = TempB2

                        ' E becomes a branch of the current block, and TempB2 is left unchanged so
                        ' that further outputs attach as sibling branches.
                        TempB2.BranchBlockCollection.Add(TempBlock)

                        TempEditInfo = New ClassEditInfo()
                        TempEditInfo.Sentence = CurrentSentence
                        TempBlock.EditInfoArray.Add(TempEditInfo)

                    Case MManager.CompileKind.LPS
                        ' LPS remembers the current block on ParallelStack. The LRD and LPP
                        ' branches that follow attach to it.
                        ParallelStack.Add(TempB2)

                        TempParallelStack = ParallelStack(ParallelStack.Count)
                        Dim TempBlock As New ClassBlock
                        TempBlock.KeyString = "#" & BlockCount.ToString
                        BlockCount += 1
                        BlockStack.Add(TempBlock, TempBlock.KeyString)
                        TempB = TempB2
                        TempB2 = TempBlock

                        ' Width −1 marks an empty branch. In SeriesBlocks the offset Width + 1 is
                        ' then 0, so the first cells added land in column 0. ParallelBlocks
                        ' refuses such a block as its first argument.
                        TempB2.Width = -1
                        TempParallelStack.BranchBlockCollection.Add(TempB2)

                    Case MManager.CompileKind.LRD
                        Dim TempBlock As New ClassBlock
                        TempBlock.KeyString = "#" & Str(BlockCount)
                        BlockCount += 1
                        BlockStack.Add(TempBlock, TempBlock.KeyString)
                        TempB = TempB2
                        TempB2 = TempBlock
                        TempB2.Width = -1
                        TempParallelStack.BranchBlockCollection.Add(TempB2)

                    Case MManager.CompileKind.LPP
                        Dim TempBlock As New ClassBlock
                        TempBlock.KeyString = "#" & Str(BlockCount)
                        BlockCount += 1
                        BlockStack.Add(TempBlock, TempBlock.KeyString)
                        TempB = TempB2
                        TempB2 = TempBlock
                        TempB2.Width = -1
                        TempParallelStack.BranchBlockCollection.Add(TempB2)
                        ' LPP closes the fan-out. TempParallelStack falls back to the enclosing
                        ' LPS owner if there is one.
                        ParallelStack.Remove(ParallelStack.Count)
                        If ParallelStack.Count > 0 Then
                            TempParallelStack = ParallelStack.Item(ParallelStack.Count)
                        End If
                    Case MManager.CompileKind.MU
                        '多行列命令
                        If HaveMuti Then
                            Errorhandler("同一Net中不能存在两条或两条以上的多级堆栈指令")
                            Return False
                        ElseIf HaveOut Then
                            Errorhandler("使用了多级堆栈指令的Network中不能有其余输出，也不能使用LPP、LRD、LPS等堆栈操作指令")
                            Return False
                        End If
                        '行列命令
                        HaveMuti = True
                        BlockCount += 1
                        TempB = TempB2
                        MutiSentence = CurrentSentence
                        Me.HaveMuti = True
                    Case Else
                        '直流命令
                End Select
            End If

        Next
        Return True

    End Function

    ''' <summary>
    ''' Collapses one level of nesting. For each block whose branches have no branches of their own,
    ''' the first branch takes the others stacked below it without padding, is then joined in series
    ''' after the owner, and the owner's branch list is emptied. It returns whether anything was
    ''' collapsed, and SentencesToLad repeats it until nothing is.
    ''' </summary>
    Private Function MassSub(ByVal BlockStack As Collection) As Boolean
        Dim TempB, TempBlock As ClassBlock
        Dim HaveSpaceForVER As Boolean
        Dim haveChanged As Boolean
        haveChanged = False

        For Each TempB In BlockStack
            HaveSpaceForVER = True
            If TempB.HaveBranch Then
                For Each TempBlock In TempB.BranchBlockCollection
                    If TempBlock.HaveBranch Then
                        HaveSpaceForVER = False
                        ' The GoTo leaves the inner loop at the first branch that still has nested
                        ' branches; that owner waits for a later pass.
                        GoTo lbl1
                    End If
                Next
lbl1:
                If HaveSpaceForVER Then
                    haveChanged = True
                    Dim BB As ClassBlock = TempB.BranchBlockCollection.Item(1)
                    For Each TempBlock In TempB.BranchBlockCollection
                        ' Branches are taken off BlockStack because they become part of their
                        ' owner.
                        BlockStack.Remove(TempBlock.KeyString)

                        If TempBlock IsNot BB Then
                            Call ParallelWithNoVer(BB, TempBlock)
                        End If
                    Next
                    Call SeriesBlocks(TempB, BB)
                    Do While TempB.HaveBranch
                        TempB.BranchBlockCollection.Remove(1)
                    Loop
                End If
            End If
        Next
        Return haveChanged
    End Function


    ''' <summary>
    ''' Converts statements into grid cells and links. The grid is cleared only after the block
    ''' structure has been built and checked, so a failure in ConBlock leaves the current drawing as
    ''' it was. Any exception is reported as a conversion error and returns False.
    ''' </summary>
    Public Function SentencesToLad(ByVal SentencePool As Collection) As Boolean
        Try
            Dim BlockStack As New Collection
            If ConBlock(SentencePool, BlockStack) = False Then Return False
            Dim theBlocks As Collection = New Collection
            Do
            Loop While MassSub(BlockStack) = True
            ' No blocks means no drawable statements, so the grid is cleared and the call
            ' succeeds.
            If BlockStack.Count = 0 Then
                Call theEditManager.Clear()
                Call theLinkManager.Clear()
                Return True
            End If
            ' Expected number of top-level blocks: one normally, two for CTU and CTD, three for
            ' CTUD, one segment per input row of the instruction.
            Dim theBC As Integer = 1
            If HaveMuti Then
                Select Case MutiSentence.CMD.KeyString
                    Case "CTUD"
                        theBC = 3
                    Case "CTU", "CTD"
                        theBC = 2
                End Select
            End If
            If BlockStack.Count <> theBC Then
                Errorhandler("多级堆栈命令输入不对或程序分段错误")
                Return False
            End If

            Dim thePY As Integer
            If HaveMuti Then
                ' theBlocks holds the row offset of each segment: 0 for the first, and each later
                ' one at the previous offset plus that block's Height + 1. Segment heights 0, 1
                ' and 0 give offsets 0, 1 and 3.
                theBlocks.Add(0)
                thePY = CType(BlockStack(1), ClassBlock).Height + 1
                Dim TempI As Integer
                For TempI = 2 To theBC
                    theBlocks.Add(thePY)
                    thePY += CType(BlockStack(TempI), ClassBlock).Height + 1
                Next
                '重新调整第二段之后的位置信息
                Call ParallelWithEachVer(BlockStack)
            End If

            Call theEditManager.Clear()
            Call theLinkManager.Clear()

            Dim TempArray(1) As Integer

            Dim TempBlock As New ClassBlock
            Dim TempEditInfo As ClassEditInfo

            For Each TempBlock In BlockStack
                For Each TempEditInfo In TempBlock.EditInfoArray
                    ' Cells are written at the positions computed during block merging, and every
                    ' LinkInfo pair becomes a vertical link.
                    Call theEditManager.SetOrigCommand(TempEditInfo.EY, TempEditInfo.EX, TempEditInfo.Sentence)
                Next
                '填充LinkInfo
                For Each TempArray In TempBlock.LinkInfoArray
                    theLinkManager(TempArray(0), TempArray(1)) = True
                Next
            Next
            If HaveMuti Then


                Select Case MutiSentence.CMD.KeyString
                    Case "CTU", "CTD", "CTUD"
                        ' ParallelWithEachVer has left a single block, so TempBlock is the
                        ' combined block. The instruction is placed one column to its right, on
                        ' the rows listed in theBlocks.
                        theEditManager(theBlocks, TempBlock.Width + 1) = MutiSentence
                End Select
            End If
        Catch ex As Exception
            ' Any exception during conversion, including stack underflow in ConBlock, ends up here
            ' as a single message.
            Errorhandler("存在错误，无法转换")
            Return False
        End Try

        Call CheckScale()
        Call theEditManager.DrawingAll(Selected)
        Call theLinkManager.DrawingAll()
        Return True

    End Function

    ''' <summary>
    ''' Appends SecondBlock to the right of FirstBlock. Tempvalue is the lowest row used in
    ''' FirstBlock's last column or in SecondBlock's first column. Links on rows 0 to Tempvalue − 1
    ''' at column FirstBlock.Width + 1 tie those rows into one node at the seam. SecondBlock's cells
    ''' and links are then shifted right by Width + 1.
    ''' </summary>
    Private Function SeriesBlocks(ByRef FirstBlock As ClassBlock, ByRef SecondBlock As ClassBlock) As Boolean
        '生成LinkInfo
        Dim TempI As Integer
        '短接上面与第二块
        Dim Tempvalue As Integer = 0
        Dim TempEditInfo As ClassEditInfo
        ' A block with Height 0 has only row 0, so its scan is skipped and it contributes 0 to
        ' Tempvalue.
        If FirstBlock.Height > 0 Then
            For Each TempEditInfo In FirstBlock.EditInfoArray
                If TempEditInfo.EX = FirstBlock.Width Then
                    Tempvalue = SK.MaxOf(TempEditInfo.EY, Tempvalue)
                End If
            Next
        End If
        If SecondBlock.Height > 0 Then
            For Each TempEditInfo In SecondBlock.EditInfoArray
                If TempEditInfo.EX = 0 Then
                    Tempvalue = SK.MaxOf(TempEditInfo.EY, Tempvalue)
                End If
            Next
        End If
        ' For example, a first block of Width 1 and a second block with cells at rows 0 and 1 of
        ' its column 0 give Tempvalue 1. That yields one link at (0, 2), moves the second block's
        ' cells to column 2, and leaves Width 2 and Height 1.
        For TempI = 0 To Tempvalue - 1
            Dim tempA(1) As Integer
            tempA(0) = TempI
            tempA(1) = FirstBlock.Width + 1
            FirstBlock.LinkInfoArray.Add(tempA)
        Next
        For Each TempEditInfo In SecondBlock.EditInfoArray
            ' The EditInfo objects are moved in place rather than copied, so SecondBlock's entries
            ' now hold FirstBlock coordinates.
            TempEditInfo.EX += FirstBlock.Width + 1
            FirstBlock.EditInfoArray.Add(TempEditInfo)
        Next

        Dim temp2A(1) As Integer
        For Each temp2A In SecondBlock.LinkInfoArray

            ' The link arrays are changed in place as well, shifted by the same column offset as
            ' the cells.
            temp2A(1) += FirstBlock.Width + 1
            FirstBlock.LinkInfoArray.Add(temp2A)

        Next

        FirstBlock.Height = SK.MaxOf(SecondBlock.Height, FirstBlock.Height)
        FirstBlock.Width += SecondBlock.Width + 1
        Return True
    End Function

    ''' <summary>
    ''' Stacks SecondBlock below FirstBlock. The narrower block's last-column rows are first padded
    ''' with VER cells out to the wider width, so both right ends line up for a later series join.
    ''' SecondBlock is shifted down by FirstBlock.Height + 1.
    ''' </summary>
    Private Function ParallelBlocks(ByRef FirstBlock As ClassBlock, ByRef SecondBlock As ClassBlock) As Boolean
        '生成LinkInfo

        If FirstBlock.Width < 0 Then
            Errorhandler("无法用梯形图表示")
            Return False
        End If

        ' When the widths are equal, SecondBlock is chosen and the padding loop below has an empty
        ' range.
        Dim TempBlock As ClassBlock = IIf(FirstBlock.Width < SecondBlock.Width, FirstBlock, SecondBlock)


        Dim TempI, TempI2 As Integer

        Dim Tempvalue As Integer = 0
        Dim TempEditInfo As ClassEditInfo
        Dim TempEditInfo2 As ClassEditInfo
        '补VER
        For Each TempEditInfo In TempBlock.EditInfoArray
            ' For example, with widths 2 and 0, a lone cell at (0, 0) of the narrower block gets
            ' VER cells at columns 1 and 2 on row 0.
            If TempEditInfo.EX = TempBlock.Width Then
                For TempI = TempEditInfo.EX + 1 To SK.MaxOf(FirstBlock.Width, SecondBlock.Width)
                    TempEditInfo2 = New ClassEditInfo
                    TempEditInfo2.Sentence = New ClassSentence(CmdCC.CM("VER"), "", "", "", "")
                    TempEditInfo2.EX = TempI
                    TempEditInfo2.EY = TempEditInfo.EY
                    TempBlock.EditInfoArray.Add(TempEditInfo2)

                Next
            End If
        Next


        For Each TempEditInfo In SecondBlock.EditInfoArray
            TempEditInfo.EY += FirstBlock.Height + 1
            FirstBlock.EditInfoArray.Add(TempEditInfo)
        Next

        Dim temp2A(1) As Integer
        For Each temp2A In SecondBlock.LinkInfoArray

            temp2A(0) += FirstBlock.Height + 1
            FirstBlock.LinkInfoArray.Add(temp2A)

        Next

        FirstBlock.Width = SK.MaxOf(SecondBlock.Width, FirstBlock.Width)
        FirstBlock.Height += SecondBlock.Height + 1
        Return True
    End Function
    ''' <summary>
    ''' Stacks SecondBlock below FirstBlock like ParallelBlocks, but without VER padding. MassSub
    ''' joins the stacked result in series afterwards, and ParallelWithEachVer pads the blocks
    ''' itself.
    ''' </summary>
    Private Function ParallelWithNoVer(ByRef FirstBlock As ClassBlock, ByRef SecondBlock As ClassBlock) As Boolean
        Dim TempEditInfo As ClassEditInfo
        For Each TempEditInfo In SecondBlock.EditInfoArray
            TempEditInfo.EY += FirstBlock.Height + 1
            FirstBlock.EditInfoArray.Add(TempEditInfo)
        Next

        Dim temp2A(1) As Integer
        For Each temp2A In SecondBlock.LinkInfoArray

            temp2A(0) += FirstBlock.Height + 1
            FirstBlock.LinkInfoArray.Add(temp2A)

        Next

        FirstBlock.Width = SK.MaxOf(SecondBlock.Width, FirstBlock.Width)
        FirstBlock.Height += SecondBlock.Height + 1
        Return True
    End Function
    ''' <summary>
    ''' Prepares the segments of a multi-row instruction. Each segment's right ends are joined with
    ''' BlockClose, each is padded on row 0 with VER cells out to the widest segment, and all are
    ''' stacked into the first block. The other blocks are then removed, leaving exactly one.
    ''' </summary>
    Private Function ParallelWithEachVer(ByRef BlockS As Collection) As Boolean
        Dim TempB, TempB2 As ClassBlock
        Dim TempI As Integer
        Dim TempV As Integer = 0
        For Each TempB In BlockS
            Call BlockClose(TempB)
            TempV = SK.MaxOf(TempV, TempB.Width)
        Next
        Dim TempEditInfo As ClassEditInfo
        For Each TempB In BlockS
            If TempB.Width < TempV Then
                For TempI = TempB.Width + 1 To TempV
                    TempEditInfo = New ClassEditInfo
                    TempEditInfo.Sentence = New ClassSentence(CmdCC.CM("VER"), "", "", "", "")
                    TempEditInfo.EX = TempI
                    TempEditInfo.EY = 0
                    TempB.EditInfoArray.Add(TempEditInfo)
                Next
            End If

        Next
        TempB = BlockS.Item(1)
        For TempI = 2 To BlockS.Count
            TempB2 = BlockS.Item(TempI)
            Call ParallelWithNoVer(TempB, TempB2)

        Next
        For TempI = 2 To BlockS.Count
            ' Removing index 2 repeatedly, Count − 1 times, empties everything after the first
            ' block.
            BlockS.Remove(2)
        Next
    End Function
    ''' <summary>
    ''' Adds links at column Width + 1 for rows 0 up to the lowest row used in the last column, so
    ''' all right ends meet at a single node. Last-column cells on rows 0 and 2 give links at (0,
    ''' Width + 1) and (1, Width + 1).
    ''' </summary>
    Private Function BlockClose(ByVal CBlock As ClassBlock) As Boolean
        Dim TempI, Tempvalue As Integer

        Dim TempEditInfo As ClassEditInfo

        Tempvalue = 0
        If CBlock.Height > 0 Then
            For Each TempEditInfo In CBlock.EditInfoArray
                If TempEditInfo.EX = CBlock.Width Then
                    Tempvalue = SK.MaxOf(TempEditInfo.EY, Tempvalue)
                End If
            Next
        End If


        For TempI = 0 To Tempvalue - 1

            Dim tempA(1) As Integer
            tempA(0) = TempI
            tempA(1) = CBlock.Width + 1
            CBlock.LinkInfoArray.Add(tempA)
        Next
    End Function
    ''' <summary>
    ''' Rows are inserted at the same index in both managers so that cells and links stay aligned,
    ''' then the grid is rescaled and redrawn.
    ''' </summary>
    Public Sub InsertARow(ByVal yIndex As Integer)
        Call Me.theEditManager.InsertARow(yIndex)
        Call Me.theLinkManager.InsertARow(yIndex)
        Call CheckScale()
        Call theEditManager.DrawingAll(Selected)
        Call theLinkManager.DrawingAll()
    End Sub
    Public Sub InsertACol(ByVal xIndex As Integer)
        Call Me.theEditManager.InsertACol(xIndex)
        ' Link column x is the left edge of cell x, so the link manager receives xIndex + 1, the
        ' right edge of the cursor cell.
        Call Me.theLinkManager.InsertACol(xIndex + 1)
        Call CheckScale()
        Call theEditManager.DrawingAll(Selected)
        Call theLinkManager.DrawingAll()
    End Sub


#End Region



    ''' <summary>
    ''' The multi-row statement recorded by ConBlock and placed by SentencesToLad. It is overwritten
    ''' only when a new one is found.
    ''' </summary>
    Private MutiSentence As ClassSentence
    ''' <summary>
    ''' Set through Me.HaveMuti in ConBlock, which resets it at the start of each conversion, and
    ''' read afterwards by SentencesToLad.
    ''' </summary>
    Private HaveMuti As Boolean
    ''' <summary>
    ''' Reporting the four arrow keys as input keys makes WinForms deliver them to this control
    ''' instead of using them to move focus; all other keys keep the default handling.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
            Case Else
                Return MyBase.IsInputKey(keyData)
        End Select
        Return True
    End Function

    Private Sub NetWorkLabel_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NetWorkLabel.DoubleClick
        ' The host is notified before the comment dialog opens, the same way the grid double-click
        ' notifies it before editing.
        HostForm.NetworkChange(Me)
        Call GetNetComment()
    End Sub
    ''' <summary>
    ''' The dialog is titled with the network name, starts from the current comment, and its result
    ''' replaces the label text. It is disposed as soon as the text has been read.
    ''' </summary>
    Private Sub GetNetComment()
        Dim NComment As New FormGetText
        Me.NetWorkLabel.Text = NComment.GetText(NetName & " 注释", NetWorkLabel.Text)
        NComment.Dispose()
    End Sub
    Private Sub NetNameLabel_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NetNameLabel.DoubleClick
        HostForm.NetworkChange(Me)
        Call GetNetComment()
    End Sub


    ''' <summary>
    ''' These context-menu handlers only forward to the host form, which holds undo, redo, selection
    ''' and clipboard handling.
    ''' </summary>
    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        HostForm.Undo()
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        HostForm.SelectAll()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        HostForm.Copy()
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        HostForm.Paste()
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        HostForm.Cut()
    End Sub

    Private Sub RedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click
        HostForm.Redo()
    End Sub

    ''' <summary>
    ''' Drawing and structure commands are forwarded one level further, to the host form's own
    ''' HostForm.
    ''' </summary>
    Private Sub 删除结点DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除结点DToolStripMenuItem.Click
        HostForm.HostForm.Draw_DelNode_Handler()
    End Sub

    Private Sub 常开触点CToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常开触点CToolStripMenuItem.Click
        HostForm.HostForm.Draw_Contract_Handler()
    End Sub

    Private Sub 常闭触点SToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常闭触点SToolStripMenuItem.Click
        HostForm.HostForm.Draw_CloseContract_Handler()
    End Sub

    Private Sub 输出线圈QToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 输出线圈QToolStripMenuItem.Click
        HostForm.HostForm.Draw_Coil_Handler()
    End Sub

    Private Sub 指令盒XToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 指令盒XToolStripMenuItem.Click
        HostForm.HostForm.Draw_Box_Handler()
    End Sub

    Private Sub 右下连线RToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 右下连线RToolStripMenuItem.Click
        HostForm.HostForm.Draw_RDL_Handler()
    End Sub

    Private Sub 左下连线6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左下连线6ToolStripMenuItem.Click
        HostForm.HostForm.Draw_LDL_Handler()
    End Sub

    Private Sub 右上连线7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 右上连线7ToolStripMenuItem.Click
        HostForm.HostForm.Draw_RUL_Handler()
    End Sub

    Private Sub 左上连线8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左上连线8ToolStripMenuItem.Click
        HostForm.HostForm.Draw_LUL_Handler()
    End Sub

    Private Sub 横连线VToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 横连线VToolStripMenuItem.Click
        HostForm.HostForm.Draw_Ver_Handler()
    End Sub

    Private Sub 插入行WToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 插入行WToolStripMenuItem.Click
        HostForm.HostForm.Draw_Insert_Row_Handler()
    End Sub

    Private Sub 插入列LToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 插入列LToolStripMenuItem.Click
        HostForm.HostForm.Draw_Insert_Col_Handler()
    End Sub

    Private Sub 插入语句条NToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 插入语句条NToolStripMenuItem.Click
        HostForm.HostForm.Draw_Insert_Network_Handler()
    End Sub

    Private Sub 删除语句条EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除语句条EToolStripMenuItem.Click
        HostForm.HostForm.Draw_DeleteNetwork_Handler()
    End Sub

    ''' <summary>
    ''' ToolStripMenuItem2 to ToolStripMenuItem8 repeat Copy, Paste, Cut, Redo, Undo, insert network
    ''' and delete network for a second set of menu items.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        HostForm.Copy()
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        HostForm.Paste()
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        HostForm.Cut()
    End Sub

    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        HostForm.Redo()
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        HostForm.Undo()
    End Sub

    Private Sub ToolStripMenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
        HostForm.HostForm.Draw_Insert_Network_Handler()
    End Sub

    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        HostForm.HostForm.Draw_DeleteNetwork_Handler()
    End Sub


End Class
