''' <summary>
''' Represents one cell of a ladder-diagram grid. It holds a single instruction sentence at column
''' xIndex and row yIndex, turns those indices into pixel positions, and paints the cell onto a
''' Graphics. Drawing picks a painter from the command's draw kind and parameter count: contact,
''' coil, wire, stacked box or connector. Each painter builds operand labels from the parameter text
''' plus any name found in xMainForm.SymbolForm. A label is red when its parameter is flagged wrong,
''' blue while A521_RWPLC.Watching is on, and black otherwise. While watching, non-constant operands
''' get a live value from A521_RWPLC.ReadPLCReg prefixed to the label. The Sentence property
''' re-resolves the command object through CmdCC.CM on every read and write, and GetInfo runs the
''' edit dialog and then refreshes AllRight.
''' </summary>
Public Class ControlEdit

    ''' <summary>
    ''' Set only by GetInfo, which copies ESentence.SentenceRight after any dialog. Nothing else in
    ''' the class updates it, so it can lag behind a sentence assigned through the Sentence
    ''' property.
    ''' </summary>
    Public AllRight As Boolean '全部正确设置
    ''' <summary>
    ''' Starts as the command CmdCC.CM("NULL") with empty parameter text, so Drawing and the
    ''' properties always have a sentence to read. The Sentence setter disposes this object before
    ''' replacing it.
    ''' </summary>
    Private ESentence As New ClassSentence(CmdCC.CM("NULL"), "", "", "", "")
    ''' <summary>
    ''' Column index. Left and Keystring derive from it, and it moves the cell 108 px per step.
    ''' </summary>
    Public xIndex As Integer
    ''' <summary>
    ''' Row index. Top and Keystring derive from it, and it moves the cell 80 px per step.
    ''' </summary>
    Public yIndex As Integer
    ''' <summary>
    ''' Neither SlaveEdits nor MasterEdit is touched by the methods here, and clone does not copy
    ''' them.
    ''' </summary>
    Public SlaveEdits As New Collection
    Public MasterEdit As ControlEdit


    ''' <summary>
    ''' Copies only the grid indices and a clone of the sentence. AllRight, SlaveEdits and
    ''' MasterEdit keep their defaults (False and an empty collection, Nothing for MasterEdit) in
    ''' the copy.
    ''' </summary>
    Public Function clone() As ControlEdit
        Dim E As New ControlEdit

        E.xIndex = Me.xIndex
        E.yIndex = Me.yIndex
        ' The sentence is cloned, not shared, so disposing or editing the copy's sentence leaves
        ' this cell's sentence alone.
        E.ESentence = ESentence.clone()
        Return E
    End Function

    ''' <summary>
    ''' Pixel y of the cell: an 18 px margin plus 80 px per row. For yIndex 2 that is 18 + 160 =
    ''' 178. The painters draw from Top+0 down to Top+80, so rows just touch.
    ''' </summary>
    Public ReadOnly Property Top() As Integer
        Get
            Return 18 + 80 * yIndex
        End Get
    End Property
    ''' <summary>
    ''' Pixel x of the cell: a 24 px margin plus 108 px per column. For xIndex 3 that is 24 + 324 =
    ''' 348. Every painter assumes this 108 px width, for example the right-hand wire ending at
    ''' Left+108.
    ''' </summary>
    Public ReadOnly Property Left() As Integer
        Get
            Return 24 + 108 * xIndex
        End Get
    End Property
    ''' <summary>
    ''' Str puts a leading space before non-negative numbers, so yIndex 2 and xIndex 5 give "# 2# 5"
    ''' rather than "#2#5". Any code matching these keys must use the same format.
    ''' </summary>
    Public ReadOnly Property Keystring() As String
        Get
            Return "#" & Str(yIndex) & "#" & Str(xIndex)
        End Get
    End Property


    ''' <summary>
    ''' Both accessors replace CMD with CmdCC.CM(BaseKind), so the sentence always carries the
    ''' command object that the table currently holds for its base kind.
    ''' </summary>
    Public Property Sentence() As ClassSentence
        Get
            Me.ESentence.CMD = CmdCC.CM(Me.ESentence.CMD.BaseKind)
            Return Me.ESentence
        End Get
        Set(ByVal Value As ClassSentence)
            ' The old sentence is disposed before the new one is stored. Assigning the sentence
            ' already held therefore disposes it and then stores it back.
            Me.ESentence.dispose()
            Me.ESentence = Value
            Me.ESentence.CMD = CmdCC.CM(Me.ESentence.CMD.BaseKind)
        End Set
    End Property

    ''' <summary>
    ''' Unlike Sentence, reads and writes CMD directly without re-resolving through CmdCC.CM. A
    ''' command set here stays as given until the next Sentence access replaces it.
    ''' </summary>
    Public Property CMD() As ClassCMD
        Get
            Return Me.ESentence.CMD
        End Get
        Set(ByVal Value As ClassCMD)
            Me.ESentence.CMD = Value
        End Set
    End Property

    ''' <summary>
    ''' Dispatch by draw kind. A box with ParaNum n goes to the painter that stacks n+2 rows of 15
    ''' px: symbol, reference text, then one row per operand. ParaNum values outside 0 to 3, and
    ''' draw kinds not listed, draw nothing.
    ''' </summary>
    Public Sub Drawing(ByVal g As System.Drawing.Graphics)


        Select Case Me.ESentence.CMD.DrawBaseK
            Case MManager.DrawBaseKind.BoxBase
                Select Case Me.ESentence.CMD.ParaNum
                    Case 0
                        DrawBox2(g)
                    Case 1
                        DrawBox3(g)
                    Case 2
                        DrawBox4(g)
                    Case 3
                        DrawBox5(g)
                End Select
            Case MManager.DrawBaseKind.LDBase
                DrawLD(g)
            Case MManager.DrawBaseKind.OUTBase
                DrawOut(g)
            Case MManager.DrawBaseKind.VER
                DrawVer(g)
            Case MManager.DrawBaseKind.CP
                DrawCP(g)
        End Select

    End Sub
    ''' <summary>
    ''' Parses an operand or a live value as a whole number for the integer comparisons in DrawLD.
    ''' "16#" text goes through VB hex syntax, so "16#1F" becomes CLng("&amp;h1F") = 31. "2#" text
    ''' is built bit by bit. Anything else uses VB's implicit string-to-Long conversion. A
    ''' conversion that throws is caught and yields 0.
    ''' </summary>
    Private Function SCInt(ByVal sv As String) As Long
        '特别的从文本获取16/2进制值
        Dim v, b As Long
        Try
            If sv.StartsWith("16#") Then
                Return CLng("&h" & sv.Substring(3))
            ElseIf sv.StartsWith("2#") Then
                b = 0
                ' Shift-and-add over the binary digits. For "2#101", b goes 0→1, then 1→2, then
                ' 2→4→5, giving 5. "2#" with no digits leaves b at 0.
                For Each c As Char In sv.Substring(2)
                    b *= 2
                    If c = "1" Then
                        b += 1
                    ElseIf c = "0" Then
                    Else
                        ' Any character other than 0 or 1 makes the whole value 0. The GoTo skips
                        ' the v = b assignment so the partial result is discarded.
                        v = 0
                        GoTo q
                    End If
                Next
                v = b
            Else
                ' Decimal text such as "42" converts implicitly. Non-numeric text throws here and
                ' lands in the Catch, which returns 0.
                v = sv
            End If
        Catch ex As Exception
            v = 0
        End Try
q:
        Return v
    End Function

    ''' <summary>
    ''' Paints a contact. Lead wires run from Left to Left+36 and from Left+72 to Left+108 at the
    ''' rung height Top+38, with two vertical bars between them. The instruction symbol sits between
    ''' the bars, the first operand label above (Top+15) and the second below (Top+45). While
    ''' watching, the gap is filled blue when the live values satisfy the contact's test.
    ''' </summary>
    Private Sub DrawLD(ByVal g As System.Drawing.Graphics)
        '绘制图形

        Dim tfont As New System.Drawing.Font("宋体", MManager.LadFontSize, System.Drawing.FontStyle.Regular)
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim brush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim brushB As New System.Drawing.SolidBrush(System.Drawing.Color.Red)
        Dim brushC As New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
        Dim sf As New System.Drawing.StringFormat
        Dim RectF As System.Drawing.RectangleF
        Dim RectF1 As System.Drawing.RectangleF
        '使其在矩形中水平垂直居中  
        sf.Alignment = System.Drawing.StringAlignment.Center
        sf.LineAlignment = System.Drawing.StringAlignment.Center
        RectF = New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 15, 90, 15)
        RectF1 = New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 45, 90, 15)

        Dim C As String


        ' Inset 1 px inside the bars (x Left+37, y Top+31, 34×13), so a blue fill between them
        ' does not paint over the bar lines.
        Dim RectF2 As New System.Drawing.RectangleF(Me.Left + 36 + 1, Me.Top + 30 + 1, 36 - 2, 25 - 12)

        g.DrawLine(pen, Me.Left, Me.Top + 38, Me.Left + 36, Me.Top + 38)
        g.DrawLine(pen, Me.Left + 108 - 36, Me.Top + 38, Me.Left + 108, Me.Top + 38)
        g.DrawLine(pen, Me.Left + 36, Me.Top + 30, Me.Left + 36, Me.Top + 45)
        g.DrawLine(pen, Me.Left + 108 - 36, Me.Top + 30, Me.Left + 108 - 36, Me.Top + 45)
        ' The symbol is drawn again at the end, after any blue fill, so the fill never hides it.
        g.DrawString(Me.ESentence.CMD.LADDrawChar, tfont, brush, RectF2, sf)

        ' Appending "" turns a Nothing result into "", so an operand with no symbol name shows
        ' only its text. With a name, operand X named Y shows as "X:Y".
        If (xMainForm.SymbolForm.SearchForName(ESentence.Para(0)) & "") = "" Then
            C = Me.ESentence.Para(0)
        Else
            C = Me.ESentence.Para(0) & ":" & xMainForm.SymbolForm.SearchForName(ESentence.Para(0))
        End If

        ' PA and PB stay empty unless a value or constant is found while watching. The comparison
        ' fill further down needs both to be non-empty.
        Dim PA As String = ""
        Dim PB As String = ""

        Dim B As System.Drawing.SolidBrush

        ' Colour rule for the upper label: red (brushB) if the first parameter is flagged wrong,
        ' blue (brushC) while watching, black otherwise.
        If Me.ESentence.ParaRight(0) Then
            If A521_RWPLC.Watching Then
                B = brushC
                ' A live value is read only for operands that fail the constant check, that is,
                ' register operands. The call asks for a real when the type is TREAL and passes 0
                ' for TBOOL operands and 1 for all other types.
                If Not MTransInput.CheckConstant(Me.ESentence.CMD.PPermissions(0), Me.ESentence.Para(0), Me.ESentence.CMD.PType(0)).R Then
                    '未通过常量检测
                    If C <> "" Then
                        '读取数值
                        PA = A521_RWPLC.ReadPLCReg(Me.ESentence.Para(0), Me.ESentence.CMD.PType(0) = MManager.NumType.TREAL, CType(IIf(Me.ESentence.CMD.PType(0) = MManager.NumType.TBOOL, 0, 1), Integer))
                        ' The label becomes value=label, for example "1=X". PA keeps the bare
                        ' value for the tests below.
                        C = PA & "=" & C
                        '刷新颜色

                        Select Case Me.ESentence.CMD.STL
                            Case "LD", "A", "O"
                                If PA = "1" Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)
                            Case "LDN", "AN", "ON"
                                If PA = "0" Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)
                        End Select

                    End If
                Else
                    ' A constant operand has no register to read, so its displayed text stands in
                    ' as the value. A literal such as 16#10 can then still be compared against a
                    ' live register.
                    PA = C
                End If
            Else
                B = brush
            End If

        Else
            B = brushB
        End If

        ' The upper label is drawn now because C is reused for the second operand.
        g.DrawString(C, tfont, B, RectF, sf)

        If (xMainForm.SymbolForm.SearchForName(ESentence.Para(1)) & "") = "" Then
            C = Me.ESentence.Para(1)
        Else
            C = Me.ESentence.Para(1) & ":" & xMainForm.SymbolForm.SearchForName(ESentence.Para(1))
        End If

        ' Same rules for the second operand. Its value goes to PB, and the label is drawn below
        ' the contact at the end.
        If Me.ESentence.ParaRight(1) Then
            If A521_RWPLC.Watching Then

                If Not MTransInput.CheckConstant(Me.ESentence.CMD.PPermissions(1), Me.ESentence.Para(1), Me.ESentence.CMD.PType(1)).R Then
                    '未通过常量检测
                    If C <> "" Then
                        '读取数值
                        PB = A521_RWPLC.ReadPLCReg(Me.ESentence.Para(1), Me.ESentence.CMD.PType(1) = MManager.NumType.TREAL, CType(IIf(Me.ESentence.CMD.PType(1) = MManager.NumType.TBOOL, 0, 1), Integer))
                        C = PB & "=" & C


                    End If
                Else
                    PB = C
                End If


                B = brushC


            Else
                B = brush
            End If


        Else
            B = brushB
        End If

        ' Comparison contacts. B, W and D forms compare through SCInt, so hex and binary literals
        ' work. For example, PA "16" and PB "16#10" both give 16, so "LDW=" fills. R forms compare
        ' as Single through CSng.
        If PA <> "" AndAlso PB <> "" Then

            Select Case Me.ESentence.CMD.STL
                Case "LDB=", "AB=", "OB=", "LDW=", "AW=", "OW=", "LDD=", "AD=", "OD="
                    If SCInt(PA) = SCInt(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDR=", "AR=", "OR="
                    If CSng(PA) = CSng(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDB>", "AB>", "OB>", "LDW>", "AW>", "OW>", "LDD>", "AD>", "OD>"
                    If SCInt(PA) > SCInt(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDR>", "AR>", "OR>"
                    If CSng(PA) > CSng(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDB<", "AB<", "OB<", "LDW<", "AW<", "OW<", "LDD<", "AD<", "OD<"
                    If SCInt(PA) < SCInt(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDR<", "AR<", "OR<"
                    If CSng(PA) < CSng(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDB>=", "AB>=", "OB>=", "LDW>=", "AW>=", "OW>=", "LDD>=", "AD>=", "OD>="
                    If SCInt(PA) >= SCInt(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDR>=", "AR>=", "OR>="
                    If CSng(PA) >= CSng(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDB<=", "AB<=", "OB<=", "LDW<=", "AW<=", "OW<=", "LDD<=", "AD<=", "OD<="
                    If SCInt(PA) <= SCInt(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDR<=", "AR<=", "OR<="
                    If CSng(PA) <= CSng(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDB<>", "AB<>", "OB<>", "LDW<>", "AW<>", "OW<>", "LDD<>", "AD<>", "OD<>"
                    If SCInt(PA) <> SCInt(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)

                Case "LDR<>", "AR<>", "OR<>"
                    If CSng(PA) <> CSng(PB) Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)
            End Select



        End If


        ' The lower label is drawn after the fill so its text stays visible.
        g.DrawString(C, tfont, B, RectF1, sf)


        g.DrawString(Me.ESentence.CMD.LADDrawChar, tfont, brush, RectF2, sf)


        ' Every pen, brush, font and format is created per call and released here. None of them is
        ' kept between paints.
        pen.Dispose()
        sf.Dispose()
        tfont.Dispose()
        brush.Dispose()
        brushB.Dispose()
        brushC.Dispose()

    End Sub


    ''' <summary>
    ''' Paints a plain horizontal wire across the full 108 px cell at the rung height Top+38,
    ''' linking neighbouring cells.
    ''' </summary>
    Private Sub DrawVer(ByVal g As System.Drawing.Graphics)
        '绘制图形
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)

        g.DrawLine(pen, Me.Left, Me.Top + 38, Me.Left + 108, Me.Top + 38)
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' Paints an output coil. There is a lead wire from Left to Left+36 and two arcs in a 36×25 box
    ''' that form the coil outline, with the symbol centred inside. The first operand label goes
    ''' above and the second below. While watching, an "=" coil whose value reads "1" is filled
    ''' blue.
    ''' </summary>
    Private Sub DrawOut(ByVal g As System.Drawing.Graphics)
        '绘制图形
        Dim tfont As New System.Drawing.Font("宋体", MManager.LadFontSize, System.Drawing.FontStyle.Regular)
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim brush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim brushB As New System.Drawing.SolidBrush(System.Drawing.Color.Red)
        Dim brushC As New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
        Dim sf As New System.Drawing.StringFormat
        Dim RectF As System.Drawing.RectangleF
        Dim RectF1 As System.Drawing.RectangleF
        RectF = New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 15, 90, 15)
        RectF1 = New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 45, 90, 15)

        Dim C As String
        Dim B As System.Drawing.SolidBrush

        ' DrawArc angles run clockwise from the positive x axis. 330° plus 60° spans the right
        ' side of the ellipse, and 150° plus 60° spans the left side.
        Dim RectF2 As New System.Drawing.RectangleF(Me.Left + 36, Me.Top + 25, 36, 25)
        g.DrawLine(pen, Me.Left, Me.Top + 38, Me.Left + 36, Me.Top + 38)
        g.DrawArc(pen, RectF2, 330, 60)
        g.DrawArc(pen, RectF2, 150, 60)

        '使其在矩形中水平垂直居中  
        sf.Alignment = System.Drawing.StringAlignment.Center
        sf.LineAlignment = System.Drawing.StringAlignment.Center
        g.DrawString(Me.ESentence.CMD.LADDrawChar, tfont, brush, RectF2, sf)

        If (xMainForm.SymbolForm.SearchForName(ESentence.Para(0)) & "") = "" Then
            C = Me.ESentence.Para(0)
        Else
            C = Me.ESentence.Para(0) & ":" & xMainForm.SymbolForm.SearchForName(ESentence.Para(0))
        End If

        If Me.ESentence.ParaRight(0) Then
            If A521_RWPLC.Watching Then

                ' As in DrawLD, only non-constant operands are read, and the label becomes
                ' value=label. A constant operand keeps its plain label.
                If Not MTransInput.CheckConstant(Me.ESentence.CMD.PPermissions(0), Me.ESentence.Para(0), Me.ESentence.CMD.PType(0)).R Then
                    '未通过常量检测
                    If C <> "" Then
                        '读取数值
                        Dim PA As String = A521_RWPLC.ReadPLCReg(Me.ESentence.Para(0), Me.ESentence.CMD.PType(0) = MManager.NumType.TREAL, CType(IIf(Me.ESentence.CMD.PType(0) = MManager.NumType.TBOOL, 0, 1), Integer))
                        C = PA & "=" & C

                        '刷新颜色

                        Select Case Me.ESentence.CMD.STL
                            Case "="
                                If PA = "1" Then g.FillRectangle(System.Drawing.Brushes.Blue, RectF2)
                            Case Else

                        End Select


                    End If
                End If
                ' Blue is chosen whenever watching is on, whether or not the operand passed the
                ' constant check.
                B = brushC
            Else
                B = brush
            End If


        Else
            B = brushB
        End If


        g.DrawString(C, tfont, B, RectF, sf)


        If (xMainForm.SymbolForm.SearchForName(ESentence.Para(1)) & "") = "" Then
            C = Me.ESentence.Para(1)
        Else
            C = Me.ESentence.Para(1) & ":" & xMainForm.SymbolForm.SearchForName(ESentence.Para(1))
        End If



        ' The second operand follows the same colour rule. Its live value is prefixed straight
        ' into the label, with no separate variable, since the coil does no comparison.
        If Me.ESentence.ParaRight(1) Then
            If A521_RWPLC.Watching Then

                If Not MTransInput.CheckConstant(Me.ESentence.CMD.PPermissions(1), Me.ESentence.Para(1), Me.ESentence.CMD.PType(1)).R Then
                    '未通过常量检测
                    If C <> "" Then
                        '读取数值
                        C = A521_RWPLC.ReadPLCReg(Me.ESentence.Para(1), Me.ESentence.CMD.PType(1) = MManager.NumType.TREAL, CType(IIf(Me.ESentence.CMD.PType(1) = MManager.NumType.TBOOL, 0, 1), Integer)) & "=" & C
                    End If
                End If
                B = brushC
            Else
                B = brush
            End If


        Else
            B = brushB
        End If


        g.DrawString(C, tfont, B, RectF1, sf)
        pen.Dispose()
        sf.Dispose()
        tfont.Dispose()
        brush.Dispose()
        brushB.Dispose()
        brushC.Dispose()

    End Sub

    ''' <summary>
    ''' Paints a single 90×15 box at Top+30 with the symbol at its top-left corner and a stub wire
    ''' from Left to the box edge at Top+38. DrawCP uses it for the rows that continue a multi-row
    ''' block.
    ''' </summary>
    Private Sub DrawBox1(ByVal g As System.Drawing.Graphics)
        '绘制图形

        Dim RectF As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 30, 90, 15)
        Dim rr As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 30, 90, 15)
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)

        Dim tfont As New System.Drawing.Font("宋体", MManager.LadFontSize, System.Drawing.FontStyle.Regular)
        Dim tfont1 As New System.Drawing.Font("宋体", 8, System.Drawing.FontStyle.Regular)
        Dim brush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim sf As New System.Drawing.StringFormat

        sf.Alignment = System.Drawing.StringAlignment.Near
        sf.LineAlignment = System.Drawing.StringAlignment.Near
        g.DrawLine(pen, Me.Left, Me.Top + 38, Me.Left + 9, Me.Top + 38)
        g.DrawString(Me.ESentence.CMD.LADDrawChar, tfont, brush, RectF, sf)
        g.DrawRectangle(pen, rr)

        pen.Dispose()
        tfont.Dispose()
        tfont1.Dispose()
        brush.Dispose()
        sf.Dispose()

    End Sub

    ''' <summary>
    ''' Box with no operands: the symbol row at Top+30 in the ladder font and the reference text at
    ''' Top+45 in an 8 pt font. A stub wire enters at Top+38, inside the symbol row.
    ''' </summary>
    Private Sub DrawBox2(ByVal g As System.Drawing.Graphics)
        '绘制图形

        Dim RectF As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 30, 90, 15)
        Dim RectF1 As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 45, 90, 15)
        Dim rr As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 30, 90, 15)
        Dim rr1 As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 45, 90, 15)
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)

        Dim tfont As New System.Drawing.Font("宋体", MManager.LadFontSize, System.Drawing.FontStyle.Regular)
        Dim tfont1 As New System.Drawing.Font("宋体", 8, System.Drawing.FontStyle.Regular)
        Dim brush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim sf As New System.Drawing.StringFormat

        sf.Alignment = System.Drawing.StringAlignment.Center
        sf.LineAlignment = System.Drawing.StringAlignment.Center
        g.DrawLine(pen, Me.Left, Me.Top + 38, Me.Left + 9, Me.Top + 38)
        g.DrawString(Me.ESentence.CMD.LADDrawChar, tfont, brush, RectF, sf)
        g.DrawString(Me.ESentence.CMD.LADRef, tfont1, brush, RectF1, sf)
        g.DrawRectangle(pen, rr)
        g.DrawRectangle(pen, rr1)
        sf.Dispose()
        pen.Dispose()
        tfont.Dispose()
        tfont1.Dispose()
        brush.Dispose()

    End Sub

    ''' <summary>
    ''' Box with one operand. Rows at Top+15, +30 and +45 hold the symbol, the reference text and
    ''' the first operand label. The label is coloured and prefixed with a live value by the same
    ''' rules as the contact labels.
    ''' </summary>
    Private Sub DrawBox3(ByVal g As System.Drawing.Graphics)
        '绘制图形
        Dim RectF As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 15, 90, 15)
        Dim RectF1 As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 30, 90, 15)
        Dim RectF2 As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 45, 90, 15)
        Dim rr As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 15, 90, 15)
        Dim rr1 As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 30, 90, 15)
        Dim rr2 As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 45, 90, 15)
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)

        Dim tfont As New System.Drawing.Font("宋体", MManager.LadFontSize, System.Drawing.FontStyle.Regular)
        Dim tfont1 As New System.Drawing.Font("宋体", 8, System.Drawing.FontStyle.Regular)
        Dim brush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim brushB As New System.Drawing.SolidBrush(System.Drawing.Color.Red)
        Dim brushC As New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
        Dim sf As New System.Drawing.StringFormat
        Dim C As String
        Dim B As System.Drawing.SolidBrush

        sf.Alignment = System.Drawing.StringAlignment.Center
        sf.LineAlignment = System.Drawing.StringAlignment.Center
        g.DrawLine(pen, Me.Left, Me.Top + 38, Me.Left + 9, Me.Top + 38)
        g.DrawString(Me.ESentence.CMD.LADDrawChar, tfont, brush, RectF, sf)
        g.DrawString(Me.ESentence.CMD.LADRef, tfont1, brush, RectF1, sf)


        If (xMainForm.SymbolForm.SearchForName(ESentence.Para(0)) & "") = "" Then
            C = Me.ESentence.Para(0)
        Else
            C = Me.ESentence.Para(0) & ":" & xMainForm.SymbolForm.SearchForName(ESentence.Para(0))
        End If

        ' Red if the parameter is flagged wrong, blue while watching, black otherwise. The value
        ' is read only when the operand is not a constant and the label is not empty.
        If Me.ESentence.ParaRight(0) Then
            If A521_RWPLC.Watching Then

                If Not MTransInput.CheckConstant(Me.ESentence.CMD.PPermissions(0), Me.ESentence.Para(0), Me.ESentence.CMD.PType(0)).R Then
                    '未通过常量检测
                    If C <> "" Then
                        '读取数值
                        C = A521_RWPLC.ReadPLCReg(Me.ESentence.Para(0), Me.ESentence.CMD.PType(0) = MManager.NumType.TREAL, CType(IIf(Me.ESentence.CMD.PType(0) = MManager.NumType.TBOOL, 0, 1), Integer)) & "=" & C

                    End If
                End If

                B = brushC
            Else
                B = brush
            End If


        Else
            B = brushB
        End If

        ' The rectangles are outlined after the text, so the borders stay on top.
        g.DrawString(C, tfont, B, RectF2, sf)

        g.DrawRectangle(pen, rr)
        g.DrawRectangle(pen, rr1)
        g.DrawRectangle(pen, rr2)


        pen.Dispose()
        tfont.Dispose()
        tfont1.Dispose()
        brush.Dispose()
        sf.Dispose()
        brushB.Dispose()
        brushC.Dispose()
    End Sub

    ''' <summary>
    ''' Box with two operands. Rows at Top+15 to Top+60 hold the symbol, the reference text, the
    ''' first operand and the second operand. The bottom row ends at Top+75, just inside the 80 px
    ''' cell.
    ''' </summary>
    Private Sub DrawBox4(ByVal g As System.Drawing.Graphics)
        '绘制图形
        Dim RectF As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 15, 90, 15)
        Dim RectF1 As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 30, 90, 15)
        Dim RectF2 As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 45, 90, 15)
        Dim RectF3 As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 60, 90, 15)
        Dim rr As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 15, 90, 15)
        Dim rr1 As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 30, 90, 15)
        Dim rr2 As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 45, 90, 15)
        Dim rr3 As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 60, 90, 15)
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)

        Dim tfont As New System.Drawing.Font("宋体", MManager.LadFontSize, System.Drawing.FontStyle.Regular)
        Dim tfont1 As New System.Drawing.Font("宋体", 8, System.Drawing.FontStyle.Regular)
        Dim brush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim brushB As New System.Drawing.SolidBrush(System.Drawing.Color.Red)
        Dim brushC As New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
        Dim sf As New System.Drawing.StringFormat
        Dim C As String
        Dim B As System.Drawing.SolidBrush

        sf.Alignment = System.Drawing.StringAlignment.Center
        sf.LineAlignment = System.Drawing.StringAlignment.Center
        g.DrawLine(pen, Me.Left, Me.Top + 38, Me.Left + 9, Me.Top + 38)
        g.DrawString(Me.ESentence.CMD.LADDrawChar, tfont, brush, RectF, sf)
        g.DrawString(Me.ESentence.CMD.LADRef, tfont1, brush, RectF1, sf)


        If (xMainForm.SymbolForm.SearchForName(ESentence.Para(0)) & "") = "" Then
            C = Me.ESentence.Para(0)
        Else
            C = Me.ESentence.Para(0) & ":" & xMainForm.SymbolForm.SearchForName(ESentence.Para(0))
        End If

        ' The first operand's label is built, coloured and drawn before C is reused for the second
        ' operand.
        If Me.ESentence.ParaRight(0) Then
            If A521_RWPLC.Watching Then

                If Not MTransInput.CheckConstant(Me.ESentence.CMD.PPermissions(0), Me.ESentence.Para(0), Me.ESentence.CMD.PType(0)).R Then
                    '未通过常量检测
                    If C <> "" Then
                        '读取数值
                        C = A521_RWPLC.ReadPLCReg(Me.ESentence.Para(0), Me.ESentence.CMD.PType(0) = MManager.NumType.TREAL, CType(IIf(Me.ESentence.CMD.PType(0) = MManager.NumType.TBOOL, 0, 1), Integer)) & "=" & C

                    End If

                End If

                B = brushC
            Else
                B = brush
            End If

        Else

            B = brushB

        End If

        g.DrawString(C, tfont, B, RectF2, sf)

        If (xMainForm.SymbolForm.SearchForName(ESentence.Para(1)) & "") = "" Then
            C = Me.ESentence.Para(1)
        Else
            C = Me.ESentence.Para(1) & ":" & xMainForm.SymbolForm.SearchForName(ESentence.Para(1))
        End If

        ' The second operand follows the same colour and live-value rules and is drawn in the
        ' fourth row.
        If Me.ESentence.ParaRight(1) Then
            If A521_RWPLC.Watching Then

                If Not MTransInput.CheckConstant(Me.ESentence.CMD.PPermissions(1), Me.ESentence.Para(1), Me.ESentence.CMD.PType(1)).R Then
                    '未通过常量检测
                    If C <> "" Then
                        '读取数值
                        C = A521_RWPLC.ReadPLCReg(Me.ESentence.Para(1), Me.ESentence.CMD.PType(1) = MManager.NumType.TREAL, CType(IIf(Me.ESentence.CMD.PType(1) = MManager.NumType.TBOOL, 0, 1), Integer)) & "=" & C

                    End If
                End If

                B = brushC
            Else
                B = brush
            End If

        Else
            B = brushB
        End If

        g.DrawString(C, tfont, B, RectF3, sf)

        g.DrawRectangle(pen, rr)
        g.DrawRectangle(pen, rr1)
        g.DrawRectangle(pen, rr2)
        g.DrawRectangle(pen, rr3)

        pen.Dispose()
        tfont.Dispose()
        tfont1.Dispose()
        brush.Dispose()
        brushB.Dispose()
        brushC.Dispose()
        sf.Dispose()
    End Sub

    ''' <summary>
    ''' Box with three operands. It starts at Top+0 to fit five rows: the symbol, the reference
    ''' text, then operands 0, 1 and 2 at Top+30, +45 and +60. The stub wire at Top+38 meets the
    ''' first operand row.
    ''' </summary>
    Private Sub DrawBox5(ByVal g As System.Drawing.Graphics)
        '绘制图形
        Dim RectF As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 0, 90, 15)
        Dim RectF1 As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 15, 90, 15)
        Dim RectF2 As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 30, 90, 15)
        Dim RectF3 As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 45, 90, 15)
        Dim RectF4 As New System.Drawing.RectangleF(Me.Left + 9, Me.Top + 60, 90, 15)
        Dim rr As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 0, 90, 15)
        Dim rr1 As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 15, 90, 15)
        Dim rr2 As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 30, 90, 15)
        Dim rr3 As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 45, 90, 15)
        Dim rr4 As New System.Drawing.Rectangle(Me.Left + 9, Me.Top + 60, 90, 15)
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)

        Dim tfont As New System.Drawing.Font("宋体", MManager.LadFontSize, System.Drawing.FontStyle.Regular)
        Dim tfont1 As New System.Drawing.Font("宋体", 8, System.Drawing.FontStyle.Regular)
        Dim brush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim brushB As New System.Drawing.SolidBrush(System.Drawing.Color.Red)
        Dim brushC As New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
        Dim sf As New System.Drawing.StringFormat
        Dim C As String
        Dim B As System.Drawing.SolidBrush

        sf.Alignment = System.Drawing.StringAlignment.Center
        sf.LineAlignment = System.Drawing.StringAlignment.Center
        g.DrawLine(pen, Me.Left, Me.Top + 38, Me.Left + 9, Me.Top + 38)
        g.DrawString(Me.ESentence.CMD.LADDrawChar, tfont, brush, RectF, sf)
        g.DrawString(Me.ESentence.CMD.LADRef, tfont1, brush, RectF1, sf)


        If (xMainForm.SymbolForm.SearchForName(ESentence.Para(0)) & "") = "" Then
            C = Me.ESentence.Para(0)
        Else
            C = Me.ESentence.Para(0) & ":" & xMainForm.SymbolForm.SearchForName(ESentence.Para(0))
        End If


        ' Operand 0 is drawn in the third row. The colour and value rules match the other boxes.
        If Me.ESentence.ParaRight(0) Then
            If A521_RWPLC.Watching Then

                If Not MTransInput.CheckConstant(Me.ESentence.CMD.PPermissions(0), Me.ESentence.Para(0), Me.ESentence.CMD.PType(0)).R Then
                    '未通过常量检测
                    If C <> "" Then
                        '读取数值
                        C = A521_RWPLC.ReadPLCReg(Me.ESentence.Para(0), Me.ESentence.CMD.PType(0) = MManager.NumType.TREAL, CType(IIf(Me.ESentence.CMD.PType(0) = MManager.NumType.TBOOL, 0, 1), Integer)) & "=" & C

                    End If
                End If

                B = brushC
            Else
                B = brush
            End If

        Else
            B = brushB
        End If

        g.DrawString(C, tfont, B, RectF2, sf)


        If (xMainForm.SymbolForm.SearchForName(ESentence.Para(1)) & "") = "" Then
            C = Me.ESentence.Para(1)
        Else
            C = Me.ESentence.Para(1) & ":" & xMainForm.SymbolForm.SearchForName(ESentence.Para(1))
        End If


        ' Operand 1 is drawn in the fourth row by the same rules.
        If Me.ESentence.ParaRight(1) Then
            If A521_RWPLC.Watching Then

                If Not MTransInput.CheckConstant(Me.ESentence.CMD.PPermissions(1), Me.ESentence.Para(1), Me.ESentence.CMD.PType(1)).R Then
                    '未通过常量检测
                    If C <> "" Then
                        '读取数值
                        C = A521_RWPLC.ReadPLCReg(Me.ESentence.Para(1), Me.ESentence.CMD.PType(1) = MManager.NumType.TREAL, CType(IIf(Me.ESentence.CMD.PType(1) = MManager.NumType.TBOOL, 0, 1), Integer)) & "=" & C

                    End If
                End If

                B = brushC
            Else
                B = brush
            End If

        Else
            B = brushB
        End If

        g.DrawString(C, tfont, B, RectF3, sf)


        If (xMainForm.SymbolForm.SearchForName(ESentence.Para(2)) & "") = "" Then
            C = Me.ESentence.Para(2)
        Else
            C = Me.ESentence.Para(2) & ":" & xMainForm.SymbolForm.SearchForName(ESentence.Para(2))
        End If

        ' Operand 2 is drawn in the fifth row by the same rules.
        If Me.ESentence.ParaRight(2) Then
            If A521_RWPLC.Watching Then

                If Not MTransInput.CheckConstant(Me.ESentence.CMD.PPermissions(2), Me.ESentence.Para(2), Me.ESentence.CMD.PType(2)).R Then
                    '未通过常量检测
                    If C <> "" Then
                        '读取数值
                        C = A521_RWPLC.ReadPLCReg(Me.ESentence.Para(2), Me.ESentence.CMD.PType(2) = MManager.NumType.TREAL, CType(IIf(Me.ESentence.CMD.PType(2) = MManager.NumType.TBOOL, 0, 1), Integer)) & "=" & C

                    End If
                End If

                B = brushC
            Else
                B = brush
            End If

        Else
            B = brushB
        End If

        g.DrawString(C, tfont, B, RectF4, sf)

        g.DrawRectangle(pen, rr)
        g.DrawRectangle(pen, rr1)
        g.DrawRectangle(pen, rr2)
        g.DrawRectangle(pen, rr3)
        g.DrawRectangle(pen, rr4)


        pen.Dispose()
        tfont.Dispose()
        tfont1.Dispose()
        brush.Dispose()
        brushB.Dispose()
        brushC.Dispose()
        sf.Dispose()
    End Sub

    ''' <summary>
    ''' Paints connector pieces for blocks that span several rows. Light grey verticals at Left+9
    ''' and Left+99 line up with the 90 px box edges. The next row's Top is 80 px lower, so lines
    ''' reaching Top+80 meet lines that start at that cell's Top+0. Key strings not listed draw
    ''' nothing.
    ''' </summary>
    Private Sub DrawCP(ByVal g As System.Drawing.Graphics)
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.LightGray, 1)
        Select Case Me.ESentence.CMD.KeyString
            ' These keys are drawn as a single box, with edge lines from Top+50 down to the bottom
            ' of the cell to join the cell below.
            Case "CTUDTOP", "CTDTOP", "CTUTOP"
                g.DrawLine(pen, Me.Left + 9, Me.Top + 50, Me.Left + 9, Me.Top + 80)
                g.DrawLine(pen, Me.Left + 108 - 9, Me.Top + 50, Me.Left + 108 - 9, Me.Top + 80)
                DrawBox1(g)
            ' A middle row draws edge lines over the full cell height plus a single box.
            Case "CTUDMID"
                g.DrawLine(pen, Me.Left + 9, Me.Top + 0, Me.Left + 9, Me.Top + 80)
                g.DrawLine(pen, Me.Left + 108 - 9, Me.Top + 0, Me.Left + 108 - 9, Me.Top + 80)
                DrawBox1(g)
            ' These keys draw the main four-row body, with edge lines from the cell top down to
            ' Top+25 to join the cell above.
            Case "CTUD", "CTU", "CTD"
                g.DrawLine(pen, Me.Left + 9, Me.Top + 0, Me.Left + 9, Me.Top + 25)
                g.DrawLine(pen, Me.Left + 108 - 9, Me.Top + 0, Me.Left + 108 - 9, Me.Top + 25)
                DrawBox4(g)
            ' A pure link row draws only the full-height edge lines, with no box.
            Case "MLINK"
                '绘制图形
                g.DrawLine(pen, Me.Left + 9, Me.Top + 0, Me.Left + 9, Me.Top + 0 + 80)
                g.DrawLine(pen, Me.Left + 108 - 9, Me.Top + 0, Me.Left + 108 - 9, Me.Top + 0 + 80)
        End Select
        pen.Dispose()

    End Sub

    ''' <summary>
    ''' Runs the edit dialog only for commands with 1 to 3 parameters. ParaNum 0 and any other value
    ''' skip it. Reading Me.Sentence first re-resolves the command through CmdCC.CM before ParaNum
    ''' is checked.
    ''' </summary>
    Public Sub GetInfo()
        Select Case Me.Sentence.CMD.ParaNum
            Case 0
            Case 1, 2, 3
                ' A new form is made for each edit and disposed as soon as its GetInfo call
                ' returns. The dialog works directly on ESentence, not on a copy.
                Dim F As New FormGetEditInfo
                F.GetInfo(Me.ESentence)
                F.Dispose()
        End Select
        ' Runs for every command, with or without a dialog, so AllRight always reflects the
        ' sentence's current SentenceRight after this call.
        Me.AllRight = Me.ESentence.SentenceRight

    End Sub

End Class
