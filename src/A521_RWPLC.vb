' Polls PLC registers in the background and serves their last-read values as strings. ReadPLCReg
' parses an address such as VW100 or I0.3 into a cached PLCReg, keyed by the address text plus the
' requested length, flags it for reading and returns whatever value it held after the previous
' poll. StartRef must run first: it creates the register collection and starts a 50 ms timer, and
' until then ReadPLCReg returns an empty string. Each tick packs every flagged register into an
' address/kind/length/value byte block, hands it to ReadWrite, and copies the returned value bytes
' back into the register.
Option Explicit On

Imports System.IO.Ports


Module A521_RWPLC
    ''' <summary>
    ''' Result of parsing the size letter of an address: BNL is the value length in bytes and AdrBS
    ''' the encoded address bytes from FAdrBS.
    ''' </summary>
    Private Class CAdrStrInfo
        Public BNL As Integer
        Public AdrBS() As Byte
    End Class


    ''' <summary>
    ''' One PLC operand: its address text, memory kind, encoded address and a value buffer that the
    ''' timer fills. For bit operands the kind field nBK also carries the bit index in its top three
    ''' bits, and nMask holds the matching single-bit mask.
    ''' </summary>
    Private Class PLCReg
        Dim nAdrStr As String
        Dim nBK As MManager.BinKind
        Dim nVal() As Byte
        Dim nAdrBS As Byte()
        Dim nNeedRead As Boolean = False
        ''' <summary>
        ''' nVBL is the value length in bytes; nIsBool marks single-bit operands, whose value is
        ''' read through nMask.
        ''' </summary>
        Dim nVBL As Integer
        Dim nIsBool As Boolean
        Dim nMask As Byte
        ''' <summary>
        ''' Selects the ValStr format: 0 for bit operands whatever their length, otherwise the byte
        ''' count 1, 2 or 4.
        ''' </summary>
        Private ReadOnly Property VFlag As Integer
            Get
                If nIsBool Then Return 0
                Return nVBL
            End Get
        End Property
        ReadOnly Property Mask As Byte
            Get
                Return nMask
            End Get
        End Property
        Public Property ValBS As Byte()
            Get
                Return nVal
            End Get
            Set(value As Byte())
                nVal = value
            End Set
        End Property
        ''' <summary>
        ''' Converts the raw value bytes to text and back according to VFlag; IsFloat only matters
        ''' for 4-byte values, where it chooses Single over an unsigned integer. A bit operand reads
        ''' as 1 when its mask bit is set, so with mask 8 a byte of 0x0C reads 1 and 0x04 reads 0.
        ''' </summary>
        Default Public Property ValStr(ByVal IsFloat As Boolean) As String
            Get
                Select Case VFlag
                    Case 0
                        If (nVal(0) And nMask) = 0 Then Return "0" Else Return "1"
                    Case 1
                        Return nVal(0).ToString()
                    Case 2
                        Return BitConverter.ToInt16(nVal, 0).ToString()
                    Case 4
                        If IsFloat Then
                            Return BitConverter.ToSingle(nVal, 0).ToString()
                        Else
                            Return BitConverter.ToUInt32(nVal, 0).ToString()
                        End If
                    ' Any other length yields an empty string.
                    Case Else
                        Return ""
                End Select
            End Get
            Set(ByVal value As String)
                Select Case VFlag
                    Case 0
                        Dim tValBS(0) As Byte
                        ' Writing a bit stores a fresh one-byte buffer holding only the mask bit
                        ' or zero, so the other bits of that byte are not kept.
                        If CByte(value) = 1 Then
                            tValBS(0) = nMask
                            nVal = tValBS
                        Else
                            tValBS(0) = 0
                            nVal = tValBS
                        End If
                    Case 1
                        nVal = BitConverter.GetBytes(CByte(value))
                    Case 2
                        nVal = BitConverter.GetBytes(CShort(value))
                    Case 4
                        If IsFloat Then
                            nVal = BitConverter.GetBytes(CSng(value))
                        Else
                            nVal = BitConverter.GetBytes(CInt(value))
                        End If
                End Select
            End Set
        End Property
        ReadOnly Property AdrStr As String
            Get
                Return nAdrStr
            End Get
        End Property
        ReadOnly Property BK As MManager.BinKind
            Get
                ' Only the low five bits are the kind; bits 5 to 7 hold the bit index added by
                ' FAdrBS, so callers and InfoBS see the kind without it.
                Return (nBK And &H1F)
            End Get
        End Property
        Property NeedRead As Boolean
            Get
                Return nNeedRead
            End Get
            Set(value As Boolean)
                nNeedRead = value
            End Set
        End Property
        ReadOnly Property AdrBS As Byte()
            Get
                Return nAdrBS
            End Get
        End Property
        Property InfoBS As Byte()
            Get
                ' Request block layout: bytes 0 and 1 are the address, byte 2 the kind, byte 3 the
                ' value length, and the value bytes start at byte 4.
                Dim iBS(4 + ValBS.Length) As Byte
                Array.Copy(AdrBS, iBS, 2)
                iBS(2) = BK
                iBS(3) = nVBL
                Array.Copy(ValBS, 0, iBS, 4, ValBS.Length)
                Return iBS
            End Get
            Set(value As Byte())
                ' Copies the value bytes back from offset 4 into the existing buffer, so the
                ' length fixed in New is kept and the block passed in must reach at least 4 plus
                ' that length.
                Array.Copy(value, 4, ValBS, 0, ValBS.Length)
            End Set
        End Property
        ''' <summary>
        ''' The first letter (two for SM, HC, AI, AQ and AC) picks the kind; most kinds then hand
        ''' the rest to FAdrStrInfo for a size letter. T and C use iBNL instead: 0 makes a bit
        ''' operand, any other value a 2-byte word.
        ''' </summary>
        Public Sub New(ByVal iAdrStr As String, Optional ByVal iBNL As Integer = 0)
            nAdrStr = iAdrStr
            nVBL = iBNL
            Dim tCAdrStrInfo As New CAdrStrInfo

            Select Case iAdrStr.Substring(0, 1)
                Case "I"
                    nBK = MManager.BinKind.I
                    tCAdrStrInfo = FAdrStrInfo(iAdrStr.Substring(1))
                    nVBL = tCAdrStrInfo.BNL
                    nAdrBS = tCAdrStrInfo.AdrBS
                Case "Q"
                    nBK = MManager.BinKind.Q
                    tCAdrStrInfo = FAdrStrInfo(iAdrStr.Substring(1))

                    nVBL = tCAdrStrInfo.BNL
                    nAdrBS = tCAdrStrInfo.AdrBS
                Case "M"
                    nBK = MManager.BinKind.M
                    tCAdrStrInfo = FAdrStrInfo(iAdrStr.Substring(1))

                    nVBL = tCAdrStrInfo.BNL
                    nAdrBS = tCAdrStrInfo.AdrBS
                Case "V"
                    nBK = MManager.BinKind.V
                    tCAdrStrInfo = FAdrStrInfo(iAdrStr.Substring(1))

                    nVBL = tCAdrStrInfo.BNL
                    nAdrBS = tCAdrStrInfo.AdrBS
                Case "S"
                    If iAdrStr.Substring(1, 1) = "M" Then
                        nBK = MManager.BinKind.SM
                        tCAdrStrInfo = FAdrStrInfo(iAdrStr.Substring(2))

                        nVBL = tCAdrStrInfo.BNL
                        nAdrBS = tCAdrStrInfo.AdrBS
                    Else
                        nBK = MManager.BinKind.S
                        tCAdrStrInfo = FAdrStrInfo(iAdrStr.Substring(1))

                        nVBL = tCAdrStrInfo.BNL
                        nAdrBS = tCAdrStrInfo.AdrBS
                    End If
                ' For T13 with iBNL 0, FAdrBS sets mask 1 << 5 = 32 and address 13 >> 3 = 1.
                Case "T"
                    If iBNL = 0 Then
                        nBK = MManager.BinKind.TB
                        nIsBool = True
                        nVBL = 1
                        nAdrBS = FAdrBS(iAdrStr.Substring(1), 2, True)
                    Else
                        nBK = MManager.BinKind.T
                        nVBL = 2
                        nAdrBS = FAdrBS(iAdrStr.Substring(1), 2)
                    End If
                Case "C"
                    If iBNL = 0 Then
                        nBK = MManager.BinKind.CB
                        nIsBool = True
                        nVBL = 1
                        nAdrBS = FAdrBS(iAdrStr.Substring(1), 2, True)
                    Else
                        nBK = MManager.BinKind.C
                        nVBL = 2
                        nAdrBS = FAdrBS(iAdrStr.Substring(1), 2)
                    End If
                Case "H"
                    If iAdrStr.Substring(1, 1) = "C" Then
                        nBK = MManager.BinKind.HC
                        nVBL = 4
                        nAdrBS = FAdrBS(iAdrStr.Substring(2), 4)
                    End If
                Case "A"
                    If iAdrStr.Substring(1, 1) = "I" Then
                        nBK = MManager.BinKind.AIW
                        tCAdrStrInfo = FAdrStrInfo(iAdrStr.Substring(2))

                        nVBL = tCAdrStrInfo.BNL
                        nAdrBS = tCAdrStrInfo.AdrBS
                    ElseIf iAdrStr.Substring(1, 1) = "Q" Then
                        nBK = MManager.BinKind.AQW
                        tCAdrStrInfo = FAdrStrInfo(iAdrStr.Substring(2))

                        nVBL = tCAdrStrInfo.BNL
                        nAdrBS = tCAdrStrInfo.AdrBS
                    ElseIf iAdrStr.Substring(1, 1) = "C" Then
                        nBK = MManager.BinKind.AC
                        tCAdrStrInfo = FAdrStrInfo(iAdrStr.Substring(2))

                        nVBL = 4
                        nAdrBS = FAdrBS(iAdrStr.Substring(2), 4)
                    End If
                Case "L"
                    nBK = MManager.BinKind.L
                    tCAdrStrInfo = FAdrStrInfo(iAdrStr.Substring(1))

                    nVBL = tCAdrStrInfo.BNL
                    nAdrBS = tCAdrStrInfo.AdrBS
            End Select
            ' The local array shadows the field; assigning it through ValBS gives a zeroed buffer
            ' of nVBL bytes, so ValStr reads 0 until the first poll fills it.
            Dim nVal(nVBL - 1) As Byte
            ValBS = nVal
        End Sub
        ''' <summary>
        ''' B, W and D give 1, 2 and 4 byte values with a plain numeric address; any other first
        ''' character means a byte.bit address such as 10.3 and marks the operand as a bit.
        ''' </summary>
        Private Function FAdrStrInfo(ByVal iStr As String) As CAdrStrInfo
            Dim iCAdrStrInfo As New CAdrStrInfo

            Select Case iStr.Substring(0, 1)
                Case "B"
                    iCAdrStrInfo.BNL = 1
                    iCAdrStrInfo.AdrBS = FAdrBS(iStr.Substring(1), iCAdrStrInfo.BNL)
                Case "W"
                    iCAdrStrInfo.BNL = 2
                    iCAdrStrInfo.AdrBS = FAdrBS(iStr.Substring(1), iCAdrStrInfo.BNL)
                Case "D"
                    iCAdrStrInfo.BNL = 4
                    iCAdrStrInfo.AdrBS = FAdrBS(iStr.Substring(1), iCAdrStrInfo.BNL)
                Case Else
                    nIsBool = True
                    iCAdrStrInfo.BNL = 1
                    iCAdrStrInfo.AdrBS = FAdrBS(iStr.Substring(0), iCAdrStrInfo.BNL, True)
            End Select

            Return iCAdrStrInfo
        End Function
        ''' <summary>
        ''' Non-bit addresses become the bytes of the number as a 16-bit integer from BitConverter.
        ''' </summary>
        Private Function FAdrBS(ByVal iStr As String, ByVal iBNL As Integer, Optional ByVal IsBit As Boolean = False) As Byte()
            If IsBit Then
                ' Timer and counter bits are numbered straight through, so the low three bits
                ' select the bit and the rest the byte; this test depends on the bit values of the
                ' kind enumeration.
                If (BK And MManager.BinKind.TB) = MManager.BinKind.TB OrElse (BK And MManager.BinKind.CB) = MManager.BinKind.CB Then
                    nMask = 1 << (CByte(iStr) And 7)
                    nBK = BK Or (((CByte(iStr) And 7) << 5))
                    Return BitConverter.GetBytes(CShort(CByte(iStr) >> 3))
                Else
                    ' Splits byte.bit text: for 10.3 the integer part is 10 and the fraction times
                    ' ten rounds to 3, giving mask 8, bit index 3 stored as 96 in nBK, and address
                    ' 10. Only one fractional digit is read this way.
                    Dim iSng As Single, iInt As Integer
                    Dim tAdr = CSng(iStr)
                    iInt = Convert.ToInt32(Decimal.Floor(tAdr))
                    iSng = tAdr - iInt
                    nMask = 1 << (CInt(iSng * 10) And 7)
                    nBK = BK Or ((CInt(iSng * 10) << 5))
                    Return BitConverter.GetBytes(CShort(iInt))
                End If
            Else
                Return BitConverter.GetBytes(CShort(iStr))
            End If
        End Function

    End Class
    ''' <summary>
    ''' RegColl caches PLCReg objects keyed by address text plus length; Refing is true between
    ''' StartRef and StopRef.
    ''' </summary>
    Dim RegColl As Collection
    Dim Refing As Boolean = False
    Dim WithEvents RefClk As New Timer
    Public Function ReadPLCReg(ByVal iAdrStr As String, ByVal IsFloat As Boolean, Optional ByVal iBSN As Integer = 1) As String
        ' Empty addresses and those starting with AC, DB, * or & are not polled; the latter return
        ' ***.
        If iAdrStr = "" Then Return ""
        If iAdrStr.StartsWith("AC") OrElse _
            iAdrStr.StartsWith("DB") OrElse _
             iAdrStr.StartsWith("*") OrElse _
                iAdrStr.StartsWith("&") Then
            Return "***"
        End If
        If Refing Then
            Dim iPLCR As PLCReg
            ' The key joins address and length, so VW100 requested with 1 is stored under VW1001.
            ' A new register is only read on the next tick, so its first call returns the zeroed
            ' value.
            If RegColl.Contains(iAdrStr + iBSN.ToString) Then
                iPLCR = CType(RegColl.Item(iAdrStr + iBSN.ToString), PLCReg)
            Else
                iPLCR = New PLCReg(iAdrStr, iBSN)
                RegColl.Add(iPLCR, iAdrStr + iBSN.ToString)
            End If
            ' The flag is cleared after each poll, so a register is only refreshed while callers
            ' keep asking for it.
            iPLCR.NeedRead = True
            Return iPLCR.ValStr(IsFloat)
        End If
        Return ""
    End Function

    Public Function StartRef() As Boolean
        ' A new collection discards registers cached by any earlier run.
        RegColl = New Collection

        Refing = True
        RefClk.Interval = 50
        RefClk.Start()
        Return True
    End Function


    Public Function StopRef() As Boolean
        Refing = False
        RefClk.Stop()
    End Function
    Public ReadOnly Property Watching() As Boolean
        Get
            Return Refing
        End Get
    End Property
    Dim inReading As Boolean
    ''' <summary>
    ''' inReading stops a tick from starting its pass while an earlier pass is still running.
    ''' </summary>
    Private Sub RefClk_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefClk.Tick
        If inReading Then Exit Sub
        inReading = True
        Dim iOK As Boolean = True
        Dim iPLCR As PLCReg
        For Each iPLCR In RegColl
            If iPLCR.NeedRead Then
                Dim iBS() As Byte = iPLCR.InfoBS
                ' After the first failed ReadWrite, polling stops and the remaining flagged
                ' registers skip ReadWrite but still get their unchanged block back and have their
                ' flag cleared.
                If iOK AndAlso Not ReadWrite(False, iBS) Then
                    StopRef()
                    iOK = False
                End If
                iPLCR.InfoBS = iBS
                iPLCR.NeedRead = False
            End If
        Next
        inReading = False
    End Sub
End Module
