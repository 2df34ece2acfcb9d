''' <summary>
''' PlcDevice: a stand-in for the PLC that TelraLia talks to, for machines without one. It is a
''' console program apart from TelraLia. It opens the device end of a pseudo-terminal pair (socat)
''' and answers every request of the link protocol from its own state: the downloaded records, the
''' 64-byte info block, a memory by area and address, the force masks, the run state, the scan
''' count and a 64 KiB code memory loaded from an image file. It computes each answer from the
''' request. After every request it writes its state to PTY.state.
''' Usage: mono PlcDevice.exe PTY [IMAGE] (stubs/plc-device.sh starts it with socat).
''' A line "AREA ADDR W VALUE" on standard input sets memory, e.g. "V 2 2 1234", "I 0.3 0 1"
''' (W = 0 is a bit, ADDR byte.bit); a line "mute N" makes it answer nothing from its Nth
''' request on (a link that goes dead); the program ends when standard input ends.
''' </summary>
Module PlcDevice
    Const C As Byte = &HA2
    ReadOnly Areas As String() = {"I", "Q", "M", "V", "S", "SM", "L", "TB", "CB", "AIW", "AQW", "T", "C", "AC", "HC"}
    Dim Port As IO.Ports.SerialPort
    Dim StateFile As String
    Dim Slave As Byte = 1
    Dim sMM As Byte
    Dim Rand As New Random
    Dim Running As Boolean, Debugging As Boolean, Scans As Integer, Restarts As Integer, Requests As Integer
    Dim Mute As Integer = Integer.MaxValue
    Dim Records As New List(Of Byte())
    Dim Info(63) As Byte
    Dim Config(23) As Byte
    Dim Mem(14)() As Byte
    ReadOnly Used As New SortedSet(Of Integer) ' area << 20 Or offset of each byte ever stored
    Dim QAnd(15) As Byte, QOr(15) As Byte, IAnd(15) As Byte, IOr(15) As Byte
    Dim Code(65535) As Byte
    Dim Reply As Byte() ' sent once the state is written
    ReadOnly Lock As New Object

    Sub Main(ByVal Args As String())
        For k As Integer = 0 To 14
            Mem(k) = New Byte(65535 * 4 + 3) {}
        Next
        UnForce()
        For i As Integer = 0 To 65535
            Code(i) = &HFF
        Next
        If Args.Length > 1 Then
            Dim Img As Byte() = IO.File.ReadAllBytes(Args(1))
            Array.Copy(Img, Code, Math.Min(Img.Length, 65536))
        End If
        StateFile = Args(0) & ".state"
        Port = New IO.Ports.SerialPort(Args(0), 9600, IO.Ports.Parity.None, 8)
        Port.ReadTimeout = 30
        Port.Open()
        WriteState()
        Dim Reader As New Threading.Thread(AddressOf ReadConsole) With {.IsBackground = True}
        Reader.Start()
        Console.WriteLine("PlcDevice on " & Args(0) & ", state in " & StateFile)
        Dim Buf As New List(Of Byte)
        Do
            Try
                Buf.Add(CByte(Port.ReadByte()))
            Catch ex As TimeoutException
                If Buf.Count > 0 Then
                    SyncLock Lock
                        Handle(Buf.ToArray())
                        WriteState()
                        If Reply IsNot Nothing AndAlso Requests < Mute Then Port.Write(Reply, 0, Reply.Length)
                        Reply = Nothing
                    End SyncLock
                    Buf.Clear()
                End If
            End Try
        Loop
    End Sub

    ''' <summary>Lines "AREA ADDR W VALUE" set memory; the end of input ends the program.</summary>
    Sub ReadConsole()
        Do
            Dim Line As String = Console.ReadLine()
            If Line Is Nothing Then Environment.Exit(0)
            Dim P As String() = Line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If P.Length = 2 AndAlso P(0) = "mute" Then
                Mute = CInt(P(1))
                Continue Do
            End If
            If P.Length <> 4 OrElse Array.IndexOf(Areas, P(0).ToUpper) < 0 Then
                Console.WriteLine("? AREA ADDR W VALUE")
                Continue Do
            End If
            Dim K As Integer = Array.IndexOf(Areas, P(0).ToUpper)
            Dim A As String() = P(1).Split("."c)
            If A.Length > 1 Then K = K Or (CInt(A(1)) << 5)
            SyncLock Lock
                Store(K, CInt(A(0)), CInt(P(2)), BitConverter.GetBytes(CInt(P(3))), 0)
                WriteState()
            End SyncLock
        Loop
    End Sub

    Function Crc(ByVal B As Byte(), ByVal N As Integer) As Integer
        Dim R As Integer = &HFFFF
        For i As Integer = 0 To N - 1
            R = R Xor B(i)
            For j As Integer = 1 To 8
                If (R And 1) = 1 Then R = (R >> 1) Xor &HA001 Else R = R >> 1
            Next
        Next
        Return R
    End Function

    ''' <summary>Checks and unscrambles one request and sends its answer.</summary>
    Sub Handle(ByVal Q As Byte())
        Dim N As Integer = Q.Length
        If N < 6 OrElse Q(0) <> Slave OrElse Q(1) <> &H55 Then Return
        Dim R As Integer = Crc(Q, N - 2)
        If Q(N - 2) <> (R And &HFF) OrElse Q(N - 1) <> (R >> 8) Then Return
        If Q(2) = 0 Then sMM = C Else sMM = Q(2) Xor C Xor sMM
        For i As Integer = 3 To N - 3
            Q(i) = Q(i) Xor sMM
        Next
        Dim Cmd As Byte = Q(3)
        Dim D As Byte() = New Byte(N - 7) {} ' the request's bytes after the command, without CRC
        Array.Copy(Q, 4, D, 0, N - 6)
        Requests += 1
        Console.WriteLine("request " & Cmd & ": " & Hex(D))
        Select Case Cmd
            Case 1
                Records.Clear()
                Answer(Cmd, 0)
            Case 2
                Dim P As Integer = 2
                While P + 1 < D.Length
                    Dim Rec(D(P + 1) + 1) As Byte
                    Array.Copy(D, P, Rec, 0, Math.Min(Rec.Length, D.Length - P))
                    Records.Add(Rec)
                    P += Rec.Length
                End While
                Answer(Cmd, D(0), 0)
            Case 3
                Answer(Cmd, 0)
            Case 4, 5
                Running = (Cmd = 4)
                Answer(Cmd, 0)
            Case 6, 7
                Debugging = (Cmd = 6)
                Answer(Cmd, 0)
            Case 8
                Scans += D(0)
                Answer(Cmd, 0)
            Case 9
                Dim P As Integer = 1
                While P + 4 < D.Length
                    Dim W As Integer = D(P + 3)
                    If P + 4 + Math.Max(W, 1) > D.Length Then Exit While
                    Dim Adr As Integer = D(P) Or (CInt(D(P + 1)) << 8)
                    If D(0) = &HA Then Store(D(P + 2), Adr, W, D, P + 4)
                    Array.Copy(Fetch(D(P + 2), Adr, W), 0, D, P + 4, Math.Max(W, 1))
                    P += 4 + Math.Max(W, 1)
                End While
                Answer(Cmd, D)
            Case 10
                Running = True
                Restarts += 1
            Case 11
                Dim Len As Integer = If(D(1) = &HFF, 24, 64)
                Dim A(Len + 1) As Byte
                A(0) = D(0) : A(1) = D(1)
                Array.Copy(Code, (CInt(D(1)) << 8) Or D(0), A, 2, Len)
                Answer(Cmd, A)
            Case 12
                Answer(Cmd, Config)
            Case 13
                Array.Copy(D, Config, 12)
                Answer(Cmd, 0)
            Case 14
                Answer(Cmd, Info)
            Case 15
                Array.Copy(D, Info, 64)
                Answer(Cmd, 0)
            Case 16
                If D.Length = 64 Then
                    Array.Copy(D, 1, QAnd, 0, 16) : Array.Copy(D, 17, QOr, 0, 16)
                    Array.Copy(D, 33, IAnd, 0, 16) : Array.Copy(D, 49, IOr, 0, 15)
                Else
                    UnForce()
                End If
                Answer(Cmd, 0)
            Case Else
                Answer(Cmd, 1)
        End Select
    End Sub

    ''' <summary>Makes [addr, 55, R, cmd, data] + CRC, scrambled with the key R it picks.</summary>
    Sub Answer(ByVal Cmd As Byte, ByVal ParamArray Data As Byte())
        Dim F(Data.Length + 5) As Byte
        F(0) = Slave : F(1) = &H55 : F(2) = CByte(Rand.Next(1, 256)) : F(3) = Cmd
        Array.Copy(Data, 0, F, 4, Data.Length)
        sMM = F(2) Xor C Xor sMM
        For i As Integer = 3 To F.Length - 3
            F(i) = F(i) Xor sMM
        Next
        Dim R As Integer = Crc(F, F.Length - 2)
        F(F.Length - 2) = CByte(R And &HFF) : F(F.Length - 1) = CByte(R >> 8)
        Console.WriteLine("answer " & Cmd & ": " & Hex(Data))
        Reply = F
    End Sub

    ''' <summary>Byte offset of a register: timers and counters take 2 bytes each, AC and HC 4.</summary>
    Function Offset(ByVal Area As Integer, ByVal Adr As Integer) As Integer
        If Area = 11 OrElse Area = 12 Then Return Adr * 2
        If Area = 13 OrElse Area = 14 Then Return Adr * 4
        Return Adr
    End Function

    ''' <summary>K: area in the low 5 bits, bit number above; W 0 is one bit, else W bytes.</summary>
    Sub Store(ByVal K As Integer, ByVal Adr As Integer, ByVal W As Integer, ByVal V As Byte(), ByVal At As Integer)
        Dim M As Byte() = Mem(K And &H1F)
        Dim O As Integer = Offset(K And &H1F, Adr)
        For i As Integer = 0 To Math.Max(W, 1) - 1
            Used.Add(((K And &H1F) << 20) Or (O + i))
        Next
        If W = 0 Then
            Dim Bit As Byte = CByte(1 << (K >> 5))
            If V(At) <> 0 Then M(O) = M(O) Or Bit Else M(O) = M(O) And Not Bit
        Else
            Array.Copy(V, At, M, O, W)
        End If
    End Sub

    ''' <summary>Inputs and outputs 0-15 are read through the force masks.</summary>
    Function Fetch(ByVal K As Integer, ByVal Adr As Integer, ByVal W As Integer) As Byte()
        Dim Area As Integer = K And &H1F
        Dim V(Math.Max(W, 1) - 1) As Byte
        For i As Integer = 0 To V.Length - 1
            Dim A As Integer = Adr + i
            V(i) = Mem(Area)(Offset(Area, Adr) + i)
            If Area = 0 AndAlso A < 16 Then V(i) = (V(i) And IAnd(A)) Or IOr(A)
            If Area = 1 AndAlso A < 16 Then V(i) = (V(i) And QAnd(A)) Or QOr(A)
        Next
        If W = 0 Then V(0) = CByte((V(0) >> (K >> 5)) And 1)
        Return V
    End Function

    Sub UnForce()
        For i As Integer = 0 To 15
            QAnd(i) = &HFF : QOr(i) = 0 : IAnd(i) = &HFF : IOr(i) = 0
        Next
    End Sub

    Function Hex(ByVal B As Byte()) As String
        Return BitConverter.ToString(B).Replace("-", " ")
    End Function

    ''' <summary>Writes run state, scans, info, force masks, nonzero memory and the records.</summary>
    Sub WriteState()
        Dim S As New Text.StringBuilder
        S.AppendLine("requests " & Requests & vbLf & "run " & If(Running, 1, 0) & vbLf & "restarts " & Restarts & vbLf & "scans " & Scans & vbLf & "debug " & If(Debugging, 1, 0))
        S.AppendLine("info " & Hex(Info))
        S.AppendLine("force Qand " & Hex(QAnd) & " Qor " & Hex(QOr) & " Iand " & Hex(IAnd) & " Ior " & Hex(IOr))
        For Each U As Integer In Used
            Dim k As Integer = U >> 20, i As Integer = U And &HFFFFF, W As Integer = Offset(k, 1)
            If Mem(k)(i) <> 0 Then S.AppendLine("mem " & Areas(k) & " " & (i \ W) & If(W > 1, "+" & (i Mod W), "") & " " & Mem(k)(i))
        Next
        S.AppendLine("records " & Records.Count)
        For Each Rec As Byte() In Records
            S.AppendLine(Hex(Rec))
        Next
        IO.File.WriteAllText(StateFile & ".tmp", S.ToString.Replace(vbCr, ""))
        ' Replace renames over the old file, so a reader never finds the state missing.
        If IO.File.Exists(StateFile) Then IO.File.Replace(StateFile & ".tmp", StateFile, Nothing) Else IO.File.Move(StateFile & ".tmp", StateFile)
    End Sub
End Module
