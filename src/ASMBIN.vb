''' <summary>
''' Builds the binary encodings of a fixed set of named machine instructions, one Shared function
''' per mnemonic. Each function returns a fresh byte array: two bytes for one 16-bit word, or four
''' bytes for the two-word forms MOVFF, CALL, GOTO and LFSR. In every word, index 0 holds the low
''' byte (the operand) and index 1 holds the high byte (a constant plus any flag bits). The nested
''' enums carry flag values that are simply added into those bytes. The private Sep* helpers
''' range-check integer operands and split them into bytes before assembly, and the class keeps no
''' state between calls.
''' </summary>
<System.Runtime.InteropServices.ComVisibleAttribute(False)> _
Public Class ASMBIN
    '--------------------------------------------------------------------
    Private Shared Function SepI8Comp(ByVal i As Integer) As Byte
        ' Out-of-range input is reported through a message box and a debugger break request. The
        ' code then carries on to the conversion below, so these checks do not stop the method.
        If i > 127 Then
            MsgBox("错误，您给出的值大于127，无法转换为BYTE类型")
            System.Diagnostics.Debugger.Break()
        End If
        If i < -128 Then
            MsgBox("错误，您给出的值小于－128，无法转换为BYTE类型")
            System.Diagnostics.Debugger.Break()
        End If
        ' Maps a signed value onto its 8-bit two's-complement byte. Non-negative values pass
        ' through unchanged, and negatives are offset by 256: for example, -2 becomes 254 (0xFE)
        ' and -128 becomes 128 (0x80).
        If i >= 0 Then
            SepI8Comp = Convert.ToByte(i)
        Else
            SepI8Comp = Convert.ToByte(256 + i)
        End If
    End Function

    ''' <summary>
    ''' Splits a signed 11-bit value into a low byte and a high byte that holds only bits 8-10
    ''' (0..7). This lets the caller add the high byte into an opcode's low three bits without
    ''' disturbing the bits above.
    ''' </summary>
    Private Shared Function SepI11Comp(ByVal i As Integer) As Byte()
        If i > 1023 Then
            MsgBox("错误，您给出的值大于1023，无法转换为11位2进制数")
            System.Diagnostics.Debugger.Break()
        End If
        If i < -1024 Then
            MsgBox("错误，您给出的值小于－1024，无法转换为11位2进制数")
            System.Diagnostics.Debugger.Break()
        End If
        Dim JES(1) As Byte
        If i >= 0 Then
            JES(0) = Convert.ToByte(i Mod 256)
            ' The low byte is subtracted before dividing because VB's / operator divides in
            ' floating point. Making the dividend an exact multiple of 256 keeps the quotient
            ' whole, so Convert.ToByte has nothing to round. For example, 300 gives a low byte of
            ' 44 and a high byte of (300-44)/256 = 1.
            JES(1) = Convert.ToByte((i - JES(0)) / 256)
        Else
            ' Two's complement in 11 bits: -1 gives 2047, so {0xFF, 0x07}.
            i = 2048 + i
            JES(0) = Convert.ToByte(i Mod 256)
            JES(1) = Convert.ToByte((i - JES(0)) / 256)
        End If
        SepI11Comp = JES
    End Function

    ''' <summary>
    ''' Splits an unsigned 12-bit value into a low byte and a high byte of 0..15. Callers add that
    ''' high nibble into an opcode byte whose low four bits are free.
    ''' </summary>
    Private Shared Function SepI12(ByVal i As Integer) As Byte()
        If i > 4095 Then
            MsgBox("错误，您给出的值大于4095，无法转换为12位RAM地址值")
            System.Diagnostics.Debugger.Break()
        End If
        If i < 0 Then
            MsgBox("错误，您给出的值小于0，无法转换为12位RAM地址值")
            System.Diagnostics.Debugger.Break()
        End If
        Dim JES(1) As Byte
        ' For example, 0xF80 yields {0x80, 0x0F}, and 0x123 yields {0x23, 0x01}.
        JES(0) = Convert.ToByte(i Mod 256)
        JES(1) = Convert.ToByte((i - JES(0)) / 256)
        SepI12 = JES
    End Function

    ''' <summary>
    ''' Splits an unsigned 20-bit value into three bytes, least significant first. The top byte
    ''' holds only bits 16-19 (0..15).
    ''' </summary>
    Private Shared Function SepI20(ByVal i As Integer) As Byte()
        If i > 1048575 Then
            MsgBox("错误，您给出的值大于1048575，无法转换为20位2进制地址")
            System.Diagnostics.Debugger.Break()
        End If
        If i < 0 Then
            MsgBox("错误，您给出的值小于0，无法转换为20位2进制地址")
            System.Diagnostics.Debugger.Break()
        End If
        Dim JES(2) As Byte
        JES(0) = Convert.ToByte(i Mod 256)
        ' Each stage subtracts the byte already taken before dividing by 256, so every division is
        ' exact. Trace for 0x12345 (74565): the low byte is 0x45; (74565-69)/256 = 291, and 291
        ' Mod 256 = 0x23.
        JES(1) = Convert.ToByte(((i - JES(0)) / 256) Mod 256)
        ' Continuing the 0x12345 trace, (291-35)/256 = 1, so the result is {0x45, 0x23, 0x01}.
        JES(2) = Convert.ToByte(((i - JES(0)) / 256 - JES(1)) / 256)
        SepI20 = JES
    End Function
    'ACHTUNG!!!!!!!!!!!!以下代码生成二进制代码全部是小尾方式
    '-------------------------------------------------------------------------------------------------
    Public Enum BSRn As Byte
        ''' <summary>
        ''' These values go straight into the low byte of the MOVLB encoding, so only 0..15 can be
        ''' expressed through this enum.
        ''' </summary>
        BSR0 = 0
        BSR1 = 1
        BSR2 = 2
        BSR3 = 3
        BSR4 = 4
        BSR5 = 5
        BSR6 = 6
        BSR7 = 7
        BSR8 = 8
        BSR9 = 9
        BSR10 = 10
        BSR11 = 11
        BSR12 = 12
        BSR13 = 13
        BSR14 = 14
        BSR15 = 15
    End Enum

    '-------------------------------------------------------------------------------------------------
    Public Enum fsrx As Byte
        ''' <summary>
        ''' The values are multiples of 16, so the register number sits in bits 4-5 of LFSR's first
        ''' byte. The low nibble stays free for the top four bits of the 12-bit literal.
        ''' </summary>
        fsr0 = 0
        fsr1 = 16
        fsr2 = 32
    End Enum
    '-------------------------------------------------------------------------------------------------
    Public Enum d As Byte
        ''' <summary>
        ''' The destination choice lives in bit 1 of the high byte: f (2) sets it and w (0) leaves
        ''' it clear.
        ''' </summary>
        w = 0
        f = 2
    End Enum
    '-------------------------------------------------------------------------------------------------
    Public Enum a As Byte
        ''' <summary>
        ''' The access choice lives in bit 0 of the high byte: uBsr (1) sets it and Access (0)
        ''' leaves it clear. Because d and a use different bits, adding them to the opcode constant
        ''' has the same effect as OR-ing them in.
        ''' </summary>
        Access = 0
        uBsr = 1
    End Enum
    Public Enum b As Byte
        ''' <summary>
        ''' Each value is twice its bit number, so the bit index lands in bits 1-3 of the high byte,
        ''' just above the access bit. For example, b7 = 14 = 0x0E.
        ''' </summary>
        b0 = 0
        b1 = 2
        b2 = 4
        b3 = 6
        b4 = 8
        b5 = 10
        b6 = 12
        b7 = 14
    End Enum
    '-------------------------------------------------------------------------------------------------
    Public Enum s As Byte
        ''' <summary>
        ''' Occupies bit 0 of whichever byte it is added to. That is the high byte for CALL and the
        ''' low byte for RETFIE and RETURN.
        ''' </summary>
        NoFast = 0
        fast = 1
    End Enum
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_ADDWF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x24+InD+InA WREG=Destin+(f/2)+( RAM[(Destin+((f)%2))+(f&0x0FE)])  STATUS OV,Z,DC,C,                        
        Dim JES(1) As Byte
        ' With the defaults (d.f, a.uBsr), the high byte is 0x24 + 2 + 1 = 0x27. cmd_ADDWF(&H10)
        ' therefore returns {0x10, 0x27}, while d.w with a.Access returns {0x10, 0x24}. The
        ' largest constant plus flags in this class stays below 256, so the implicit narrowing to
        ' Byte does not overflow.
        JES(1) = &H24 + InD + InA
        ' The file-register operand is copied unchanged into the low byte. Any 0..255 value is
        ' accepted, and nothing here checks it against the chosen bank mode.
        JES(0) = f
        cmd_ADDWF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_ADDWFC(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x20+InD+InA WREG=C+Destin+(f/2)+( RAM[(Destin+((f)%2))+(f&0x0FE)])  STATUS OV,Z,DC,C,                        
        Dim JES(1) As Byte
        ' Same layout as ADDWF with base 0x20, so the default flags give a high byte of 0x23.
        JES(1) = &H20 + InD + InA
        JES(0) = f
        cmd_ADDWFC = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_ANDWF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x14+InD+InA WREG=(RAM[(Destin+((f)%2))+(f&0x0FE)]) &  (WREG) + (f/2) STATUS Z, N                        
        Dim JES(1) As Byte
        JES(1) = &H14 + InD + InA
        JES(0) = f
        cmd_ANDWF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_CLRF(ByVal f As Byte, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x6A+InA RAM[(Destin+((f)%2))+(f&0x0FE)]=(WREG)+(f&0x0FF) STATUS Z, N
        Dim JES(1) As Byte
        ' CLRF takes no destination flag, so only bit 0 can vary: 0x6A by access, 0x6B by default.
        JES(1) = &H6A + InA
        JES(0) = f
        cmd_CLRF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_COMF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x1C+InD+InA WREG(Destin+(f/2)+(  RAM[(Destin+((f)%2))+(f&0x0FE)]^0xFF)  STATUS Z,  
        Dim JES(1) As Byte
        JES(1) = &H1C + InD + InA
        JES(0) = f
        cmd_COMF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_CPFSEQ(ByVal f As Byte, Optional ByVal InA As a = a.uBsr) As Byte()
        'LastPC=(ProgCount+2) if    (RAM[(0x62+InA+((f)%2))+(f&0x0FE)]=(Progcount++)) 
        Dim JES(1) As Byte
        ' The compare-and-skip family (CPFSEQ, CPFSGT, CPFSLT) has no destination bit. For
        ' example, cmd_CPFSEQ(5) returns {0x05, 0x63}.
        JES(1) = &H62 + InA
        JES(0) = f
        cmd_CPFSEQ = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_CPFSGT(ByVal f As Byte, Optional ByVal InA As a = a.uBsr) As Byte()
        'LastPC=(ProgCount+2) if    (RAM[(0x64+InA+((f)%2))+(f&0x0FE)]>((ProgCount++)(2)) 
        Dim JES(1) As Byte
        JES(1) = &H64 + InA
        JES(0) = f
        cmd_CPFSGT = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_CPFSLT(ByVal f As Byte, Optional ByVal InA As a = a.uBsr) As Byte()
        'LastPC=(ProgCount+2) if    (RAM[(0x60+InA+((f)%2))+(f&0x0FE)]>(ProgCount++)) 
        Dim JES(1) As Byte
        JES(1) = &H60 + InA
        JES(0) = f
        cmd_CPFSLT = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_DECF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x04+InD+InA WREG=Destin+(f/2)-( RAM[(Destin+((f)%2))+(f&0x0FE)]) 
        Dim JES(1) As Byte
        ' Default flags give 0x04 + 2 + 1 = 0x07 as the high byte.
        JES(1) = &H4 + InD + InA
        JES(0) = f
        cmd_DECF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_DECFSZ(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x2C+InD+InA LastPC=(ProgCount+2) if    (RAM[(Destin+((f)%2))+(f&0x0FE)]-1=0)) WREG=Destin+(f/2)-( RAM[(Destin+((f)%2))+(f&0x0FE)])  STATUS Z, C, DC, 
        Dim JES(1) As Byte
        ' DECFSZ and DCFSNZ are encoded identically apart from their base constants, 0x2C and
        ' 0x4C.
        JES(1) = &H2C + InD + InA
        JES(0) = f
        cmd_DECFSZ = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_DCFSNZ(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x4C+InD+InA LastPC=(ProgCount+2) if    (RAM[(Destin+((f)%2))+(f&0x0FE)]-1!0)) WREG=Destin+(f/2)-( RAM[(Destin+((f)%2))+(f&0x0FE)])
        Dim JES(1) As Byte
        JES(1) = &H4C + InD + InA
        JES(0) = f
        cmd_DCFSNZ = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_INCF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x28+InD+InA WREG=Destin+(f/2)+( RAM[(Destin+((f)%2))+(f&0x0FE)])  STATUS Z, C, DC, 
        Dim JES(1) As Byte
        ' With d.w and a.Access the high byte is the bare constant 0x28. Each flag raises it by
        ' its own bit value.
        JES(1) = &H28 + InD + InA
        JES(0) = f
        cmd_INCF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_INCFSZ(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x3C+InD+InA LastPC=(ProgCount+2) if    (RAM[(Destin+((f)%2))+(f&0x0FE)]+1=0))WREG=Destin+(f/2)+(  RAM[(Destin+((f)%2))+(f&0x0FE)]) 
        Dim JES(1) As Byte
        ' INCFSZ and INFSNZ differ only in their base constants, 0x3C and 0x48.
        JES(1) = &H3C + InD + InA
        JES(0) = f
        cmd_INCFSZ = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_INFSNZ(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x48+InD+InA LastPC=(ProgCount+2) if    (RAM[(Destin+((f)%2))+(f&0x0FE)]+1!=0)) WREG=Destin+(f/2)+(  RAM[(Destin+((f)%2))+(f&0x0FE)]) 
        Dim JES(1) As Byte
        JES(1) = &H48 + InD + InA
        JES(0) = f
        cmd_INFSNZ = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_IORWF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x10+InD+InA WREG=(Destin+(f/2))|(RAM[(Destin+((f)%2))+(f&0x0FE)])    STATUS Z, N
        Dim JES(1) As Byte
        JES(1) = &H10 + InD + InA
        JES(0) = f
        cmd_IORWF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_MOVF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x50+InD+InA WREG=Destin+(f/2)+(RAM[(Destin+((f)%2))+(f&0x0FE)]) STATUS Z, N
        Dim JES(1) As Byte
        ' For example, cmd_MOVF(&H20, d.w) gives a high byte of 0x50 + 0 + 1 = 0x51, producing
        ' {0x20, 0x51}.
        JES(1) = &H50 + InD + InA
        JES(0) = f
        cmd_MOVF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_MOVFF(ByVal fs As Integer, ByVal fd As Integer) As Byte()
        'ProgCount+=2 RAM[0x0100&0x00FF)+0xC0]    = RAM[0x0000&0x00FF)+0xF0]
        Dim JES(3) As Byte
        ' The source address must fit in 12 bits. Its upper nibble is added to 0xC0 in the first
        ' word, and its low byte fills index 0. SepI12 runs once per indexing, so an out-of-range
        ' value reaches its checks more than once.
        JES(1) = &HC0 + SepI12(fs)(1)
        JES(0) = SepI12(fs)(0)
        ' The second word starts with 0xF0 plus the destination's upper nibble. For example, fs =
        ' 0x123 and fd = 0xF80 give {0x23, 0xC1, 0x80, 0xFF}.
        JES(3) = &HF0 + SepI12(fd)(1)
        JES(2) = SepI12(fd)(0)
        cmd_MOVFF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_MOVWF(ByVal f As Byte, Optional ByVal InA As a = a.uBsr) As Byte()
        Dim JES(1) As Byte
        ' MOVWF has only the access bit, so its high byte is 0x6F by default and 0x6E with
        ' a.Access.
        JES(1) = &H6E + InA
        JES(0) = f
        cmd_MOVWF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_MULWF(ByVal f As Byte, Optional ByVal InA As a = a.uBsr) As Byte()
        'Prod[0x0000020] PRODH[0x00021] =RAM[(0x000+InA) +(f/2)] * RAM[(0x000+InA) +(f%2)]
        Dim JES(1) As Byte
        ' The base constant 0x02 leaves bit 0 for the access flag, so the high byte is 0x03 by
        ' default.
        JES(1) = &H2 + InA
        JES(0) = f
        cmd_MULWF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_NEGF(ByVal f As Byte, Optional ByVal InA As a = a.uBsr) As Byte()
        'RAM[0x06C+InA+((f)%2))+(f&0x0FE)]=(RAM[0x06C+InA+((f)%2))+(f&0x0FE)]^0x0FF)+1& 0x0FF
        Dim JES(1) As Byte
        ' NEGF has no destination flag: 0x6C plus the access bit.
        JES(1) = &H6C + InA
        JES(0) = f
        cmd_NEGF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_RLCF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'TEMP_WREG=(Destin+(f/2))&0x080 Destin=0x34+InD+InA WREG=(Destin+(f/2))&0x07F  WREG=WREG||((RAM[(Destin+((f)%2))+(f&0x0FE)]&0x007F<<1 )||STATUS.Carry)
        Dim JES(1) As Byte
        ' The four rotate encoders (RLCF, RLNCF, RRCF, RRNCF) share this layout with bases 0x34,
        ' 0x44, 0x30 and 0x40. With the default flags, these become 0x37, 0x47, 0x33 and 0x43.
        JES(1) = &H34 + InD + InA
        JES(0) = f
        cmd_RLCF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_RLNCF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'TEMP_WREG=(Destin+(f/2))&0x080
        'Destin=0x44+InD+InA
        'WREG=(Destin+(f/2))&0x07F
        'WREG=(RAM[(Destin+((f)%2))+(f&0x0FE)]&0x0070)>>1)|(RAM[(Destin+((f)%2))+(f&0x0FE)]&0x0F)
        Dim JES(1) As Byte
        JES(1) = &H44 + InD + InA
        JES(0) = f
        cmd_RLNCF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_RRCF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'TEMP_WREG=(Destin+(f/2))&0x080
        'Destin=0x30+InD+InA
        '     WREG=(Destin+(f/2))&0x07F
        '     WREG=WREG||((RAM[(Destin+((f)%2))+(f&0x0FE)]&0x0700)>>1)||(GREG<<7))
        Dim JES(1) As Byte
        JES(1) = &H30 + InD + InA
        JES(0) = f
        cmd_RRCF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_RRNCF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'TEMP_WREG=(Destin+(f/2))&0x080
        'Destin=0x40+InD+InA
        'WREG=(Destin+(f/2))&0x07F
        'WREG=(RAM[(Destin+((f)%2))+(f&0x0FE)]&0x0E0)>>1)||(RAM[(Destin+((f)%2))+(f&0x0FE)]&0x0F)
        Dim JES(1) As Byte
        JES(1) = &H40 + InD + InA
        JES(0) = f
        cmd_RRNCF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_SETF(ByVal f As Byte, Optional ByVal InA As a = a.uBsr) As Byte()
        'RAM[(0x68+InA+((f)%2))+(f&0x0FE0)]=(WREG)+255
        Dim JES(1) As Byte
        ' SETF has no destination bit, so its high byte is 0x68 or 0x69.
        JES(1) = &H68 + InA
        JES(0) = f
        cmd_SETF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_SUBFWB(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x54+InD+InA WREG=(1+STATUS.C||(Destin+(f/2))-( RAM[(Destin+((f)%2))+(f&0x0FE)]))-1 STATUS Z, C, OV, DC, 
        Dim JES(1) As Byte
        ' The three subtract encoders differ only in their base constants: 0x54 for SUBFWB, 0x5C
        ' for SUBWF and 0x58 for SUBWFB.
        JES(1) = &H54 + InD + InA
        JES(0) = f
        cmd_SUBFWB = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_SUBWF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x5C+InD+InA WREG=(Destin+(f/2))-( RAM[(Destin+((f)%2))+(f&0x0FE)]) STATUS Z, C, OV, DC, 
        Dim JES(1) As Byte
        JES(1) = &H5C + InD + InA
        JES(0) = f
        cmd_SUBWF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_SUBWFB(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x58+InD+InA WREG=(1+STATUS.Carry||(Destin+(f/2))-( RAM[(Destin+((f)%2))+(f&0x0FE)]))-1 STATUS Z, C, OV, DC
        Dim JES(1) As Byte
        JES(1) = &H58 + InD + InA
        JES(0) = f
        cmd_SUBWFB = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_SWAPF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x38+InD+InA WREG=(RAM[(Destin+((f)%2))+(f&0x0FE)]&0x00F<<4)|| (Destin+(f/2))&0x7F0)>>4 
        Dim JES(1) As Byte
        ' With d.w and default access, the high byte is 0x38 + 0 + 1 = 0x39.
        JES(1) = &H38 + InD + InA
        JES(0) = f
        cmd_SWAPF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_TSTFSZ(ByVal f As Byte, Optional ByVal InA As a = a.uBsr) As Byte()
        'LastPC=(ProgCount+2) if    (RAM[(0x66+InA+((f)%2))+(f&0x0FE)]=(Progcount++))
        Dim JES(1) As Byte
        ' TSTFSZ carries only the access bit, so its high byte is 0x67 by default.
        JES(1) = &H66 + InA
        JES(0) = f
        cmd_TSTFSZ = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_XORWF(ByVal f As Byte, Optional ByVal InD As d = d.f, Optional ByVal InA As a = a.uBsr) As Byte()
        'Destin=0x18+InD+InA WREG=(Destin+(f/2))^( RAM[(Destin+((f)%2))+(f&0x0FE)])  STATUS Z, 
        Dim JES(1) As Byte
        ' Default flags give a high byte of 0x1B.
        JES(1) = &H18 + InD + InA
        JES(0) = f
        cmd_XORWF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BCF(ByVal f As Byte, ByVal InB As b, Optional ByVal InA As a = a.uBsr) As Byte()
        'RAM[0x90+InB+InA+((f)%2))+(f&0x0FE0)]=(${RAM[0x90+InB+InA+((f)%2))+(f&0x0FE0)]}&~(0x001<<(f/2)))
        Dim JES(1) As Byte
        ' The bit-operation encoders add the bit index (doubled, from enum b) and the access bit
        ' into the high nibble's base. For example, cmd_BCF(&H05, b.b3) gives 0x90 + 6 + 1 = 0x97,
        ' producing {0x05, 0x97}. InB has no default, so callers must always name the bit.
        JES(1) = &H90 + InB + InA
        JES(0) = f
        cmd_BCF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BSF(ByVal f As Byte, ByVal InB As b, Optional ByVal InA As a = a.uBsr) As Byte()
        'RAM[0x80+InB+InA+((f)%2))+(f&0x0FE0)]=(${RAM[0x80+InB+InA+((f)%2))+(f&0x0FE0)]}| (0x001<<(f/2)))
        Dim JES(1) As Byte
        ' Same layout as BCF with base 0x80, so bit b0 with default access gives 0x81.
        JES(1) = &H80 + InB + InA
        JES(0) = f
        cmd_BSF = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BTFSC(ByVal f As Byte, ByVal InB As b, Optional ByVal InA As a = a.uBsr) As Byte()
        'LastPC=(ProgCount+2) if    (RAM[0xB0+InB+InA+((f)%2))+(f&0x0FE0)]&(0x001<<(f/2))=0)
        Dim JES(1) As Byte
        ' BTFSC and BTFSS differ only in their bases, 0xB0 and 0xA0. Bit b7 with a.Access gives
        ' 0xBE or 0xAE.
        JES(1) = &HB0 + InB + InA
        JES(0) = f
        cmd_BTFSC = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BTFSS(ByVal f As Byte, ByVal InB As b, Optional ByVal InA As a = a.uBsr) As Byte()
        'LastPC=(ProgCount+2) if    (RAM[0xA0+InB+InA+((f)%2))+(f&0x0FE0)]&(0x001<<(f/2))!=0)
        Dim JES(1) As Byte
        JES(1) = &HA0 + InB + InA
        JES(0) = f
        cmd_BTFSS = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BTG(ByVal f As Byte, ByVal InB As b, Optional ByVal InA As a = a.uBsr) As Byte()
        'RAM[0x70+InB+InA+((f)%2))+(f&0x0FE0)]=(${RAM[0x70+InB+InA+((f)%2))+(f&0x0FE0)]}^ (0x001<<(f/2)))
        Dim JES(1) As Byte
        ' BTG uses base 0x70, so b.b1 with default access gives a high byte of 0x73.
        JES(1) = &H70 + InB + InA
        JES(0) = f
        cmd_BTG = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BC(ByVal n As Integer) As Byte()
        'LastPC=ProgCount+(i)*2 if    (STATUS.Carry=1)
        Dim JES(1) As Byte
        ' Each conditional branch fixes its high byte and places the signed offset in the low byte
        ' through SepI8Comp. The offset is limited to -128..127 and is encoded exactly as given.
        ' For example, cmd_BC(-3) returns {0xFD, 0xE2}.
        JES(1) = &HE2
        JES(0) = SepI8Comp(n)
        cmd_BC = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BN(ByVal n As Integer) As Byte()
        'LastPC=ProgCount+(i)*2 if    (STATUS.N=1)
        Dim JES(1) As Byte
        ' The conditional branches differ only in their high-byte constants, which run from 0xE0
        ' for BZ to 0xE7 for BNN.
        JES(1) = &HE6
        JES(0) = SepI8Comp(n)
        cmd_BN = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BNC(ByVal n As Integer) As Byte()
        'LastPC=ProgCount+(i)*2 if    (STATUS.Carry!=1)
        Dim JES(1) As Byte
        JES(1) = &HE3
        JES(0) = SepI8Comp(n)
        cmd_BNC = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BNN(ByVal n As Integer) As Byte()
        'LastPC=ProgCount+(i)*2 if    (STATUS.N!=1)
        Dim JES(1) As Byte
        JES(1) = &HE7
        JES(0) = SepI8Comp(n)
        cmd_BNN = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BNOV(ByVal n As Integer) As Byte()
        'LastPC=ProgCount+(i)*2 if    (STATUS.OV!=1)
        Dim JES(1) As Byte
        JES(1) = &HE5
        JES(0) = SepI8Comp(n)
        cmd_BNOV = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BNZ(ByVal n As Integer) As Byte()
        'LastPC=ProgCount+(i)*2 if    (STATUS.Z!=1)
        Dim JES(1) As Byte
        JES(1) = &HE1
        JES(0) = SepI8Comp(n)
        cmd_BNZ = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BOV(ByVal n As Integer) As Byte()
        'LastPC=ProgCount+(i)*2 if    (STATUS.OV=1)
        Dim JES(1) As Byte
        JES(1) = &HE4
        JES(0) = SepI8Comp(n)
        cmd_BOV = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BRA(ByVal n As Integer) As Byte()
        'LastPC=ProgCount+(i)*2    
        Dim JES(1) As Byte
        ' BRA takes an 11-bit signed offset, -1024..1023. Bits 8-10 are added into 0xD0 and the
        ' low byte fills index 0. For example, -1 becomes 2047, giving {0xFF, 0xD7}, and 5 gives
        ' {0x05, 0xD0}.
        JES(1) = &HD0 + SepI11Comp(n)(1)
        JES(0) = SepI11Comp(n)(0)
        cmd_BRA = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_BZ(ByVal n As Integer) As Byte()
        'LastPC=ProgCount+(i)*2 if    (STATUS.Z=1)
        Dim JES(1) As Byte
        ' BZ has the lowest constant of the conditional-branch family, so cmd_BZ(2) returns {0x02,
        ' 0xE0}.
        JES(1) = &HE0
        JES(0) = SepI8Comp(n)
        cmd_BZ = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_CALL(ByVal n As Integer, Optional ByVal InS As s = s.NoFast) As Byte()
        'LastPC=(i) ProgCount=LastPC TS= PC+2 PC=s
        Dim JES(3) As Byte
        ' The 20-bit target is spread over both words: bits 0-7 go to index 0, bits 8-15 go to
        ' index 2, and bits 16-19 are added into 0xF0 at index 3. The fast flag is added into the
        ' first high byte. For example, cmd_CALL(&H12345, s.fast) returns {0x45, 0xED, 0x23,
        ' 0xF1}.
        JES(1) = &HEC + InS
        JES(0) = SepI20(n)(0)
        JES(3) = &HF0 + SepI20(n)(2)
        JES(2) = SepI20(n)(1)
        cmd_CALL = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_CLRWDT() As Byte()
        'WDT=0;Postscaler=0;TO=1,PD=1 BACK=1; STATUS TO,DP
        Dim JES(1) As Byte
        ' The operand-free encoders have a zero high byte and are told apart only by the low byte.
        ' For this one the low byte is 0x04.
        JES(0) = &H4
        JES(1) = &H0
        cmd_CLRWDT = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_DAW() As Byte()
        'STATUS C,DC IF(RAM[WREG&0x0F>0x09||(STATUS.DC==1)) (WREG|0x06) WREG|=0
        Dim JES(1) As Byte
        ' The low byte is 0x07 and the high byte is 0x00.
        JES(0) = &H7
        JES(1) = &H0
        cmd_DAW = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_GOTO(ByVal n As Integer) As Byte()
        'LastPC=(i)
        Dim JES(3) As Byte
        ' Same split of a 20-bit target as CALL, but the first high byte is fixed at 0xEF because
        ' there is no fast flag. For example, cmd_GOTO(&H100) returns {0x00, 0xEF, 0x01, 0xF0}.
        JES(1) = &HEF
        JES(0) = SepI20(n)(0)
        JES(3) = &HF0 + SepI20(n)(2)
        JES(2) = SepI20(n)(1)
        cmd_GOTO = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_NOP() As Byte()
        'NOP
        Dim JES(1) As Byte
        ' An all-zero word.
        JES(0) = &H0
        JES(1) = &H0
        cmd_NOP = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_POP() As Byte()
        'TS= PC+2 PC=(TS+1)
        Dim JES(1) As Byte
        ' POP and PUSH use low bytes 0x06 and 0x05 with a zero high byte.
        JES(0) = &H6
        JES(1) = &H0
        cmd_POP = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_PUSH() As Byte()
        'LastPC=(TS) ProgCount=LastPC TS=(PC+2)
        Dim JES(1) As Byte
        JES(0) = &H5
        JES(1) = &H0
        cmd_PUSH = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_RCALL(ByVal n As Integer) As Byte()
        'LastPC=(i) ProgCount=LastPC TS= PC+2 PC= (PC + 2 + 2n)
        Dim JES(1) As Byte
        ' Same 11-bit signed split as BRA but with base 0xD8. For example, cmd_RCALL(-2) returns
        ' {0xFE, 0xDF}.
        JES(1) = &HD8 + SepI11Comp(n)(1)
        JES(0) = SepI11Comp(n)(0)
        cmd_RCALL = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_RESET() As Byte()
        'CPU get RESET signal. 
        Dim JES(1) As Byte
        ' The low byte 0xFF with a zero high byte.
        JES(0) = &HFF
        JES(1) = &H0
        cmd_RESET = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_RETFIE(Optional ByVal InS As s = s.NoFast) As Byte()
        'LastPC=TS  ProgCount=LastPC STATUS&=TS_S,STATUS.GIE=0  STATUS||=TS_S;STATUS.GIE=1 
        Dim JES(1) As Byte
        ' Here the fast flag goes into the low byte, giving 0x10 or 0x11, while the high byte
        ' stays zero.
        JES(0) = &H10 + InS
        JES(1) = &H0
        cmd_RETFIE = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_RETLW(ByVal InK As Byte) As Byte()
        'LastPC=TS WREG=InK ProgCount=LastPC;" STATUS&=TS_S,STATUS.GIE=0  STATUS||=TS_S;STATUS.GIE=1 
        Dim JES(1) As Byte
        ' The literal is copied unchanged into the low byte, and the high byte is 0x0C.
        JES(1) = &HC
        JES(0) = InK
        cmd_RETLW = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_RETURN(Optional ByVal InS As s = s.NoFast) As Byte()
        'LastPC=TS  PC=LastPC  STATUS&=TS_S,STATUS.GIE=0  STATUS||=TS_S;STATUS.GIE=1
        Dim JES(1) As Byte
        JES(1) = &H0
        ' Like RETFIE, the fast flag is added into the low byte, giving 0x12 or 0x13.
        JES(0) = &H12 + InS
        cmd_RETURN = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_SLEEP() As Byte()
        'CPU stop & TO=I,PD=0
        Dim JES(1) As Byte
        JES(1) = &H0
        ' The low byte is 0x03 and the high byte is zero.
        JES(0) = &H3
        cmd_SLEEP = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_ADDLW(ByVal k As Byte) As Byte()
        'WREG+=k;STATUS Z, C, OV, DC, N
        Dim JES(1) As Byte
        ' The literal-operand encoders put k unchanged into the low byte, beneath a fixed high
        ' byte. For example, cmd_ADDLW(5) returns {0x05, 0x0F}.
        JES(1) = &HF
        JES(0) = k
        cmd_ADDLW = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_ANDLW(ByVal k As Byte) As Byte()
        'WREG&=k;STATUS Z, C, OV, DC, N
        Dim JES(1) As Byte
        ' Fixed high byte 0x0B, with the literal in the low byte.
        JES(1) = &HB
        JES(0) = k
        cmd_ANDLW = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_IORLW(ByVal k As Byte) As Byte()
        'WREG|=k;STATUS Z, C, OV, DC, N
        Dim JES(1) As Byte
        ' Fixed high byte 0x09, with the literal in the low byte.
        JES(1) = &H9
        JES(0) = k
        cmd_IORLW = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_LFSR(ByVal fx As fsrx, ByVal k As Integer) As Byte()
        'k&=0x0FFF  FSR(x)=k
        Dim JES(3) As Byte
        Dim lh As Byte()
        ' The 12-bit literal is split once and reused for both words. Out-of-range k goes through
        ' SepI12's reporting path.
        lh = SepI12(k)
        JES(1) = &HEE
        ' The register number (0, 16 or 32) and the literal's upper nibble share this byte. For
        ' example, fsr2 with k = 0x1AB gives 32 + 1 = 0x21, and the whole result is {0x21, 0xEE,
        ' 0xAB, 0xF0}.
        JES(0) = CByte(fx) + lh(1)
        ' The second word's high byte is the constant 0xF0 with no operand bits added.
        JES(3) = &HF0
        JES(2) = lh(0)
        cmd_LFSR = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_MOVLB(ByVal BSRx As BSRn) As Byte()
        'BSR = k
        Dim JES(1) As Byte
        JES(1) = &H1
        ' The bank number from BSRn (0..15) becomes the low byte as is. For example, BSR3 gives
        ' {0x03, 0x01}.
        JES(0) = CByte(BSRx)
        cmd_MOVLB = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_MOVLW(ByVal k As Byte) As Byte()
        'WREG=k;STATUS Z, C, OV, DC, N
        Dim JES(1) As Byte
        ' Fixed high byte 0x0E. For example, cmd_MOVLW(&HFF) returns {0xFF, 0x0E}.
        JES(1) = &HE
        JES(0) = k
        cmd_MOVLW = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_MULLW(ByVal k As Byte) As Byte()
        'PRODL= WREG * k 
        Dim JES(1) As Byte
        ' Fixed high byte 0x0D, with the literal in the low byte.
        JES(1) = &HD
        JES(0) = k
        cmd_MULLW = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_SUBLW(ByVal k As Byte) As Byte()
        'WREG=k-WREG;STATUS Z, C, OV, DC, N 
        Dim JES(1) As Byte
        ' Fixed high byte 0x08, with the literal in the low byte.
        JES(1) = &H8
        JES(0) = k
        cmd_SUBLW = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_XORLW(ByVal k As Byte) As Byte()
        'WREG^=k;STATUS Z, C, OV, DC, N
        Dim JES(1) As Byte
        ' Fixed high byte 0x0A, with the literal in the low byte.
        JES(1) = &HA
        JES(0) = k
        cmd_XORLW = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_TBLRDm() As Byte()
        'WREG= *TBLPTR; 
        Dim JES(1) As Byte
        JES(1) = &H0
        ' The four table-read variants are distinguished only by low bytes 0x08 through 0x0B, and
        ' their high byte is zero.
        JES(0) = &H8
        cmd_TBLRDm = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_TBLRDmp() As Byte()
        'WREG= *TBLPTR;TBLPTR++ 
        Dim JES(1) As Byte
        JES(1) = &H0
        ' This post-increment read variant uses low byte 0x09.
        JES(0) = &H9
        cmd_TBLRDmp = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_TBLRDms() As Byte()
        'WREG=*(TBLPTR=TBLPTR-1)
        Dim JES(1) As Byte
        JES(1) = &H0
        ' This variant uses low byte 0x0A.
        JES(0) = &HA
        cmd_TBLRDms = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_TBLRDpm() As Byte()
        'WREG=*(++TBLPTR)
        Dim JES(1) As Byte
        JES(1) = &H0
        ' This pre-increment read variant uses low byte 0x0B.
        JES(0) = &HB
        cmd_TBLRDpm = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_TBLWTm() As Byte()
        'WREG->(*TBLPTR)
        Dim JES(1) As Byte
        JES(1) = &H0
        ' The four table-write variants continue the same sequence with low bytes 0x0C through
        ' 0x0F, again with a zero high byte.
        JES(0) = &HC
        cmd_TBLWTm = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_TBLWTmp() As Byte()
        'WREG->*(TBLPTR++)
        Dim JES(1) As Byte
        JES(1) = &H0
        ' This post-increment write variant uses low byte 0x0D.
        JES(0) = &HD
        cmd_TBLWTmp = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_TBLWTms() As Byte()
        'WREG->(*TBLPTR=*TBLPTR-1)
        Dim JES(1) As Byte
        JES(1) = &H0
        ' This variant uses low byte 0x0E.
        JES(0) = &HE
        cmd_TBLWTms = JES
    End Function
    '-------------------------------------------------------------------------------------------------
    Public Shared Function cmd_TBLWTpm() As Byte()
        'WREG->(++TBLPTR)
        Dim JES(1) As Byte
        JES(1) = &H0
        ' This pre-increment write variant uses low byte 0x0F, the last value of the table-access
        ' group.
        JES(0) = &HF
        cmd_TBLWTpm = JES
    End Function
End Class
