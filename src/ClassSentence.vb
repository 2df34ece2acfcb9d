' Models one assembly-style line: a command, up to three upper-cased parameters, an optional "//"
' comment, and an init state recording how the line was built. It can be built from explicit
' values, from a compiled byte stream, or by parsing a text line. SentenceString turns it back
' into aligned text, Asm encodes it to bytes, and SentenceRight checks it. Parameter reads and
' writes go through Para, which is bounded by the current command's ParaNum, so SCMD must be set
' before any parameter is stored.
Imports System.Text.RegularExpressions

Public Class ClassSentence
    Private SCMD As ClassCMD
    Private SPara(2) As String
    Private SExpl As String
    ''' <summary>
    ''' Keeps the raw text of a line that failed to parse, so SentenceString can give it back
    ''' unchanged.
    ''' </summary>
    Private SInitSave As String
    ''' <summary>
    ''' Decides which branch of SentenceString and SentenceRight applies.
    ''' </summary>
    Private SInitMsg As MManager.InitMessage = MManager.InitMessage.IsEmpty

    '克隆
    Public ReadOnly Property clone() As ClassSentence
        Get
            ' MemberwiseClone copies only the array reference, so the parameter array is cloned to
            ' keep edits on the copy away from the original; SCMD stays shared.
            Dim Copy As ClassSentence = CType(MemberwiseClone(), ClassSentence)
            Copy.SPara = CType(SPara.Clone(), String())
            Return Copy
        End Get
    End Property
    'Ctor======================================================================================================
    Public Sub New( _
        ByVal cmd As ClassCMD, _
        Optional ByVal InPara0 As String = "", _
        Optional ByVal InPara1 As String = "", _
        Optional ByVal InPara2 As String = "", _
        Optional ByVal InExpl As String = "")

        ' Must come first, because the Para setter drops any index at or beyond SCMD.ParaNum.
        SCMD = cmd
        Para(0) = InPara0.Trim().ToUpper
        Para(1) = InPara1.Trim.ToUpper
        Para(2) = InPara2.Trim.ToUpper
        For i As Integer = SCMD.ParaNum To 2
            Para(i) = ""
        Next
        SExpl = InExpl.Trim
        ' Adds the "//" marker if it is missing, so "note" becomes "//note" and the comment stays
        ' separable when the line is reparsed.
        If SExpl <> "" AndAlso (Not (Regex.Match(SExpl, "^//").Success)) Then
            SExpl = SExpl.Insert(0, "//")
        End If
        SInitMsg = MManager.InitMessage.InitComplete
    End Sub
    '初始化
    Public Sub aNew(ByVal cmd As ClassCMD, ByVal InPara() As String, Optional ByVal InExpl As String = "")

        SCMD = cmd
        ' Copies only as many values as both the command and the input allow. Slots past that keep
        ' their previous contents.
        Dim num As Integer = SK.MinOf(cmd.ParaNum - 1, InPara.GetUpperBound(0))
        For i As Integer = 0 To num
            Para(i) = InPara(i)
        Next
        SExpl = InExpl.Trim
        If SExpl <> "" AndAlso (Not (Regex.Match(SExpl, "^//").Success)) Then
            SExpl = SExpl.Insert(0, "//")
        End If
        SInitMsg = MManager.InitMessage.InitComplete
    End Sub
    'From ASMCode=============================================================================================
    Public Sub New(ByVal ASMBytes() As Byte, ByRef BPointer As Integer)
        ' The first byte is the command number and the second is the total parameter byte count
        ' written by Asm.
        Dim bCmdNum As Integer = ASMBytes(BPointer)
        SCMD = CmdCC.CM(bCmdNum)
        Dim bLen As Byte = ASMBytes(BPointer + 1)
        BPointer += 2
        Dim bIndex As Integer = BPointer
        For i As Integer = 0 To SCMD.ParaNum - 1
            Para(i) = MTransInput.AsmInfoToPara(ASMBytes, bIndex, SCMD.PType(i))
        Next
        ' Moves past the parameter bytes using the length byte, not by what AsmInfoToPara read, so
        ' the caller's pointer lands on the next command.
        BPointer = BPointer + bLen
        SInitMsg = MManager.InitMessage.InitComplete
    End Sub
    'From_SentenceString=========================================================================================
    Public Sub New(ByVal sS As String, ByVal RequireCheck As Boolean)
        Dim mr As Match, rs() As String, tCMDSTL As String, tName As String, tStr() As String
        ' Everything from the first "//" to the end is the comment. For "MOV A,B //x", SExpl is
        ' "//x" and tCMDSTL is "MOV A,B".
        mr = Regex.Match(sS, "//.*")
        If mr.Success Then
            SExpl = mr.Value
            tCMDSTL = sS.Substring(0, mr.Index).Trim
        Else
            tCMDSTL = sS.Trim
            SExpl = ""
        End If
        If tCMDSTL = "" Then
            SCMD = CmdCC.CM("NULL")
            If SExpl = "" Then
                SInitMsg = MManager.InitMessage.IsEmpty
            Else
                SInitMsg = MManager.InitMessage.ExpOnly
            End If
        Else
            ' Splits only at the first space, so the name is separated from a parameter text that
            ' may itself contain spaces.
            rs = tCMDSTL.Split(" ".ToCharArray, 2)
            tName = rs(0).Trim.ToUpper
            If CmdCC.FindInCM(tName) Then
                CMD = CmdCC.CM(tName)
                If rs.GetUpperBound(0) >= 1 Then
                    tStr = rs(1).Split(",".ToCharArray)
                Else
                    tStr = New String() {}
                End If
                ' The count must match exactly. A command with no parameters and no text gives an
                ' upper bound of -1, which equals ParaNum-1, so it is complete. "MOV A" for a
                ' two-parameter command is a ParaNumError, and "A" is kept in SInitSave.
                If tStr.GetUpperBound(0) = CMD.ParaNum - 1 Then
                    SInitMsg = MManager.InitMessage.InitComplete
                    SInitSave = ""
                    For i As Integer = 0 To SK.MinOf(SCMD.ParaNum - 1, tStr.GetUpperBound(0))
                        Para(i) = tStr(i).Trim.ToUpper
                    Next
                Else
                    SInitMsg = MManager.InitMessage.ParaNumError
                    If rs.GetUpperBound(0) >= 1 Then
                        SInitSave = rs(1).Trim
                    Else
                        SInitSave = ""
                    End If
                End If
            Else
                ' An unknown name falls back to the NULL command and saves the whole input,
                ' comment included.
                SInitMsg = MManager.InitMessage.CMDError
                SCMD = CmdCC.CM("NULL")
                SInitSave = sS
            End If
        End If
    End Sub


    Public Sub dispose()
        SPara = Nothing
    End Sub

    Public ReadOnly Property SentenceString() As String
        Get
            ' Rebuilds text in the layout used for input: the command padded to CmdL, the
            ' parameters padded to ParaL only when a comment follows, then the comment.
            Select Case SInitMsg
                Case MManager.InitMessage.IsEmpty : Return ""
                Case MManager.InitMessage.ExpOnly : Return SExpl
                Case MManager.InitMessage.CMDError : Return SInitSave
                Case MManager.InitMessage.ParaNumError
                    If SExpl = "" Then
                        Return SCMD.STL.PadRight(MManager.PadLength.CmdL) + SInitSave
                    End If
                    Return SCMD.STL.PadRight(MManager.PadLength.CmdL) + SInitSave.PadRight(MManager.PadLength.ParaL) + SExpl
                Case MManager.InitMessage.InitComplete
                    Dim tStr As String = String.Join(",", ParaArray)
                    If SExpl = "" Then
                        Return SCMD.STL.PadRight(MManager.PadLength.CmdL) + tStr
                    End If
                    Return SCMD.STL.PadRight(MManager.PadLength.CmdL) + tStr.PadRight(MManager.PadLength.ParaL) + SExpl
                Case Else : Return ""
            End Select
        End Get
    End Property
    Public Property CMD() As ClassCMD
        Get
            Return SCMD
        End Get
        Set(ByVal Value As ClassCMD)
            SCMD = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading out of range gives "", while an in-range slot that is empty or was never set shows
    ''' "????" as a placeholder. Writing out of range is ignored.
    ''' </summary>
    Default Public Property Para(ByVal i As Integer) As String
        Get
            If i < 0 OrElse SCMD.ParaNum <= i Then
                Return ""
            End If
            Return CStr(IIf(SPara(i) = "", "????", SPara(i)))
        End Get
        Set(ByVal Value As String)
            If 0 <= i AndAlso i < SCMD.ParaNum Then
                SPara(i) = Value.Trim.ToUpper
            End If
        End Set
    End Property
    Public Property Expl() As String
        Get
            Return SExpl
        End Get
        Set(ByVal Value As String)
            SExpl = Value
        End Set
    End Property
    '输出.=================================================================================================
    '参数序列.
    Private ReadOnly Property ParaArray() As String()
        Get
            ' Goes through Para, so empty slots appear as "????" in the joined text.
            Dim tArrStr(SCMD.ParaNum - 1) As String
            For i As Integer = 0 To SCMD.ParaNum - 1
                tArrStr(i) = Para(i)
            Next
            Return tArrStr
        End Get
    End Property
    '编译代码.
    Public ReadOnly Property Asm() As Byte()
        Get
            ' The command number has to fit in the single leading byte.
            If CMD.CodeNum >= 256 Then
                Return Nothing
            End If

            Dim bLen As Integer
            Dim bPara(SCMD.ParaNum - 1)() As Byte
            Dim bParaK(SCMD.ParaNum - 1) As Byte
            Dim bTransResult As MTransInput.BinResult
            For i As Integer = 0 To SCMD.ParaNum - 1
                ' Each parameter is converted with the command's permission and type for that
                ' slot. K is its extra byte, and B is its encoded bytes.
                bTransResult = MTransInput.TransInput(SCMD.PPermissions(i), SPara(i), SCMD.PType(i))
                bParaK(i) = bTransResult.K
                bPara(i) = bTransResult.B
                bLen = bLen + bPara(i).Length
                ' The extra 1 counts the K byte. Two parameters of 2 and 3 bytes give bLen 7, so
                ' the array is 9 bytes including the code and length bytes.
                bLen = bLen + 1
            Next

            Dim bytes(bLen + 1) As Byte
            ' CByte raises an overflow if the parameters need more than 255 bytes.
            Dim bLenByte As Byte = CByte(bLen)
            bLen = 0
            bytes(0) = CByte(SCMD.CodeNum)
            bLen = bLen + 1
            bytes(1) = bLenByte
            bLen = bLen + 1
            For i As Integer = 0 To SCMD.ParaNum - 1
                Dim ParaLen As Integer = bPara(i).Length
                ' Each parameter's encoding must be at least 2 bytes long. Its first two bytes
                ' come before the K byte, and any remaining bytes follow it.
                Array.Copy(bPara(i), 0, bytes, bLen, 2) : bLen = bLen + 2
                bytes(bLen) = bParaK(i) : bLen = bLen + 1
                If ParaLen > 2 Then
                    Array.Copy(bPara(i), 2, bytes, bLen, ParaLen - 2) : bLen = bLen + ParaLen - 2
                End If
            Next
            Return bytes
        End Get
    End Property
    '正确性['C'数据]'参数,数以界内.参数正确性========================================================================
    Public ReadOnly Property SentenceRight() As Boolean
        Get
            ' A complete line is right only if every parameter converts successfully. Blank and
            ' comment-only lines pass, and both parse-error states fail.
            If SInitMsg = MManager.InitMessage.InitComplete Then
                For i As Integer = 0 To SCMD.ParaNum - 1
                    If Not ParaRight(i) Then
                        Return False
                    End If
                Next
                Return True
            ElseIf SInitMsg = MManager.InitMessage.ExpOnly OrElse SInitMsg = MManager.InitMessage.IsEmpty Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    Public ReadOnly Property InitMsg() As MManager.InitMessage
        Get
            Return SInitMsg
        End Get
    End Property
    Public ReadOnly Property ParaRight(ByVal i As Integer) As Boolean
        Get
            ' An index outside the command's range counts as valid, so callers can loop to a fixed
            ' upper bound.
            If i >= CMD.ParaNum OrElse i < 0 Then
                Return True
            Else
                Return MTransInput.TransInput(CMD.PPermissions(i), SPara(i), CMD.PType(i)).R
            End If
        End Get
    End Property
    '组合(L_D)...  L__ = S
    '与前行
    Public Function CombinWithALD() As Boolean
        ' Only L-kind commands are replaced. The parameters are kept, and the result tells the
        ' caller whether a swap happened.
        If SCMD.CplKind = MManager.CompileKind.L Then
            SCMD = CmdCC.CM(SCMD.CombinWithALD)
            Return True
        Else
            Return False
        End If
    End Function
    '与后行
    Public Function CombinWithOLD() As Boolean
        ' Same rule as CombinWithALD, but the replacement comes from the command's CombinWithOLD
        ' entry.
        If SCMD.CplKind = MManager.CompileKind.L Then
            SCMD = CmdCC.CM(SCMD.CombinWithOLD)
            Return True
        Else
            Return False
        End If
    End Function
End Class
