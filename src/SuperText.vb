' After each change to its text, by typing or by code, the caret's line is reformatted, a snapshot
' of the whole text goes into the undo history and the undo/redo state is refreshed.
' SelectionChanged records where the caret was, so TextChanged knows which line to rescan. GetInfo
' and Compile parse each line into a ClassSentence. Compile also checks commands allowed only in
' the main program and registers paired commands with CMDCoupleManager, then SlowScan rewrites the
' lines into their parsed form and marks faults. The scans move the selection to format text, so
' TextChanged and Compile wrap them in LockPaint and UnLockPaint, which make both change handlers
' return at once and put the caret back afterwards.
Option Strict On
''' <summary>
''' A RichTextBox that rescans the edited line on each change, marks errors by colour and bold, and
''' keeps its own undo/redo of text snapshots.
''' </summary>
Public Class SuperText

    Public Event ErrorManager(ByVal ErrorMessage As String)
    Public Event NeedRefUndoRedo()

#Region "暂时取消变化引发的事件(不改变值，只是暂时屏蔽)——有效防止因改变RTF使其发生TextChenge事件，因为一旦发生，对send指令得到的私有变量只能得到上一次的，或不在选择的那一行"

    Public Const WM_PAINT As Integer = &HF
    Private Const WM_SETREDRAW As Integer = &HB
    Private Declare Function SendMessage Lib "user32" (ByVal H As IntPtr, ByVal wMsg As Int32,
                                                         ByVal wParam As Int32, ByVal lParam As IntPtr) As Int32
    Private PaintLock As Boolean
    Private SaveSelLine, SaveSelCol As Integer
    'PaintLock作用于SelectionIndexChanged和TextChanged事件

    '用PaintLock暂时停止对变化的选择/文本内容检查时	,必须用LockPaint和UnLockPaint配对!

    Private Sub LockPaint()
        ' The caret is saved as line plus column rather than a raw index, because scanning
        ' rewrites line text and shifts absolute positions.
        SaveSelLine = Me.GetLineFromCharIndex(Me.SelectionStart)
        SaveSelCol = Me.SelectionStart - Me.FirstCIndexByLine(SaveSelLine)
        PaintLock = True
    End Sub

    ''' <summary>
    ''' Puts the caret back at the saved line and column, passing that index and TextLength through
    ''' SK.MinOf, and clears any selection the formatting helpers left. The caret move happens
    ''' before the flag is cleared, so SelectionChanged ignores it.
    ''' </summary>
    Private Sub UnLockPaint()
        Me.SelectionStart = SK.MinOf(Me.FirstCIndexByLine(SaveSelLine) + SaveSelCol, Me.TextLength)
        Me.SelectionLength = 0
        PaintLock = False
        Me.Refresh()
    End Sub

#End Region

#Region "自定义SelectChanged和TextChanged事件"
    ''' <summary>
    ''' NowSelIndex is the caret index at the last unlocked selection change, and BeforeSelIndex is
    ''' the one before it; TextChanged rescans the line that holds NowSelIndex.
    ''' </summary>
    Private BeforeSelIndex, NowSelIndex As Integer
    Private SelHasChanged As Boolean            '标识最后一次变化由Select引发，同时判定最后一次的Select是由代码引起还是用户改变
    Private TextHasChanged As Boolean           '标识刚才是否改变了

    ''' <summary>
    ''' Seeds the undo history: this first Savedo pushes the initial SaveData and makes the current
    ''' text the baseline, so CanUndo is True from the start.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.AcceptsTab = True
        Me.WordWrap = False
        Savedo(Me.Text)
    End Sub

    ''' <summary>
    ''' Returns at once while locked, so caret moves made by scanning or undo are not counted.
    ''' Otherwise the pair shifts, and SelHasChanged tells the next TextChanged that a caret move
    ''' came first; moving to another line clears TextHasChanged.
    ''' </summary>
    Private Sub SuperText_SelectionChanged( ByVal sender As System.Object, ByVal e As System.EventArgs ) Handles MyBase.SelectionChanged
        Dim BeforeLine, NowLine As Integer
        If PaintLock Then
            Exit Sub
        End If
        BeforeSelIndex = NowSelIndex
        NowSelIndex = Me.SelectionStart
        SelHasChanged = True
        BeforeLine = Me.GetLineFromCharIndex(BeforeSelIndex)
        NowLine = Me.GetLineFromCharIndex(NowSelIndex)    '比较之前的选择所处的行与之后的选择所处的行是不同，不同则清除TextHasChanged标志，便于在下一阶段更新
        If TextHasChanged AndAlso BeforeLine <> NowLine Then TextHasChanged = False
    End Sub

    ' Under Mono a closed message box can leave the keys elsewhere; a click takes them back.
    Private Sub SuperText_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Runs locked, so FastScan's selection moves raise nothing. A fresh edit drops the redo
    ''' history before the new snapshot is taken, and RefUndoRedo comes after both so the state it
    ''' reports includes this edit. When no selection event came first, BeforeSelIndex is set to
    ''' NowSelIndex so both mark the same place.
    ''' </summary>
    Private Sub SuperText_TextChanged( ByVal sender As System.Object, ByVal e As System.EventArgs ) Handles MyBase.TextChanged
        If PaintLock Then
            Exit Sub
        End If
        TextHasChanged = True
        If SelHasChanged Then     '如果是Select引起的，不会进入下面的处理
            SelHasChanged = False     '取消标记
        Else                      '非Select引起的TextChanged，说明是代码引起的，此时需对before和now两处的选择索引进行一致化处理
            BeforeSelIndex = NowSelIndex
        End If
        LockPaint()               '以下所有操作均在锁定状态下完成，其中SelectionStart的变化引起的变化不会被捕捉
        FastScan(GetLineFromCharIndex(NowSelIndex))   '只扫描NowSelIndex所在的行，NowSelIndex保证指向此时因代码或用户原因改动的文字的位置
        If NotSaveFlag <= 0 Then ClearRedo()
        ' The snapshot is the plain text, so Undo/Redo give back the exact earlier text.
        Savedo(Me.Text)
        RefUndoRedo()
        UnLockPaint()
    End Sub
#End Region

#Region "预编译所有行并把预编译产生的语句添加到info，可能会发出错误声明。在编译前必须GETINFO（此函数根据ISMAIN语法预判及添加作用域，目的是当彻底编译后如果不检查程序语法的话就可放心运行；此函数不检查语句参数的正确性和命令的存在，仅负责获取信息，彻底编译时会对命令及参数进行检查（弊端是可以有错误得到信息，但彻底编译时发现该错误）"
    ''' <summary>
    ''' Lines that do not parse are passed over here and left to SlowScan. A main-only command
    ''' inside a subroutine returns False at once, without rescanning. Otherwise the result is
    ''' SlowScan's, which is False when any line had a fault.
    ''' </summary>
    Public Function Compile(ByVal ISMain As Boolean) As Boolean
        Dim tLine As Integer
        Dim tSentence As ClassSentence
        For tLine = 0 To Me.Lines.GetUpperBound(0)  '深入编译
            tSentence = New ClassSentence(Me(tLine), False)
            If tSentence.SentenceRight Then
                Select Case tSentence.CMD.CodeNum  '根据命令进行语法检查（即对应的段是否匹配，以前为什么要完成窗口对应段语法检查中"整体语法检查是多余，只需把段内语法检查做好即可，在修改结构时作用域语法分析重复的，而在添加时已经包括了"，
                    Case 201, 203, 232, 233, 236, 237, 239, 240,
                        -241  'ForBegin,for,NextEnd,Next,SCRE,LSCR,ATCH,DISI,CALLsub,Subrountine,-Subrt
                        If Not ISMain Then   ' 所有主程序段的命令在子程序中均不能直接使用（遇到这些命令的情况发生在修改结构时可能发生，此时语法错误，添加时禁止了这类命令的添加）
                            ErrorDeclare("子程序中不能使用CALL、SCRE、LSCR、SCRT、FOR、NEXT、ATCH、DISI等指令", tLine)
                            Return False
                        End If
                    Case 202, 204 To 231, 234, 235, 238
                    End Select
                ' Only parsed lines that passed the check above reach this. Codes 240, 203, 235
                ' and 234 pass the sentence's first item, read through its default indexer, as an
                ' Integer.
                Select Case tSentence.CMD.CodeNum   '   CALL,SCRE,LSCR,ATCH,FOR,NEXT,JMP,LABEL进行CMDCOUPLEMANAGER登记（以判定语法是否正确）
                    Case 240
                        CMDCoupleManager.CALLSub(CType(tSentence(0), Integer))
                    Case 239
                        CMDCoupleManager.SCRE()
                    Case 236
                        CMDCoupleManager.LSCR()
                    Case 232
                        CMDCoupleManager.ForBegin()
                    Case 233
                        CMDCoupleManager.NextEnd()
                    Case 203
                        CMDCoupleManager.CALLSub(CType(tSentence(0), Integer))
                    Case 235
                        CMDCoupleManager.AddLabel(CType(tSentence(0), Integer))
                    Case 234
                        CMDCoupleManager.JMPLabel(CType(tSentence(0), Integer))
                End Select
            Else
                If Not tSentence.InitMsg = MManager.InitMessage.IsEmpty AndAlso Not tSentence.InitMsg = MManager.InitMessage.ExpOnly Then
                    '如果满足括号无错误，命令有效，参数有效，什么都不做无需提示（否则就压根看不到结果了）
                End If
            End If
        Next
        ' Locked because SlowScan rewrites lines and moves the selection to colour them; unlocked,
        ' each rewrite would rescan and push an undo snapshot through TextChanged.
        LockPaint()
        Dim Temp As Boolean = SlowScan(0, Me.Lines.GetUpperBound(0))
        UnLockPaint()
        Return Temp
    End Function
#End Region

#Region "获取行中的信息加入到传入的info中，可能会发出错误声明;先用GetInfo,然后再compile,compile后的信息不再能继续使用GETINFO得到info,必须setInfo再用GetInfo"
    ''' <summary>
    ''' Adds the sentence of each well-formed line to InfoPool in line order. Lines whose InitMsg is
    ''' IsEmpty or ExpOnly are passed over. Any other failed line returns False at once, and
    ''' sentences already added stay in the caller's pool. The text is neither changed nor
    ''' reformatted.
    ''' </summary>
    Public Function GetInfo(ByVal InfoPool As Collection) As Boolean
        Dim tLine As Integer
        Dim tSentence As ClassSentence
        For tLine = 0 To Me.Lines.GetUpperBound(0)  '浅层分析(整体语法分析)
            tSentence = New ClassSentence(Me(tLine), False)
            If tSentence.SentenceRight Then
                InfoPool.Add(tSentence)
            Else
                If Not tSentence.InitMsg = MManager.InitMessage.IsEmpty AndAlso Not tSentence.InitMsg = MManager.InitMessage.ExpOnly Then
                    '只要语法不对，不管是括号不对，参数不对，命令不对，返回错误
                    Return False
                End If
            End If
        Next
        Return True
    End Function
#End Region

#Region "仅使某行的字符串变色判断，不将之变化为ClassSentence，也不响应SentenceSystax; 对任意行进行参数.命令.括号语法扫描并改变颜色(包含了SlowScan）； 输入要扫描的两个行，函数自动在其中搜索所有的行并SlowScan"
    ''' <summary>
    ''' Resets a non-empty line to the 12-point regular font and black, wiping bold and colours left
    ''' by an earlier SlowScan; an empty line is left as it is. It moves the selection, and both of
    ''' its callers hold the lock.
    ''' </summary>
    Private Function FastScan(ByVal ScanLineIndex As Integer) As Boolean
        Dim FirstCindex As Integer
        Dim ScanLine As String
        Dim ScanLineLength As Integer
        FirstCindex = Me.FirstCIndexByLine(ScanLineIndex)
        ScanLine = Me(ScanLineIndex).ToUpperInvariant
        ScanLineLength = ScanLine.Length
        If ScanLineLength <= 0 Then Exit Function
        ToNormal(ScanLineIndex)
        ChangeTextColor(FirstCindex, ScanLineLength, Color.Black)
    End Function

    ''' <summary>
    ''' Rewrites each line in the range into its ClassSentence form, then marks faults. An unknown
    ''' command or a wrong parameter type turns red, a wrong parameter count turns BlueViolet, and
    ''' each fault bolds its line and raises ErrorManager. It keeps going after a fault, so all
    ''' lines in the range are checked, and it returns False if any fault was found.
    ''' </summary>
    Private Function SlowScan(ByVal LineA As Integer, ByVal LineB As Integer) As Boolean
        Dim FirstCindex, ScanLineLength As Integer
        Dim tSentence As ClassSentence              '被扫描的语句
        Dim tStrings() As String
        Dim Ltext As String
        Dim Temp1, Temp2 As System.Text.RegularExpressions.Match
        Dim Temp3 As System.Text.RegularExpressions.MatchCollection
        Dim pi As Integer
        Dim LineI As Integer
        ' The two bounds may come in either order; they are swapped into ascending order.
        Dim LineMin As Integer = SK.MinOf(LineA, LineB)
        LineB = SK.MaxOf(LineA, LineB)
        LineA = LineMin
        ReDim tStrings(LineB - LineA)
        For LineI = LineA To LineB
            tStrings(LineI - LineA) = Me(LineI)
        Next
        SlowScan = True
        For LineI = LineA To LineB
            '实际操作的过程是直接将Me(i)转换后在放入Me(i)就是使之变化了
            '此处由一句生成策略可知，执行后的结果只会出现两种，在下一行出现//,否则只能是原行，（而转化为0行的条件是只有//，则此时必有0行即为对应的行，得到转化后的//这种右行情况之前已经处理
            FirstCindex = Me.FirstCIndexByLine(LineI)
            tSentence = New ClassSentence(Me(LineI), False)
            ' FirstCindex was read before this rewrite, but it depends only on earlier lines,
            ' which previous passes already rewrote, so the offsets below match the new text.
            Me(LineI) = tSentence.SentenceString  '进行语法转化（对于ClassSentence中对“ ”的转换以及对“// 备注”前的空格的加入无法由此而显示，而必须由CodeString强行显示）
            Ltext = tSentence.SentenceString
            ScanLineLength = tSentence.SentenceString.Length
            ' Resetting comes before any marking; done afterwards, it would wipe the red and bold
            ' just applied.
            FastScan(LineI)
            Select Case tSentence.InitMsg
                Case MManager.InitMessage.CMDError
                    ErrorDeclare("不存在此命令", LineI)
                    SlowScan = False
                    ' Red stops where a // comment begins, so a trailing comment stays black;
                    ' without a comment the whole line turns red.
                    Temp1 = System.Text.RegularExpressions.Regex.Match(Ltext, "//.*")
                    If Temp1.Success Then
                        ChangeTextColor(FirstCindex, Temp1.Index, Color.Red)
                    Else
                        ChangeTextColor(FirstCindex, ScanLineLength, Color.Red)
                    End If
                    Continue For
                Case MManager.InitMessage.ParaNumError
                    ErrorDeclare("参数个数不符,命令" & tSentence.CMD.STL & "的参数个数应为" & tSentence.CMD.ParaNum.ToString, LineI)
                    SlowScan = False
                    ' The bracket is a character class, so the run after the first whitespace
                    ' stops at any slash, parenthesis or whitespace. For X A,B // c, Temp1 is at 1
                    ' and Temp2 is at 6, so five characters, " A,B ", turn BlueViolet.
                    Temp1 = System.Text.RegularExpressions.Regex.Match(Ltext, "\s[^(//)\s]+")
                    Temp2 = System.Text.RegularExpressions.Regex.Match(Ltext, "//.*$")
                    If Temp2.Success Then
                        ChangeTextColor(FirstCindex + Temp1.Index, Temp2.Index - Temp1.Index, Color.BlueViolet)
                    Else
                        ChangeTextColor(FirstCindex + Temp1.Index, ScanLineLength - Temp1.Index, Color.BlueViolet)
                    End If
                    Continue For
                Case MManager.InitMessage.InitComplete
                    '一切齐备继续往下执行
                Case Else
                    Continue For
            End Select
            Select Case tSentence.CMD.ParaNum
                Case 0
                    Continue For
                Case 1
                    ' The match includes the space before the parameter; for X 5 it starts at 1
                    ' with length 2.
                    Temp1 = System.Text.RegularExpressions.Regex.Match(Ltext, "\s\S+(\s|$)")
                    If Not tSentence.ParaRight(0) Then
                        ErrorDeclare("参数类型不符，允许类型应为" & tSentence.CMD.PPermissions(0), LineI)
                        SlowScan = False
                        ChangeTextColor(FirstCindex + Temp1.Index, Temp1.Length, Color.Red)
                        Continue For
                    End If
                Case Else
                    ' Only the first parameter's span, from the space up to and including its
                    ' comma, is coloured; for X A,B that is " A," at 1 with length 3.
                    Temp1 = System.Text.RegularExpressions.Regex.Match(Ltext, "\s[^,\s]+,")
                    Temp3 = System.Text.RegularExpressions.Regex.Matches(Ltext, ",[^,\s]+")
                    If Not tSentence.ParaRight(0) Then
                        ErrorDeclare("参数1类型不符，允许类型应为" & tSentence.CMD.PPermissions(0), LineI)
                        SlowScan = False
                        ChangeTextColor(FirstCindex + Temp1.Index, Temp1.Length, Color.Red)
                    End If
                    ' Later parameters with a wrong type are reported and fail the scan but get no
                    ' colour.
                    For pi = 1 To tSentence.CMD.ParaNum - 1
                        If Not tSentence.ParaRight(pi) Then
                            ErrorDeclare("参数" & (pi + 1).ToString & "类型不符，允许类型应为" & tSentence.CMD.PPermissions(pi), LineI)
                            SlowScan = False
                        End If
                    Next
            End Select
        Next
    End Function

    Private Function ErrorDeclare(ByVal s As String, ByVal i As Integer) As Boolean
        ToBold(i)
        RaiseEvent ErrorManager("第" + (i + 1).ToString + "行发现错误：" + s)
    End Function
#End Region

#Region "补充获得置、变字体函数"
    ''' <summary>
    ''' ToBold and ToNormal select the whole line and set its font; 15-point bold marks a fault
    ''' line, and 12-point regular is the normal look.
    ''' </summary>
    Private Function ToBold(ByVal LineI As Integer) As Boolean
        Me.SelectionStart = FirstCIndexByLine(LineI)
        Me.SelectionLength = Me(LineI).Length
        Me.SelectionFont = New System.Drawing.Font("宋体", 15, System.Drawing.FontStyle.Bold)
    End Function

    Private Function ToNormal(ByVal LineI As Integer) As Boolean
        Me.SelectionStart = FirstCIndexByLine(LineI)
        Me.SelectionLength = Me(LineI).Length
        Me.SelectionFont = New System.Drawing.Font("宋体", 12, System.Drawing.FontStyle.Regular)
    End Function

    ''' <summary>
    ''' Colours a span by selecting it, which moves the caret; its callers run under the lock.
    ''' </summary>
    Private Function ChangeTextColor(ByVal StartIndex As Integer, ByVal TextLength As Integer, ByVal C As Color) As Boolean
        Me.SelectionStart = StartIndex
        Me.SelectionLength = TextLength
        Me.SelectionColor = C
    End Function

    Private Function FirstCIndexByC(ByVal CharIndex As Integer) As Integer
        If CharIndex < 0 OrElse CharIndex >= Me.Text.Length Then Return 0
        For FirstCIndexByC = CharIndex To 1 Step -1
            If Me.Text.Chars(FirstCIndexByC - 1) = ControlChars.Lf Then Exit Function
        Next
    End Function

    Private Function FirstCIndexByLine(ByVal LineIndex As Integer) As Integer
        Dim LineIndex_ As Integer
        FirstCIndexByLine = 0
        For LineIndex_ = 0 To LineIndex - 1
            FirstCIndexByLine += Me(LineIndex_).Length + 1
        Next
    End Function

    Private Function LastCIndexByC(ByVal CharIndex As Integer) As Integer
        If CharIndex < 0 OrElse CharIndex > TextLength Then Return TextLength
        For LastCIndexByC = CharIndex To TextLength - 1
            If Me.Text.Chars(LastCIndexByC) = ControlChars.Lf Then Exit Function
        Next
    End Function

    Private Function LastCIndexByLine(ByVal LineIndex As Integer) As Integer
        Dim LineIndex_ As Integer
        LastCIndexByLine = 0
        For LineIndex_ = 0 To LineIndex - 1
            LastCIndexByLine += Me(LineIndex_).Length + 1
        Next
        LastCIndexByLine += Me(LineIndex).Length
    End Function

#End Region

#Region "获取/设置某行的字符串"
    ''' <summary>
    ''' Default property, so Me(i) reads or writes a line. Reading outside the range gives an empty
    ''' string, and that includes any index on empty text, where the upper bound is -1.
    ''' </summary>
    Public Default Property GSLineI(ByVal i As Integer) As String
        Get
            If i < 0 Or i > Me.Lines.GetUpperBound(0) Then Return ""
            Return Me.Lines(i)
        End Get
        Set(ByVal Value As String)
            ' Negative indexes are ignored; past the end, line breaks are appended until line i
            ' exists. The line's text is then selected and replaced, which keeps the breaks around
            ' it and raises TextChanged unless the lock is held.
            If i < 0 Then Exit Property
            While i > Me.Lines.GetUpperBound(0)   '增加行数
                Me.AppendText(ControlChars.CrLf)
            End While
            Dim tCharIndex As Integer = FirstCIndexByLine(i)
            Dim tCharLength As Integer = Me.Lines(i).Length
            Me.SelectionStart = tCharIndex
            Me.SelectionLength = tCharLength
            Me.SelectedText = Value
        End Set
    End Property
#End Region

#Region "可自我管理的UNDO/REDO"
    ''' <summary>
    ''' Both hold whole-text snapshots in 1-based Collections, with the last item as the top. The
    ''' undo top is the text before the latest saved change; SaveData holds the text after it.
    ''' </summary>
    Private UndoLIFO As New Collection
    Private RedoLIFO As New Collection
    Private NotSaveFlag As Integer = 0  'SaveFlag用来标识在SaveDo()之后的多少步，每步计算时只有在<0时才进行实际的存储uedo，以免重复之前的存储
    ''' <summary>
    ''' True when the stack has an entry; otherwise the getter falls through to the default False.
    ''' </summary>
    Public ReadOnly Property CanUndo() As Boolean
        Get
            If UndoLIFO.Count > 0 Then Return True
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
        Get
            If RedoLIFO.Count > 0 Then Return True
        End Get
    End Property

    Public Sub Undo()
        If CanUndo Then
            ' Locked, so restoring the text is not pushed as a new undo entry and does not
            ' clear the redo stack.
            LockPaint()
            RedoLIFO.Add(Me.Text)
            Me.Text = CType(UndoLIFO.Item(UndoLIFO.Count), String)
            UndoLIFO.Remove(UndoLIFO.Count)
            ' Makes the restored text the baseline, so the next edit's Savedo pushes it as the
            ' step to undo back to.
            SaveData = Me.Text
            UnLockPaint()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors Undo: the current text goes onto the undo stack before the redo top replaces it, all
    ''' under the lock.
    ''' </summary>
    Public Sub Redo()
        If CanRedo Then
            LockPaint()
            UndoLIFO.Add(Me.Text)
            Me.Text = CType(RedoLIFO.Item(RedoLIFO.Count), String)
            RedoLIFO.Remove(RedoLIFO.Count)
            SaveData = Me.Text
            UnLockPaint()
        End If
    End Sub

    Private SaveData As String = ""
    ''' <summary>
    ''' Pushes the previous baseline onto the undo stack, takes SaveString as the new baseline, then
    ''' drops the oldest entries so at most 100 remain; at 101 entries, item 1 is removed. While
    ''' NotSaveFlag is positive the call saves nothing and only counts down, so a flag of 2 skips
    ''' the next two calls.
    ''' </summary>
    Private Sub Savedo(ByVal SaveString As String)
        If NotSaveFlag <= 0 Then
            NotSaveFlag = 0
            UndoLIFO.Add(SaveData)
            SaveData = SaveString
            Do Until UndoLIFO.Count <= 100
                UndoLIFO.Remove(1)
            Loop
        End If
        If NotSaveFlag > 0 Then NotSaveFlag -= 1
    End Sub

    ''' <summary>
    ''' Empties the redo stack by repeatedly removing item 1.
    ''' </summary>
    Private Sub ClearRedo()
        Do Until RedoLIFO.Count <= 0
            RedoLIFO.Remove(1)
        Loop
    End Sub

    Private PreSCanUndo, PreSCanRedo As Boolean
    ''' <summary>
    ''' Raises NeedRefUndoRedo only when either flag differs from the pair last reported; both start
    ''' False, so the first time a stack is non-empty triggers it.
    ''' </summary>
    Private Sub RefUndoRedo()
        If Not (PreSCanUndo = CanUndo AndAlso PreSCanRedo = CanRedo) Then
            PreSCanUndo = CanUndo
            PreSCanRedo = CanRedo
            RaiseEvent NeedRefUndoRedo()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' These context-menu handlers call the base RichTextBox methods; Cut and Paste change the
    ''' text, so TextChanged rescans and snapshots them like typing.
    ''' </summary>
    Private Sub SelectAllToolStripMenuItem_Click( ByVal sender As System.Object, ByVal e As System.EventArgs ) Handles SelectAllToolStripMenuItem.Click
        Me.SelectAll()
    End Sub

    Private Sub CopyToolStripMenuItem_Click( ByVal sender As System.Object, ByVal e As System.EventArgs ) Handles CopyToolStripMenuItem.Click
        Me.Copy()
    End Sub

    Private Sub PasteToolStripMenuItem_Click( ByVal sender As System.Object, ByVal e As System.EventArgs ) Handles PasteToolStripMenuItem.Click
        Me.Paste()
    End Sub

    Private Sub CutToolStripMenuItem_Click( ByVal sender As System.Object, ByVal e As System.EventArgs ) Handles CutToolStripMenuItem.Click
        Me.Cut()
    End Sub

End Class
