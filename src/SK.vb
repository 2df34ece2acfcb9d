''' <summary>
''' _LD, _LDN and _Ver also exist in ButtonCMD, and VB treats _Ver and _VER as one name. Both
''' modules are promoted into TelraLia, so these must be written SK._LD or ButtonCMD._LD.
''' </summary>
Module SK
#Region "Implements"
    ''' <summary>
    ''' These are action and helper words rather than instruction mnemonics. All are uppercase
    ''' except _NetEnd, whose value "NetEnd" is mixed case, so a case-sensitive compare against
    ''' uppercased text would miss it.
    ''' </summary>
    Public Const _Delete As String = "DELETE"
    Public Const _BackSpace As String = "BACKSPACE"
    Public Const _Link As String = "LINK"
    Public Const _DeLink As String = "DELINK"
    Public Const _InsertARow As String = "INSERTAROW"
    Public Const _InsertACol As String = "INSERTACOL"
    ''' <summary>
    ''' Same text as ButtonCMD._VER, so comparing against either qualified name gives the same
    ''' result.
    ''' </summary>
    Public Const _Ver As String = "VER"
    ''' <summary>
    ''' MPasteStk passes this to CmdCC.CM to build the empty sentence it returns before anything is
    ''' copied.
    ''' </summary>
    Public Const _Null As String = "NULL"
    ''' <summary>
    ''' The value "MULTISTATIC" does not spell the constant's name, so a text search for one will
    ''' not find the other.
    ''' </summary>
    Public Const _MultiStackCmdLink As String = "MULTISTATIC"
    ''' <summary>
    ''' _CTUDTop, _CTUDMid, _CTUTop and _CTDTop share names with ECodeNum codes 257, 258, 259 and
    ''' 260; the three bottom parts have no code there.
    ''' </summary>
    Public Const _CTUDTop As String = "CTUDTOP"
    Public Const _CTUDMid As String = "CTUDMID"
    Public Const _CTUDBottom As String = "CTUDBOTTOM"
    Public Const _CTUTop As String = "CTUTOP"
    Public Const _CTDTop As String = "CTDTOP"
    Public Const _CTUBottom As String = "CTUBOTTOM"
    Public Const _CTDBottom As String = "CTDBOTTOM"
    Public Const _NetEnd As String = "NetEnd"
#End Region


#Region "Leading Module"
    ''' <summary>
    ''' These are instruction mnemonics. Many share names and order with ECodeNum members, but the
    ''' two lists do not pair one to one: this region also holds strings such as _LDS, _AENO, _WDR,
    ''' _SLEN and _BITIM that have no ECodeNum member.
    ''' </summary>
    Public Const _CTU As String = "CTU"
    Public Const _CTD As String = "CTD"
    Public Const _CTUD As String = "CTUD"
    ''' <summary>
    ''' _ALD, _OLD, _LPS, _LRD and _LPP share names with ECodeNum 8–12 and with CompileKind members.
    ''' </summary>
    Public Const _ALD As String = "ALD"
    Public Const _OLD As String = "OLD"
    Public Const _LPS As String = "LPS"
    Public Const _LRD As String = "LRD"
    Public Const _LPP As String = "LPP"
    Public Const _AENO As String = "AENO"
    Public Const _LDS As String = "LDS"
    Public Const _NOT As String = "NOT"
    Public Const _EU As String = "EU"
    Public Const _ED As String = "ED"
    Public Const _LD As String = "LD"
    ''' <summary>
    ''' Several values are prefixes of others ("A" of "AB=" and "AN", "LD" of "LDN", "LDI" and
    ''' "LDB="), so mnemonics must be matched as whole strings, not by their start.
    ''' </summary>
    Public Const _A As String = "A"
    Public Const _O As String = "O"
    Public Const _LDN As String = "LDN"
    Public Const _AN As String = "AN"
    Public Const _ON As String = "ON"
    ''' <summary>
    ''' The I-suffixed forms pair by name with CD_LDI through CD_ONI (32–37).
    ''' </summary>
    Public Const _LDI As String = "LDI"
    Public Const _AI As String = "AI"
    Public Const _OI As String = "OI"
    Public Const _LDNI As String = "LDNI"
    Public Const _ANI As String = "ANI"
    Public Const _ONI As String = "ONI"

    ''' <summary>
    ''' Each comparison is a prefix (LD, A, O), a type letter (B, W, D, R, S) and an operator (=,
    ''' &lt;&gt;, &gt;, &lt;, &gt;=, &lt;=). The B, W, D and R blocks list the same 18 combinations
    ''' in the same order as ECodeNum 43–114, so "AW&gt;" sits where CD_AWgt = 68 does.
    ''' </summary>
    Public Const _LDB_EQ As String = "LDB="
    Public Const _AB_EQ As String = "AB="
    Public Const _OB_EQ As String = "OB="
    Public Const _LDB_NEQ As String = "LDB<>"
    Public Const _AB_NEQ As String = "AB<>"
    Public Const _OB_NEQ As String = "OB<>"
    Public Const _LDB_GT As String = "LDB>"
    Public Const _AB_GT As String = "AB>"
    Public Const _OB_GT As String = "OB>"
    Public Const _LDB_LS As String = "LDB<"
    Public Const _AB_LS As String = "AB<"
    Public Const _OB_LS As String = "OB<"
    ''' <summary>
    ''' Because "LDB&gt;=" begins with "LDB&gt;", any prefix-based parsing must try the longer
    ''' operator first.
    ''' </summary>
    Public Const _LDB_GTEQ As String = "LDB>="
    Public Const _AB_GTEQ As String = "AB>="
    Public Const _OB_GTEQ As String = "OB>="
    Public Const _LDB_LSEQ As String = "LDB<="
    Public Const _AB_LSEQ As String = "AB<="
    Public Const _OB_LSEQ As String = "OB<="

    Public Const _LDW_EQ As String = "LDW="
    Public Const _AW_EQ As String = "AW="
    Public Const _OW_EQ As String = "OW="
    Public Const _LDW_NEQ As String = "LDW<>"
    Public Const _AW_NEQ As String = "AW<>"
    Public Const _OW_NEQ As String = "OW<>"
    Public Const _LDW_GT As String = "LDW>"
    Public Const _AW_GT As String = "AW>"
    Public Const _OW_GT As String = "OW>"
    Public Const _LDW_LS As String = "LDW<"
    Public Const _AW_LS As String = "AW<"
    Public Const _OW_LS As String = "OW<"
    Public Const _LDW_GTEQ As String = "LDW>="
    Public Const _AW_GTEQ As String = "AW>="
    Public Const _OW_GTEQ As String = "OW>="
    Public Const _LDW_LSEQ As String = "LDW<="
    Public Const _AW_LSEQ As String = "AW<="
    Public Const _OW_LSEQ As String = "OW<="

    Public Const _LDD_EQ As String = "LDD="
    Public Const _AD_EQ As String = "AD="
    Public Const _OD_EQ As String = "OD="
    Public Const _LDD_NEQ As String = "LDD<>"
    Public Const _AD_NEQ As String = "AD<>"
    Public Const _OD_NEQ As String = "OD<>"
    Public Const _LDD_GT As String = "LDD>"
    Public Const _AD_GT As String = "AD>"
    Public Const _OD_GT As String = "OD>"
    Public Const _LDD_LS As String = "LDD<"
    Public Const _AD_LS As String = "AD<"
    Public Const _OD_LS As String = "OD<"
    Public Const _LDD_GTEQ As String = "LDD>="
    Public Const _AD_GTEQ As String = "AD>="
    Public Const _OD_GTEQ As String = "OD>="
    Public Const _LDD_LSEQ As String = "LDD<="
    Public Const _AD_LSEQ As String = "AD<="
    Public Const _OD_LSEQ As String = "OD<="

    Public Const _LDR_EQ As String = "LDR="
    Public Const _AR_EQ As String = "AR="
    Public Const _OR_EQ As String = "OR="
    Public Const _LDR_NEQ As String = "LDR<>"
    Public Const _AR_NEQ As String = "AR<>"
    Public Const _OR_NEQ As String = "OR<>"
    Public Const _LDR_GT As String = "LDR>"
    Public Const _AR_GT As String = "AR>"
    Public Const _OR_GT As String = "OR>"
    Public Const _LDR_LS As String = "LDR<"
    Public Const _AR_LS As String = "AR<"
    Public Const _OR_LS As String = "OR<"
    Public Const _LDR_GTEQ As String = "LDR>="
    Public Const _AR_GTEQ As String = "AR>="
    Public Const _OR_GTEQ As String = "OR>="
    Public Const _LDR_LSEQ As String = "LDR<="
    Public Const _AR_LSEQ As String = "AR<="
    Public Const _OR_LSEQ As String = "OR<="

    ''' <summary>
    ''' The S block has only = and &lt;&gt;, and ECodeNum has no codes for it.
    ''' </summary>
    Public Const _LDS_EQ As String = "LDS="
    Public Const _AS_EQ As String = "AS="
    Public Const _OS_EQ As String = "OS="
    Public Const _LDS_NEQ As String = "LDS<>"
    Public Const _AS_NEQ As String = "AS<>"
    Public Const _OS_NEQ As String = "OS<>"

    ''' <summary>
    ''' _EQ and _EQI share names with CD_eq (7) and CD_eqI (38), and _S, _SI, _R and _RI with CD_S
    ''' through CD_RI (39–42); _OUTI has no ECodeNum member.
    ''' </summary>
    Public Const _OUTI As String = "OUTI"
    Public Const _EQ As String = "="
    Public Const _EQI As String = "=I"
    Public Const _S As String = "S"
    Public Const _SI As String = "SI"
    Public Const _R As String = "R"
    Public Const _RI As String = "RI"


    ''' <summary>
    ''' _BTI through _HTA match CD_BTI through CD_HTA (115–129) in order; _ITS through _DECO follow
    ''' with no ECodeNum member.
    ''' </summary>
    Public Const _BTI As String = "BTI"
    Public Const _ITB As String = "ITB"
    Public Const _ITD As String = "ITD"
    Public Const _DTI As String = "DTI"
    Public Const _DTR As String = "DTR"
    Public Const _BCDI As String = "BCDI"
    Public Const _IBCD As String = "IBCD"
    Public Const _ROUND As String = "ROUND"
    Public Const _TRUNC As String = "TRUNC"
    Public Const _SEG As String = "SEG"
    Public Const _ITA As String = "ITA"
    Public Const _DTA As String = "DTA"
    Public Const _RTA As String = "RTA"
    Public Const _ATH As String = "ATH"
    Public Const _HTA As String = "HTA"
    Public Const _ITS As String = "ITS"
    Public Const _DTS As String = "DTS"
    Public Const _RTS As String = "RTS"
    Public Const _STI As String = "STI"
    Public Const _STD As String = "STD"
    Public Const _STR As String = "STR"
    Public Const _ENCO As String = "ENCO"
    Public Const _DECO As String = "DECO"

    ''' <summary>
    ''' These values begin with the operator character and end with the type letter. They match
    ''' CD_addI through CD_divR (130–141) in order, and _MUL and _DIV match 142 and 143.
    ''' </summary>
    Public Const _ADDI As String = "+I"
    Public Const _ADDD As String = "+D"
    Public Const _ADDR As String = "+R"
    Public Const _SUBI As String = "-I"
    Public Const _SUBD As String = "-D"
    Public Const _SUBR As String = "-R"
    Public Const _MULI As String = "*I"
    Public Const _MULD As String = "*D"
    Public Const _MULR As String = "*R"
    Public Const _DIVI As String = "/I"
    Public Const _DIVD As String = "/D"
    Public Const _DIVR As String = "/R"
    Public Const _MUL As String = "MUL"
    Public Const _DIV As String = "DIV"

    ''' <summary>
    ''' The INC, DEC, INV, AND, OR and XOR strings with B, W and D suffixes line up with ECodeNum
    ''' 144–161.
    ''' </summary>
    Public Const _INCB As String = "INCB"
    Public Const _INCW As String = "INCW"
    Public Const _INCD As String = "INCD"

    Public Const _DECB As String = "DECB"
    Public Const _DECW As String = "DECW"
    Public Const _DECD As String = "DECD"

    Public Const _INVB As String = "INVB"
    Public Const _INVW As String = "INVW"
    Public Const _INVD As String = "INVD"

    Public Const _ANDB As String = "ANDB"
    Public Const _ANDW As String = "ANDW"
    Public Const _ANDD As String = "ANDD"
    Public Const _ORB As String = "ORB"
    Public Const _ORW As String = "ORW"
    Public Const _ORD As String = "ORD"
    Public Const _XORB As String = "XORB"
    Public Const _XORW As String = "XORW"
    Public Const _XORD As String = "XORD"

    ''' <summary>
    ''' _MOVB through _BMD line up with CD_MOVB through CD_BMD (162–170).
    ''' </summary>
    Public Const _MOVB As String = "MOVB"
    Public Const _MOVW As String = "MOVW"
    Public Const _MOVD As String = "MOVD"
    Public Const _MOVR As String = "MOVR"
    Public Const _BIR As String = "BIR"
    Public Const _BIW As String = "BIW"
    Public Const _BMB As String = "BMB"
    Public Const _BMW As String = "BMW"
    Public Const _BMD As String = "BMD"

    ''' <summary>
    ''' _END, _STOP, _FOR, _NEXT, _JMP, _LBL, _LSCR, _SCRT, _CSCRE and _SCRE match ECodeNum 230–239
    ''' in order; _WDR between them has no member there.
    ''' </summary>
    Public Const _END As String = "END"
    Public Const _STOP As String = "STOP"
    Public Const _WDR As String = "WDR"
    Public Const _FOR As String = "FOR"
    Public Const _NEXT As String = "NEXT"

    Public Const _JMP As String = "JMP"
    Public Const _LBL As String = "LBL"
    Public Const _LSCR As String = "LSCR"
    Public Const _SCRT As String = "SCRT"
    Public Const _CSCRE As String = "CSCRE"
    Public Const _SCRE As String = "SCRE"
    ''' <summary>
    ''' _SRB through _SWAP line up with ECodeNum 171–184; _SLEN through _CFND have none.
    ''' </summary>
    Public Const _SRB As String = "SRB"
    Public Const _SRW As String = "SRW"
    Public Const _SRD As String = "SRD"
    Public Const _SLB As String = "SLB"
    Public Const _SLW As String = "SLW"
    Public Const _SLD As String = "SLD"

    Public Const _RRB As String = "RRB"
    Public Const _RRW As String = "RRW"
    Public Const _RRD As String = "RRD"
    Public Const _RLB As String = "RLB"
    Public Const _RLW As String = "RLW"
    Public Const _RLD As String = "RLD"
    Public Const _SHRB As String = "SHRB"
    Public Const _SWAP As String = "SWAP"
    Public Const _SLEN As String = "SLEN"
    Public Const _SCPY As String = "SCPY"
    Public Const _SCAT As String = "SCAT"
    Public Const _SSCPY As String = "SSCPY"
    Public Const _SFND As String = "SFND"
    Public Const _CFND As String = "CFND"

    ''' <summary>
    ''' _ATT through _FNDLS line up with ECodeNum 185–192.
    ''' </summary>
    Public Const _ATT As String = "ATT"
    Public Const _FIFO As String = "FIFO"
    Public Const _LIFO As String = "LIFO"
    Public Const _FILL As String = "FILL"
    Public Const _FNDEQ As String = "FND="
    Public Const _FNDNEQ As String = "FND<>"
    Public Const _FNDGT As String = "FND>"
    Public Const _FNDLS As String = "FND<"

    ''' <summary>
    ''' _TON, _TOFF and _TONR match 193–195, and _CALL and _CRET match 240–241; _BITIM and _CITIM
    ''' have no ECodeNum member.
    ''' </summary>
    Public Const _TON As String = "TON"
    Public Const _TOFF As String = "TOFF"
    Public Const _TONR As String = "TONR"
    Public Const _BITIM As String = "BITIM"
    Public Const _CITIM As String = "CITIM"
    Public Const _CALL As String = "CALL"
    Public Const _CRET As String = "CRET"
#End Region

    ''' <summary>
    ''' These are integer min and max; on a tie either branch yields the same number, so argument
    ''' order does not matter.
    ''' </summary>
    Public Function MinOf(ByVal a As Integer, ByVal b As Integer) As Integer
        Return If(a < b, a, b)
    End Function
    Public Function MaxOf(ByVal a As Integer, ByVal b As Integer) As Integer
        Return If(a > b, a, b)
    End Function

End Module
