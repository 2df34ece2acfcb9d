' Edits a table of addresses, display formats, current values and values to write, and converts it
' to and from packed byte blocks. StatusGridForm shows STable in a DataGrid with one drop-down
' laid over the format column. CellChangeHandler runs on every change of current cell and tidies
' the row of the cell just left. It uses CheckAddrType to find the value width, GetValueInfo to
' parse text into bytes and Change2FMT to print bytes in the chosen format. The default Item
' property builds a request from the rows and writes a reply back into 目前值. DataTableLock and
' DataTableUnLock bracket bulk updates in load mode.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Text

Imports TelraLia.MManager

Partial Public Class StatusGridForm
    ''' <summary>
    ''' Grid column index of 格式. It must match the order in which the Load handler adds column
    ''' styles (地址 0, 格式 1, 目前值 2, 写入值 3), because every FormatColNum test and CellChangeHandler's
    ''' Case 0 and Case 3 rely on those positions.
    ''' </summary>
    Private Const FormatColNum = 1
    ''' <summary>
    ''' One shared drop-down for choosing a format. It is moved over whichever format cell becomes
    ''' current instead of existing once per row, and its item list is rebuilt each time for that
    ''' row's address kind.
    ''' </summary>
    Public MyCombo As New ComboBox

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        DataGridInit()
    End Sub

    Private Sub DataGridInit()
        MyCombo.Name = "MyComBo"
        MyCombo.Visible = False
        MyCombo.Items.Clear()
        ' The combo starts hidden. CellChangeHandler shows it over the format cell, and Scroll, a
        ' click outside that column and leaving it hide it again.
        StatusGrid.Controls.Add(MyCombo)
        ' Mono's DataGrid raises no Scroll, so a move of either of its scroll bars hides it as well.
        For Each Bar As String In {"VertScrollBar", "HorizScrollBar"}
            ' Both bars are private properties of DataGrid, read by reflection as non-public
            ' instance members. The ValueChanged event of each is routed to the same handler as
            ' the grid's own Scroll event.
            AddHandler CType(GetType(DataGrid).GetProperty(Bar, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(StatusGrid, Nothing), ScrollBar).ValueChanged, AddressOf StatusGrid_Scroll
        Next
    End Sub

    Private Sub StatusGridForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This is the grid's only table style. The order in which its columns are added fixes the
        ' column numbers that FormatColNum and CellChangeHandler use.
        Dim TableStyle As New DataGridTableStyle
        Dim ColStyle As StrongGridColumn
        ' Hooked here so that picking an item in MyCombo writes its text into the current grid
        ' cell through ComboTextChanged.
        AddHandler MyCombo.TextChanged, AddressOf ComboTextChanged

        ' The style applies only to a table whose name is STable. Each column's MappingName must
        ' equal a DataTable column name for that column to use its style.
        TableStyle.MappingName = "STable"

        ColStyle = New StrongGridColumn
        ColStyle.MappingName = "地址"
        ColStyle.HeaderText = "地址"
        ColStyle.Width = 100
        TableStyle.GridColumnStyles.Add(ColStyle)

        ColStyle = New StrongGridColumn
        ColStyle.MappingName = "格式"
        ColStyle.HeaderText = "格式"
        ColStyle.Width = 150
        TableStyle.GridColumnStyles.Add(ColStyle)

        ColStyle = New StrongGridColumn
        ColStyle.MappingName = "目前值"
        ColStyle.HeaderText = "目前值"
        ColStyle.Width = 200
        TableStyle.GridColumnStyles.Add(ColStyle)

        ColStyle = New StrongGridColumn
        ColStyle.MappingName = "写入值"
        ColStyle.HeaderText = "写入值"
        ColStyle.Width = 200
        TableStyle.GridColumnStyles.Add(ColStyle)

        ' Sorting stays off because CellChangeHandler indexes STable.Rows by the grid's row
        ' number, so grid rows must stay in table order.
        TableStyle.AllowSorting = False
        StatusGrid.TableStyles.Add(TableStyle)
        ' Under Mono the Tab that moves on also reaches the edit box just left, as a typed character.
        ' The box would count as edited and write its text into the next row that enters its column.
        For Each Col As DataGridTextBoxColumn In TableStyle.GridColumnStyles
            AddHandler Col.TextBox.KeyPress, Sub(Box, Key) If Key.KeyChar = ControlChars.Tab Then CType(Box, DataGridTextBox).IsInEditOrNavigateMode = True
        Next
    End Sub

    Private Sub StatusGridForm_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancelling the close and hiding instead keeps the form and its STable rows alive, so
        ' showing it again brings back the same list.
        e.Cancel = True
        MyBase.Hide()
    End Sub

    Private Sub StatusGridForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        StatusGrid.Top = 0
        StatusGrid.Left = 0
        Dim TmpV As Integer
        TmpV = Me.Height()
        ' The grid fills the form less 50 pixels each way, with a floor of 100 pixels when that
        ' side is 150 or smaller. For example, a 400 by 300 form gives a 350 by 250 grid, and a
        ' form 120 high gives a grid 100 high.
        StatusGrid.Height = IIf(TmpV > 150, TmpV - 50, 100)
        TmpV = Me.Width()
        StatusGrid.Width = IIf(TmpV > 150, TmpV - 50, 100)
    End Sub

    Private Sub ComboTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Hides the drop-down first, then writes the chosen text into the current cell. This also
        ' runs when CellChangeHandler sets MyCombo.Text, which writes the cell's own value back
        ' unchanged. The row is reformatted later, when the format cell is left.
        MyCombo.Visible = False
        StatusGrid.Item(StatusGrid.CurrentCell) = MyCombo.Text
    End Sub

    Private Sub StatusGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusGrid.CurrentCellChanged
        ' Every exception from CellChangeHandler is dropped here. A failing conversion therefore
        ' just stops the tidying and leaves whatever was already changed in the row.
        Try
            CellChangeHandler()
        Catch myex As Exception
        End Try
    End Sub

#Region "Data Table Update"
    ''' <summary>
    ''' Width class of an address as decided by CheckAddrType: bit, TorC (shown either as a bit or
    ''' as a word), byte, word, double word, or unrecognised.
    ''' </summary>
    Enum AddrType
        SingleBit
        TorC
        SingleByte
        SingleWord
        DoubleWords
        ErrorType
    End Enum

    ''' <summary>
    ''' Result of GetValueInfo. BTS holds exactly the requested number of bytes in BitConverter
    ''' order. FMT is the format label the text was recognised as, or 错误类型值 when parsing threw, in
    ''' which case BTS stays all zero.
    ''' </summary>
    Public Class ValueInfo
        Public BTS() As Byte
        Public FMT As String
    End Class

    ''' <summary>
    ''' Tests the helpers group by group in a fixed order (bit, TorC, byte, word, double word) and
    ''' returns the first group in which a helper's R is true. An address accepted in two groups
    ''' therefore takes the earlier one. An address no helper accepts is ErrorType:
    ''' CellChangeHandler gives it no default format and the Item property skips its row.
    ''' </summary>
    Private Function CheckAddrType(ByVal AddrStr As String) As AddrType
        If CheckI(",I,", AddrStr).R OrElse _
            CheckQ(",Q,", AddrStr).R OrElse _
            CheckM(",M,", AddrStr).R OrElse _
            CheckV(",V,", AddrStr).R OrElse _
            CheckS(",S,", AddrStr).R OrElse _
            CheckSM(",SM,", AddrStr).R Then
            Return AddrType.SingleBit
        End If

        If CheckT(",T,", AddrStr).R OrElse _
            CheckC(",C,", AddrStr).R Then
            Return AddrType.TorC
        End If

        If CheckIB(",IB,", AddrStr).R OrElse _
            CheckQB(",QB,", AddrStr).R OrElse _
            CheckMB(",MB,", AddrStr).R OrElse _
            CheckVB(",VB,", AddrStr).R OrElse _
            CheckSB(",SB,", AddrStr).R OrElse _
            CheckSMB(",SMB,", AddrStr).R Then
            Return AddrType.SingleByte
        End If

        If CheckIW(",IW,", AddrStr).R OrElse _
            CheckQW(",QW,", AddrStr).R OrElse _
            CheckAIW(",AIW,", AddrStr).R OrElse _
            CheckAQW(",AQW,", AddrStr).R OrElse _
            CheckMW(",MW,", AddrStr).R OrElse _
            CheckVW(",VW,", AddrStr).R OrElse _
            CheckSW(",SW,", AddrStr).R OrElse _
            CheckSMW(",SMW,", AddrStr).R Then
            Return AddrType.SingleWord
        End If

        If CheckID(",ID,", AddrStr).R OrElse _
            CheckQD(",QD,", AddrStr).R OrElse _
            CheckMD(",MD,", AddrStr).R OrElse _
            CheckVD(",VD,", AddrStr).R OrElse _
            CheckSD(",SD,", AddrStr).R OrElse _
            CheckHC(",HC,", AddrStr).R OrElse _
            CheckAC(",AC,", AddrStr).R OrElse _
            CheckSMD(",SMD,", AddrStr).R Then
            Return AddrType.DoubleWords
        End If

        Return AddrType.ErrorType
    End Function

    Private Sub CellChangeHandler()
        ' Static locals keep their values between calls, so OldCell is the cell just left and
        ' NewCell the one just entered. On the first call OldCell is the default cell, row 0
        ' column 0.
        Static OldCell As DataGridCell
        Static NewCell As DataGridCell
        OldCell = NewCell
        NewCell = StatusGrid.CurrentCell

        Dim addrstr, nowstr, fmtstr, inputstr As String
        Dim colnum As Integer

        If NewCell.ColumnNumber = FormatColNum Then 'show combo
            ' The drop-down is hidden while it is moved and refilled, and shown again only at the
            ' end. It must come after setting Text, because setting Text fires ComboTextChanged,
            ' which hides it.
            MyCombo.Visible = False
            ' As wide as the cell: under Mono the grid raises no Paint, so the Paint handler alone
            ' would leave it at width 0.
            MyCombo.Width = StatusGrid.GetCurrentCellBounds().Width
            MyCombo.Left = StatusGrid.GetCurrentCellBounds().Left
            MyCombo.Top = StatusGrid.GetCurrentCellBounds().Top
            MyCombo.Items.Clear()
            Try
                ' The grid's trailing new-row line has no STable row. It gets an empty list and
                ' keeps the previous text, but the drop-down is still shown.
                If NewCell.RowNumber < STable.Rows.Count Then
                    Dim tmprows As DataRow
                    Dim tmpstr As String
                    tmprows = STable.Rows(NewCell.RowNumber)
                    tmpstr = CStr(tmprows.Item("地址")).ToUpper
                    ' Setting the combo to the cell's current format fires ComboTextChanged, which
                    ' writes the same value back into the cell.
                    MyCombo.Text = CStr(StatusGrid.Item(NewCell)) & ""
                    ' The choices follow the row's address kind. A bit row can only be 位, TorC
                    ' adds 位 to the numeric forms, a double word adds 浮点数, and ErrorType gets no
                    ' choices at all.
                    Select Case CheckAddrType(tmpstr)
                        Case AddrType.SingleBit
                            MyCombo.Items.Add("位")
                        Case AddrType.TorC
                            MyCombo.Items.Add("位")
                            MyCombo.Items.Add("有符号值")
                            MyCombo.Items.Add("无符号值")
                            MyCombo.Items.Add("16进制值")
                            MyCombo.Items.Add("2进制值")
                        Case AddrType.SingleByte
                            MyCombo.Items.Add("无符号值")
                            MyCombo.Items.Add("有符号值")
                            MyCombo.Items.Add("2进制值")
                            MyCombo.Items.Add("16进制值")
                        Case AddrType.SingleWord
                            MyCombo.Items.Add("无符号值")
                            MyCombo.Items.Add("有符号值")
                            MyCombo.Items.Add("2进制值")
                            MyCombo.Items.Add("16进制值")
                        Case AddrType.DoubleWords
                            MyCombo.Items.Add("无符号值")
                            MyCombo.Items.Add("有符号值")
                            MyCombo.Items.Add("2进制值")
                            MyCombo.Items.Add("16进制值")
                            MyCombo.Items.Add("浮点数")
                    End Select
                End If
            Catch ex As Exception
                ' A failure while filling the list, such as a conversion of the address cell, is
                ' shown to the user, and the drop-down is still made visible.
                MsgBox(ex.Message)
            End Try
            MyCombo.Visible = True
        Else
            MyCombo.Visible = False
            MyCombo.Width = 0
        End If
        Dim tmprow As DataRow
        Try
            ' OldCell can point past the table's last row, for example at the new-row line, and
            ' then there is nothing to tidy.
            If OldCell.RowNumber < STable.Rows.Count Then
                tmprow = STable.Rows(OldCell.RowNumber)
            Else
                Return
            End If
        Catch ex As Exception
            Return
        End Try

        colnum = OldCell.ColumnNumber
        ' Trims the value of the cell just left. A cell left blank stops here, so an empty 格式 is
        ' never defaulted and an empty 写入值 is never reformatted.
        tmprow(colnum) = CStr(tmprow(colnum)).Trim
        If CStr(tmprow(colnum)) & "" = "" Then
            Exit Sub
        End If
        ' The address is uppercased and stored back on each pass, so later CheckAddrType calls on
        ' this row, including those from the Item property, see the uppercased form.
        addrstr = tmprow("地址")
        addrstr = addrstr.ToUpper
        tmprow("地址") = addrstr
        fmtstr = tmprow("格式")
        inputstr = tmprow("写入值")
        nowstr = tmprow("目前值")
        ' Only the column just left decides the work. Column 0 fills a missing format,
        ' FormatColNum reprints both values in the new format, and column 3 infers the format from
        ' the typed write value. Leaving 目前值 does nothing more.
        Select Case colnum
            Case 0
                ' A format is set only when 格式 is empty: 位 for bit and TorC rows, 无符号值 for byte
                ' rows, and 有符号值 for word and double-word rows. An ErrorType row stays empty.
                If CStr(tmprow("格式")) & "" = "" Then
                    Select Case CheckAddrType(addrstr)
                        Case AddrType.SingleBit
                            tmprow("格式") = "位"
                        Case AddrType.SingleByte
                            tmprow("格式") = "无符号值"
                        Case AddrType.SingleWord
                            tmprow("格式") = "有符号值"
                        Case AddrType.DoubleWords
                            tmprow("格式") = "有符号值"
                        Case AddrType.TorC
                            tmprow("格式") = "位"
                    End Select
                End If
            Case FormatColNum
                Dim tmpvalue As ValueInfo
                Dim tmpnow As ValueInfo
                ' Both values are parsed again with the new format as the hint, then printed in
                ' it. For example, a word row whose 写入值 is 16#_FF_FF is switched to 有符号值. The 16#
                ' prefix is handled first and gives the bytes FF FF, and ToInt16 then prints -1.
                Select Case CheckAddrType(addrstr)
                    Case AddrType.SingleBit
                        tmpvalue = GetValueInfo(inputstr, 1, tmprow("格式"))
                        tmpnow = GetValueInfo(nowstr, 1, tmprow("格式"))
                        tmprow("写入值") = Change2FMT(tmpvalue.BTS, 0, "位")
                        tmprow("目前值") = Change2FMT(tmpnow.BTS, 0, "位")
                    Case AddrType.TorC
                        tmpvalue = GetValueInfo(inputstr, 2, tmprow("格式"))
                        tmpnow = GetValueInfo(nowstr, 2, tmprow("格式"))
                        ' A TorC row in 位 prints ON or OFF from its first byte; any other format
                        ' uses the 2-byte form.
                        If fmtstr = "位" Then
                            tmprow("写入值") = Change2FMT(tmpvalue.BTS, 0, "位")
                            tmprow("目前值") = Change2FMT(tmpnow.BTS, 0, "位")
                        Else
                            tmprow("写入值") = Change2FMT(tmpvalue.BTS, 2, fmtstr)
                            tmprow("目前值") = Change2FMT(tmpnow.BTS, 2, fmtstr)
                        End If
                    Case AddrType.SingleByte
                        tmpvalue = GetValueInfo(inputstr, 1, tmprow("格式"))
                        tmpnow = GetValueInfo(nowstr, 1, tmprow("格式"))
                        tmprow("写入值") = Change2FMT(tmpvalue.BTS, 1, fmtstr)
                        tmprow("目前值") = Change2FMT(tmpnow.BTS, 1, fmtstr)
                    Case AddrType.SingleWord
                        tmpvalue = GetValueInfo(inputstr, 2, tmprow("格式"))
                        tmpnow = GetValueInfo(nowstr, 2, tmprow("格式"))
                        tmprow("写入值") = Change2FMT(tmpvalue.BTS, 2, fmtstr)
                        tmprow("目前值") = Change2FMT(tmpnow.BTS, 2, fmtstr)
                    Case AddrType.DoubleWords
                        tmpvalue = GetValueInfo(inputstr, 4, tmprow("格式"))
                        tmpnow = GetValueInfo(nowstr, 4, tmprow("格式"))
                        tmprow("写入值") = Change2FMT(tmpvalue.BTS, 4, fmtstr)
                        tmprow("目前值") = Change2FMT(tmpnow.BTS, 4, fmtstr)
                End Select
                ' An empty 写入值 means "do not write", so it is not made up from the format.
                If inputstr = "" Then tmprow("写入值") = inputstr
            Case 3
                If CStr(tmprow("写入值")) & "" = "" Then
                    Exit Sub
                End If
                ' A bit row always becomes 位. The typed text is parsed as 2 bytes, but only the
                ' first byte is printed: 1 or ON gives ON, while 5, 0 or OFF all give OFF.
                If CheckAddrType(addrstr) = AddrType.SingleBit Then
                    tmprow("格式") = "位"
                    Dim tmpvalue As ValueInfo = GetValueInfo(inputstr, 2, "位")
                    tmprow("写入值") = Change2FMT(tmpvalue.BTS, 0, "位")
                ElseIf CheckAddrType(addrstr) = AddrType.TorC Then
                    ' For TorC, the form in which the text was recognised picks the format. Text
                    ' read as 浮点数, or that failed to parse, falls back to 无符号值, so an entry such
                    ' as abc ends up as 0.
                    Dim tmpvalue As ValueInfo = GetValueInfo(inputstr, 2, tmprow("格式"))
                    Select Case tmpvalue.FMT
                        Case "位"
                            tmprow("格式") = tmpvalue.FMT
                            tmprow("写入值") = Change2FMT(tmpvalue.BTS, 0, tmprow("格式"))
                        Case "2进制值", "16进制值", "有符号值", "无符号值"
                            tmprow("格式") = tmpvalue.FMT
                            tmprow("写入值") = Change2FMT(tmpvalue.BTS, 2, tmprow("格式"))
                        Case Else
                            tmprow("格式") = "无符号值"
                            tmprow("写入值") = Change2FMT(tmpvalue.BTS, 2, tmprow("格式"))
                    End Select
                ElseIf CheckAddrType(addrstr) = AddrType.SingleByte Then
                    ' A byte row accepts every recognised form except 浮点数 as its new format, and
                    ' anything else becomes 无符号值. The text is parsed as 2 bytes but printed from
                    ' the first only, so on a little-endian machine typing 300 leaves 44.
                    Dim tmpvalue As ValueInfo = GetValueInfo(inputstr, 2, tmprow("格式"))
                    Select Case tmpvalue.FMT
                        Case "2进制值", "16进制值", "有符号值", "无符号值"
                            tmprow("格式") = tmpvalue.FMT
                        Case Else
                            tmprow("格式") = "无符号值"
                    End Select
                    tmprow("写入值") = Change2FMT(tmpvalue.BTS, 1, tmprow("格式"))
                ElseIf CheckAddrType(addrstr) = AddrType.SingleWord Then
                    ' 有符号值 is the fallback for a word row, so it needs no case of its own; 浮点数 or
                    ' a failed parse also ends up signed.
                    Dim tmpvalue As ValueInfo = GetValueInfo(inputstr, 2, tmprow("格式"))
                    Select Case tmpvalue.FMT
                        Case "2进制值", "16进制值", "无符号值"
                            tmprow("格式") = tmpvalue.FMT
                            tmprow("写入值") = Change2FMT(tmpvalue.BTS, 2, tmprow("格式"))
                        Case Else
                            tmprow("格式") = "有符号值"
                            tmprow("写入值") = Change2FMT(tmpvalue.BTS, 2, tmprow("格式"))
                    End Select
                ElseIf CheckAddrType(addrstr) = AddrType.DoubleWords Then
                    ' A double-word row can keep 浮点数, since Change2FMT prints a 4-byte Single.
                    ' Anything unrecognised becomes 有符号值.
                    Dim tmpvalue As ValueInfo = GetValueInfo(inputstr, 4, tmprow("格式"))
                    Select Case tmpvalue.FMT
                        Case "2进制值", "16进制值", "无符号值", "浮点数"
                            tmprow("格式") = tmpvalue.FMT
                            tmprow("写入值") = Change2FMT(tmpvalue.BTS, 4, tmprow("格式"))
                        Case Else
                            tmprow("格式") = "有符号值"
                            tmprow("写入值") = Change2FMT(tmpvalue.BTS, 4, tmprow("格式"))
                    End Select
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Prints BytesNum bytes as text in the format VFMT. Width 0 is the bit form and gives ON only
    ''' when the first byte is exactly 1. Widths 2 and 4 read the bytes with BitConverter, so they
    ''' use the machine's byte order, the same order in which GetValueInfo wrote them. Any other
    ''' width, or a format not handled at that width (such as 浮点数 at width 1 or 2), returns an empty
    ''' string.
    ''' </summary>
    Private Function Change2FMT(ByVal BTS() As Byte, ByVal BytesNum As Integer, ByVal VFMT As String) As String
        Select Case BytesNum
            Case 0
                Return If(BTS(0) = 1, "ON", "OFF")
            Case 1
                Select Case VFMT
                    Case "2进制值"
                        Return GetBinString(BTS, BytesNum)
                    Case "无符号值"
                        Return BTS(0).ToString
                    Case "有符号值"
                        ' Two's complement done by hand for one byte: values of 128 and up print
                        ' as minus their negation. For example, FB gives Not FB = 04, plus 1 = 5,
                        ' so -5; 80 gives -128.
                        Return If(BTS(0) < 128, BTS(0).ToString, "-" & ((Not BTS(0)) + 1).ToString)
                    Case "16进制值"
                        Return GetHexString(BTS, BytesNum)
                    Case Else
                        'error occur!
                End Select
            Case 2
                Select Case VFMT
                    Case "2进制值"
                        Return GetBinString(BTS, BytesNum)
                    Case "无符号值"
                        Return (BitConverter.ToUInt16(BTS, 0)).ToString
                    Case "16进制值"
                        Return GetHexString(BTS, BytesNum)
                    Case "有符号值"
                        Return (BitConverter.ToInt16(BTS, 0)).ToString
                    Case Else
                        'error occur!
                End Select
            Case 4
                Select Case VFMT
                    Case "2进制值"
                        Return GetBinString(BTS, BytesNum)
                    Case "无符号值"
                        Return (BitConverter.ToUInt32(BTS, 0)).ToString
                    Case "16进制值"
                        Return GetHexString(BTS, BytesNum)
                    Case "有符号值"
                        Return (BitConverter.ToInt32(BTS, 0)).ToString
                    Case "浮点数"
                        Return (BitConverter.ToSingle(BTS, 0)).ToString
                    Case Else
                        'error occur!
                End Select
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Writes 16#, then each byte from the highest index down as _ followed by two uppercase hex
    ''' digits. For example, the bytes &amp;H34, &amp;H12 at width 2 give 16#_12_34. GetValueInfo
    ''' strips the underscores, so this text parses back to the same bytes.
    ''' </summary>
    Private Function GetHexString(ByVal valu() As Byte, ByVal BytesNum As Integer) As String
        Dim valuStringS As Text.StringBuilder = New Text.StringBuilder(BytesNum * 3 + 3)
        Dim i As Integer
        Dim tmpstring As String
        valuStringS.Append("16#")
        For i = BytesNum - 1 To 0 Step -1
            tmpstring = Hex(valu(i))
            If tmpstring.Length = 1 Then
                valuStringS.Append("_0" & tmpstring)
            Else
                valuStringS.Append("_" & tmpstring)
            End If
        Next
        Return valuStringS.ToString
    End Function

    ''' <summary>
    ''' Works through hex. The bytes, highest index first, are written as two hex digits each, and
    ''' then every hex digit is replaced by _ and its four bits. For example, the single byte
    ''' &amp;H05 gives 05 and then 2#_0000_0101, which GetValueInfo reads back as 5.
    ''' </summary>
    Private Function GetBinString(ByVal valu() As Byte, ByVal BytesNum As Integer) As String
        Dim valuStringS As Text.StringBuilder = New Text.StringBuilder(BytesNum * 2)
        Dim i As Integer
        Dim tmpstring As String
        For i = BytesNum - 1 To 0 Step -1
            tmpstring = Hex(valu(i))
            If tmpstring.Length = 1 Then
                valuStringS.Append("0" & tmpstring)
            Else
                valuStringS.Append(tmpstring)
            End If
        Next
        Dim j As Integer
        Dim Values() As String = {"_0000", "_0001", "_0010", "_0011", "_0100", _
                                  "_0101", "_0110", "_0111", "_1000", "_1001", _
                                   "_1010", "_1011", "_1100", "_1101", "_1110", "_1111"}
        Dim tmpstrb As Text.StringBuilder = New Text.StringBuilder(BytesNum * 10 + 2)
        tmpstrb.Append("2#")
        For j = 0 To valuStringS.Length - 1
            ' Each hex digit, read as &H plus that digit, indexes the 16-entry table of bit
            ' patterns.
            tmpstring = Values(CInt("&H" + CStr(valuStringS.Chars(j))))
            tmpstrb.Append(tmpstring)
        Next
        Return tmpstrb.ToString
    End Function

    ''' <summary>
    ''' Parses user text into BytesNum bytes and records which form it was found in. The tests run
    ''' in order: ON or OFF, a base prefix before #, a decimal point or a 浮点数 hint, a leading sign
    ''' or a 有符号值 hint, and finally a plain unsigned number. OldFMT only steers the float and signed
    ''' tests. Any exception ends in 错误类型值 with all-zero bytes.
    ''' </summary>
    Private Function GetValueInfo(ByVal inS As String, ByVal BytesNum As Integer, ByVal OldFMT As String) As ValueInfo
        Dim tmpstr As String = inS.Trim.ToUpper
        Dim RV As New ValueInfo
        ReDim RV.BTS(BytesNum - 1)
        Dim TmpLong As Long = 0
        Dim TmpSingle As Single = 0
        Try
            ' ON and OFF set only the first byte, whatever BytesNum is.
            If tmpstr = "ON" Then
                RV.FMT = "位"
                RV.BTS(0) = 1
                Return RV
            End If
            If tmpstr = "OFF" Then
                RV.FMT = "位"
                RV.BTS(0) = 0
                Return RV
            End If
            Dim tmpindex As Integer
            tmpindex = tmpstr.IndexOf("#")
            ' The prefix must sit before a # at index 1 or later. It is read with CInt, so a
            ' non-number there throws into the error result. Bases other than 2 and 16 fall
            ' through to the tests below with the # still in the text.
            If tmpindex > 0 Then
                Dim tmpbase As String
                Dim i As Integer
                Dim NumBase As Integer
                tmpbase = tmpstr.Substring(0, tmpindex)
                NumBase = CInt(tmpbase)
                Select Case NumBase
                    Case 2
                        tmpstr = tmpstr.Substring(tmpindex + 1).Replace("_", "")
                        ' Underscores are dropped first, and then each 0 or 1 moves the Long up by
                        ' one binary place; any other character throws, which leads to 错误类型值.
                        For i = 0 To tmpstr.Length - 1
                            If tmpstr.Chars(i) = "0"c OrElse tmpstr.Chars(i) = "1"c Then
                                TmpLong = TmpLong * NumBase
                                TmpLong = TmpLong + Val(tmpstr.Chars(i))
                            Else
                                Throw New Exception("二进制值输入错误，带有无法辨识的字符")
                            End If
                        Next
                        RV.FMT = "2进制值"
                        ' Only the first BytesNum bytes of the Long are kept, so on a
                        ' little-endian machine higher bits are cut off rather than rejected.
                        Array.Copy(BitConverter.GetBytes(TmpLong), RV.BTS, BytesNum)
                        Return RV
                    Case 16
                        tmpstr = tmpstr.Substring(tmpindex + 1).Replace("_", "")
                        TmpLong = CLng("&H" + tmpstr)
                        RV.FMT = "16进制值"
                        Array.Copy(BitConverter.GetBytes(TmpLong), RV.BTS, BytesNum)
                        Return RV
                End Select
            End If
            tmpindex = tmpstr.IndexOf(".")
            ' A point counts only after the first character, so .5 is read as a float only when
            ' OldFMT is already 浮点数. Val reads the leading number and ignores whatever follows it.
            If tmpindex > 0 OrElse OldFMT = "浮点数" Then
                RV.FMT = "浮点数"
                TmpSingle = Val(tmpstr)
                ' The low BytesNum bytes of a Single, so the value keeps the row's width.
                Array.Copy(BitConverter.GetBytes(TmpSingle), RV.BTS, BytesNum)
                Return RV
            End If
            Dim tmpsignalP, tmpSignalN As Integer
            tmpsignalP = tmpstr.IndexOf("+")
            tmpSignalN = tmpstr.IndexOf("-")
            ' A + or - counts as a sign only in the first position; the 有符号值 hint forces this
            ' branch even without a sign.
            If tmpsignalP = 0 OrElse tmpSignalN = 0 OrElse OldFMT = "有符号值" Then
                RV.FMT = "有符号值"
                Select Case BytesNum
                    Case 1
                        ' One byte is built by hand. Values from 0 to 255 are stored as they are,
                        ' and a negative value is stored as its two's complement: -5 gives 5 Xor
                        ' FF = FA, plus 1 = FB. A value outside the byte range throws, giving
                        ' 错误类型值.
                        If Val(tmpstr) >= 0 Then
                            RV.BTS(0) = CByte(tmpstr)
                        Else
                            RV.BTS(0) = CByte(-Val(tmpstr))
                            RV.BTS(0) = CByte((RV.BTS(0) Xor &HFF) + 1)
                        End If
                    Case 2
                        ' Two and four bytes use CShort and CInt, so out-of-range text throws into
                        ' the error result instead of wrapping.
                        Dim tmps As Int16 = CShort(tmpstr)
                        Array.Copy(BitConverter.GetBytes(tmps), RV.BTS, BytesNum)
                    Case 4
                        Dim tmpi As Int32 = CInt(tmpstr)
                        Array.Copy(BitConverter.GetBytes(tmpi), RV.BTS, BytesNum)
                End Select
                Return RV
            End If
            ' Text without sign, point or prefix is read as a Long. Like the base forms it is cut
            ' to BytesNum bytes, so no range check happens here.
            RV.FMT = "无符号值"
            TmpLong = CLng(tmpstr)
            Array.Copy(BitConverter.GetBytes(TmpLong), RV.BTS, BytesNum)
            Return RV
        Catch ex As Exception
            ' BTS keeps the zeros from ReDim, so a caller that still prints or sends it gets the
            ' value 0.
            RV.FMT = "错误类型值"
            Return RV
        End Try
    End Function

    ''' <summary>
    ''' Load mode is entered only while the grid is still enabled, so a second Lock before UnLock
    ''' does not call BeginLoadData again. Disabling the grid also blocks user edits during the
    ''' update.
    ''' </summary>
    Public Sub DataTableLock()
        If StatusGrid.Enabled Then
            STable.BeginLoadData()
        End If
        StatusGrid.Enabled = False
    End Sub

    ''' <summary>
    ''' Always re-enables the grid and ends load mode, so it pairs with a single earlier
    ''' DataTableLock.
    ''' </summary>
    Public Sub DataTableUnLock()
        StatusGrid.Enabled = True
        STable.EndLoadData()
    End Sub
#End Region

    ''' <summary>
    ''' Get packs rows into a request block by block. For each row it writes the first two bytes of
    ''' TransInput's B, then K, then a width code (0 bit, 1 byte, 2 word, 4 double word), then the
    ''' value bytes parsed from 写入值 (1, 1, 2 or 4 bytes). ForWrite True skips rows with an empty
    ''' 写入值, while False takes every row. A row whose TransInput result has R false empties the
    ''' whole request.
    ''' </summary>
    Default Public Property Item(ByVal ForWrite As Boolean) As Byte()
        Get
            Dim RB() As Byte = {}
            Dim i As Integer
            Try
                Dim RC As New Collection
                Dim L As Integer = 0
                For Each Rs As DataRow In STable.Rows
                    ' The size check runs before a row is added, so packing stops once L passes
                    ' 200, and the last row can take it to at most 208.
                    If L > 200 Then
                        Exit For
                    End If
                    If ForWrite AndAlso CStr(Rs("写入值")) & "" = "" Then
                        Continue For
                    End If
                    Dim tmpaddr As String = Rs("地址")
                    Select Case CheckAddrType(tmpaddr)
                        Case AddrType.SingleBit
                            Dim tmpResult As BinResult
                            tmpResult = TransInput(",I,Q,M,SM,T,C,V,S,L,", Rs("地址"), NumType.TBOOL)
                            If tmpResult.R Then
                                RC.Add(tmpResult.B)
                                RC.Add(tmpResult.K)
                                RC.Add(CByte(0))
                                ' Even when reading, the value bytes come from 写入值, so an empty
                                ' one yields zero bytes.
                                Dim tmpV As ValueInfo = GetValueInfo(Rs("写入值"), 1, Rs("格式"))
                                RC.Add(tmpV.BTS)
                                ' A bit row takes five bytes: two from B, K, the width code and
                                ' one value byte. Byte rows also take five, word rows six and
                                ' double-word rows eight.
                                L = L + 5
                            Else
                                Return RB
                            End If
                        Case AddrType.SingleByte
                            Dim tmpResult As BinResult
                            tmpResult = TransInput(",IB,QB,MB,SMB,VB,SB,LB,AC,", Rs("地址"), NumType.TBYTE)
                            If tmpResult.R Then
                                RC.Add(tmpResult.B)
                                RC.Add(tmpResult.K)
                                RC.Add(CByte(1))
                                Dim tmpV As ValueInfo = GetValueInfo(Rs("写入值"), 1, Rs("格式"))
                                RC.Add(tmpV.BTS)
                                L = L + 5
                            Else
                                Return RB
                            End If
                        Case AddrType.SingleWord
                            Dim tmpResult As BinResult
                            tmpResult = TransInput(",IW,QW,MW,SW,SMW,AIW,AQW,T,C,VW,LW,AIW,AC,", Rs("地址"), NumType.TWORD)
                            If tmpResult.R Then
                                RC.Add(tmpResult.B)
                                RC.Add(tmpResult.K)
                                RC.Add(CByte(2))
                                Dim tmpV As ValueInfo = GetValueInfo(Rs("写入值"), 2, Rs("格式"))
                                RC.Add(tmpV.BTS)
                                L = L + 6
                            Else
                                Return RB
                            End If
                        Case AddrType.DoubleWords
                            Dim tmpResult As BinResult
                            tmpResult = TransInput(",ID,QD,MD,SD,SMD,VD,LD,HC,AC,", Rs("地址"), NumType.TDWORD)
                            If tmpResult.R Then
                                RC.Add(tmpResult.B)
                                RC.Add(tmpResult.K)
                                RC.Add(CByte(4))
                                Dim tmpV As ValueInfo = GetValueInfo(Rs("写入值"), 4, Rs("格式"))
                                RC.Add(tmpV.BTS)
                                L = L + 8
                            Else
                                Return RB
                            End If
                        Case AddrType.TorC
                            ' A TorC row in 位 is packed as a bit block with width code 0; any
                            ' other format packs it as a word block.
                            If CStr(Rs("格式")) = "位" Then
                                Dim tmpResult As BinResult
                                tmpResult = TransInput(",T,C,", Rs("地址"), NumType.TBOOL)
                                If tmpResult.R Then
                                    RC.Add(tmpResult.B)
                                    RC.Add(tmpResult.K)
                                    RC.Add(CByte(0))
                                    Dim tmpV As ValueInfo = GetValueInfo(Rs("写入值"), 1, Rs("格式"))
                                    RC.Add(tmpV.BTS)
                                    L = L + 5
                                Else
                                    Return RB
                                End If
                                Continue For
                            End If
                            Dim tmpResultW As BinResult
                            tmpResultW = TransInput(",T,C,", Rs("地址"), NumType.TWORD)
                            If tmpResultW.R Then
                                RC.Add(tmpResultW.B)
                                RC.Add(tmpResultW.K)
                                RC.Add(CByte(2))
                                Dim tmpV As ValueInfo = GetValueInfo(Rs("写入值"), 2, Rs("格式"))
                                RC.Add(tmpV.BTS)
                                L = L + 6
                            Else
                                Return RB
                            End If
                    End Select
                Next
                ' RB is sized from the byte total L counted above.
                ReDim RB(L)
                Dim B1 As Integer = 0
                ' RC holds four entries per row, so this loop advances i itself three times per
                ' block and lets For add the fourth.
                For i = 1 To RC.Count
                    RB(B1) = CType(RC(i), Byte())(0)
                    B1 = B1 + 1
                    RB(B1) = CType(RC(i), Byte())(1)
                    B1 = B1 + 1
                    i = i + 1
                    RB(B1) = CType(RC(i), Byte)
                    B1 = B1 + 1
                    i = i + 1
                    RB(B1) = CType(RC(i), Byte)
                    B1 = B1 + 1
                    i = i + 1
                    Dim L2 As Integer
                    For L2 = 0 To CType(RC(i), Byte()).Length - 1
                        RB(B1) = CType(RC(i), Byte())(L2)
                        B1 = B1 + 1
                    Next
                Next
                Return RB
            Catch ex As Exception
                ' A request that could not be filled is dropped whole, as for a rejected address.
                RB = New Byte() {}
            End Try
            Return RB
        End Get
        Set(ByVal value() As Byte)
            ' Reads a reply laid out like the request and walks the rows with the same ForWrite
            ' filter, so rows and reply blocks stay aligned. Each block must repeat the row's B
            ' bytes and K. The next byte is skipped, then the value bytes are formatted into 目前值.
            ' At the first mismatch it returns, and rows already read keep their new values. The
            ' grid is repainted at the end: Mono's DataGrid does not repaint for values written
            ' into the rows, nor is it told of them in load mode (DataTableLock).
            Dim i As Integer
            Dim B1 As Integer = 0
            Try
                ' Rows must be as they were when the request was built, meaning the same rows, the
                ' same 写入值 emptiness and the same 格式, or the walk falls out of step with the
                ' blocks.
                For Each Rs As DataRow In STable.Rows
                    ' Stops once the reply is used up. A reply that ends inside a block throws
                    ' instead, and the empty Catch keeps the rows already read.
                    If B1 >= value.Length Then
                        Exit For
                    End If
                    If ForWrite AndAlso CStr(Rs("写入值")) & "" = "" Then
                        Continue For
                    End If
                    Dim tmpaddr As String = Rs("地址")
                    Select Case CheckAddrType(tmpaddr)
                        Case AddrType.SingleBit
                            Dim tmpResult As BinResult
                            tmpResult = TransInput(",I,Q,M,SM,T,C,V,S,L,", Rs("地址"), NumType.TBOOL)
                            If tmpResult.R Then
                                For i = 0 To tmpResult.B.Length - 1
                                    If tmpResult.B(i) <> value(B1) Then
                                        Return
                                    End If
                                    B1 = B1 + 1
                                Next
                                If tmpResult.K <> value(B1) Then
                                    Return
                                End If
                                B1 = B1 + 2
                                Dim tmpByte(0) As Byte
                                Array.Copy(value, B1, tmpByte, 0, 1)
                                B1 = B1 + 1
                                ' A bit block reads one byte and prints ON only when it is 1, so a
                                ' byte of 2 prints OFF.
                                Rs("目前值") = Change2FMT(tmpByte, 0, Rs("格式"))
                            Else
                                Return
                            End If
                        Case AddrType.SingleByte
                            Dim tmpResult As BinResult
                            tmpResult = TransInput(",IB,QB,MB,SMB,VB,SB,LB,AC,", Rs("地址"), NumType.TBYTE)
                            If tmpResult.R Then
                                For i = 0 To tmpResult.B.Length - 1
                                    If tmpResult.B(i) <> value(B1) Then
                                        Return
                                    End If
                                    B1 = B1 + 1
                                Next
                                If tmpResult.K <> value(B1) Then
                                    Return
                                End If
                                B1 = B1 + 2
                                Dim tmpByte(0) As Byte
                                Array.Copy(value, B1, tmpByte, 0, 1)
                                B1 = B1 + 1
                                Rs("目前值") = Change2FMT(tmpByte, 1, Rs("格式"))
                            Else
                                Return
                            End If
                        Case AddrType.SingleWord
                            Dim tmpResult As BinResult
                            tmpResult = TransInput(",IW,QW,MW,SW,SMW,AIW,AQW,T,C,VW,LW,AIW,AC,", Rs("地址"), NumType.TWORD)
                            If tmpResult.R Then
                                For i = 0 To tmpResult.B.Length - 1
                                    If tmpResult.B(i) <> value(B1) Then
                                        Return
                                    End If
                                    B1 = B1 + 1
                                Next
                                If tmpResult.K <> value(B1) Then
                                    Return
                                End If
                                B1 = B1 + 2
                                Dim tmpByte(1) As Byte
                                Array.Copy(value, B1, tmpByte, 0, 2)
                                B1 = B1 + 2
                                Rs("目前值") = Change2FMT(tmpByte, 2, Rs("格式"))
                            Else
                                Return
                            End If
                        Case AddrType.DoubleWords
                            Dim tmpResult As BinResult
                            tmpResult = TransInput(",ID,QD,MD,SD,SMD,VD,LD,HC,AC,", Rs("地址"), NumType.TDWORD)
                            If tmpResult.R Then
                                For i = 0 To tmpResult.B.Length - 1
                                    If tmpResult.B(i) <> value(B1) Then
                                        Return
                                    End If
                                    B1 = B1 + 1
                                Next
                                If tmpResult.K <> value(B1) Then
                                    Return
                                End If
                                B1 = B1 + 2
                                Dim tmpByte(3) As Byte
                                Array.Copy(value, B1, tmpByte, 0, 4)
                                B1 = B1 + 4
                                Rs("目前值") = Change2FMT(tmpByte, 4, Rs("格式"))
                            Else
                                Return
                            End If
                        Case AddrType.TorC
                            ' As in Get, the current 格式 decides whether a TorC row's block has the
                            ' bit shape or the word shape, so 格式 must not change between building
                            ' a request and reading its reply.
                            If CStr(Rs("格式")) = "位" Then
                                Dim tmpResult As BinResult
                                tmpResult = TransInput(",I,Q,M,SM,T,C,V,S,L,", Rs("地址"), NumType.TBOOL)
                                If tmpResult.R Then
                                    For i = 0 To tmpResult.B.Length - 1
                                        If tmpResult.B(i) <> value(B1) Then
                                            Return
                                        End If
                                        B1 = B1 + 1
                                    Next
                                    If tmpResult.K <> value(B1) Then
                                        Return
                                    End If
                                    B1 = B1 + 2
                                    Dim tmpByte(0) As Byte
                                    Array.Copy(value, B1, tmpByte, 0, 1)
                                    B1 = B1 + 1
                                    Rs("目前值") = Change2FMT(tmpByte, 0, Rs("格式"))
                                Else
                                    Return
                                End If
                                Continue For
                            End If
                            Dim tmpResultW As BinResult
                            tmpResultW = TransInput(",VW,IW,QW,MW,SW,SMW,LW,T,C,AIW,AQW,AC,", Rs("地址"), NumType.TWORD)
                            If tmpResultW.R Then
                                For i = 0 To tmpResultW.B.Length - 1
                                    If tmpResultW.B(i) <> value(B1) Then
                                        Return
                                    End If
                                    B1 = B1 + 1
                                Next
                                If tmpResultW.K <> value(B1) Then
                                    Return
                                End If
                                B1 = B1 + 2
                                Dim tmpByte(1) As Byte
                                Array.Copy(value, B1, tmpByte, 0, 2)
                                B1 = B1 + 2
                                Rs("目前值") = Change2FMT(tmpByte, 2, Rs("格式"))
                            Else
                                Return
                            End If
                    End Select
                Next
            Catch ex As Exception
            Finally
                StatusGrid.Invalidate()
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Also runs for scroll-bar moves through the handlers added in DataGridInit. Hiding the
    ''' drop-down keeps it from staying over a cell that has scrolled away.
    ''' </summary>
    Private Sub StatusGrid_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusGrid.Scroll
        Try
            MyCombo.Visible = False
            MyCombo.Width = 0
        Catch myex As Exception
        End Try
    End Sub

    Private Sub StatusGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusGrid.Click
        Try
            ' A click into the format cell has just shown the drop-down there, so it stays.
            If StatusGrid.CurrentCell.ColumnNumber = FormatColNum Then Exit Sub
            MyCombo.Visible = False
            MyCombo.Width = 0
        Catch myex As Exception
        End Try
    End Sub

    Private Sub StatusGrid_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles StatusGrid.Paint
        Try
            ' Keeps the drop-down as wide as the current format cell.
            If StatusGrid.CurrentCell.ColumnNumber = FormatColNum Then
                MyCombo.Width = StatusGrid.GetCurrentCellBounds().Width
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Highlights the current row. CurrentRowIndex is -1 when the grid has no current row, and then
    ''' nothing is selected.
    ''' </summary>
    Public Sub StatusGridUPD()
        If StatusGrid.CurrentRowIndex >= 0 Then
            StatusGrid.Select(StatusGrid.CurrentRowIndex)
        End If
    End Sub
End Class
