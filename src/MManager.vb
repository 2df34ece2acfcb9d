''' <summary>
''' Shared constants, enums and two helpers used across the editor: CPU models, compile and
''' instruction codes, memory area kinds and index limits, layout numbers, key codes and editor
''' commands. CBinKind turns a raw byte into a BinKind, and MemoByteLength gives, per BinKind, the
''' same last byte index that MemoRange spells out in its *_BTo members. As a public module its
''' members are usable without qualification. CVer, mmverifysuccess and FileManager are process-wide
''' fields that any code may read or replace.
''' </summary>
Public Module MManager
    ''' <summary>
    ''' Unlike the Const values below, CVer is an ordinary field starting at 3 that any code can
    ''' overwrite at run time.
    ''' </summary>
    Public CVer As Byte = 3

    Public Const LOCK_SWITCH As Boolean = False
    ''' <summary>
    ''' Const Booleans are fixed at build time, so branches that test them cannot change without
    ''' rebuilding.
    ''' </summary>
    Public Const E_VER As Boolean = True
        'Customer Configuration
    Public Const Customer_Name As String = "已注册"
    Public Const NetworkIniNum As Integer = 7
    Public Const LadFontSize As Integer = 9
    Public Const RefSymbol As String = ":"

    ''' <summary>
    ''' Starts False, the Boolean default, until some code sets it.
    ''' </summary>
    Public mmverifysuccess As Boolean
    ''' <summary>
    ''' One shared CFGFileManager, created when the module is first used; every caller sees the same
    ''' instance unless the field is reassigned.
    ''' </summary>
    Public FileManager As New CFGFileManager
    Public Enum CPUKind
        A3C1001
        A3C1401
        A3C2401
        A3C4001
        A5C1001
        A5C1401
        A5C2401
        A5C4001
    End Enum
    Public Enum CompileKind
        L
        A
        O
        ALD
        OLD
        LPS
        LRD
        LPP
        E
        MU
        S
        N
        V
        CTAO
        R
        LE
        REF
    End Enum
    ''' <summary>
    ''' Backed by Byte, so every member must stay within 0–255; implicit members count up by one
    ''' from the previous value, so I = 0 through HC = 14.
    ''' </summary>
    Public Enum BinKind As Byte
        I
        Q
        M
        V
        S
        SM
        L
        TB
        CB
        AIW
        AQW
        T
        C
        AC
        HC
        ''' <summary>
        ''' D is pinned at 16, so 15 is unused, and a member added after HC would take 15 rather
        ''' than move D.
        ''' </summary>
        D = 16
        ''' <summary>
        ''' ConstantB4 follows as 19; 17 and 20 are unused.
        ''' </summary>
        ConstantB2 = 18
        ConstantB4
        ''' <summary>
        ''' ptVD = 21 starts a run: ptAC 22, ptLD 23, adrIB 24, adrQB 25, adrMB 26, adrVB 27, adrSB
        ''' 28, adrSMB 29.
        ''' </summary>
        ptVD = 21
        ptAC
        ptLD
        adrIB
        adrQB
        adrMB
        adrVB
        adrSB
        adrSMB
        ''' <summary>
        ''' These explicit values repeat adrIB (24) and adrQB (25): BinKind.adrAIW = BinKind.adrIB
        ''' is True, a Select Case takes whichever of the two cases it reaches first, and ToString
        ''' may print either name.
        ''' </summary>
        adrAIW = 24
        adrAQW = 25
        adrT = 35
        adrC = 36
    End Enum

    Public Enum NumType
        TBOOL
        TBYTE
        TWORD
        TDWORD
        TINT
        TDINT
        TREAL
        TN
    End Enum

    Public Enum DrawBaseKind
        LDBase
        OUTBase
        BoxBase
        NULL
        VER
        CP
        MULSTACKCMDLINK
    End Enum

    Public Enum LadPasteKindEnum
        NullK
        Edit
        Network
    End Enum
    Public Enum FileNode
        Ver
        CVCode
    End Enum
    Public Enum ConfigS
        VerNum = 1
        ISEvaVer
        SWID = 4
    End Enum

    ''' <summary>
    ''' CType to an enum does no range check, so any byte converts: 15, 17 or 200 give a BinKind
    ''' with no named member, and 24 gives the value shared by adrIB and adrAIW.
    ''' </summary>
    Public Function CBinKind(ByVal BK As Byte) As BinKind
        CBinKind = CType(BK, BinKind)
    End Function

    Public Function MemoByteLength(ByVal kind As BinKind) As Short
        Select Case kind
            Case BinKind.I
                Return 16 - 1
            Case BinKind.Q
                Return 16 - 1
            Case BinKind.M
                Return 32 - 1
            Case BinKind.V
                Return 2560 - 1
            Case BinKind.L
                Return 4
            Case BinKind.S
                Return 15
            Case BinKind.SM
                Return 200 - 1
            Case BinKind.TB
                Return 8 - 1
            Case BinKind.CB
                Return 4
            Case BinKind.D
                Return 1000 - 1
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' An implicit member is the previous value + 1, so inserting or removing a member shifts every
    ''' code up to the next explicit value; for example, adding one anywhere between CD_LDI and
    ''' CD_SPA moves CD_subR off 135 and CD_TONR off 195.
    ''' </summary>
    Public Enum ECodeNum
        CD_LD
        CD_A
        CD_O
        CD_LDN
        CD_AN
        CD_ON
        CD_NOT
        CD_eq
        CD_ALD
        CD_OLD
        CD_LPS
        CD_LRD
        CD_LPP

        ''' <summary>
        ''' Jumps to 32, leaving 13–31 unused.
        ''' </summary>
        CD_LDI = 32
        CD_AI
        CD_OI
        CD_LDNI
        CD_ANI
        CD_ONI
        CD_eqI
        CD_S
        CD_SI
        CD_R
        CD_RI
        ''''''''''     32-33-34-35-36-37-38-39-40-41-42     
        CD_LDBeq
        CD_ABeq
        CD_OBeq
        CD_LDBneq
        CD_ABneq
        CD_OBneq
        CD_LDBgt
        CD_ABgt
        CD_OBgt
        CD_LDBls
        CD_ABls
        CD_OBls
        CD_LDBge
        CD_ABge
        CD_OBge
        CD_LDBle
        CD_ABle
        CD_OBle
        CD_LDWeq
        CD_AWeq
        CD_OWeq
        CD_LDWneq
        CD_AWneq
        CD_OWneq
        CD_LDWgt
        CD_AWgt
        CD_OWgt
        CD_LDWls
        CD_AWls
        CD_OWls
        CD_LDWge
        CD_AWge
        CD_OWge
        CD_LDWle
        CD_AWle
        CD_OWle
        CD_LDDeq
        CD_ADeq
        CD_ODeq
        CD_LDDneq
        CD_ADneq
        CD_ODneq
        CD_LDDgt
        CD_ADgt
        CD_ODgt
        CD_LDDls
        CD_ADls
        CD_ODls
        CD_LDDge
        CD_ADge
        CD_ODge
        CD_LDDle
        CD_ADle
        CD_ODle
        CD_LDReq
        CD_AReq
        CD_OReq
        CD_LDRneq
        CD_ARneq
        CD_ORneq
        CD_LDRgt
        CD_ARgt
        CD_ORgt
        CD_LDRls
        CD_ARls
        CD_ORls
        CD_LDRge
        CD_ARge
        CD_ORge
        CD_LDRle
        CD_ARle
        CD_ORle
        ' CD_subR 135

        CD_BTI
        CD_ITB
        CD_ITD
        CD_DTI
        CD_DTR
        CD_BCDI
        CD_IBCD
        CD_ROUND
        CD_TRUNC
        CD_SEG
        CD_ITA
        CD_DTA
        CD_RTA
        CD_ATH
        CD_HTA

        CD_addI
        CD_addD
        CD_addR
        CD_subI
        CD_subD
        CD_subR
        CD_mulI
        CD_mulD
        CD_mulR
        CD_divI
        CD_divD
        CD_divR
        CD_MUL
        CD_DIV

        CD_INCB
        CD_INCW
        CD_INCD
        CD_DECB
        CD_DECW
        CD_DECD

        CD_INVB
        CD_INVW
        CD_INVD
        CD_ANDB
        CD_ANDW
        CD_ANDD
        CD_ORB
        CD_ORW
        CD_ORD
        CD_XORB
        CD_XORW
        CD_XORD
        ' CD_XORD 161

        CD_MOVB
        CD_MOVW
        CD_MOVD
        CD_MOVR
        CD_BIR
        CD_BIW
        CD_BMB
        CD_BMW
        CD_BMD
        CD_SRB
        CD_SRW
        CD_SRD
        CD_SLB
        CD_SLW
        CD_SLD
        CD_RRB
        CD_RRW
        CD_RRD
        CD_RLB
        CD_RLW
        CD_RLD
        CD_SHRB
        CD_SWAP

        CD_ATT
        CD_FIFO
        CD_LIFO
        CD_FILL
        CD_FNDeq
        CD_FNDneq
        CD_FNDgt
        CD_FNDls

        CD_TON
        CD_TOFF
        CD_TONR
        '   CD_TONR 195
        CD_CTU
        CD_CTD
        CD_CTUD

        CD_HDEF
        CD_ENI
        CD_DISI
        CD_CRETI
        CD_ATCH
        CD_DTCH
        CD_CEVNT
        CD_RDD
        CD_WTD
        CD_HSC
        CD_PINI
        CD_GPA
        CD_SPA

        ''' <summary>
        ''' Pinned at 230, leaving 212–229 unused; CD_STOP through CD_ED take 231–243.
        ''' </summary>
        CD_END = 230
        CD_STOP
        CD_FOR
        CD_NEXT

        CD_JMP
        CD_LBL
        CD_LSCR
        CD_SCRT
        CD_CSCRE
        CD_SCRE
        CD_CALL
        CD_CRET
        CD_EU
        CD_ED

        ''' <summary>
        ''' Pinned at 250, leaving 244–249 unused; it is the last code below 256.
        ''' </summary>
        CD_SUBRT = 250


        ''' <summary>
        ''' 256 and every member after it, through CD_REMBLOCK = 265, exceed the Byte range, so
        ''' these values cannot round-trip through a single byte.
        ''' </summary>
        CD_MLINK = 256
        CD_CTUDTOP
        CD_CTUDMID
        CD_CTUTOP
        CD_CTDTOP
        CD_NULL

        ''' <summary>
        ''' Counting from CD_MLINK already reaches 262 here, so the explicit values agree with the
        ''' implicit ones; they do not prevent collisions, since a member inserted between CD_MLINK
        ''' and CD_NULL would make CD_NULL 262, equal to CD_VER.
        ''' </summary>
        CD_VER = 262

        CD_NE = 263
        CD_NETWORK

        CD_REMBLOCK
    End Enum


    ''' <summary>
    ''' LinkHeight equals EditHeight (80), and EWD3 is EditWidth / 3 (108 / 3 = 36); changing one of
    ''' them does not update the other.
    ''' </summary>
    Public Enum M
        NetworkOriginX = 0
        NetworkOriginY = 32
        ControlOriginY = 18
        ControlOriginX = 24
        EditHeight = 80
        EHD2 = 38
        EHD3 = 25
        EHD4 = 19
        EHD5 = 15
        EditWidth = 108
        EWD3 = 36
        ELRSpace = 9
        LinkWidth = 1
        LinkHeight = 80
        NumInOneRow = 32
    End Enum

    ''' <summary>
    ''' Wraps System.Windows.Forms.Keys codes; Esc is written as 27, the value of Keys.Escape.
    ''' </summary>
    Public Enum Key
        Esc = 27
        Insert = Keys.Insert
        BackSpace = Keys.Back
        Del = Keys.Delete
        Left = Keys.Left
        Up = Keys.Up
        Right = Keys.Right
        Down = Keys.Down
        ''' <summary>
        ''' Num0–Num9 are the top-row digit keys Keys.D0–D9, not the keypad keys, which Keys names
        ''' NumPad0–NumPad9.
        ''' </summary>
        Num0 = Keys.D0
        Num1 = Keys.D1
        Num2 = Keys.D2
        Num3 = Keys.D3
        Num4 = Keys.D4
        Num5 = Keys.D5
        Num6 = Keys.D6
        Num7 = Keys.D7
        Num8 = Keys.D8
        Num9 = Keys.D9
        ''' <summary>
        ''' Keys.A–Z are key codes that carry no case, and VB treats Key.a and Key.A as the same
        ''' name.
        ''' </summary>
        a = Keys.A
        b = Keys.B
        c = Keys.C
        d = Keys.D
        e = Keys.E
        f = Keys.F
        g = Keys.G
        h = Keys.H
        i = Keys.I
        j = Keys.J
        k = Keys.K
        l = Keys.L
        m = Keys.M
        n = Keys.N
        o = Keys.O
        p = Keys.P
        q = Keys.Q
        r = Keys.R
        s = Keys.S
        t = Keys.T
        u = Keys.U
        v = Keys.V
        w = Keys.W
        x = Keys.X
        y = Keys.Y
        z = Keys.Z
        F1 = Keys.F1
        F2 = Keys.F2
        F3 = Keys.F3
        F4 = Keys.F4
        F5 = Keys.F5
        F6 = Keys.F6
        F7 = Keys.F7
        F8 = Keys.F8

        F9 = Keys.F9
        F10 = Keys.F10
        F11 = Keys.F11
        F12 = Keys.F12
    End Enum


    ''' <summary>
    ''' Values run 0–17; LD through InsertNetWork follow the same order as ButtonCMD's first twelve
    ''' strings, and the last six are key actions with no button string.
    ''' </summary>
    Public Enum LadCMD
        LD
        LDN
        ''' <summary>
        ''' The brackets let the reserved word Out serve as a member name; qualified use as
        ''' LadCMD.OUT needs none.
        ''' </summary>
        [OUT]
        BOX
        RDL
        LDL
        RUL
        LUL
        VER
        InsertRow
        InsertCol
        InsertNetWork
        KeyDel
        KeyBackSpace
        KeyUp
        KeyDown
        KeyLeft
        KeyRight
    End Enum

    ''' <summary>
    ''' CPL is the sum of the other two (10 + 30 = 40).
    ''' </summary>
    Public Enum PadLength   ' Pair Line Length  
        CmdL = 10
        ParaL = 30
        CPL = 40
    End Enum

    ''' <summary>
    ''' I Q=BYTESIZE
    ''' </summary>
    Public Enum MemoRange
        ''' <summary>
        ''' For most areas To is the byte count, and BTo, WTo and DTo are To − 1, To − 2 and To − 4,
        ''' the highest start index at which 1, 2 or 4 bytes still fit; M gives 32, 31, 30, 28. Many
        ''' members share numbers (every *_From is 0; I_To, Q_To and S_To are 16), so converting a
        ''' number back to a MemoRange name is ambiguous.
        ''' </summary>
        I_From = 0

        I_To = 16
        I_BTo = 15
        I_WTo = 14
        I_DTo = 12

        Q_From = 0

        Q_To = 16
        Q_BTo = 15
        Q_WTo = 14
        Q_DTo = 12


        M_From = 0

        M_To = 32
        M_BTo = 31
        M_WTo = 30
        M_DTo = 28

        D_From = 0

        ''' <summary>
        ''' D lists only a byte bound, 999, with no word or dword bound.
        ''' </summary>
        D_To = 1000
        D_BTo = 999

        V_From = 0

        V_To = 2560
        V_BTo = 2559
        V_WTo = 2558
        V_DTo = 2556

        S_From = 0

        S_To = 16
        S_BTo = 15
        S_WTo = 14
        S_DTo = 12

        SM_From = 0
        SM_To = 200
        SM_BTo = 199
        SM_WTo = 198
        SM_DTo = 196

        T_From = 0
        T_To = 63
        Tbit_BTo = 8 - 1
        C_From = 0
        C_To = 32
        Cbit_BTo = 4

        AIW_From = 0
        AIW_To = 24 - 1

        AQW_From = 0
        AQW_To = 15 - 1

        ConstantBOOL_From = 0
        ConstantBOOL_To = 2 - 1
        ConstantWORD_From = 0
        ''' <summary>
        ''' 65535 is the largest UInt16 value.
        ''' </summary>
        ConstantWORD_To = 65535

        ''' <summary>
        ''' Has no matching _To member.
        ''' </summary>
        ConstantDWORD_From = 0

        ''' <summary>
        ''' L breaks the pattern: L_To and L_BTo are both 4, L_WTo is 3 and L_DTo is 1.
        ''' </summary>
        L_From = 0
        L_To = 4
        L_BTo = 4
        L_WTo = 3
        L_DTo = 1

        AC_From = 0
        AC_To = 1 - 1
        HC_From = 0
        HC_To = 2 - 1

        ''' <summary>
        ''' These bounds are inclusive: 0–63, 0–63 and 0–127, which is 64, 64 and 128 values.
        ''' </summary>
        JmpLabelRangeTo = 64 - 1
        ForNextRangeTo = 64 - 1
        SubrtRangeTo = 128 - 1
    End Enum

    Public Enum IOType
        INPUT
        OUTPUT
        IN_OUT
        NU
    End Enum
    Public Enum EditMode
        LadMode
        TextMode
    End Enum

    ''' <summary>
    ''' Byte-backed with two named values, 255 (&amp;HFF) and 10; any other byte converts to an
    ''' unnamed FWProgStatus.
    ''' </summary>
    Public Enum FWProgStatus As Byte
        _IsProgingOrEmpty = &HFF
        _ProgFinish = 10
    End Enum

    Public Enum InitMessage
        IsEmpty
        ExpOnly
        CMDError
        ParaNumError
        InitComplete
    End Enum

End Module
