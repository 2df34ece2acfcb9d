''' <summary>
''' Turns a compiled program image back into a list of command records. BinToAsm walks the image
''' from its start, and at each offset DecodeAt tries a fixed chain of matchers that compare the
''' bytes against instruction patterns and append one record per match to a Collection keyed by that
''' offset. Before BinToAsm is called, SetBinInfo must supply the image, SetUpProgAddr must supply
''' the register bytes and handler addresses, and the SetUp functions must fill the memory-kind and
''' goto tables, because the matchers compare against all of them. CHPa and RK turn an operand
''' address into a memory kind plus an offset within that kind. After decoding, label records are
''' inserted ahead of the instructions their table entries point at, and all records are joined into
''' one byte array.
''' </summary>
Public Class ClassCompile
    ''' <summary>
    ''' The program image being decoded. Offset 0 stands for program byte address StAddr, so image
    ''' offsets and program addresses differ by StAddr.
    ''' </summary>
    Private iBinInfo() As Byte
    ' プログラムの Startアドレス（バイト）
    Private iStAddr As Integer
    ' プログラムの Endアドレス（バイト）
    Private iEndAddr As Integer

    ''' <summary>
    ''' Register byte that most two-byte matchers expect as the first byte of their pattern. It is
    ''' loaded from byte 5 by SetUpProgAddr, and it is 0 until then.
    ''' </summary>
    Private iCalu As Byte
    ''' <summary>
    ''' Register byte that only btfss_wreg_b1 compares against. It is loaded from byte 4 by
    ''' SetUpProgAddr.
    ''' </summary>
    Private iWreg As Byte

    ' コマンドのアドレス
    Private iServeAdr As Integer
    ''' <summary>
    ''' Byte addresses of the command handlers. ArrangeHandler only accepts a call whose target
    ''' equals one of these, so a wrong value here makes that command unrecognisable.
    ''' </summary>
    Private iSTOPhAdr As Integer
    Private iFORhAdr As Integer
    Private iEUhAdr As Integer
    Private iEDhAdr As Integer

    ''' <summary>
    ''' Byte addresses where the goto tables start. IsJMPh and IsCSCREh/IsSCREh use the label and
    ''' SCR starts as range checks, and IsJMPh and IsCALLh turn a target's distance from a table
    ''' start into a table entry number.
    ''' </summary>
    Private iNextAddrArraySTAdr As Integer
    Private iLabelAddrArraySTAdr As Integer
    Private iSCRArraySTAdr As Integer
    Private iSubRtArraySTAdr As Integer

    ''' <summary>
    ''' Sixty-four bytes holding a 16-bit start address for each memory kind at offset kind*2. RK
    ''' and RStAddr read kinds 0 to 8, which is bytes 0 to 17.
    ''' </summary>
    Private iRAddr As Byte()
    Private Const iNextAddrArrayBound As Integer = 255
    ''' <summary>
    ''' ReDim takes the upper bound, so this table and the label table hold 256 bytes each, that is
    ''' 64 four-byte entries.
    ''' </summary>
    Private iNextAddrArray() As Byte
    Private Const iLabelAddrArrayBound As Integer = 255
    ''' <summary>
    ''' Copy of the label goto table. Each 4-byte entry is a goto pattern, and BinToAsm turns every
    ''' entry that matches into a label record numbered by its position.
    ''' </summary>
    Private iLabelAddrArray() As Byte
    Private Const iSCRArrayBound As Integer = 512
    ''' <summary>
    ''' ReDim with bound 512 gives 513 bytes here and in the subroutine table.
    ''' </summary>
    Private iSCRArray() As Byte
    Private Const iSubRtArrayBound As Integer = 512
    ''' <summary>
    ''' Copy of the subroutine goto table. IsSUBRTh searches it for the entry that jumps to the code
    ''' after a subroutine marker.
    ''' </summary>
    Private iSubRtArray() As Byte

    ''' <summary>
    ''' Allocates every table at a fixed size, so the SetUp functions copy into existing arrays and
    ''' cannot grow them. Entries that are never set stay zero, and zero entries do not match the
    ''' label or subroutine patterns.
    ''' </summary>
    Public Sub New()
        ReDim iRAddr(63)
        ReDim iNextAddrArray(iNextAddrArrayBound)
        ReDim iLabelAddrArray(iLabelAddrArrayBound)
        ReDim iSCRArray(iSCRArrayBound)
        ReDim iSubRtArray(iSubRtArrayBound)
    End Sub

    ''' <summary>
    ''' Decodes the whole image and returns the concatenated records. Each record is a command code,
    ''' a payload length and the payload. The result depends on the state set up beforehand, and it
    ''' also clears mManager.mmVerifySuccess.
    ''' </summary>
    Public Function BinToAsm() As Byte()
        Dim asmcoll As New Collection
        Dim AsmBS() As Byte
        Dim AsmBytesLength As Integer

        Dim index As Integer = 0
        Dim Addr As Integer

        Dim IsFound As Integer

        ' Twelve-byte prefix that is compared against the start of the image when
        ' mManager.mmVerifySuccess is set.
        Dim pa(11) As Byte
        pa(0) = &HF : pa(1) = &H46 : pa(2) = &HF : pa(3) = &H80 : pa(4) = &H4 : pa(5) = &H1 : pa(6) = &H60 : pa(7) = &HB1 : pa(8) = &HF : pa(9) = &H90 : pa(10) = &HF : pa(11) = &HB0
        Dim pb() As Byte = pa
        Dim IsSuccess As Boolean = True
        Dim i As Integer
        ' The prefix is checked only when the flag is set. If every byte matches, decoding starts
        ' past the prefix and four more bytes, at offset 16. On any mismatch, decoding starts at
        ' 0.
        If mManager.mmVerifySuccess Then
            For i = 0 To pb.Length - 1
                If Not Me.BinInfo(i) = pb(i) Then
                    IsSuccess = False
                End If
            Next
            If IsSuccess Then
                index += pb.Length + 4
            End If
            ' Cleared whether or not the prefix matched, so the check applies to a single call
            ' only.
            mManager.mmVerifySuccess = False
        End If

        ' 変換の主な部分
        IsFound = 1 ' 追加が行われたか判断する判断子
        ' Decoding stops at the first offset no matcher recognises (DecodeAt returns 0), and every
        ' byte after it is dropped. IsFound starts at 1 only so that the loop is entered.
        Do While (index < iBinInfo.Length AndAlso IsFound > 0)
            IsFound = Me.DecodeAt(index, asmcoll)
            If IsFound > 0 Then
                index += IsFound
            End If
        Loop

        ' LBL{Addr} {SCRno}の書き出し
        Dim iLBL As Integer = 0
        Dim CompB() As Byte
        ' Walks the label table entry by entry. Offsets 0, 4, ..., 252 each cover bytes index to
        ' index+3, which all stay inside the 256-byte table.
        For index = 0 To iLabelAddrArrayBound Step 4
            ' Only entries shaped like a goto, with &HEF in the second byte and exactly &HF0 in
            ' the fourth, become labels. All-zero entries are skipped.
            If Me.iLabelAddrArray(index + 1) = &HEF AndAlso Me.iLabelAddrArray(index + 3) = &HF0 Then
                ' Converts the goto's word target to an image offset. Bytes 10 EF 02 F0 give (16 +
                ' 2*256)*2 = 1056, and with StAddr 1024 the label belongs at offset 32, which is
                ' the key of the record decoded there.
                Addr = (Me.iLabelAddrArray(index) + Me.iLabelAddrArray(index + 2) * 256) * 2 - StAddr
                ' index is a multiple of 4, so the division is exact. The entry at offset 8
                ' becomes label 2, the same number IsJMPh derives for a goto into that entry.
                iLBL = index / 4
                ' Label records use the same five-byte layout as JMP, CALL and SUBRT: code,
                ' payload length 3, then number, 0 and the ConstantB2 kind.
                ReDim CompB(4)
                CompB(0) = CmdCC.CM("LBL").CodeNum
                CompB(1) = 3
                CompB(2) = iLBL
                CompB(3) = 0
                CompB(4) = MManager.BinKind.ConstantB2
                Try
                    ' The before-key is the offset of the decoded instruction at the target, so
                    ' the label lands just ahead of it. If no record has that key, Add throws and
                    ' the label is appended at the end instead. Each label has its own key, so
                    ' two labels on one instruction both land ahead of it.
                    asmcoll.Add(CompB, iLBL.ToString + "LBL", Addr.ToString)
                Catch e As Exception
                    asmcoll.Add(CompB, iLBL.ToString + "LBL")
                End Try
            End If
        Next
        Dim CBS() As Byte
        ' Sums the record lengths so the output can be allocated once.
        AsmBytesLength = 0
        For Each CBS In asmcoll
            AsmBytesLength += CBS.Length
        Next
        ' ReDim takes an upper bound, hence the minus one. An empty collection gives -1, which
        ' yields a zero-length array.
        AsmBytesLength -= 1
        ReDim AsmBS(AsmBytesLength)
        index = 0
        ' Copies the records in collection order. Label records were inserted before their target
        ' instructions, so each lands just ahead of the code it marks.
        For Each CBS In asmcoll
            Array.Copy(CBS, 0, AsmBS, index, CBS.Length)
            index += CBS.Length
        Next

        Return AsmBS
    End Function

    ''' <summary>
    ''' Default indexer over the image. A read past the end returns 0 instead of throwing, which
    ''' lets the matchers look a few bytes ahead near the end of the image. A write past the end is
    ''' ignored.
    ''' </summary>
    Default Public Property BinInfo(ByVal index As Integer) As Byte
        Get
            If index >= iBinInfo.Length Then
                Return 0
            Else
                Return iBinInfo(index)
            End If
        End Get
        Set(ByVal value As Byte)
            If index < iBinInfo.Length Then
                iBinInfo(index) = value
            End If
        End Set
    End Property
    Public WriteOnly Property SetBinInfo() As Byte()
        Set(ByVal value As Byte())
            ' Keeps the caller's array itself rather than a copy, so writes through BinInfo change
            ' the caller's bytes. This must be set before BinToAsm, which reads iBinInfo.Length.
            iBinInfo = value
        End Set
    End Property


    ' プログラムの Startアドレス
    ReadOnly Property StAddr() As Integer
        Get
            ' Program byte address of image offset 0. BinToAsm subtracts it from label targets,
            ' and IsSUBRTh adds it to an offset.
            Return iStAddr
        End Get
    End Property
    ' プログラムの Endアドレス
    ReadOnly Property EndAddr() As Integer
        Get
            Return iEndAddr
        End Get
    End Property

    Private ReadOnly Property Calu() As Byte
        Get
            Return iCalu
        End Get
    End Property
    Private ReadOnly Property Wreg() As Byte
        Get
            Return iWreg
        End Get
    End Property

    '=====================================================================
    ' 外部編集用 API群
    Public Function SetUpProgAddr(ByVal BS() As Byte) As Boolean
        ' byte 0 1 = iStAddr
        ' byte 2 3 = iEndAddr
        ' byte 4 5 = Wreg Calu
        ' byte 6 7 = iServeAdr
        ' byte 8 9 = iSTOPhAdr
        ' byte 10 11 = iFORhAdr
        ' byte 12 13 = iEUhAdr
        ' byte 14 15 = iEDhAdr
        ' byte 16 17 = iNextAddrArraySTAdr
        ' byte 18 19 = iLabelAddrArraySTAdr
        ' byte 20 21 = iSCRArraySTAdr
        ' byte 22 23 = iSubRtArraySTAdr
        iStAddr = BS(0) + BS(1) * 256
        ' Every two-byte field is read low byte first: BS(2) = &H34 and BS(3) = &H12 give &H1234.
        ' BS must hold at least 24 bytes, or the indexing throws.
        iEndAddr = BS(2) + BS(3) * 256

        iWreg = BS(4)
        iCalu = BS(5)

        iServeAdr = BS(6) + BS(7) * 256
        iSTOPhAdr = BS(8) + BS(9) * 256
        iFORhAdr = BS(10) + BS(11) * 256
        iEUhAdr = BS(12) + BS(13) * 256
        iEDhAdr = BS(14) + BS(15) * 256

        iNextAddrArraySTAdr = BS(16) + BS(17) * 256
        iLabelAddrArraySTAdr = BS(18) + BS(19) * 256
        iSCRArraySTAdr = BS(20) + BS(21) * 256
        iSubRtArraySTAdr = BS(22) + BS(23) * 256
        ' Always returns True, and none of the values are checked.
        Return True
    End Function

    ReadOnly Property RAddr(ByVal index As Integer) As Byte
        Get
            ' Raw byte of the kind start table, with no bounds handling beyond the array's own.
            Return iRAddr(index)
        End Get
    End Property
    ''' <summary>
    ''' Returns which memory kind (0 to 8) holds the address. iRAddr holds each kind's 16-bit start
    ''' address, low byte first, at offset kind*2, and the kind's last byte index comes from
    ''' mManager. An address in no range falls through and yields kind 0.
    ''' </summary>
    Private ReadOnly Property RK(ByVal sRAddr As Int16) As Byte
        Get
            Dim i As Byte = 0
            Dim lastaddr As Int16
            Dim startaddr As Int16
            Do
                startaddr = System.BitConverter.ToInt16(iRAddr, i * 2)
                lastaddr = startaddr + _
                           mManager.MemoByteLength( _
                                  mManager.CBinKind(i) _
                                  )
                ' MemoByteLength is the last byte index, so the range includes lastaddr. A kind
                ' starting at &H100 with last index &H7F covers &H100 to &H17F.
                If sRAddr >= startaddr AndAlso _
                   sRAddr <= lastaddr Then
                    Return i
                End If
                ' Kinds are tested in order from 0 to 8, so where two ranges overlap the lower
                ' kind number wins.
                i += 1
            Loop While i <= 8

        End Get
    End Property
    Private Function RStAddr(ByVal RKind As Byte) As Int16
        ' Start address of a kind, read the same way as in RK. CHPa subtracts it to get an offset
        ' within the kind.
        Return System.BitConverter.ToInt16(iRAddr, RKind * 2)
    End Function
    Public Function SetUpRAddr(ByVal ArrayInfo() As Byte, ByVal ArrayIndex As Integer, ByVal ArrayLength As Integer) As Boolean ' iRAddrの初期化
        ' Copies ArrayLength bytes from the start of ArrayInfo to position ArrayIndex of the kind
        ' table. A range past the 64 bytes throws from Array.Copy instead of growing the table.
        ' Returns True whenever it does not throw.
        Array.Copy(ArrayInfo, 0, Me.iRAddr, ArrayIndex, ArrayLength)
        Return True
    End Function
    ReadOnly Property NextAddrArray(ByVal index As Integer) As Byte
        Get
            Return iNextAddrArray(index)
        End Get
    End Property
    Public Function SetUpNextAddrArray(ByVal ArrayInfo() As Byte, ByVal ArrayIndex As Integer, ByVal ArrayLength As Integer) As Boolean ' NextAddrArrayの初期化
        ' Same copy rule as SetUpRAddr, into the 256-byte next table.
        Array.Copy(ArrayInfo, 0, Me.iNextAddrArray, ArrayIndex, ArrayLength)
        Return True
    End Function
    ReadOnly Property LabelAddrArray(ByVal index As Integer) As Byte
        Get
            Return iLabelAddrArray(index)
        End Get
    End Property
    Public Function SetUpLabelAddrArray(ByVal ArrayInfo() As Byte, ByVal ArrayIndex As Integer, ByVal ArrayLength As Integer) As Boolean ' iLabelAddrArrayの初期化
        ' Same copy rule, into the 256-byte label table that BinToAsm scans.
        Array.Copy(ArrayInfo, 0, Me.iLabelAddrArray, ArrayIndex, ArrayLength)
        Return True
    End Function
    ReadOnly Property SCRArray(ByVal index As Integer) As Byte
        Get
            Return iSCRArray(index)
        End Get
    End Property
    Public Function SetUpSCRArray(ByVal ArrayInfo() As Byte, ByVal ArrayIndex As Integer, ByVal ArrayLength As Integer) As Boolean ' iSCRArrayの初期化
        ' Same copy rule, into the 513-byte SCR table.
        Array.Copy(ArrayInfo, 0, Me.iSCRArray, ArrayIndex, ArrayLength)
        Return True
    End Function
    ReadOnly Property SubRtArray(ByVal index As Integer) As Byte
        Get
            Return iSubRtArray(index)
        End Get
    End Property
    Public Function SetUpSubRtArray(ByVal ArrayInfo() As Byte, ByVal ArrayIndex As Integer, ByVal ArrayLength As Integer) As Boolean ' iSubRtArrayの初期化
        ' Same copy rule, into the 513-byte subroutine table that IsSUBRTh searches.
        Array.Copy(ArrayInfo, 0, iSubRtArray, ArrayIndex, ArrayLength)
        Return True
    End Function
    '=====================================================================

    Private Function DecodeAt(ByVal index As Integer, _
                           ByVal asmcoll As Collection) As Integer
        ' Returns the number of bytes consumed by the first matcher that recognises the bytes at
        ' index, or 0. Each matcher appends its record only after its whole pattern has matched,
        ' so a failed attempt leaves the collection unchanged.
        Dim i As Integer

        ' Any exception thrown in a matcher is swallowed and turned into 0, and BinToAsm then
        ' stops decoding at this offset. Such exceptions include an unknown CmdCC name, a number
        ' that does not fit in a Byte, or GetPa reading past the end.
        Try
            ' Order matters because several patterns share their opening bytes. LPS and LD both
            ' begin with rlncf_calu and bcf_calu_b0, and LPS is tried first; the third pattern,
            ' btfsc_calu_b1 for LPS or a file-register test for LD, tells them apart.
            i = Me.IsLPSh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsLDh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsAh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsOh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsLDNh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsANh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsONh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsNOTh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            ' The two EQ forms are tried banked first, then access. Both must come before the
            ' shorter ALD, whose first pattern is the same btfss_calu_b0.
            i = Me.IsEQh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsALDh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsOLDh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsLRDh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            ' LPP is a lone rrncf_calu. ALD and OLD end in that same pattern but are tried earlier
            ' from their own first bytes, so a whole ALD or OLD is consumed before LPP could see
            ' its tail.
            i = Me.IsLPPh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsSERVEh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsENDh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsSTOPh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsFORh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsNEXTh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            ' JMP, CSCRE, END and CRET all begin with btfsc_calu_b0. JMP and CSCRE are told apart
            ' by which goto table the target falls in, and END and CRET by their retlw literal.
            i = Me.IsJMPh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsLSCRh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsSCRTh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsCSCREh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            ' SCRE is a bare goto into the SCR table. It is tried after the forms that carry a
            ' prefix.
            i = Me.IsSCREh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsCALLh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsCRETh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsEUh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            i = Me.IsEDh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
            ' SUBRT comes last. It matches only a single retlw 9 and then needs a subroutine table
            ' entry.
            i = Me.IsSUBRTh(index, asmcoll)
            If i > 0 Then
                Return i
            End If
        Catch e As Exception
        End Try
        Return 0

    End Function
    ' LDh
    Private Function IsLDh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        ' Matches rlncf_calu, bcf_calu_b0, a file-register test read by movlbAbtfscF, then
        ' bsf_calu_b0. It emits an LD record whose payload is the three-byte operand from CHPa.
        Dim len1, len2 As Integer
        Dim len3 As Integer
        Dim CompB() As Byte

        len1 = rlncf_calu(index)
        If len1 = 0 Then Return 0
        len2 = bcf_calu_b0(index + len1)
        If len2 = 0 Then Return 0


        ' Stays empty unless movlbAbtfscF matches, and that call replaces it with CHPa's three
        ' bytes.
        Dim PaBS() As Byte = New Byte() {}
        len3 = movlbAbtfscF(index + len1 + len2, PaBS)
        If len3 = 0 Then Return 0


        Dim len4 As Integer
        len4 = bsf_calu_b0(index + len1 + len2 + len3)
        If len4 = 0 Then Return 0


        ' Record layout is the code, the payload length, then the payload. Here the payload is 3
        ' bytes, so the record is 5 bytes.
        ReDim CompB(2 + PaBS.Length - 1)
        CompB(0) = CmdCC.CM("LD").CodeNum : CompB(1) = PaBS.Length
        Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
        ' The key is the decimal byte offset. BinToAsm uses it as the before-key when inserting
        ' labels, and Nothing appends the record at the end.
        AsmColl.Add(CompB, index.ToString, Nothing)
        ' With the banked test this is 2+2+4+2 = 10 bytes. With the access test it is 8.
        Return len1 + len2 + len3 + len4
    End Function
    ' Ah
    Private Function IsAh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        Dim PaBS() As Byte = New Byte() {}
        ' A test read by movlbAbtfssF followed by bcf_calu_b0. It differs from AN only in which
        ' file-register test is accepted.
        len1 = movlbAbtfssF(index, PaBS)
        If len1 = 0 Then Return 0
        len2 = bcf_calu_b0(index + len1)
        If len2 = 0 Then Return 0

        ReDim CompB(2 + PaBS.Length - 1)
        CompB(0) = CmdCC.CM("A").CodeNum : CompB(1) = PaBS.Length
        Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2
    End Function
    ' Oh
    Private Function IsOh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        Dim PaBS() As Byte = New Byte() {}
        ' A test read by movlbAbtfscF followed by bsf_calu_b0. ON is the same shape with the other
        ' test.
        len1 = movlbAbtfscF(index, PaBS)
        If len1 = 0 Then Return 0
        len2 = bsf_calu_b0(index + len1)
        If len2 = 0 Then Return 0

        ReDim CompB(2 + PaBS.Length - 1)
        CompB(0) = CmdCC.CM("O").CodeNum : CompB(1) = PaBS.Length
        Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2
    End Function
    Private Function IsLDNh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        ' LDN mirrors LD but puts bsf_calu_b0 before the test and bcf_calu_b0 after it.
        len1 = rlncf_calu(index)
        If len1 = 0 Then Return 0

        len2 = bsf_calu_b0(index + len1)
        If len2 = 0 Then Return 0

        Dim len3 As Integer
        Dim PaBS() As Byte = New Byte() {}
        len3 = movlbAbtfscF(index + len1 + len2, PaBS)
        If len3 = 0 Then Return 0

        Dim len4 As Integer
        len4 = bcf_calu_b0(index + len1 + len2 + len3)
        If len4 = 0 Then Return 0


        ReDim CompB(2 + PaBS.Length - 1)
        CompB(0) = CmdCC.CM("LDN").CodeNum : CompB(1) = PaBS.Length
        Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2 + len3 + len4

    End Function

    Private Function IsANh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        Dim PaBS() As Byte = New Byte() {}
        ' A test read by movlbAbtfscF followed by bcf_calu_b0.
        len1 = movlbAbtfscF(index, PaBS)
        If len1 = 0 Then Return 0
        len2 = bcf_calu_b0(index + len1)
        If len2 = 0 Then Return 0

        ReDim CompB(2 + PaBS.Length - 1)
        CompB(0) = CmdCC.CM("AN").CodeNum : CompB(1) = PaBS.Length
        Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2
    End Function
    Private Function IsONh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        Dim PaBS() As Byte = New Byte() {}
        ' A test read by movlbAbtfssF followed by bsf_calu_b0.
        len1 = movlbAbtfssF(index, PaBS)
        If len1 = 0 Then Return 0
        len2 = bsf_calu_b0(index + len1)
        If len2 = 0 Then Return 0

        ReDim CompB(2 + PaBS.Length - 1)
        CompB(0) = CmdCC.CM("ON").CodeNum : CompB(1) = PaBS.Length
        Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2
    End Function
    Private Function IsNOTh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim CompB() As Byte

        ' A single btg_calu_b0 gives a NOT record with an empty payload.
        len1 = btg_calu_b0(index)
        If len1 = 0 Then Return 0
        ReDim CompB(1)
        CompB(0) = CmdCC.CM("NOT").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)
        Return len1
    End Function

    Private Function IsEQh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim Ret As Integer

        ' Tries the banked form first. It only adds a leading movlb_rh, so an access-form sequence
        ' fails it at that first step and falls through to IsEQKB.
        Ret = Me.IsEQKA(index, AsmColl) : If Ret > 0 Then Return Ret
        Ret = Me.IsEQKB(index, AsmColl) : If Ret > 0 Then Return Ret

        Return 0
    End Function
    Private Function IsEQKA(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim Pa(2) As Byte
        Dim len2 As Integer

        Dim len3 As Integer
        Dim len4 As Integer
        Dim len5 As Integer
        Dim PaBS() As Byte
        Dim CompB() As Byte

        ' Pa(1) takes the high byte from movlb_rh. bcf_f_b_banked then fills Pa(0) and Pa(2), and
        ' bsf_f_b_banked overwrites them, so the operand reflects the bsf pattern.
        len1 = movlb_rh(index, Pa)
        If len1 = 0 Then Return 0

        len2 = btfss_calu_b0(index + len1)
        If len2 = 0 Then Return 0

        len3 = bcf_f_b_banked(index + len1 + len2, Pa)
        If len3 = 0 Then Return 0
        len4 = btfsc_calu_b0(index + len1 + len2 + len3)
        If len4 = 0 Then Return 0
        len5 = bsf_f_b_banked(index + len1 + len2 + len3 + len4, Pa)
        If len5 = 0 Then Return 0

        PaBS = CHPa(Pa)
        ReDim CompB(2 + PaBS.Length - 1)
        CompB(0) = CmdCC.CM("=").CodeNum : CompB(1) = PaBS.Length
        Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
        AsmColl.Add(CompB, index.ToString, Nothing)

        ' Five two-byte patterns, 10 bytes in all.
        Return len1 + len2 + len3 + len4 + len5
    End Function
    Private Function IsEQKB(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len2 As Integer
        Dim Pa(2) As Byte
        Dim len3 As Integer

        Dim len4 As Integer
        Dim len5 As Integer
        Dim PaBS() As Byte
        Dim CompB() As Byte

        len2 = btfss_calu_b0(index)
        If len2 = 0 Then Return 0

        ' The access helpers set Pa(1) to 0, so the operand address is just the low byte. The bsf
        ' helper again overwrites the bcf fields.
        len3 = bcf_f_b_access(index + len2, Pa)
        If len3 = 0 Then Return 0
        len4 = btfsc_calu_b0(index + len2 + len3)
        If len4 = 0 Then Return 0
        len5 = bsf_f_b_access(index + len2 + len3 + len4, Pa)
        If len5 = 0 Then Return 0

        PaBS = CHPa(Pa)
        ReDim CompB(2 + PaBS.Length - 1)
        CompB(0) = CmdCC.CM("=").CodeNum : CompB(1) = PaBS.Length
        Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
        AsmColl.Add(CompB, index.ToString, Nothing)

        ' Four patterns, 8 bytes in all.
        Return len2 + len3 + len4 + len5
    End Function
    Private Function IsALDh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim len3 As Integer
        Dim CompB() As Byte

        ' btfss_calu_b0, bcf_calu_b1, then rrncf_calu, giving an ALD record with no payload. OLD
        ' is the same shape with btfsc and bsf.
        len1 = btfss_calu_b0(index)
        If len1 = 0 Then Return 0
        len2 = bcf_calu_b1(index + len1)
        If len2 = 0 Then Return 0
        len3 = rrncf_calu(index + len1 + len2)
        If len3 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("ALD").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2 + len3
    End Function
    Private Function IsOLDh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim len3 As Integer
        Dim CompB() As Byte

        len1 = btfsc_calu_b0(index)
        If len1 = 0 Then Return 0
        len2 = bsf_calu_b1(index + len1)
        If len2 = 0 Then Return 0

        len3 = rrncf_calu(index + len1 + len2)
        If len3 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("OLD").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2 + len3
    End Function

    Private Function IsLPSh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim len3 As Integer
        Dim len4 As Integer
        Dim CompB() As Byte

        ' Four fixed patterns with no operand, 8 bytes in all.
        len1 = rlncf_calu(index)
        If len1 = 0 Then Return 0
        len2 = bcf_calu_b0(index + len1)
        If len2 = 0 Then Return 0
        len3 = btfsc_calu_b1(index + len1 + len2)
        If len3 = 0 Then Return 0
        len4 = bsf_calu_b0(index + len1 + len2 + len3)
        If len4 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("LPS").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2 + len3 + len4
    End Function
    Private Function IsLRDh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim len3 As Integer
        Dim CompB() As Byte

        ' The last three patterns of LPS without its leading rlncf_calu.
        len1 = bcf_calu_b0(index)
        If len1 = 0 Then Return 0
        len2 = btfsc_calu_b1(index + len1)
        If len2 = 0 Then Return 0
        len3 = bsf_calu_b0(index + len1 + len2)
        If len3 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("LRD").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2 + len3
    End Function
    Private Function IsLPPh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim CompB() As Byte

        ' A lone rrncf_calu, 2 bytes.
        len1 = rrncf_calu(index)
        If len1 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("LPP").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1
    End Function
    Private Function IsSERVEh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer

        Dim SerL As Integer
        Dim CompB() As Byte

        ' Reads the movlw literal and then re-tests it, because movlw_Getl also returns 0 when
        ' there is no match.
        SerL = Me.movlw_Getl(index)
        len1 = movlw(index, CType(SerL, Byte))
        If len1 = 0 Then Return 0

        Dim PaBS() As Byte = New Byte() {}
        ' Needs a call to the serve handler. Any parameter bytes after it become the payload.
        len2 = ArrangeHandler(index + len1, Me.iServeAdr, PaBS)
        If len2 = 0 Then Return 0
        If PaBS Is Nothing Then
            ReDim CompB(1)
            ' The record code is the literal plus 32 rather than a CmdCC lookup, so literal 3
            ' gives code 35.
            CompB(0) = SerL + 32
            CompB(1) = 0
            AsmColl.Add(CompB, index.ToString, Nothing)
        Else
            ReDim CompB(1 + PaBS.Length)
            CompB(0) = SerL + 32
            CompB(1) = PaBS.Length
            Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
            AsmColl.Add(CompB, index.ToString, Nothing)

        End If
        ' 2 for the literal, plus 4 for the call alone, or 6 plus the parameter length.
        Return len1 + len2
    End Function
    Private Function IsENDh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        len1 = btfsc_calu_b0(index)
        If len1 = 0 Then Return 0
        ' btfsc_calu_b0 followed by retlw with literal 5 marks END.
        len2 = Me.retlw(index + len1, 5)
        If len2 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("END").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)


        Return len1 + len2
    End Function
    Private Function IsSTOPh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len1_1 As Integer
        Dim len2 As Integer
        Dim len3 As Integer
        Dim CompB() As Byte

        len1 = btfss_calu_b0(index)
        If len1 = 0 Then Return 0
        ' bra_k with 6 expects bytes 03 D0.
        len1_1 = bra_k(index + len1, &H6)
        If len1_1 = 0 Then Return 0
        Dim PaBS2() As Byte = New Byte() {}
        ' Parameter bytes after the STOP handler call are consumed but not put in the record.
        len2 = ArrangeHandler(index + len1 + len1_1, Me.iSTOPhAdr, PaBS2)
        If len2 = 0 Then Return 0
        len3 = retlw(index + len1 + len1_1 + len2, &H7)
        If len3 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("STOP").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)

        ' Needs the trailing retlw 7. Without parameters the total is 2+2+4+2 = 10 bytes.
        Return len1 + len1_1 + len2 + len3
    End Function
    Private Function IsFORh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim len3 As Integer
        Dim len4 As Integer
        Dim CompB() As Byte

        ' Needs movlw with literal 0 and a call to the FOR handler. Its parameter bytes become the
        ' payload.
        len1 = movlw(index, 0)
        If len1 = 0 Then Return 0
        Dim PaBS2() As Byte = New Byte() {}
        len2 = ArrangeHandler(index + len1, Me.iFORhAdr, PaBS2)
        If len2 = 0 Then Return 0

        len3 = btfss_wreg_b1(index + len1 + len2)
        If len3 = 0 Then Return 0

        Dim FORPos As Integer
        ' The goto may point anywhere. The target is read so that goto_k can confirm the exact
        ' bytes, and it is not stored in the record.
        FORPos = goto_Getk(index + len1 + len2 + len3)
        len4 = goto_k(index + len1 + len2 + len3, FORPos)
        If len4 = 0 Then Return 0

        ReDim CompB(1 + PaBS2.Length)
        CompB(0) = CmdCC.CM("FOR").CodeNum : CompB(1) = PaBS2.Length
        Array.Copy(PaBS2, 0, CompB, 2, PaBS2.Length)
        AsmColl.Add(CompB, index.ToString, Nothing)


        Return len1 + len2 + len3 + len4
    End Function
    Private Function IsNEXTh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer ' FOR NEXT
        Dim len1 As Integer
        Dim len2 As Integer
        Dim len3 As Integer
        Dim CompB() As Byte

        len1 = bsf_calu_b0(index)
        If len1 = 0 Then Return 0
        ' bsf_calu_b0 and movlw &H11 followed by a goto to any target form NEXT.
        len2 = movlw(index + len1, &H11)
        If len2 = 0 Then Return 0

        Dim NEXTPos As Integer
        NEXTPos = goto_Getk(index + len1 + len2)
        len3 = goto_k(index + len1 + len2, NEXTPos)

        If len3 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("NEXT").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2 + len3
    End Function
    Private Function IsJMPh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        len1 = btfsc_calu_b0(index)
        If len1 = 0 Then Return 0

        Dim JmpPos As Integer
        JmpPos = goto_Getk(index + len1)
        ' The goto target must lie inside the label table, from its start to start+255. This is
        ' what separates JMP from CSCRE, which has the same prefix.
        If JmpPos < Me.iLabelAddrArraySTAdr Then Return 0
        If JmpPos > Me.iLabelAddrArraySTAdr + iLabelAddrArrayBound Then Return 0
        len2 = goto_k(index + len1, JmpPos)
        If len2 = 0 Then Return 0

        ReDim CompB(4)
        CompB(0) = CmdCC.CM("JMP").CodeNum : CompB(1) = 3
        ' Entry number from the distance into the table. A table at &H1000 and a target of &H1008
        ' give label 2, which matches the LBL record BinToAsm builds from entry offset 8.
        CompB(2) = CType((JmpPos - Me.iLabelAddrArraySTAdr) / 4, Byte) : CompB(3) = 0 : CompB(4) = MManager.BinKind.ConstantB2
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2
    End Function
    Private Function IsLSCRh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer

        Dim PaBS() As Byte = New Byte() {}
        ' Only the banked test form is accepted, and it is followed by a goto to any target.
        len1 = movlbAbtfssF_banked(index, PaBS)
        If len1 = 0 Then Return 0

        Dim SCRPos As Integer
        SCRPos = goto_Getk(index + len1)
        len2 = goto_k(index + len1, SCRPos)
        If len2 = 0 Then Return 0

        Dim CompB() As Byte
        ReDim CompB(2 + PaBS.Length - 1)
        CompB(0) = CmdCC.CM("LSCR").CodeNum : CompB(1) = PaBS.Length
        Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2
    End Function
    Private Function IsSCRTh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len0 As Integer, len1 As Integer
        Dim len2 As Integer, len3 As Integer, len4 As Integer, len5 As Integer, len6 As Integer
        Dim Pa0(2) As Byte
        Dim Pa2(2) As Byte
        Dim PaBS() As Byte

        Dim CompB() As Byte

        len0 = btfss_calu_b0(index)
        If len0 = 0 Then Return 0
        ' bra_k with &HC expects bytes 06 D0.
        len1 = bra_k(index + len0, &HC)
        If len1 = 0 Then Return 0
        len2 = movlb_rh(index + len0 + len1, Pa0)
        If len2 = 0 Then Return 0
        len3 = bsf_f_b_banked(index + len0 + len1 + len2, Pa0)
        If len3 = 0 Then Return 0

        ' The second movlb/bcf pair must be present, but only Pa0 from the first pair goes into
        ' the record.
        len4 = movlb_rh(index + len0 + len1 + len2 + len3, Pa2)
        If len4 = 0 Then Return 0
        len5 = bcf_f_b_banked(index + len0 + len1 + len2 + len3 + len4, Pa2)
        If len5 = 0 Then Return 0

        Dim SCRPos As Integer
        SCRPos = goto_Getk(index + len0 + len1 + len2 + len3 + len4 + len5)
        len6 = goto_k(index + len0 + len1 + len2 + len3 + len4 + len5, SCRPos)
        If len6 = 0 Then Return 0


        PaBS = Me.CHPa(Pa0)

        ReDim CompB(2 + PaBS.Length - 1)
        CompB(0) = CmdCC.CM("SCRT").CodeNum : CompB(1) = PaBS.Length
        Array.Copy(PaBS, 0, CompB, 2, PaBS.Length)
        AsmColl.Add(CompB, index.ToString, Nothing)


        ' Seven patterns: 2+2+2+2+2+2+4 = 16 bytes.
        Return len0 + len1 + len2 + len3 + len4 + len5 + len6
    End Function
    Private Function IsCSCREh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        len1 = btfsc_calu_b0(index)
        If len1 = 0 Then Return 0

        Dim SCREPos As Integer
        SCREPos = goto_Getk(index + len1)
        ' The target must lie in the SCR table, from its start to start+512.
        If SCREPos < Me.iSCRArraySTAdr Then Return 0
        If SCREPos > Me.iSCRArraySTAdr + iSCRArrayBound Then Return 0
        len2 = goto_k(index + len1, SCREPos)
        If len2 = 0 Then Return 0
        ReDim CompB(1)
        CompB(0) = CmdCC.CM("CSCRE").CodeNum
        CompB(1) = 0


        AsmColl.Add(CompB, index.ToString, Nothing)
        Return len1 + len2
    End Function
    Private Function IsSCREh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        Dim SCREPos As Integer
        ' A goto with no prefix whose target lies in the SCR table. goto_Getk returns 0 on a
        ' non-goto, and a table starting above 0 rejects that.
        SCREPos = goto_Getk(index)
        If SCREPos < Me.iSCRArraySTAdr Then Return 0
        If SCREPos > Me.iSCRArraySTAdr + iSCRArrayBound Then Return 0
        len2 = goto_k(index, SCREPos)
        If len2 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("SCRE").CodeNum
        CompB(1) = 0

        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len2
    End Function

    Private Function IsCALLh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len1_1 As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        len1 = Me.btfss_calu_b0(index)
        If len1 = 0 Then Return 0
        ' bra_k with 4 expects bytes 02 D0.
        len1_1 = bra_k(index + len1, &H4)
        If len1_1 = 0 Then Return 0
        Dim CallPos As Integer
        ' The call must land in the subroutine goto table, and the subroutine number is (target
        ' minus table start)/4. A target far enough outside the table gives a value that does not
        ' fit in a Byte, so the conversion throws and DecodeAt ends decoding.
        CallPos = call_GetAddr(index + len1 + len1_1)
        len2 = Me.call_Addr(index + len1 + len1_1, CallPos)
        If len2 = 0 Then Return 0

        ReDim CompB(4)
        CompB(0) = CmdCC.CM("CALL").CodeNum : CompB(1) = 3
        ' A subroutine table at &H2000 and a call to &H2010 give subroutine 4.
        CompB(2) = CType((CallPos - Me.iSubRtArraySTAdr) / 4, Byte) : CompB(3) = 0 : CompB(4) = MManager.BinKind.ConstantB2
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len1_1 + len2
    End Function
    Private Function IsCRETh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim CompB() As Byte

        len1 = Me.btfsc_calu_b0(index)
        If len1 = 0 Then Return 0
        Dim len2 As Integer
        ' btfsc_calu_b0 followed by retlw &H13 marks CRET.
        len2 = Me.retlw(index + len1, &H13)
        If len2 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("CRET").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)


        Return len1 + len2
    End Function
    Private Function IsEUh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer

        Dim SerL As Integer
        Dim CompB() As Byte

        ' A movlw with any literal and a call to the EU handler. The literal and any parameter
        ' bytes are consumed but not written to the record.
        SerL = Me.movlw_Getl(index)
        len1 = movlw(index, CType(SerL, Byte))
        If len1 = 0 Then Return 0

        Dim PaBS() As Byte = New Byte() {}
        len2 = ArrangeHandler(index + len1, Me.iEUhAdr, PaBS)
        If len2 = 0 Then Return 0


        ReDim CompB(1)
        CompB(0) = CmdCC.CM("EU").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)

        Return len1 + len2
    End Function
    Private Function IsEDh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim len2 As Integer
        Dim CompB() As Byte

        Dim SerL As Integer
        Dim PaBS() As Byte
        SerL = Me.movlw_Getl(index)
        ' Same shape as EU, with the ED handler address.
        len1 = movlw(index, CType(SerL, Byte))
        If len1 = 0 Then Return 0

        PaBS = New Byte() {}
        len2 = ArrangeHandler(index + len1, Me.iEDhAdr, PaBS)
        If len2 = 0 Then Return 0

        ReDim CompB(1)
        CompB(0) = CmdCC.CM("ED").CodeNum : CompB(1) = 0
        AsmColl.Add(CompB, index.ToString, Nothing)


        Return len1 + len2
    End Function
    Private Function IsSUBRTh(ByVal index As Integer, ByVal AsmColl As Collection) As Integer
        Dim len1 As Integer
        Dim CompB() As Byte

        ' A retlw 9 marks a subroutine start. Its number is found by searching the subroutine
        ' table for a goto to the code just after it.
        len1 = Me.retlw(index, 9)
        If len1 = 0 Then Return 0

        ReDim CompB(4)
        CompB(0) = CmdCC.CM("SUBRT").CodeNum : CompB(1) = 3
        Dim iADD As Integer
        ' Word address of the byte after the retlw. With index &H20 and StAddr &H100 this is (&H20
        ' + 2 + &H100)/2 = &H91, so an entry with bytes 91 EF 00 F0 matches.
        iADD = (index + len1 + Me.StAddr) / 2
        Dim iADB() As Byte
        iADB = System.BitConverter.GetBytes(iADD)
        Dim i As Integer
        For i = 0 To iSubRtArrayBound Step 4
            If Me.SubRtArray(i) = iADB(0) AndAlso _
               Me.SubRtArray(i + 1) = &HEF AndAlso _
               Me.SubRtArray(i + 2) = iADB(1) AndAlso _
               Me.SubRtArray(i + 3) = &HF0 Then
                ' The entry's position divided by 4 is the subroutine number, which matches the
                ' number IsCALLh derives for calls into that entry.
                CompB(2) = CType(i / 4, Byte) : CompB(3) = 0 : CompB(4) = MManager.BinKind.ConstantB2
                AsmColl.Add(CompB, index.ToString, Nothing)
                Return len1
            End If
        Next
        Return 0
    End Function
    '=====================================================================
    '							コマンドケース
    Private Function ArrangeHandler(ByVal index As Integer, ByVal cmdAddr As Integer, ByRef PaBS() As Byte) As Integer
        ' Matches a call to cmdAddr. If a bra with a nonzero offset follows, the bytes it skips
        ' over are taken as parameters. A call of 4, a bra of 2 and a bra byte of 3, giving 6
        ' parameter bytes, consume 12 bytes in all.
        Dim len As Integer
        len = call_Addr(index, cmdAddr)
        If len > 0 Then
            Dim Length As Integer
            Length = bra_Getk(index + len)
            If Length > 0 Then
                PaBS = Me.GetPa(index + len + 2, Length)
                Return len + 2 + Length
            Else
                ' Without a usable bra only the call is consumed. The caller gets Nothing rather
                ' than an empty array, and IsSERVEh tests for that.
                PaBS = Nothing
                Return len
            End If
        End If
        Return 0
    End Function

    ' 汎用コマンド用部分
    Private Function bcf_calu_b0(ByVal index As Integer) As Integer
        ' Each fixed matcher here returns 2 when the first byte equals Calu and the second equals
        ' its constant, and 0 otherwise. BinInfo returns 0 past the end, so a test at the last
        ' byte cannot throw.
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &H90 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function bsf_calu_b0(ByVal index As Integer) As Integer
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &H80 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function bcf_calu_b1(ByVal index As Integer) As Integer
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &H92 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function bsf_calu_b1(ByVal index As Integer) As Integer
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &H82 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function rlncf_calu(ByVal index As Integer) As Integer
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &H46 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function rrncf_calu(ByVal index As Integer) As Integer
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &H42 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function btg_calu_b0(ByVal index As Integer) As Integer
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &H70 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function btfss_calu_b0(ByVal index As Integer) As Integer
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &HA0 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function btfsc_calu_b0(ByVal index As Integer) As Integer
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &HB0 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function btfss_calu_b1(ByVal index As Integer) As Integer
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &HA2 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function btfsc_calu_b1(ByVal index As Integer) As Integer
        If Me.BinInfo(index) = Me.Calu AndAlso _
           Me.BinInfo(index + 1) = &HB2 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function btfss_wreg_b1(ByVal index As Integer) As Integer
        ' The only matcher keyed on Wreg rather than Calu. It is used once, inside FOR.
        If Me.BinInfo(index) = Me.Wreg AndAlso _
           Me.BinInfo(index + 1) = &HA2 Then
            Return 2
        End If
        Return 0
    End Function
    Private Function retlw(ByVal index As Integer, ByVal l As Byte) As Integer
        ' Here the first byte is the literal being looked for, not a register.
        If Me.BinInfo(index) = l AndAlso _
           Me.BinInfo(index + 1) = &HC Then
            Return 2
        End If
        Return 0
    End Function
    Private Function call_Addr(ByVal index As Integer, ByVal cmdAddr As Integer) As Integer
        Dim pa() As Byte

        ' Shifts the handler's byte address right once to get the word address the call bytes
        ' encode. Address &H0400 gives &H200 and the bytes 00 EC 02 F0.
        pa = System.BitConverter.GetBytes(cmdAddr >> 1)
        If Me.BinInfo(index) = pa(0) AndAlso _
           Me.BinInfo(index + 1) = &HEC AndAlso _
           Me.BinInfo(index + 2) = pa(1) AndAlso _
           Me.BinInfo(index + 3) = &HF0 Then
            Return 4
        End If
        Return 0
    End Function
    Private Function call_GetAddr(ByVal index As Integer) As Integer
        If Me.BinInfo(index + 1) = &HEC AndAlso _
           Me.BinInfo(index + 3) = &HF0 Then
            ' Returns the call target as a byte address, or 0 when the bytes are not a call. The
            ' fourth byte must be exactly &HF0.
            Return (Me.BinInfo(index) + Me.BinInfo(index + 2) * 256) * 2
        End If
        Return 0
    End Function
    Private Function bra_k(ByVal index As Integer, ByVal k As Integer) As Integer
        Dim pa() As Byte
        ' The word offset k>>1 goes into the first byte, and its high bits are merged into the
        ' second byte with &HD0.
        pa = System.BitConverter.GetBytes(k >> 1)
        If Me.BinInfo(index) = pa(0) AndAlso _
           Me.BinInfo(index + 1) = (&HD0 Or pa(1)) Then
            Return 2
        End If
        Return 0
    End Function
    Private Function bra_Getk(ByVal index As Integer) As Integer
        If Me.BinInfo(index + 1) = &HD0 Then
            ' The second byte must be exactly &HD0, so only offsets whose word count fits the
            ' first byte are read. A first byte of 3 gives 6.
            Return Me.BinInfo(index) * 2
        End If
        Return 0
    End Function
    Private Function goto_k(ByVal index As Integer, ByVal k As Integer) As Integer
        Dim pa() As Byte
        ' The low three bytes of k>>1 fill the first, third and fourth bytes. k = &H280 gives
        ' &H140 and the bytes 40 EF 01 F0.
        pa = System.BitConverter.GetBytes(k >> 1)
        If Me.BinInfo(index) = pa(0) AndAlso _
           Me.BinInfo(index + 1) = &HEF AndAlso _
           Me.BinInfo(index + 2) = pa(1) AndAlso _
           Me.BinInfo(index + 3) = (&HF0 Or pa(2)) Then
            Return 4
        End If
        Return 0
    End Function
    Private Function goto_Getk(ByVal index As Integer) As Integer
        If Me.BinInfo(index + 1) = &HEF AndAlso _
           Me.BinInfo(index + 3) = &HF0 Then
            ' Requires the fourth byte to be exactly &HF0 and returns the byte address of the
            ' target, or 0 on no match. Callers confirm the result with goto_k.
            Return (Me.BinInfo(index) + Me.BinInfo(index + 2) * 256) * 2
        End If
        Return 0
    End Function
    Private Function movlw(ByVal index As Integer, ByVal L As Byte) As Integer
        If Me.BinInfo(index) = L AndAlso _
           Me.BinInfo(index + 1) = &HE Then
            Return 2
        End If
        Return 0
    End Function
    Private Function movlw_Getl(ByVal index As Integer) As Integer
        If Me.BinInfo(index + 1) = &HE Then
            ' Returns the literal, or 0 when the bytes are not a movlw, so a 0 result is re-tested
            ' by callers.
            Return Me.BinInfo(index)
        End If
        Return 0
    End Function
    Private Function movlb_rh(ByVal index As Integer, ByRef ucPaBS() As Byte) As Integer
        ' Stores the first byte as the high byte of the operand address, which is later read by
        ' CHPa together with the low byte set by the next pattern.
        If Me.BinInfo(index + 1) = &H1 Then
            ucPaBS(1) = Me.BinInfo(index)
            Return 2
        End If
        Return 0
    End Function
    Private Function bcf_f_b_banked(ByVal index As Integer, ByRef ucPaBS() As Byte) As Integer
        ' Masking with &HF1 accepts every value of the bits selected by &HE, and those bits go
        ' into slot 2 unshifted. A second byte of &H95 gives 4, which CHPa moves into the high
        ' nibble.
        If (Me.BinInfo(index + 1) And &HF1) = &H91 Then
            ucPaBS(0) = Me.BinInfo(index)
            ucPaBS(2) = CType(Me.BinInfo(index + 1) And &HE, Byte)
            Return 2
        End If
        Return 0
    End Function

    Private Function bsf_f_b_banked(ByVal index As Integer, ByRef ucPaBS() As Byte) As Integer
        If (Me.BinInfo(index + 1) And &HF1) = &H81 Then
            ucPaBS(0) = Me.BinInfo(index)
            ucPaBS(2) = Me.BinInfo(index + 1) And &HE
            Return 2
        End If
        Return 0
    End Function
    Private Function bcf_f_b_access(ByVal index As Integer, ByRef ucPaBS() As Byte) As Integer
        If (Me.BinInfo(index + 1) And &HF1) = &H90 Then
            ucPaBS(0) = Me.BinInfo(index)
            ' The access forms have no preceding movlb_rh, so they set the high address byte to 0
            ' themselves.
            ucPaBS(1) = 0
            ucPaBS(2) = CType(Me.BinInfo(index + 1) And &HE, Byte)
            Return 2
        End If
        Return 0
    End Function

    Private Function bsf_f_b_access(ByVal index As Integer, ByRef ucPaBS() As Byte) As Integer
        If (Me.BinInfo(index + 1) And &HF1) = &H80 Then
            ucPaBS(0) = Me.BinInfo(index)
            ucPaBS(1) = 0
            ucPaBS(2) = Me.BinInfo(index + 1) And &HE
            Return 2
        End If
        Return 0
    End Function

    Private Function btfss_f_b_banked(ByVal index As Integer, ByRef ucPaBS() As Byte) As Integer
        ' Same layout as the bcf and bsf variants, with &HA1 for the banked btfss pattern.
        If (Me.BinInfo(index + 1) And &HF1) = &HA1 Then
            ucPaBS(0) = Me.BinInfo(index)
            ucPaBS(2) = Me.BinInfo(index + 1) And &HE
            Return 2
        End If
        Return 0
    End Function

    Private Function btfsc_f_b_banked(ByVal index As Integer, ByRef ucPaBS() As Byte) As Integer
        If (Me.BinInfo(index + 1) And &HF1) = &HB1 Then
            ucPaBS(0) = Me.BinInfo(index)
            ucPaBS(2) = Me.BinInfo(index + 1) And &HE
            Return 2
        End If
        Return 0
    End Function
    Private Function btfss_f_b_access(ByVal index As Integer, ByRef ucPaBS() As Byte) As Integer
        ' Access forms of the two test patterns, used by the movlbAbtfss and movlbAbtfsc helpers.
        If (Me.BinInfo(index + 1) And &HF1) = &HA0 Then
            ucPaBS(0) = Me.BinInfo(index)
            ucPaBS(1) = 0
            ucPaBS(2) = Me.BinInfo(index + 1) And &HE
            Return 2
        End If
        Return 0
    End Function

    Private Function btfsc_f_b_access(ByVal index As Integer, ByRef ucPaBS() As Byte) As Integer
        If (Me.BinInfo(index + 1) And &HF1) = &HB0 Then
            ucPaBS(0) = Me.BinInfo(index)
            ucPaBS(1) = 0
            ucPaBS(2) = Me.BinInfo(index + 1) And &HE
            Return 2
        End If
        Return 0
    End Function
    Private Function movlbAbtfscF(ByVal index As Integer, ByRef PaBS() As Byte) As Integer
        Dim i As Integer

        ' Tries the four-byte banked form before the two-byte access form and returns whichever
        ' length matched. PaBS is replaced only on a match.
        i = movlbAbtfscF_banked(index, PaBS)
        If i > 0 Then Return i

        i = movlbAbtfscF_access(index, PaBS)
        If i > 0 Then Return i

        Return 0
    End Function
    Private Function movlbAbtfscF_banked(ByVal index As Integer, ByRef PaBS() As Byte) As Integer
        Dim len1 As Byte
        Dim len2 As Byte
        Dim Pb(2) As Byte

        ' Pb is a fresh three-byte buffer: movlb_rh fills slot 1, and the test pattern fills slots
        ' 0 and 2.
        len1 = Me.movlb_rh(index, Pb)
        If len1 = 0 Then Return 0
        len2 = Me.btfsc_f_b_banked(index + len1, Pb)
        If len2 = 0 Then Return 0
        PaBS = Me.CHPa(Pb)

        ' Two two-byte patterns, so 4.
        Return 4
    End Function
    Private Function movlbAbtfscF_access(ByVal index As Integer, ByRef PaBS() As Byte) As Integer
        Dim len2 As Integer
        Dim Pb(2) As Byte

        ' len2 is still 0 here, so the test is read at index itself.
        len2 = Me.btfsc_f_b_access(index + len2, Pb)
        If len2 = 0 Then Return 0
        PaBS = Me.CHPa(Pb)

        Return 2
    End Function

    Private Function movlbAbtfssF(ByVal index As Integer, ByRef PaBS() As Byte) As Integer
        Dim i As Integer

        ' Same as movlbAbtfscF but for the btfss test pattern.
        i = movlbAbtfssF_banked(index, PaBS)
        If i > 0 Then Return i

        i = movlbAbtfssF_access(index, PaBS)
        If i > 0 Then Return i

        Return 0
    End Function
    Private Function movlbAbtfssF_banked(ByVal index As Integer, ByRef PaBS() As Byte) As Integer
        Dim len1 As Byte
        Dim len2 As Byte
        Dim Pb(2) As Byte

        len1 = Me.movlb_rh(index, Pb)
        If len1 = 0 Then Return 0
        len2 = Me.btfss_f_b_banked(index + len1, Pb)
        If len2 = 0 Then Return 0
        PaBS = Me.CHPa(Pb)

        Return 4
    End Function
    Private Function movlbAbtfssF_access(ByVal index As Integer, ByRef PaBS() As Byte) As Integer
        Dim len2 As Integer
        Dim Pb(2) As Byte

        len2 = Me.btfss_f_b_access(index + len2, Pb)
        If len2 = 0 Then Return 0
        PaBS = Me.CHPa(Pb)

        Return 2
    End Function

    Private Function CHPa(ByVal ucPaBS() As Byte) As Byte()
        Dim i As Int16
        Dim iKind As Byte
        Dim st As Int16
        Dim RbtBS() As Byte
        Dim PaC(2) As Byte

        ' Slots 0 and 1 form the 16-bit address, low byte first. Slots 1 = &H01 and 0 = &H25 give
        ' &H125.
        i = System.BitConverter.ToInt16(ucPaBS, 0)
        iKind = Me.RK(i)
        ' Makes the address relative to its kind. If kind 2 starts at &H100, address &H125 becomes
        ' offset &H25.
        st = i - Me.RStAddr(iKind)
        RbtBS = System.BitConverter.GetBytes(st)
        Array.Copy(RbtBS, 0, PaC, 0, 2)
        ' Packs the kind into the low nibble and the masked bit field into the high nibble. Kind 2
        ' with field 6 gives &H62, so the operand is 25 00 62.
        PaC(2) = iKind Or (ucPaBS(2) << 4)

        Return PaC
    End Function
    ''' <summary>
    ''' Reads iBinInfo directly rather than through BinInfo, so a length running past the image end
    ''' throws, and DecodeAt turns that into no match.
    ''' </summary>
    Private Function GetPa(ByVal index As Integer, ByVal Length As Integer) As Byte()
        Dim Pa() As Byte
        ' Length is at least 2 here, because ArrangeHandler calls this only for a positive bra
        ' length.
        ReDim Pa(Length - 1)
        Array.Copy(iBinInfo, index, Pa, 0, Length)
        Return Pa
    End Function
End Class
