' Converts operand text such as "VB10", "I1.3", "T37", "16#FF" or "ON" into value bytes plus a
' kind code, and turns stored operand bytes back into text. TransInput first tries CheckConstant
' and then each area Check function in turn. Each Check confirms that its area token, wrapped in
' commas, appears in the Permissions string, matches an anchored pattern, range-checks the number
' and hands back the digits in a CheckResult. TransInput converts those digits with BitConverter
' into the bytes of a BinResult and picks the kind; for bit operands it packs the bit number into
' the top three bits of the kind. AsmInfoToPara reads operands three bytes at a time (two address
' bytes, then the kind byte), or five for a four-byte constant, and moves its ByRef pointer past
' each one.
Option Explicit On



Imports System.Text.RegularExpressions


Module MTransInput


    ''' <summary>
    ''' Read-only outcome of TransInput: the success flag, the value bytes and the kind code. When
    ''' the operand type is TN, or when no check accepts the input, the bytes are empty and the kind
    ''' is the enum's default value.
    ''' </summary>
    Public Class BinResult

        ''' <summary>
        ''' 检查结果 T/F
        ''' </summary>
        ''' <remarks></remarks>
        Private R_R As Boolean
        ''' <summary>
        ''' 后缀标志 B/□
        ''' </summary>
        ''' <remarks></remarks>
        Private R_K As MManager.BinKind
        ''' <summary>
        ''' B数组 
        ''' </summary>
        ''' <remarks></remarks>
        Private R_B As Byte()


        ''' <summary>
        ''' Stores the three values as given. The array is a reference, so B and the caller's array
        ''' are the same object afterwards.
        ''' </summary>
        Public Sub New(ByVal iR As Boolean, ByVal iB As Byte(), ByVal iK As MManager.BinKind)
            R_R = iR
            R_B = iB
            R_K = iK
        End Sub


        Public ReadOnly Property R() As Boolean
            Get
                Return R_R
            End Get
        End Property

        ''' <summary>
        ''' Hands out the stored array itself, so a caller that writes into it changes this result
        ''' as well.
        ''' </summary>
        Public ReadOnly Property B() As Byte()
            Get
                Return R_B
            End Get
        End Property


        ''' <summary>
        ''' Narrows the stored kind to a Byte through implicit conversion. The kinds TransInput
        ''' builds for bit operands stay within a byte: the largest area code it uses is 8, and bit
        ''' 7 shifted left 5 adds 224, giving at most 232.
        ''' </summary>
        Public ReadOnly Property K() As Byte
            Get
                Return R_K
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Outcome of a Check function. R is the verdict. On success CutStr holds the number with the
    ''' area prefix removed, or the decimal form of a constant. On failure CutStr holds the input
    ''' string as it stood.
    ''' </summary>
    Public Class CheckResult
        Private R_R As Boolean
        Private R_CutStr As String
        ''' <summary>
        ''' 去除了元件标识的字符串
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New(ByVal iR As Boolean, ByVal iCutStr As String)
            R_R = iR
            R_CutStr = iCutStr
        End Sub

        ''' <summary>
        ''' 检查结果 T/F
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property R() As Boolean
            Get
                Return R_R
            End Get
        End Property

        ''' <summary>
        ''' 去除了元件标识的字符串
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CutStr() As String
            Get
                Return R_CutStr
            End Get
        End Property

    End Class

    ''' <summary>
    ''' 将二进制操作数还原为字符串
    ''' </summary>
    ''' <param name="BS">字节数组</param>
    ''' <param name="IndexPointer">当前位置,返回时指向下一个操作数</param>
    ''' <param name="Type">数据类型</param>
    ''' <returns>操作数字符串</returns>
    ''' <remarks></remarks>
    Public Function AsmInfoToPara(ByVal BS As Byte(), ByRef IndexPointer As Integer, ByVal Type As MManager.NumType) As String
        '长度标识 B/W/D
        Dim SizeSign As String
        '结果
        Dim Para As String = ""
        '位标识
        Dim BitSign As String

        ' Type only chooses the size letter and, for TBOOL, the bit suffix. The area itself always
        ' comes from the kind byte at IndexPointer + 2, so the same stored bytes print differently
        ' under different Types.
        Select Case Type
            Case MManager.NumType.TBOOL
                SizeSign = ""
                ' The top three bits of the kind byte hold the bit number of a bit operand. For
                ' example, kind byte 96 gives (96 And 224) >> 5 = 3, so BitSign becomes ".3" and
                ' is appended after the byte address.
                BitSign = "." & ((BS(IndexPointer + 2) And 224) >> 5).ToString
            Case MManager.NumType.TBYTE
                SizeSign = "B"
                BitSign = ""
            ' WORD and INT share the letter W; DWORD, DINT and REAL share D. Any other type, TN
            ' for example, leaves both the size letter and the bit suffix empty.
            Case MManager.NumType.TWORD, MManager.NumType.TINT
                SizeSign = "W"
                BitSign = ""
            Case MManager.NumType.TDWORD, MManager.NumType.TDINT, MManager.NumType.TREAL
                SizeSign = "D"
                BitSign = ""
            Case Else
                SizeSign = ""
                BitSign = ""
        End Select

        ' Only the four-byte constant case uses Buf, to rejoin the two halves of the value that
        ' sit on either side of the kind byte.
        Dim Buf As Byte()

        ' For a bit operand the low 5 bits of the kind byte select the area. Example: kind byte
        ' 160 And 31 = 0, so input area I. Other operands use the whole byte, as &T is 35. Codes
        ' not listed leave Para empty, and the pointer still moves on by three.
        Select Case BS(IndexPointer + 2) And If(Type = MManager.NumType.TBOOL, 31, 255)
            Case MManager.BinKind.I
                ' Area operands read the address as a little-endian 16-bit number from the first
                ' two bytes. For example, bytes 10 and 1 give 10 + 1 * 256 = 266, so a TBYTE
                ' operand in area V prints as VB266, and a TBOOL one with bit 3 prints as V266.3.
                Para = "I" & SizeSign & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString & BitSign
            Case MManager.BinKind.Q
                Para = "Q" & SizeSign & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString & BitSign
            Case MManager.BinKind.M
                Para = "M" & SizeSign & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString & BitSign
            Case MManager.BinKind.V
                Para = "V" & SizeSign & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString & BitSign
            Case MManager.BinKind.S
                Para = "S" & SizeSign & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString & BitSign
            Case MManager.BinKind.SM
                Para = "SM" & SizeSign & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString & BitSign
            Case MManager.BinKind.L
                Para = "L" & SizeSign & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString & BitSign
            Case MManager.BinKind.TB
                ' Bit-form timer: the word holds the timer number divided by 8, and the top three
                ' bits of the kind hold the remainder, matching how TransInput encodes a TBOOL T
                ' operand. For example, word 4 with top bits 5 gives (4 << 3) + 5 = 37, printed as
                ' T37.
                Para = "T" & (((BS(IndexPointer) + BS(IndexPointer + 1) * 256) << 3) + ((BS(IndexPointer + 2) And 224) >> 5)).ToString
            Case MManager.BinKind.CB
                ' Bit-form counter with the same packing: word 2 with top bits 1 gives (2 << 3) +
                ' 1 = 17, printed as C17.
                Para = "C" & (((BS(IndexPointer) + BS(IndexPointer + 1) * 256) << 3) + ((BS(IndexPointer + 2) And 224) >> 5)).ToString
            Case MManager.BinKind.AIW
                Para = "AI" & SizeSign & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString & BitSign
            Case MManager.BinKind.AQW
                Para = "AQ" & SizeSign & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString & BitSign
            ' Word-form T, C, AC and HC operands print their number with no size letter or bit
            ' suffix, whatever Type was passed in.
            Case MManager.BinKind.T
                Para = "T" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.C
                Para = "C" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.AC
                Para = "AC" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.HC
                Para = "HC" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.D
                Para = "D" & SizeSign & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString & BitSign
            ' Two-byte constants. BOOL and BYTE show only the low byte; WORD reads the pair
            ' unsigned and INT reads it signed. So bytes 255 255 print as 65535 for WORD but as -1
            ' for INT. Any other Type leaves Para empty.
            Case MManager.BinKind.ConstantB2
                '常数 两字节
                Select Case Type
                    Case MManager.NumType.TBOOL
                        Para = BS(IndexPointer).ToString
                    Case MManager.NumType.TBYTE
                        Para = BS(IndexPointer).ToString
                    Case MManager.NumType.TWORD
                        Para = (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
                    Case MManager.NumType.TINT
                        ' ToInt16 uses the machine byte order, which agrees with the low + high *
                        ' 256 sum used elsewhere in this function on little-endian systems.
                        Para = BitConverter.ToInt16(BS, IndexPointer).ToString
                End Select
            Case MManager.BinKind.ConstantB4
                '常数 四字节
                Buf = New Byte(3) {}
                Array.Copy(BS, IndexPointer, Buf, 0, 2)
                Array.Copy(BS, IndexPointer + 3, Buf, 2, 2)
                Select Case Type
                    Case MManager.NumType.TDWORD
                        ' The same four bytes are read as unsigned for DWORD, signed for DINT and
                        ' as a Single for REAL. Any other Type leaves Para empty.
                        Para = BitConverter.ToUInt32(Buf, 0).ToString
                    Case MManager.NumType.TDINT
                        Para = BitConverter.ToInt32(Buf, 0).ToString
                    Case MManager.NumType.TREAL
                        Para = BitConverter.ToSingle(Buf, 0).ToString
                End Select
                ' Skips the two high bytes that follow the kind byte. Together with the common
                ' step of three below, the pointer moves five bytes for this operand.
                IndexPointer = IndexPointer + 2
            Case MManager.BinKind.ptVD
                ' Pointer and address-of operands print their prefix and the raw 16-bit number,
                ' ignoring the size letter and bit suffix.
                Para = "*VD" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.ptAC
                Para = "*AC" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.ptLD
                Para = "*LD" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.adrIB
                Para = "&IB" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.adrQB
                Para = "&QB" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.adrMB
                Para = "&MB" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.adrVB
                Para = "&VB" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.adrSB
                Para = "&SB" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.adrSMB
                Para = "&SMB" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.adrT
                Para = "&T" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
            Case MManager.BinKind.adrC
                Para = "&C" & (BS(IndexPointer) + BS(IndexPointer + 1) * 256).ToString
        End Select

        ' Every path reaches this step, so each call consumes three bytes, or five for a four-byte
        ' constant. The caller reads the next operand starting at the updated IndexPointer.
        IndexPointer = IndexPointer + 3
        Return Para

    End Function

    ''' <summary>
    ''' 将输入字符串转换为二进制操作数
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <param name="Type">数据类型</param>
    ''' <returns>真假 字节数组 后缀标志</returns>
    ''' <remarks></remarks>
    Public Function TransInput(ByVal Permissions As String, ByVal s As String, ByVal Type As MManager.NumType) As BinResult
        Dim Res As CheckResult
        ' Bin starts empty and Kind starts at its default value; these are what the no-operand
        ' return and the failure returns hand back.
        Dim Bin As Byte() = New Byte() {}
        Dim Kind As MManager.BinKind

        '无操作数
        If Type = MManager.NumType.TN Then Return New BinResult(True, Bin, Kind)

        ' A null string returns false here rather than reaching the Check functions, whose
        ' Regex.Match calls would throw on Nothing.
        If s Is Nothing Then Return New BinResult(False, Bin, Kind)

        '常数
        Res = CheckConstant(Permissions, s, Type)
        ' Constants are tried first. CheckConstant has already range-checked CutStr for this Type,
        ' and the conversions below rely on that. BOOL, BYTE and INT become two signed bytes and
        ' WORD two unsigned bytes, all tagged ConstantB2. DWORD, DINT and REAL become four bytes
        ' tagged ConstantB4. For example, "16#FFFF" with TINT arrives as "-1" and becomes bytes
        ' 255 255.
        If Res.R Then
            Select Case Type
                Case MManager.NumType.TBOOL, MManager.NumType.TBYTE
                    Bin = BitConverter.GetBytes(CShort(Res.CutStr))
                    Kind = MManager.BinKind.ConstantB2
                Case MManager.NumType.TWORD
                    Bin = BitConverter.GetBytes(CUShort(Res.CutStr))
                    Kind = MManager.BinKind.ConstantB2
                Case MManager.NumType.TINT
                    Bin = BitConverter.GetBytes(CShort(Res.CutStr))
                    Kind = MManager.BinKind.ConstantB2
                Case MManager.NumType.TDWORD
                    Bin = BitConverter.GetBytes(CUInt(Res.CutStr))
                    Kind = MManager.BinKind.ConstantB4
                Case MManager.NumType.TDINT
                    Bin = BitConverter.GetBytes(CInt(Res.CutStr))
                    Kind = MManager.BinKind.ConstantB4
                Case MManager.NumType.TREAL
                    Bin = BitConverter.GetBytes(CSng(Res.CutStr))
                    Kind = MManager.BinKind.ConstantB4
            End Select
            Return New BinResult(True, Bin, Kind)
        End If

        ' The anchored patterns of the checks that follow begin with distinct prefixes, so at most
        ' one of them can accept a given string. Their order therefore only decides how many
        ' checks run before a match.
        Res = CheckT(Permissions, s)
        If Res.R Then
            ' As a TBOOL operand, a timer is stored in bit form: the word holds the number divided
            ' by 8, and the kind is 7 plus the remainder shifted into the top three bits. For
            ' example, T37 gives 37 >> 3 = 4, stored as bytes 4 0, and kind 7 + (5 << 5) = 167.
            ' The TB branch of AsmInfoToPara rebuilds (4 << 3) + 5 = 37.
            If Type = MManager.NumType.TBOOL Then
                Bin = BitConverter.GetBytes(CShort(CByte(Res.CutStr) >> 3))
                Kind = CType(7 + ((CByte(Res.CutStr) And 7) << 5), MManager.BinKind)
            Else
                ' For every other Type, the timer number itself is stored as a 16-bit word with
                ' kind T.
                Kind = MManager.BinKind.T
                Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            End If
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAdrT(Permissions, s)
        If Res.R Then
            ' The &T address-of form always stores the plain timer number; it has no bit-form
            ' packing.
            Kind = MManager.BinKind.adrT
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckC(Permissions, s)
        If Res.R Then
            ' Counters use the same bit-form packing with 8 as the low part. For example, C17
            ' gives word 17 >> 3 = 2 and kind 8 + ((17 And 7) << 5) = 8 + 32 = 40.
            If Type = MManager.NumType.TBOOL Then
                Bin = BitConverter.GetBytes(CShort(Res.CutStr) >> 3)
                Kind = CType(8 + ((CByte(Res.CutStr) And 7) << 5), MManager.BinKind)
            Else
                Kind = MManager.BinKind.C
                Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            End If
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAdrC(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.adrC
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        ' DB operands are stored under kind D, with the block number as the word.
        Res = CheckDB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.D
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        '位地址 字节号.位号
        Dim Frac As Single
        ' The bit checks that follow share these: Num is the "byte.bit" text as a Single, IntPart
        ' is its byte part, and Frac is the bit digit as a tenth.
        Dim IntPart As Integer
        Dim Num As Single

        Res = CheckI(Permissions, s)
        If Res.R Then
            ' Bit address in area I. For example, "1.3" gives Num 1.3, IntPart 1 and Frac about
            ' 0.3. Frac * 10 lands close to 3, and CLng rounds it to exactly 3, absorbing the
            ' Single error. The kind becomes 0 + (3 << 5) = 96 and the word holds 1, which
            ' AsmInfoToPara prints back as I1.3.
            Num = CSng(Res.CutStr)
            ' Decimal.Floor takes the byte part. The bit checks accept only non-negative values,
            ' so this is the same as dropping the fraction.
            IntPart = Convert.ToInt32(Decimal.Floor(CDec(Num)))
            Frac = Num - IntPart
            Kind = CType(0L + (CLng(Frac * 10) << 5), MManager.BinKind)
            Bin = BitConverter.GetBytes(CShort(IntPart))
            Return New BinResult(True, Bin, Kind)
        End If

        ' The byte, word and double-word forms of an area all share that area's kind, because the
        ' size is not kept in the operand bytes. AsmInfoToPara recovers the size letter from the
        ' Type it is given instead.
        Res = CheckIB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.I
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckIW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.I
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckID(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.I
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        ' The &IB address-of operand stores the byte number as a 16-bit word under its own kind.
        Res = CheckAdrIB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.adrIB
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckQ(Permissions, s)
        If Res.R Then
            Num = CSng(Res.CutStr)
            IntPart = Convert.ToInt32(Decimal.Floor(CDec(Num)))
            Frac = Num - IntPart
            Kind = CType(1L + (CLng(Frac * 10) << 5), MManager.BinKind)
            Bin = BitConverter.GetBytes(CShort(IntPart))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckQB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.Q
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckQW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.Q
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckQD(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.Q
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAdrQB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.adrQB
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckV(Permissions, s)
        If Res.R Then
            Num = CSng(Res.CutStr)
            IntPart = Convert.ToInt32(Decimal.Floor(CDec(Num)))
            Frac = Num - IntPart
            ' V bits use area code 3. For example, V100.2 gives word 100 and kind 3 + (2 << 5) =
            ' 67.
            Kind = CType(3L + (CLng(Frac * 10) << 5), MManager.BinKind)
            Bin = BitConverter.GetBytes(CShort(IntPart))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckVB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.V
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckVW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.V
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckVD(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.V
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckPointVD(Permissions, s)
        If Res.R Then
            ' A *VD pointer operand stores the VD byte number under kind ptVD.
            Kind = MManager.BinKind.ptVD
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAdrVB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.adrVB
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckM(Permissions, s)
        If Res.R Then
            Num = CSng(Res.CutStr)
            IntPart = Convert.ToInt32(Decimal.Floor(CDec(Num)))
            Frac = Num - IntPart
            ' M bits use area code 2. For example, M5.1 gives word 5 and kind 2 + (1 << 5) = 34.
            Kind = CType(2L + (CLng(Frac * 10) << 5), MManager.BinKind)
            Bin = BitConverter.GetBytes(CShort(IntPart))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckMB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.M
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckMW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.M
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckMD(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.M
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAdrMB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.adrMB
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckS(Permissions, s)
        If Res.R Then
            Num = CSng(Res.CutStr)
            IntPart = Convert.ToInt32(Decimal.Floor(CDec(Num)))
            Frac = Num - IntPart
            ' S bits use area code 4. For example, S0.4 gives word 0 and kind 4 + (4 << 5) = 132.
            Kind = CType(4L + (CLng(Frac * 10) << 5), MManager.BinKind)
            Bin = BitConverter.GetBytes(CShort(IntPart))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckSB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.S
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckSW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.S
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckSD(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.S
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAdrSB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.adrSB
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckSM(Permissions, s)
        If Res.R Then
            Num = CSng(Res.CutStr)
            IntPart = Convert.ToInt32(Decimal.Floor(CDec(Num)))
            Frac = Num - IntPart
            ' SM bits use area code 5. For example, SM0.0 gives word 0 and kind 5, since bit 0
            ' adds nothing to the top bits.
            Kind = CType(5L + (CLng(Frac * 10) << 5), MManager.BinKind)
            Bin = BitConverter.GetBytes(CShort(IntPart))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckSMB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.SM
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckSMW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.SM
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckSMD(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.SM
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckL(Permissions, s)
        If Res.R Then
            Num = CSng(Res.CutStr)
            IntPart = Convert.ToInt32(Decimal.Floor(CDec(Num)))
            Frac = Num - IntPart
            ' L bits use area code 6. For example, L3.7 gives word 3 and kind 6 + (7 << 5) = 230.
            Kind = CType(6L + (CLng(Frac * 10) << 5), MManager.BinKind)
            Bin = BitConverter.GetBytes(CShort(IntPart))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckLB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.L
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckLW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.L
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckLD(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.L
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckPointLD(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.ptLD
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAC(Permissions, s)
        If Res.R Then
            ' AC, *AC, AIW, AQW and HC operands each store their number as the 16-bit word under a
            ' kind of their own, with no size or bit packing.
            Kind = MManager.BinKind.AC
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckPointAC(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.ptAC
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAIW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.AIW
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAQW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.AQW
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckHC(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.HC
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAdrSMB(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.adrSMB
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAdrAIW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.adrIB
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        Res = CheckAdrAQW(Permissions, s)
        If Res.R Then
            Kind = MManager.BinKind.adrQB
            Bin = BitConverter.GetBytes(CShort(Res.CutStr))
            Return New BinResult(True, Bin, Kind)
        End If

        ' Reached when no check accepted s. This covers areas whose token is missing from
        ' Permissions, numbers out of range, and unknown text; all return false with empty bytes.
        Return New BinResult(False, Bin, Kind)

    End Function

    ''' <summary>
    ''' Plain substring test. Callers wrap each token in commas so that ",S," cannot match inside
    ''' ",SM,". This means Permissions must carry a comma before its first token and after its last,
    ''' as in ",I,IB,Constant,".
    ''' </summary>
    Private Function FindSubString(ByVal MainString As String, ByVal SubString As String) As Boolean
        '找到了说明这个元件/数据类型可用
        If MainString.IndexOf(SubString) >= 0 Then Return True
        Return False
    End Function


    ''' <summary>
    ''' Accepts decimal text, ON/OFF, and base-2 or base-16 text, and returns the decimal form for
    ''' the given Type. Based input is first rewritten into s as a decimal string. The regex blocks
    ''' after NumLabel then apply the range for Type, so all forms of input pass the same final
    ''' test.
    ''' </summary>
    Public Function CheckConstant(ByVal Permissions As String, ByVal s As String, ByVal Type As MManager.NumType) As CheckResult

        '不包含常数的元件
        If FindSubString(Permissions, ",Constant,") = False Then Return New CheckResult(False, s)

        '进制符号位置
        Dim Sign As Integer
        '进制序数
        Dim RadixText As String
        '进制S
        Dim Radix As Integer
        '进制内容
        Dim Digits As String
        Dim k As Integer
        Dim j As Integer


        '转换后的值  
        Dim NewValue As Long = 0

        ' The Try covers only the base conversion. A non-numeric base before the #, a bad binary
        ' digit, or a signed binary with no digits each raise an exception that the Catch turns
        ' into false.
        Try


            '如果包含布尔常数
            If s = "ON" Then
                ' ON and OFF are matched case-sensitively and only as the whole string. They skip
                ' the base handling and reach the range check as "1" and "0", so with TBYTE, "ON"
                ' is accepted as "1".
                s = "1"
                GoTo NumLabel
            End If
            If s = "OFF" Then
                s = "0"
                GoTo NumLabel
            End If

        
            '检查进制
            Sign = s.IndexOf("#")

            '存在进制符号
            If Sign > 0 Then
                '序数
                RadixText = s.Substring(0, Sign)
                '进制
                Radix = CInt(RadixText)
                '进制修饰 不包括进制标识符
                Digits = s.Substring(Sign + 1)
                ' Underscores act as digit separators. For example, "2#1010_1010" becomes
                ' "10101010", whose unsigned value is 170.
                Digits = Digits.Replace("_", "")

                ' Only bases 2 and 16 are converted. Any other base leaves s with its # in place,
                ' so the decimal patterns after NumLabel reject it. "#FF" is rejected the same
                ' way, because a # at index 0 skips this block.
                Select Case Radix
                    Case 2
                        '二进制

                        ' 整数有符号
                        If Type = MManager.NumType.TINT OrElse Type = MManager.NumType.TDINT Then                           '检查每一位是否符合二进制要求

                            '会影响到符号位为零的情况
                            For j = 1 To Digits.Length - 1
                                ' Signed binary is read as two's complement. The first digit is
                                ' the sign, the remaining digits are summed as an unsigned value,
                                ' and a leading 1 then subtracts 2 to the power of the remaining
                                ' length. For example, with TINT, "1111111111111111" sums to
                                ' 32767, and the sign step gives 32767 - 32768 = -1; "0101" gives
                                ' 5.
                                If (Digits.Chars(j) = "0"c OrElse Digits.Chars(j) = "1"c) Then

                                    NewValue = NewValue * Radix
                                    ' Val of a single "0" or "1" character gives 0 or 1, so each
                                    ' step computes NewValue * 2 + digit.
                                    NewValue = NewValue + Val(Digits.Chars(j))
                                Else
                                    Throw New Exception("二进制值输入错误，带有无法辨识的字符")
                                End If
                            Next
                            '计算符号位二进制

                            If Digits.Chars(0) = "0"c Then
                                '正数
                            ElseIf Digits.Chars(0) = "1"c Then
                                '负数,禁止输入1#1这样的负数
                                NewValue = NewValue - (1L << (Digits.Length - 1))
                            End If

                        Else
                            ' Unsigned types read every digit, so "2#1010" gives 10. The range
                            ' check after NumLabel then bounds the result for Type.
                            For k = 0 To Digits.Length - 1
                                If (Digits.Chars(k) = "0"c OrElse Digits.Chars(k) = "1"c) Then

                                    NewValue = NewValue * Radix
                                    NewValue = NewValue + Val(Digits.Chars(k))
                                Else
                                    Throw New Exception("二进制值输入错误，带有无法辨识的字符")
                                End If
                            Next
                        End If
                        ' The decimal result replaces s, so the shared range check below handles
                        ' binary input exactly like typed decimal input.
                        s = NewValue.ToString

                    Case 16

                        Digits = s.Substring(Sign + 1)
                        Digits = Digits.Replace("_", "")

                        Dim r As Regex
                        '正则匹配 从头到结尾的一个或多个十六进制数
                        r = New Regex("^[0123456789ABCDEF]+$")
                        ' The pattern accepts uppercase hex digits only, so "16#ff" leaves s
                        ' unchanged and fails later. For signed types, a value with the top bit
                        ' set is folded to its negative: with TINT, "16#FFFF" becomes -1 and
                        ' "16#8000" becomes -32768. TDINT does the same at 32 bits.
                        If r.Match(Digits).Success Then
                            ' CLng accepts the "&H" hex literal form, and Long is wide enough to
                            ' hold a full 32-bit unsigned value before the folding step.
                            NewValue = CLng("&H" + Digits)
                            If Type = MManager.NumType.TINT AndAlso NewValue > 32767 AndAlso NewValue <= 65535 Then
                                NewValue = NewValue - 65536L
                            ElseIf Type = MManager.NumType.TDINT AndAlso NewValue > 2147483647 AndAlso NewValue <= 4294967295L Then
                                NewValue = NewValue - 4294967296L
                            End If
                            s = NewValue.ToString
                        End If

                End Select
            End If

        Catch ex As Exception
            ' Any parse error during base conversion ends here with false.
            Return New CheckResult(False, s)
        End Try

NumLabel:

        Dim NumR As Regex
        '正则匹配 从头到结尾的一个或多个十进制数
        NumR = New Regex("^\+?\d+$")

        '正则匹配负数
        Dim negativeR As Regex
        negativeR = New Regex("^-\d+$")

        ' Integer constants: an optional + or a leading -, then digits only. TREAL has no case
        ' here and falls through to the next block. So does any integer type whose range test
        ' fails, and that block then rejects it.
        If NumR.Match(s).Success OrElse negativeR.Match(s).Success Then
            Select Case Type
                Case MManager.NumType.TBOOL
                    ' Val ignores a leading +, so "+5" compares as 5. BOOL and WORD take their
                    ' upper bound from MManager.MemoRange; the other types use the fixed limits of
                    ' their width.
                    If Val(s) >= 0 And Val(s) <= MManager.MemoRange.ConstantBOOL_To Then
                        Return New CheckResult(True, s)
                    End If
                Case MManager.NumType.TBYTE
                    If Val(s) >= 0 And Val(s) <= 255 Then
                        Return New CheckResult(True, s)
                    End If
                Case MManager.NumType.TWORD
                    If Val(s) >= 0 And Val(s) <= MManager.MemoRange.ConstantWORD_To Then
                        Return New CheckResult(True, s)
                    End If
                Case MManager.NumType.TDWORD
                    ' DWORD accepts 0 to 4294967295. Val returns a Double, which holds integers of
                    ' this size exactly, so the comparison is not affected by rounding.
                    If Val(s) >= 0 And Val(s) <= 4294967295L Then
                        Return New CheckResult(True, s)
                    End If
                Case MManager.NumType.TINT
                    ' INT and DINT also accept negatives down to their minimum, for example -32768
                    ' for INT and Int32.MinValue for DINT.
                    If Val(s) >= -32768 And Val(s) <= 32767 Then
                        Return New CheckResult(True, s)
                    End If
                Case MManager.NumType.TDINT
                    If Val(s) >= Int32.MinValue And Val(s) <= Int32.MaxValue Then
                        Return New CheckResult(True, s)
                    End If

            End Select
        End If

        ' Real constants: this pattern adds an optional fractional part, so "1.5", "-2." and a
        ' plain "7" all qualify. No exponent form is accepted.
        NumR = New Regex("^\+?\d+\.?\d*$")
        negativeR = New Regex("^-\d+\.?\d*$")
        If NumR.Match(s).Success OrElse negativeR.Match(s).Success Then
            Select Case Type
                Case MManager.NumType.TREAL
                    ' Bounds the value to the Single range on both sides. Only TREAL has a case
                    ' here, so integer types that reach this block end up false.
                    If CDbl(s) >= -3.4028234663852886E+38 And CSng(s) <= Single.MaxValue Then
                        'Single.MaxValue = 3.4028234663852886E+38
                        Return New CheckResult(True, s)
                    End If


            End Select
        End If

        ' Everything else ends here, including text with letters and a base prefix that was left
        ' unconverted. s is returned as it stands, which may already be rewritten in decimal.
        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 点内存
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>真假 整形值转换后的字符串</returns>
    ''' <remarks></remarks>
    Public Function CheckT(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",T,") = False Then Return New CheckResult(False, s)


        Dim r As Regex
        ' Accepts "T" followed by digits, with a number from 0 to 63, and returns only the digits.
        ' Leading zeros pass, so "T007" yields "007", which Val and CShort read as 7.
        r = New Regex("^T\d+$")
        If r.Match(s).Success Then

            'T后面的数字
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "T", "")
            If Val(num) >= 0 And Val(num) <= 63 Then
                Return New CheckResult(True, num)
            End If


        End If
        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 地址操作符
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>真假 整形值转换后的字符串</returns>
    ''' <remarks></remarks>
    Public Function CheckAdrT(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",&T,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        ' The &T address-of form follows the same rule as CheckT: numbers from 0 to 63, with the
        ' digits returned without the "&T" prefix.
        r = New Regex("^&T\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "&T", "")
            If Val(num) >= 0 And Val(num) <= 63 Then
                Return New CheckResult(True, num)
            End If
        End If
        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 检测C区元件
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确 原字符串</returns>
    ''' <remarks></remarks>
    Public Function CheckC(ByVal Permissions As String, ByVal s As String) As CheckResult
        '不包含该元件
        If FindSubString(Permissions, ",C,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        ' Counters: "C" followed by digits, from 0 to 32 inclusive. The digits come back without
        ' the prefix for TransInput to convert.
        r = New Regex("^C\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "C", "")
            If Val(num) >= 0 And Val(num) <= 32 Then
                Return New CheckResult(True, num)
            End If
        End If
        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 地址操作符
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确 原字符串</returns>
    ''' <remarks></remarks>
    Public Function CheckAdrC(ByVal Permissions As String, ByVal s As String) As CheckResult
        '不包含该元件
        If FindSubString(Permissions, ",&C,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        ' The &C address-of form uses the same 0 to 32 range as CheckC.
        r = New Regex("^&C\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "&C", "")
            If Val(num) >= 0 And Val(num) <= 32 Then
                Return New CheckResult(True, num)
            End If
        End If
        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 检测DB区元件
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确 原字符串</returns>
    ''' <remarks></remarks>
    Public Function CheckDB(ByVal Permissions As String, ByVal s As String) As CheckResult
        '不包含该元件
        If FindSubString(Permissions, ",DB,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        r = New Regex("^DB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "DB", "")
            ' Block numbers must be below 999, so DB0 through DB998 pass. This is the only bound
            ' in this module written as a strict less-than on a whole number.
            If Val(num) >= 0 And Val(num) < 999 Then
                Return New CheckResult(True, num)
            End If
        End If
        Return New CheckResult(False, s)

    End Function

    '检测常用块
    ''' <summary>
    ''' I 数字量输入
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确 原字符串</returns>
    ''' <remarks></remarks>
    Public Function CheckI(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",I,") = False Then Return New CheckResult(False, s)

        '正则匹配 I后面跟着的是多少位数数字 
        '.表示任意字符！！！需要转码
        Dim r As Regex
        r = New Regex("^I\d+\.[01234567]$")
        If r.Match(s).Success Then
            'I后面的数字
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "I", "")
            '范围 0-15.0-7
            Dim Cnum As Single = CSng(num)
            ' The bound applies to the whole "byte.bit" value as a Single, with a strict
            ' less-than. For a whole-number bound N, the last accepted address is (N - 1).7 and
            ' N.0 fails. CutStr keeps the dot so TransInput can split byte and bit.
            If Cnum >= 0 And Cnum < MManager.MemoRange.I_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)


    End Function


    ''' <summary>
    ''' 字节寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckIB(ByVal Permissions As String, ByVal s As String) As CheckResult


        '不包含该元件
        If FindSubString(Permissions, ",IB,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^IB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "IB", "")
            ' Byte form: the digits must not exceed MemoRange.I_BTo. Unlike the bit form, this
            ' bound is inclusive.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.I_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)
    End Function

    ''' <summary>
    ''' 字存取
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckIW(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",IW,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^IW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "IW", "")
            ' Word form, bounded inclusively by MemoRange.I_WTo. The number is returned exactly as
            ' typed, leading zeros included.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.I_WTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 双字存取
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckID(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",ID,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^ID\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "ID", "")
            ' Double-word form, bounded inclusively by MemoRange.I_DTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.I_DTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 地址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAdrIB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",&IB,") = False Then Return New CheckResult(False, s)


        Dim r As Regex
        r = New Regex("^&IB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "&IB", "")
            ' &IB reuses the IB byte bound, I_BTo, so an address-of operand can name any byte that
            ' IB accepts.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.I_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 数字量输出
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckQ(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",Q,") = False Then Return New CheckResult(False, s)


        Dim r As Regex
        r = New Regex("^Q\d+\.[01234567]$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "Q", "")
            Dim Cnum As Single = CSng(num)
            ' Q bit form: the same shape as CheckI, with Q_To as the exclusive bound on the
            ' "byte.bit" value.
            If Cnum >= 0 And Cnum < MManager.MemoRange.Q_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字节寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckQB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",QB,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^QB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "QB", "")
            ' QB byte form, bounded inclusively by Q_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.Q_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)
    End Function

    ''' <summary>
    ''' 字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckQW(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",QW,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^QW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "QW", "")
            ' QW word form, bounded inclusively by Q_WTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.Q_WTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 双字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckQD(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",QD,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        r = New Regex("^QD\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "QD", "")
            ' QD double-word form, bounded inclusively by Q_DTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.Q_DTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)
    End Function

    ''' <summary>
    ''' 地址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAdrQB(ByVal Permissions As String, ByVal s As String) As CheckResult
        '不包含该元件
        If FindSubString(Permissions, ",&QB,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^&QB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "&QB", "")
            ' &QB reuses the QB byte bound, Q_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.Q_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' V 变量寄存器
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckV(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",V,") = False Then Return New CheckResult(False, s)


        Dim r As Regex
        r = New Regex("^V\d+\.[01234567]$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "V", "")
            Dim Cnum As Single = CSng(num)
            ' V bit form: the "byte.bit" value must be strictly below V_To, compared as a Single.
            If Cnum >= 0 And Cnum < MManager.MemoRange.V_To Then
                Return New CheckResult(True, num)
            End If
        End If


        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字节寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckVB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",VB,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^VB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "VB", "")
            ' VB byte form, bounded inclusively by V_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.V_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckVW(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",VW,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^VW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "VW", "")
            ' VW word form, bounded inclusively by V_WTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.V_WTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 双字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckVD(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",VD,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^VD\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "VD", "")
            ' VD double-word form, bounded inclusively by V_DTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.V_DTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 地址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAdrVB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",&VB,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^&VB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "&VB", "")
            ' &VB reuses the VB byte bound, V_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.V_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 间址元件
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckPointVD(ByVal Permissions As String, ByVal s As String) As CheckResult
        '不包含该元件
        If FindSubString(Permissions, ",*VD,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        ' The * is escaped in both the pattern and the Replace below, because both take regular
        ' expressions. A bare leading * is a quantifier with nothing to repeat, and the Regex
        ' constructor rejects it.
        r = New Regex("^\*VD\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "\*VD", "")
            ' A VD pointer must name a double-word address within V_DTo, the same limit CheckVD
            ' applies.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.V_DTo Then
                Return New CheckResult(True, num)
            End If
        End If
        Return New CheckResult(False, s)
    End Function

    ''' <summary>
    ''' M 变量寄存器
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckM(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",M,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        r = New Regex("^M\d+\.[01234567]$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "M", "")
            Dim Cnum As Single = CSng(num)
            ' M bit form: the "byte.bit" value must be strictly below M_To, compared as a Single.
            If Cnum >= 0 And Cnum < MManager.MemoRange.M_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字节寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckMB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",MB,") = False Then Return New CheckResult(False, s)


        Dim r As Regex
        r = New Regex("^MB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "MB", "")
            ' MB byte form, bounded inclusively by M_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.M_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckMW(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",MW,") = False Then Return New CheckResult(False, s)


        Dim r As Regex
        r = New Regex("^MW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "MW", "")
            ' MW word form, bounded inclusively by M_WTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.M_WTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 双字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckMD(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",MD,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^MD\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "MD", "")
            ' MD double-word form, bounded inclusively by M_DTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.M_DTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 地址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAdrMB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",&MB,") = False Then Return New CheckResult(False, s)


        Dim r As Regex
        r = New Regex("^&MB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "&MB", "")
            ' &MB reuses the MB byte bound, M_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.M_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' S 状态寄存器
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckS(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",S,") = False Then Return New CheckResult(False, s)


        Dim r As Regex
        r = New Regex("^S\d+\.[01234567]$")
        If r.Match(s).Success Then
            ' Replace removes the single S. The pattern has already required a digit right after
            ' it, so "SM0.0" never reaches this point and CheckSM handles it instead.
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "S", "")
            Dim Cnum As Single = CSng(num)
            ' S bit form: the "byte.bit" value must be strictly below S_To.
            If Cnum >= 0 And Cnum < MManager.MemoRange.S_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字节寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckSB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",SB,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^SB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "SB", "")
            ' SB byte form, bounded inclusively by S_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.S_BTo Then
                Return New CheckResult(True, num)
            End If
        End If


        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckSW(ByVal Permissions As String, ByVal s As String) As CheckResult
        '不包含该元件
        If FindSubString(Permissions, ",SW,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^SW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "SW", "")
            ' SW word form, bounded inclusively by S_WTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.S_WTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 双字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckSD(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",SD,") = False Then Return New CheckResult(False, s)


        Dim r As Regex
        r = New Regex("^SD\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "SD", "")
            ' SD double-word form, bounded inclusively by S_DTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.S_DTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 地址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAdrSB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",&SB,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        r = New Regex("^&SB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "&SB", "")
            ' &SB reuses the SB byte bound, S_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.S_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' SM 系统存储器
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckSM(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",SM,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^SM\d+\.[01234567]$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "SM", "")
            Dim Cnum As Single = CSng(num)
            ' SM bit form: the "byte.bit" value must be strictly below SM_To. Only the leading SM
            ' is stripped, because the pattern allows digits and one dot after it.
            If Cnum >= 0 And Cnum < MManager.MemoRange.SM_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字节寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckSMB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",SMB,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        r = New Regex("^SMB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "SMB", "")
            ' SMB byte form, bounded inclusively by SM_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.SM_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckSMW(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",SMW,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^SMW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "SMW", "")
            ' SMW word form, bounded inclusively by SM_WTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.SM_WTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 双字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckSMD(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",SMD,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^SMD\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "SMD", "")
            ' SMD double-word form, bounded inclusively by SM_DTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.SM_DTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 地址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAdrSMB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",&SMB,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^&SMB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "&SMB", "")
            ' &SMB reuses the SMB byte bound, SM_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.SM_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 地址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAdrAIW(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",&AIW,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^&AIW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "&AIW", "")
            ' &AIW shares its bound, AIW_To, with the plain AIW form.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.AIW_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 地址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAdrAQW(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",&AQW,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^&AQW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "&AQW", "")
            ' &AQW shares its bound, AQW_To, with the plain AQW form.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.AQW_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' L 局部存储区
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckL(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",L,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        r = New Regex("^L\d+\.[01234567]$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "L", "")
            Dim Cnum As Single = CSng(num)
            ' The L bit form uses a fixed bound of 4 rather than a MemoRange value, so L0.0 to
            ' L3.7 pass and L4.0 fails.
            If Cnum >= 0 And Cnum < 4 Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字节寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckLB(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",LB,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        r = New Regex("^LB\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "LB", "")
            ' LB byte form, bounded inclusively by L_BTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.L_BTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckLW(ByVal Permissions As String, ByVal s As String) As CheckResult
        '不包含该元件
        If FindSubString(Permissions, ",LW,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^LW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "LW", "")
            ' LW word form, bounded inclusively by L_WTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.L_WTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 双字寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckLD(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",LD,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^LD\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "LD", "")
            ' LD double-word form, bounded inclusively by L_DTo.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.L_DTo Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)
    End Function

    ''' <summary>
    ''' 间址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确 原字符串</returns>
    ''' <remarks></remarks>
    Public Function CheckPointLD(ByVal Permissions As String, ByVal s As String) As CheckResult
        '不包含该元件
        If FindSubString(Permissions, ",*LD,") = False Then Return New CheckResult(False, s)
        Dim r As Regex
        r = New Regex("^\*LD\d+$")

        If r.Match(s).Success Then
            ' The escaped \*LD removes the literal prefix. A *LD pointer must name an address
            ' within L_DTo, the same limit CheckLD applies.
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "\*LD", "")
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.L_DTo Then
                Return New CheckResult(True, num)
            End If
        End If
        Return New CheckResult(False, s)
    End Function

    ''' <summary>
    ''' 累加器
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAC(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",AC,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^AC\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "AC", "")
            ' Accumulator numbers run from 0 to AC_To inclusive.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.AC_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 间址寻址
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确 原字符串</returns>
    ''' <remarks></remarks>
    Public Function CheckPointAC(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",*AC,") = False Then Return New CheckResult(False, s)


        Dim r As Regex
        r = New Regex("^\*AC\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "\*AC", "")
            ' *AC pointers use the same accumulator range, AC_To, with the * escaped as in the
            ' other pointer checks.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.AC_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 存取
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAIW(ByVal Permissions As String, ByVal s As String) As CheckResult
        '不包含该元件
        If FindSubString(Permissions, ",AIW,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^AIW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "AIW", "")
            ' AIW word numbers run from 0 to AIW_To inclusive; there is no separate bit or byte
            ' form for this area here.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.AIW_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)

    End Function

    ''' <summary>
    ''' 存取
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckAQW(ByVal Permissions As String, ByVal s As String) As CheckResult

        '不包含该元件
        If FindSubString(Permissions, ",AQW,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^AQW\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "AQW", "")
            ' AQW word numbers run from 0 to AQW_To inclusive.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.AQW_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)


    End Function

    ''' <summary>
    ''' 高速计数器
    ''' </summary>
    ''' <param name="Permissions">权限字符串</param>
    ''' <param name="s">被检测字符串</param>
    ''' <returns>数字是否正确</returns>
    ''' <remarks></remarks>
    Public Function CheckHC(ByVal Permissions As String, ByVal s As String) As CheckResult
        '不包含该元件
        If FindSubString(Permissions, ",HC,") = False Then Return New CheckResult(False, s)

        Dim r As Regex
        r = New Regex("^HC\d+$")
        If r.Match(s).Success Then
            Dim num As String = Text.RegularExpressions.Regex.Replace(s, "HC", "")
            ' High-speed counter numbers run from 0 to HC_To inclusive, and the digits are
            ' returned for TransInput to store under kind HC.
            If Val(num) >= 0 And Val(num) <= MManager.MemoRange.HC_To Then
                Return New CheckResult(True, num)
            End If
        End If

        Return New CheckResult(False, s)


    End Function

End Module
