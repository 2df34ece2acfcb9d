' Drives a PLC over a serial port using a small framed protocol. Each request holds the slave
' address, &H55, a mask byte, a command code and a payload, followed by two CRC bytes; each reply
' echoes the address, &H55 and the command code. Public commands fill the shared TxBuf and call
' SendAndReceiveFrm, which sends with SendFrm and then waits in ReceiveFrm for a reply of an exact
' length, retrying up to three times. Incoming bytes reach RcBuf only through PullAll, which runs
' from a 5 ms polling timer started in OpenPort and from the port's DataReceived event. Payload
' bytes from index 3 on are XOR-masked with sMM, a key that changes on every masked send and every
' accepted reply, so both ends must see the same sequence of frames.
Imports System.IO.Ports
Public Module A521_CommuRS
    Private HasCalucMM As Boolean = False
    Dim WithEvents SPort As New SerialPort

    Private SlaveAddr As Byte = 1
    ''' <summary>
    ''' Shared request buffer of 256 bytes. Commands write header and payload from index 0, then
    ''' SendFrm masks it in place and appends the CRC, so a frame plus its two CRC bytes must fit
    ''' within indexes 0 to 255.
    ''' </summary>
    Private TxBuf(255) As Byte
    ''' <summary>
    ''' PullAll fills this from index RcCounter. ReceiveFrm then unmasks it in place, and the
    ''' command functions read reply fields straight out of it.
    ''' </summary>
    Private RcBuf(255) As Byte ' 字节向量 数据临时存放区。
    Private RxCharFlag As Boolean = True ' 上次接收字节处理标记 False: 没有接收到新的字节 True:接收到新的字节
    Private TxCounter As Integer ' 发送计数器,指向准备放人发送数据缓冲区的数据的顺序号，相当于已发送的数据个数
    ''' <summary>
    ''' Reset to 0 by RCV at the start of each receive, by PullAll on overflow or on a read error,
    ''' and by PullAll when bytes arrive after the inter-byte timer has run out.
    ''' </summary>
    Private RcCounter As Integer ' 接收计数器,指向接收数据缓冲区的顺序号相当于已接收到的数据个数
    Private Living As Boolean = True ' 线程退出标记
    ''' <summary>
    ''' Rolling XOR key. SendFrm and ReceiveFrm each compute the next value from the current one,
    ''' the frame's byte 2 and cMMB, so it carries state from one frame into the next.
    ''' </summary>
    Private sMM As Byte
    Private isbusy As Boolean, LockBusyA As Boolean = False, LockBusyB As Boolean = False

    ''' <summary>
    ''' RCV and CNRCV use RcTbB for the gap after the last received byte and Hdt for the whole wait.
    ''' PullAll pauses both timers while it copies bytes in.
    ''' </summary>
    Public RcTbB As New Tmr(50) ' 接收字节间隔定时器
    Public Hdt As New Tmr(100) 'Modbus帧间隔定时器  
    Public DelayTmr As New Tmr(1) ' 用于串口通讯之前延时
    ''' <summary>
    ''' OpenPort starts this with a 5 ms interval. Its Tick runs PullAll on the message-pumping
    ''' thread, which is why the receive loops call Application.DoEvents.
    ''' </summary>
    Private WithEvents RcCycTmr As New Timer '查询式串口读取字节，主要用于Mono Linux下的CPU占用低速通讯工作。
    Private RCFlag As Boolean = False ' 当缓冲区读入时被置True ，RcCycTmr 事件被处理后被清False
    ''' <summary>
    ''' Cleared at the start of Prog and set by ProgFrm when a program frame is answered but not
    ''' confirmed.
    ''' </summary>
    Private PEXFLAG As Boolean = False

    ''' <summary>
    ''' Mask constant taken from SNManager.CVCode and kept in a Static. It is fetched again on every
    ''' read while HasCalucMM is False.
    ''' </summary>
    Private ReadOnly Property cMMB As Byte
        Get
            Static cmbyte As Byte
            If HasCalucMM = False Then
                cmbyte = SNManager.CVCode()
            End If
            Return cmbyte
        End Get
    End Property

    Public Property Addr As Byte
        Get
            Return SlaveAddr
        End Get
        Set(ByVal value As Byte)
            SlaveAddr = value
        End Set
    End Property

    ''' <summary>
    ''' The getter spins while either lock flag is set, checking A, B, A, B in turn, so a read waits
    ''' out a setter that is between its lock assignments. The setter raises both flags around the
    ''' write.
    ''' </summary>
    Public Property Busy As Boolean
        Get
            Do
            Loop While LockBusyA
            Do
            Loop While LockBusyB
            Do
            Loop While LockBusyA
            Do
            Loop While LockBusyB
            Return isbusy
        End Get
        Set(ByVal value As Boolean)
            LockBusyA = True
            LockBusyB = True
            isbusy = value
            LockBusyA = False
            LockBusyB = False
        End Set
    End Property

    ''' <summary>
    ''' Starts DelayTmr once, then for each count pumps messages until DelayTmr reports a timeout.
    ''' </summary>
    Private Function DelayT(ByVal DelayTime As Integer) As Boolean
        DelayTmr.Start()
        While DelayTime > 0
            While DelayTmr.Timeout = False
                Application.DoEvents()
            End While
            DelayTime -= 1
        End While
    End Function

    Public Property SPBaudRate() As Integer
        Get
            Return SPort.BaudRate
        End Get
        Set(ByVal value As Integer)
            ' Any rate outside the five listed falls back to 9600 rather than failing.
            Select Case value
                Case 9600, 19200, 38400, 57600, 115200
                    SPort.BaudRate = value
                Case Else
                    SPort.BaudRate = 9600
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Reuses an open port with the same name and only adjusts baud rate and timeout. Otherwise it
    ''' closes the port, renames it and reopens it. Any exception shows the port message and returns
    ''' False.
    ''' </summary>
    Public Function OpenPort(ByVal IPortName As String, ByVal IBaudRate As Integer, ByVal IParity As System.IO.Ports.Parity, ByVal IDataBits As Integer, ByVal ISlvAdr As Integer, ByVal ITimeout As Integer) As Boolean
        Try
            ' CByte throws for an address outside 0 to 255. The Catch below handles that and shows
            ' the same port message.
            SlaveAddr = CByte(ISlvAdr)
            Busy = False
            If SPort.IsOpen Then
                If SPort.PortName = IPortName Then
                    If SPBaudRate <> IBaudRate Then SPBaudRate = IBaudRate
                    If SPort.ReadTimeout <> ITimeout Then SPort.ReadTimeout = ITimeout
                Else
                    SPort.Close()
                    SPort.PortName = IPortName
                    SPBaudRate = IBaudRate
                    SPort.ReadTimeout = ITimeout
                    SPort.DtrEnable = False '这里原先为True,在某平台上不能工作
                    SPort.Open() '那么在其他平台上也可能有问题
                    ' Clears bytes left from an earlier session so the first frame starts at
                    ' RcCounter 0.
                    SPort.DiscardOutBuffer()
                    SPort.DiscardInBuffer()
                End If
            Else 'open
                SPort.PortName = IPortName
                If SPort.IsOpen Then
                    MsgBox("无法打开串口，或本串口已被其它程序占用", MsgBoxStyle.Information, "串口打开信息")
                    Return False
                End If
                SPBaudRate = IBaudRate
                SPort.ReadTimeout = ITimeout
                SPort.DtrEnable = False '这里原先为True,在某平台上不能工作
                SPort.Open() '那么在其他平台上也可能有问题
                SPort.DiscardOutBuffer()
                SPort.DiscardInBuffer()
            End If
            ' Parity and data bits are applied after the open in every branch, including when the
            ' port is only reused.
            If SPort.Parity <> IParity Then SPort.Parity = IParity
            If SPort.DataBits <> IDataBits Then SPort.DataBits = IDataBits
            ' From here on PullAll polls the port every 5 ms, whether or not DataReceived events
            ' arrive.
            RcCycTmr.Interval = 5
            RcCycTmr.Start()
            Return True
        Catch ex As Exception
            MsgBox("无法打开串口，或本串口已被其它程序占用", MsgBoxStyle.Information, "串口打开信息")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Waits until PullAll has put rcX bytes into RcBuf. It gives up when Hdt runs out, or when
    ''' RcTbB runs out after at least one byte has arrived. If Busy is set it refuses at once.
    ''' </summary>
    Private Function RCV(ByVal rcX As Int32) As Boolean  '通讯例程，接收n个Byte到接收缓冲区。
        RcCounter = 0
        If Busy Then
            BusyErr()
            Return False
        End If
        Busy = True
        Hdt.Start()
        While RcCounter < rcX AndAlso Living
            If Hdt.Timeout Then
                Hdt.Term()
                RcTbB.Term()
                Exit While
            End If
            ' RcTbB only counts once the first byte is in, so a slow start is limited by Hdt
            ' alone.
            If RcCounter > 0 AndAlso RcTbB.Timeout Then
                Hdt.Term()
                RcTbB.Term()
                Exit While
            End If
            ' PullAll sets RCFlag after every read, so each new batch of bytes restarts the
            ' inter-byte timer.
            If RCFlag Then
                RcTbB.Start()
                RCFlag = False
            End If
            Application.DoEvents()
        End While
        '收到立即退出
        Busy = False
        ' Only an exact count succeeds. If one read lifts RcCounter past rcX, the loop ends and
        ' the receive fails.
        If RcCounter = rcX Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Waits for rcX more bytes after position stRcv, with the same frame and inter-byte timeouts
    ''' as RCV, but without resetting RcCounter or touching Busy.
    ''' </summary>
    Private Function CNRCV(ByVal stRcv As Int32, ByVal rcX As Int32) As Boolean
        ' 连续接收中在缓冲区特定位置读入n个字节
        ' RcCounter - stRcv 表示已经从stRcv 处读入字节数目
        Hdt.Start()
        While (RcCounter - stRcv <> rcX) AndAlso Hdt.Timeout = False AndAlso (RcCounter - stRcv = 0 OrElse (RcCounter - stRcv > 0 AndAlso RcTbB.Timeout = False)) AndAlso Living
            If RCFlag Then
                RcTbB.Start()
                RCFlag = False
            End If
            Application.DoEvents()
        End While
        ' 收到立即退出
        If Not RcCounter - stRcv <= 0 Then Return True
        Return False
    End Function

    Private Function BusyErr() As Boolean
        MsgBox("正在执行其它通讯任务")
        Return False
    End Function

    ''' <summary>
    ''' Every write is preceded by DelayT(1). It returns False without writing if the port is closed
    ''' or Busy is already set.
    ''' </summary>
    Private Function SPort_Tx(ByVal TxArray As Byte(), ByVal TxN As Integer) As Boolean  '串口发送函数，需与互斥函数一起调用
        If SPort.IsOpen Then
            DelayT(1)
            If Busy Then
                BusyErr()
                Return False
            End If
            Busy = True
            SPort.Write(TxArray, 0, TxN)
            Busy = False
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Appends every byte waiting in the driver to RcBuf at RcCounter. The 5 ms timer calls it, and
    ''' so does DataReceived.
    ''' </summary>
    Private Sub PullAll() Handles RcCycTmr.Tick
        Dim LG As Integer = SPort.BytesToRead
        If LG = 0 Then Exit Sub '读进零字节不是问题
        ' If the inter-byte timer has expired since the last batch, these bytes start a new frame
        ' at index 0.
        If RcTbB.Timeout Then RcCounter = 0
        '截止到读进缓冲区的字节流之前是不会发生超时的
        Hdt.Pause()
        RcTbB.Pause()
        ' RcBuf holds 256 bytes but at most 255 are kept. For example, RcCounter 250 plus LG 10
        ' gives 260, so all pending input is dropped and the count restarts.
        If RcCounter + LG > 255 Then
            SPort.DiscardInBuffer()
            RcCounter = 0
        Else
            Try
                SPort.Read(RcBuf, RcCounter, LG)
                ' In mono targeting linux xj cant work this
                RcCounter = RcCounter + LG
                RCFlag = True
            Catch ex As System.TimeoutException
                Return
            Catch ex As Exception
                '在Read之后的清空缓冲区不是好办法，因为会丢掉无效数据之外的东西。
                SPort.DiscardInBuffer() '清空缓冲区。
                RcCounter = 0
            End Try
        End If
    End Sub

    ' 串口在Mono linux下有事件丢失的问题，同时也会丢失DataReceived,ErrorReceived事件 .
    Private Sub SPort_DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs) Handles SPort.DataReceived
        PullAll()
    End Sub

    ''' <summary>
    ''' A line error drops pending input and restarts the frame count, so the current receive can
    ''' only complete with fresh bytes.
    ''' </summary>
    Private Sub SPort_ErrorReceived(ByVal sender As Object, ByVal e As SerialErrorReceivedEventArgs) Handles SPort.ErrorReceived
        SPort.DiscardInBuffer()
        RcCounter = 0
    End Sub

    ''' <summary>
    ''' Opens COM1 at 9600, 8 data bits, no parity and a 1000 timeout when the port is closed.
    ''' Through OpenPort this also sets SlaveAddr back to 1.
    ''' </summary>
    Private Function CheckComPort() As Boolean
        If SPort.IsOpen = False Then
            Try
                Return OpenPort("COM1", 9600, Parity.None, 8, 1, 1000) '在XP下，9600时有延时问题 temp use 这个辅助调试程序
            Catch ex As Exception
                Return False
            End Try
        Else
            If Not SPort.IsOpen Then Return False
            ' Clears any Busy flag left behind before each send or receive.
            Busy = False
            Return True
        End If
    End Function

    Private Function SendInfo(ByVal ByteCount As Integer) As Boolean
        If Not CheckComPort() Then Return (False)
        Return SPort_Tx(TxBuf, ByteCount)
    End Function

    ''' <summary>
    ''' Masks TxBuf in place, appends the CRC and sends ByteCount + 2 bytes. For example, a 4-byte
    ''' command goes out as 6 bytes.
    ''' </summary>
    Private Function SendFrm(ByVal ByteCount As Integer, ByVal useMM As Boolean, ByVal Reload As Boolean) As Boolean
        Static BakArray(255) As Byte
        Dim ICRC As CRCResult
        ' Masking changes TxBuf, so the first attempt saves the plain frame and retries restore it
        ' before masking again.
        If Reload Then
            Array.Copy(BakArray, TxBuf, 256)
        Else
            Array.Copy(TxBuf, BakArray, 256)
        End If

        ' Byte 2 is random and never 0. The new key is byte 2 XOR cMMB XOR the old key, so the
        ' device must hold the same old key to unmask.
        If useMM Then
            Randomize()
            TxBuf(2) = CByte(Rnd() * 255)
            If TxBuf(2) = 0 Then TxBuf(2) = 1
            sMM = TxBuf(2) Xor cMMB Xor sMM
        Else
            TxBuf(2) = 0
            ' Unmasked sends put 0 in byte 2 and reset the key to cMMB, which does not depend on
            ' earlier frames.
            sMM = cMMB
        End If
        ' The loop also masks TxBuf(ByteCount), but the CRC overwrites it next. The effective
        ' range is index 3 to ByteCount - 1.
        For i = 3 To ByteCount
            TxBuf(i) = TxBuf(i) Xor sMM
        Next
        ' The CRC covers bytes 0 to ByteCount - 1 after masking and is stored high byte first.
        ' CByte limits ByteCount to 255.
        ICRC = CRC.cCRC(TxBuf, CByte(ByteCount))
        TxBuf(ByteCount) = ICRC.CRCH
        TxBuf(ByteCount + 1) = ICRC.CRCL

        Return SendInfo(ByteCount + 2)
    End Function

    Private Function ReceiveInfo(ByVal Bytes2Read As Integer) As Boolean
        If Not CheckComPort() Then Return (False)
        Return (RCV(Bytes2Read)) '先接收固定的帧头部分（可能会是2bytes）。
    End Function

    ''' <summary>
    ''' Receives exactly HoleFrmLength bytes, checks the trailing CRC against everything before it,
    ''' then unmasks the reply in place. Any mismatch or exception gives False.
    ''' </summary>
    Private Function ReceiveFrm(ByVal HoleFrmLength As Integer) As Boolean
        Dim ICRC As CRCResult, IReV As Integer
        Try
            If ReceiveInfo(HoleFrmLength) Then ' 先接收固定的帧头部分（可能会是2个bytes）。
                If RcCounter <> HoleFrmLength Then
                    Return False
                End If
                ' The CRC is computed over the still-masked bytes, matching how SendFrm builds it.
                ICRC = CRC.cCRC(RcBuf, CByte(RcCounter - 2))
                If (ICRC.CRCH = RcBuf(RcCounter - 2) AndAlso ICRC.CRCL = RcBuf(RcCounter - 1)) Then                    '正式开始逐步解码
                    ' CRC通过
                    '解码MM位
                    sMM = RcBuf(2) Xor cMMB Xor sMM
                    ' The line above has just updated the key from reply byte 2. After an unmasked
                    ' send the key is cMMB, so a reply byte 2 of r leaves sMM equal to r, and r =
                    ' 0 leaves the reply unchanged. The loop also unmasks the first CRC byte.
                    For IReV = 3 To RcCounter - 2
                        RcBuf(IReV) = RcBuf(IReV) Xor sMM
                    Next
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends TxBuf and waits for a reply, up to TryTimes attempts, then shows a PLC connection
    ''' message on failure.
    ''' </summary>
    Private Function SendAndReceiveFrm(ByVal SendByteCount As Integer, ByVal useMM As Boolean, ByVal ExpReceiveFrmLength As Integer, Optional ByVal TryTimes As Integer = 3) As Boolean  '发送并接收帧，第一步帧，区别于其它函数（因为MM只要是1字节，所以固定要在通讯层显式处理。而在通讯底层完全处理的话就会更复杂）
        Dim Reload As Boolean = False
        While TryTimes > 0
            ' A failed send is not checked. The receive that follows simply waits out Hdt and
            ' counts as a failed attempt.
            SendFrm(SendByteCount, useMM, Reload) 'EMI下丢失第一个byte bug （已经解决）
            If ReceiveFrm(ExpReceiveFrmLength) Then
                Return True
            End If
            TryTimes -= 1
            ' Retries go unmasked from the saved plain frame, so the key restarts from cMMB
            ' however the earlier attempt ended.
            useMM = False
            Reload = True
        End While
        MsgBox("与PLC通讯错误，请确认PLC是否已经与PC可靠连接并处在正确的状态")
        Return False
    End Function

    ''' <summary>
    ''' Command 1. The 7-byte reply is address, &amp;H55, mask, command, status and two CRC bytes.
    ''' Status 0 means accepted, and the same check is used by the other short commands.
    ''' </summary>
    Private Function BeginProg() As Boolean
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 1
        If SendAndReceiveFrm(4, False, 7, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 1 AndAlso RcBuf(4) = 0 Then
                Return True
            Else
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Packs the byte arrays in Pr into program frames numbered from 1, sends each with ProgFrm,
    ''' and brackets them with BeginProg and EndProg. The first refused frame stops the run.
    ''' </summary>
    Public Function Prog(ByVal Pr As Collection) As Boolean
        PEXFLAG = False ' 编译之前手工取消PEEX

        If Not BeginProg() Then Return False
        Dim FrmPosInPR As Byte = 0
        Dim tmpActPr As Byte()
        Dim PrSeq As Byte = 1
        Dim PrFrmBuffer(31)() As Byte
        Dim PrFrmBufferLen As Int32
        Dim AmontInThisFrm As Int32
        Dim TotoalAmontLen As Int32
        Dim PrCount As Int32 = 1

        While PrCount <= Pr.Count ' 尚未处理完所有语句行，继续处理
            TotoalAmontLen = 0 ' 这里的TotalAMontLen用来观察是否超出帧的长度,取消PEEX

            AmontInThisFrm = 0 ' 这里的AmontInThisFrm用来指定现在处理了几段程序段（一个GOTO段）
            ' Items are added while fewer than 31 are in the frame and the total is below 160.
            ' Because the check runs before adding, a frame can pass 160: items of 60, 60 and 50
            ' bytes give 170.
            While AmontInThisFrm < 31 AndAlso PrCount <= Pr.Count AndAlso TotoalAmontLen < &HA0
                ' 如果本帧不足30段指令段，以及不足160bytes的指令位数还可以继续添加指令段

                PrFrmBuffer(AmontInThisFrm) = Pr.Item(PrCount)
                TotoalAmontLen += PrFrmBuffer(AmontInThisFrm).Length
                AmontInThisFrm += 1
                PrCount += 1
            End While
            ' 程序帧内程序段信息处理到二维的byte数组中完毕，可以提取到PrFrmBufferLen字节的连续数据
            ReDim tmpActPr(TotoalAmontLen - 1)
            Dim BuffPos As Int32 = 0
            For IC As Int32 = 0 To AmontInThisFrm - 1
                Array.Copy(PrFrmBuffer(IC), 0, tmpActPr, BuffPos, PrFrmBuffer(IC).Length)
                BuffPos += PrFrmBuffer(IC).Length
            Next
            '调用程序帧内容发送接口（现在的版本直接调用发送函数）
            If Not ProgFrm(tmpActPr, PrSeq) Then
                MsgBox("若线缆及PLC电源正常，程序长度可能超出PLC存储空间", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                Return False
            End If
            PrSeq += 1
        End While
        If Not EndProg() Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Command 2, masked. Request is address, &amp;H55, mask, 2, frame number, Prsv, then program
    ''' bytes; the 8-byte reply must echo the frame number with status 0. For example, 100 program
    ''' bytes go out as 106 + 2 CRC bytes.
    ''' </summary>
    Private Function ProgFrm(ByVal PrArray As Byte(), ByVal FrmNum As Byte, Optional ByVal Prsv As Byte = 0) As Boolean
        ' 装载PrArray 指示的指令段 以FrmNum为编号。
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 2
        TxBuf(4) = FrmNum
        TxBuf(5) = Prsv
        For i = 6 To 5 + PrArray.Length
            TxBuf(i) = PrArray(i - 6)
        Next
        If SendAndReceiveFrm(6 + PrArray.Length, True, 8, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 2 AndAlso RcBuf(4) = FrmNum AndAlso RcBuf(5) = 0 Then
                Return True
            Else
                PEXFLAG = True
            End If
        Else ' 没有通讯应答 
        End If
        Return False
    End Function

    ''' <summary>
    ''' Command 3 closes the download started by BeginProg.
    ''' </summary>
    Private Function EndProg() As Boolean
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 3
        If SendAndReceiveFrm(4, False, 7, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 3 AndAlso RcBuf(4) = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Command 4. A reply with a non-zero status falls through to False.
    ''' </summary>
    Public Function StartRun() As Boolean
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 4
        If SendAndReceiveFrm(4, False, 7, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 4 AndAlso RcBuf(4) = 0 Then
                Return True
            Else
            End If
        Else
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Command 5, checked the same way as StartRun. Reset relies on it.
    ''' </summary>
    Public Function StopRun() As Boolean
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 5
        If SendAndReceiveFrm(4, False, 7, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 5 AndAlso RcBuf(4) = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads the PLC program with ReportASM and appends ClassSentence objects to the caller's
    ''' collection.
    ''' </summary>
    Public Function Report(ByVal ReportSentenceInfo As Collection) As Boolean
        ' 返回从句子求得程序
        Dim FlatInfo() As Byte = ReportASM()
        If FlatInfo Is Nothing Then Return False
        Dim p As Int32 = 0
        ' p changes only inside the ClassSentence constructor, so the loop ends only if that
        ' constructor moves p forward.
        While p < FlatInfo.Length
            Dim tmpClassSNT As New ClassSentence(FlatInfo, p)
            ReportSentenceInfo.Add(tmpClassSNT)
        End While
        ' Items already in the collection before the call also count toward the True result.
        If ReportSentenceInfo.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the program from PLC memory. It reads address, label, SCR and subroutine tables
    ''' with ReportFrm, using selector codes &amp;HF0 to &amp;HFF as the high address byte, then
    ''' reads the program bytes and has ClassCompile turn them back into text. Any failed read
    ''' returns Nothing.
    ''' </summary>
    Private Function ReportASM() As Byte()

        Dim NumPos As Integer
        Dim cCompiler As New ClassCompile
        Dim CVAr() As Byte

        CVAr = ReportFrm(&HF0, 0, 64) ' 240 Get R Addr Tab
        If CVAr Is Nothing Then Return Nothing
        cCompiler.SetUpRAddr(CVAr, 0, 64)
        NumPos = 0
        ' NumPos takes the values 0, 64, 128 and 192, so each table is four 64-byte reads, or 256
        ' bytes.
        Do
            CVAr = ReportFrm(&HF1, CType(NumPos, Byte), 64) '241 Get Row Addr Table(Next Addr)
            If CVAr Is Nothing Then Return Nothing
            cCompiler.SetUpNextAddrArray(CVAr, NumPos, 64)
            NumPos = NumPos + 64
        Loop While NumPos <= 255
        NumPos = 0
        Do
            CVAr = ReportFrm(&HF2, CType(NumPos, Byte), 64) '242 Get Label Addr
            If CVAr Is Nothing Then Return Nothing
            cCompiler.SetUpLabelAddrArray(CVAr, NumPos, 64)
            NumPos = NumPos + 64
        Loop While NumPos <= 255
        NumPos = 0
        Do
            CVAr = ReportFrm(&HF3, CType(NumPos, Byte), 64) '243 Get SCR Tab
            If CVAr Is Nothing Then Return Nothing
            cCompiler.SetUpSCRArray(CVAr, NumPos, 64)
            NumPos = NumPos + 64
        Loop While NumPos <= 255
        ' &HF4 fills the second half of the SCR table at offset 256, giving 512 bytes together
        ' with &HF3. &HF7 and &HF8 do the same for the subroutine table.
        NumPos = 0
        Do
            CVAr = ReportFrm(&HF4, CType(NumPos, Byte), 64) '244 Get SCR Tab
            If CVAr Is Nothing Then Return Nothing
            cCompiler.SetUpSCRArray(CVAr, NumPos + 256, 64)
            NumPos = NumPos + 64
        Loop While NumPos <= 255
        NumPos = 0
        Do
            CVAr = ReportFrm(&HF7, CType(NumPos, Byte), 64) '247 Get SubRoutine Tab
            If CVAr Is Nothing Then Return Nothing
            cCompiler.SetUpSubRtArray(CVAr, NumPos, 64)
            NumPos = NumPos + 64
        Loop While NumPos <= 255
        NumPos = 0
        Do
            CVAr = ReportFrm(&HF8, CType(NumPos, Byte), 64) '248 Get SubRoutine Tab
            If CVAr Is Nothing Then Return Nothing
            cCompiler.SetUpSubRtArray(CVAr, NumPos + 256, 64)
            NumPos = NumPos + 64
        Loop While NumPos <= 255
        ' The 24-byte &HFF block gives StAddr and EndAddr, which bound the program read below.
        CVAr = ReportFrm(&HFF, 0, 24)
        If CVAr Is Nothing Then Return Nothing
        cCompiler.SetUpProgAddr(CVAr)   ' Get STAT END


        ' EndAddr minus StAddr must be a multiple of 64, or the last 64-byte copy runs past
        ' CBytesInfo. A failed read returns Nothing, as the table reads above do.
        Dim CBytesInfo(cCompiler.EndAddr - cCompiler.StAddr - 1) As Byte
        For AddrPos As Int32 = cCompiler.StAddr To cCompiler.EndAddr - 1 Step 64
            Dim AddrSplit() As Byte, Addr As UInt16
            ' On a little-endian host, AddrPos 320 (&H140) splits into bytes {&H40, &H01}, so
            ' ReportFrm gets AddrH &H01 and AddrL &H40. Values above 65535 make Parse throw.
            Addr = UInt16.Parse(AddrPos.ToString)
            AddrSplit = BitConverter.GetBytes(Addr)
            CVAr = ReportFrm(AddrSplit(1), AddrSplit(0), 64)
            If CVAr Is Nothing Then Return Nothing
            Array.Copy(CVAr, 0, CBytesInfo, AddrPos - cCompiler.StAddr, 64)
        Next
        cCompiler.SetBinInfo = CBytesInfo
        Return cCompiler.BinToAsm

    End Function

    ''' <summary>
    ''' Command 11, masked. Request is address, &amp;H55, mask, 11, AddrL, AddrH. The reply echoes
    ''' both address bytes, then carries InfoLength data bytes and the CRC, so 64 bytes need a
    ''' 72-byte reply.
    ''' </summary>
    Private Function ReportFrm(ByVal AddrH As Byte, ByVal AddrL As Byte, ByVal InfoLength As Integer) As Byte()
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 11
        TxBuf(4) = AddrL
        TxBuf(5) = AddrH
        If SendAndReceiveFrm(6, True, InfoLength + 8, 3) Then ' 3为默认重试次数
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 11 AndAlso RcBuf(4) = AddrL AndAlso RcBuf(5) = AddrH Then
                Dim ClassInfo(InfoLength - 1) As Byte
                ' The data is copied out because the next command overwrites RcBuf.
                Array.Copy(RcBuf, 6, ClassInfo, 0, InfoLength)
                Return ClassInfo
            Else  '可以分接收的错误和发送错误，不过对于在线版调试没有区别
            End If
        Else
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Command 6, with the usual 7-byte status reply.
    ''' </summary>
    Public Function StartDebug() As Boolean
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 6
        If SendAndReceiveFrm(4, False, 7, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 6 AndAlso RcBuf(4) = 0 Then
                Return True
            Else
            End If
        Else
        End If
        Return False
    End Function

    ''' <summary>
    ''' Command 7, with the usual 7-byte status reply.
    ''' </summary>
    Public Function EndDebug() As Boolean
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 7
        If SendAndReceiveFrm(4, False, 7, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 7 AndAlso RcBuf(4) = 0 Then
                Return True
            Else
            End If
        Else
        End If
        Return False
    End Function

    ''' <summary>
    ''' Command 8 with a one-byte count clamped to 255. A negative count makes the Byte conversion
    ''' throw.
    ''' </summary>
    Public Function ScanTimes(ByVal Times2Scan As Integer) As Boolean
        If Times2Scan > 255 Then Times2Scan = 255
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 8
        TxBuf(4) = CType(Times2Scan, Byte)
        If SendAndReceiveFrm(5, False, 7, 3) Then
            ' Unlike the other short commands, the status byte is not checked.
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 8 Then
                Return True
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' The reply's data bytes overwrite InfoBytes in place, so a read returns its result through
    ''' the same array. Its last byte is a spare that every caller appends: the CRC goes in its
    ''' place, so it is never sent, and the reply's first CRC byte comes back into it.
    ''' </summary>
    Public Function ReadWrite(ByVal WheatherWrite As Boolean, ByRef InfoBytes() As Byte) As Boolean
        Dim ArBpos As Int32 ' 长度信息
        Dim ArCmw As Byte ' 获取操作类型的配置值
        ' Command 9 takes 10 (&HA) for a write and 0 for a read in byte 4.
        If WheatherWrite Then ArCmw = CByte(&HA)  ' 字节写
        If Not WheatherWrite Then ArCmw = CByte(0)  ' 字节读
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 9
        TxBuf(4) = ArCmw
        Array.Copy(InfoBytes, 0, TxBuf, 5, InfoBytes.Length)
        ' The request and reply are the same size. For example, 5 InfoBytes give ArBpos 9, an
        ' 11-byte request and an 11-byte expected reply.
        ArBpos = 4 + InfoBytes.Length
        If SendAndReceiveFrm(ArBpos, False, ArBpos + 2) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 9 AndAlso RcBuf(4) = ArCmw Then
                Array.Copy(RcBuf, 5, InfoBytes, 0, InfoBytes.Length)
                Return True
            Else
            End If
        Else
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Stops the program first. Only if that succeeds does it send command 10, without waiting for
    ''' an answer, and return True.
    ''' </summary>
    Public Function Reset() As Boolean
        If StopRun() Then
            TxBuf(0) = SlaveAddr
            TxBuf(1) = &H55
            TxBuf(3) = 10
            SendFrm(4, False, False) '3.06修改
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Command 12. The 30-byte reply is a 4-byte header, 24 configuration bytes and 2 CRC bytes.
    ''' </summary>
    Public Function LoadConfig() As Byte()
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 12
        Dim RC(23) As Byte
        If SendAndReceiveFrm(4, False, 30, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 12 Then
                Array.Copy(RcBuf, 4, RC, 0, 24)
                Return (RC)
            End If
        End If
        Return RC '读取失败的话返回全0的参数。
    End Function

    ''' <summary>
    ''' Command 13 sends only the first 12 bytes of ConfigBS, which must hold at least 12.
    ''' </summary>
    Public Function SaveConfig(ByVal ConfigBS() As Byte) As Boolean
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 13
        Array.Copy(ConfigBS, 0, TxBuf, 4, 12) '将配置信息放入传输缓冲区
        If SendAndReceiveFrm(16, False, 7, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 13 AndAlso RcBuf(4) = 0 Then
                Return True
            Else
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Command 14. The 70-byte reply is a 4-byte header, 64 data bytes and 2 CRC bytes, and failure
    ''' returns Nothing.
    ''' </summary>
    Public Function LoadInfo() As Byte()
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 14
        If SendAndReceiveFrm(4, False, 70, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 14 Then
                Dim RInfo(64) As Byte
                Array.Copy(RcBuf, 4, RInfo, 0, 64)
                Return RInfo
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Command 15 sends the first 64 bytes of InfoBS as a 68-byte frame.
    ''' </summary>
    Public Function SaveInfo(ByVal InfoBS() As Byte) As Boolean
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 15
        Array.Copy(InfoBS, 0, TxBuf, 4, 64)
        If SendAndReceiveFrm(68, False, 7, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 15 AndAlso RcBuf(4) = 0 Then
                Return True
            Else
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Command 16 with a 64-byte payload.
    ''' </summary>
    Public Function Force(ByVal ForceBS() As Byte) As Boolean
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 16
        Array.Copy(ForceBS, 0, TxBuf, 4, 64)
        If SendAndReceiveFrm(68, False, 7, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 16 AndAlso RcBuf(4) = 0 Then
                Return True
            Else
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Also uses command 16, but with a single 0 byte as payload instead of 64 bytes.
    ''' </summary>
    Public Function UnForce() As Boolean
        TxBuf(0) = SlaveAddr
        TxBuf(1) = &H55
        TxBuf(3) = 16
        TxBuf(4) = 0
        If SendAndReceiveFrm(5, False, 7, 3) Then
            If RcBuf(0) = SlaveAddr AndAlso RcBuf(1) = &H55 AndAlso RcBuf(3) = 16 AndAlso RcBuf(4) = 0 Then
                Return True
            Else
            End If
        End If
        Return False
    End Function

End Module
