Imports Microsoft.VisualBasic
''' <summary>
''' Builds a machine fingerprint from the C drive's serial number and size, masks it into a 64-bit
''' user ID, and checks and stores a key entered for that ID. PCInfoNum supplies the fingerprint
''' through PCInfoBS. UserIDBS masks it with a random byte and adds a parity byte so that all eight
''' bytes XOR to MManager.CVer. InputKeyID requires the same parity rule, re-masks the key and saves
''' it through FileManager under the SWID config entry, which the SWID property reads back. SNVerify
''' checks a value by passing each of its first four bytes through BM and comparing the result with
''' the fingerprint bytes.
''' </summary>
Public Module SNManager

    ''' <summary>
    ''' Gives the fingerprint as four bytes in BitConverter order, and callers index them 0 to 3.
    ''' </summary>
    Private Function PCInfoBS() As Byte()
        Return (BitConverter.GetBytes(PCInfoNum))
    End Function

    Private Function PCInfoNum() As Integer
        Try
            Dim MyWshFsys As New IWshRuntimeLibrary.FileSystemObject
            Dim MyWshFsob As IWshRuntimeLibrary.Drives = CType(MyWshFsys, IWshRuntimeLibrary.IFileSystem3).Drives
            Dim drv As IWshRuntimeLibrary.Drive
            For Each drv In MyWshFsob
                ' Drives that are not ready are skipped, because reading their serial number or
                ' size would fail.
                If CType(drv, IWshRuntimeLibrary.IDrive).IsReady Then
                    If CType(drv, IWshRuntimeLibrary.IDrive).DriveLetter = "C" Then
                        ' TotalSize is masked before the XOR, and only the low four bytes of the
                        ' Long survive the ToInt32 on byte 0.
                        Dim tmplong As Long = CType(drv, IWshRuntimeLibrary.IDrive).SerialNumber Xor (CLng(CType(drv, IWshRuntimeLibrary.IDrive).TotalSize) And &HF801FB77L)
                        Dim tmpBytes() As Byte = BitConverter.GetBytes(tmplong)
                        Return (BitConverter.ToInt32(tmpBytes, 0))
                    End If
                End If
            Next
            ' Machines with no ready C drive, or where the COM calls throw, all get this same
            ' fallback fingerprint.
            Return (&H40000000)
        Catch e As Exception
            Return (&H40000000)
        End Try
    End Function

    ''' <summary>
    ''' Byte layout: bytes 0 to 3 hold the fingerprint XOR a mask, byte 4 is the mask, byte 5 is
    ''' parity, and bytes 6 and 7 are zero. For example, fingerprint 10,20,30,40 with mask 5 becomes
    ''' 15,17,27,45.
    ''' </summary>
    Private Function UserIDBS() As Byte()
        Try
            Dim Bts(0 To 7) As Byte
            Dim btsPci() As Byte = PCInfoBS()
            Array.Copy(btsPci, Bts, 4)
            Randomize()
            Bts(4) = CByte(Rnd() * 255)
            Bts(0) = Bts(0) Xor Bts(4)
            Bts(1) = Bts(1) Xor Bts(4)
            Bts(2) = Bts(2) Xor Bts(4)
            Bts(3) = Bts(3) Xor Bts(4)
            ' This makes the XOR of bytes 0 to 5, and so of all eight bytes, equal CVer, which is
            ' the rule InputKeyID and SNVerify test.
            Bts(5) = MManager.CVer Xor Bts(0) Xor Bts(1) Xor Bts(2) Xor Bts(3) Xor Bts(4)
            Bts(6) = CByte(0)
            Bts(7) = CByte(0)
            Return (Bts)
        Catch ex As Exception
            Dim Bts(0 To 7) As Byte
            Return (Bts)
        End Try
    End Function

    Public Function UserIDNum() As Long
        ' Because bytes 6 and 7 are zero, the Long is non-negative and fits in 48 bits.
        Return (BitConverter.ToInt64(UserIDBS, 0))
    End Function

    Public Function InputKeyID(ByVal KEYID As Long) As Boolean
        Dim btsID() As Byte = BitConverter.GetBytes(KEYID)
        ' A key passes only if its top byte is zero and all eight bytes XOR to CVer.
        If btsID(7) <> 0 Then Return (False)
        Dim btsCheck As Byte = 0
        For Each b As Byte In btsID
            btsCheck = btsCheck Xor b
        Next
        If btsCheck <> MManager.CVer Then Return (False)

        Dim newBtsID() As Byte = New Byte(0 To 7) {}
        Array.Copy(btsID, newBtsID, 5)

        For i As Integer = 0 To 4
            ' Byte 5 of the key acts as the mask, so XOR with it restores bytes 0 to 4.
            newBtsID(i) = newBtsID(i) Xor btsID(5)
        Next
        Randomize()
        Dim tmp16 As Short = CShort(Rnd() * 32767)
        Dim tmp644 As Int64 = DateTime.UtcNow.Ticks
        Dim tmp16Bs() As Byte = BitConverter.GetBytes(tmp16)
        newBtsID(5) = tmp16Bs(0)
        newBtsID(6) = tmp16Bs(1)
        ' Two random bytes fill positions 5 and 6, and byte 7 is chosen so that all eight bytes
        ' again XOR to CVer.
        newBtsID(7) = MManager.CVer Xor newBtsID(0) Xor newBtsID(1) Xor newBtsID(2) Xor newBtsID(3) Xor newBtsID(4) Xor newBtsID(5) Xor newBtsID(6)

        ' The value is stored as decimal text, and SWID parses it back with CLng.
        FileManager.SaveConfig(TelraLia.MManager.ConfigS.SWID, BitConverter.ToInt64(newBtsID, 0).ToString)
        Return (0)
    End Function

    Public ReadOnly Property SWID() As Long
        Get
            Try
                Return (CLng(FileManager.LoadConfig(TelraLia.MManager.ConfigS.SWID)))
            Catch ex As Exception
                ' A missing or unparsable entry yields 0, which SNVerify rejects first.
                Return (0)
            End Try
        End Get
    End Property

    Private Function SNVerify(ByVal INID As Long) As Boolean
        Try
            If INID = 0 Then Return (False)
            Dim BtsSN() As Byte = BitConverter.GetBytes(INID)
            Dim btsCheck As Byte = 0
            For Each b As Byte In BtsSN
                btsCheck = btsCheck Xor b
            Next
            If btsCheck <> MManager.CVer Then Return (False)

            Dim Tmp() As Byte = PCInfoBS()
            For i As Integer = 0 To 3
                ' Each key byte must map through BM onto the matching fingerprint byte.
                If BM(BtsSN(i)) <> Tmp(i) Then Return (False)
            Next

            Return (True)
        Catch ex As Exception
            Return (False)
        End Try
    End Function

    Public Function HasReg() As Boolean
        Try
            Return (True)
        Catch ex As Exception
            MsgBox("配置文件可能损坏，请检查软件安装")
            Return (False)
        End Try
    End Function

    Public Function PrUserID() As String
        Try
        Catch ex As Exception
            MsgBox("无法在本台计算机上完成注册，请确认您是否有管理员权限或是否存在资源冲突！")
        End Try
        PrUserID = ""
    End Function

    Public Function CVCode() As Byte
        Return (&HA2)
    End Function

    Public Function HasRegDialog() As Boolean
        ' Shows either the evaluation notice or the success notice, depending on HasReg.
        If Not HasReg() Then
            MsgBox("您还没有注册，您现在使用的是评估版本，建议您进行注册，谢谢！")
        Else
            MsgBox("您已注册成功，谢谢！")
        End If
    End Function

    ''' <summary>
    ''' Gives a value congruent to x raised to 257 modulo 254, keeping every product small. For x=2,
    ''' each pass meets 2^8=256, cuts u by 8 and multiplies coe by 2. After 32 passes u is 1, and
    ''' the final step multiplies by 2 once more. For x=0 or x=1, no power exceeds M, so the result
    ''' is x.
    ''' </summary>
    Private Function BM(ByVal x As Byte) As Byte
        Dim coe As Long = 1
        Dim mu As Integer = &HFF
        Dim M As Integer = mu - 1
        Dim u As Integer = mu + 2
        Dim hasZh As Boolean = True
        Dim tmpZh As Long
        Do
            ' The For bound u is fixed when the loop starts, and Continue Do restarts it with the
            ' reduced u.
            For i As Integer = 1 To u
                tmpZh = CLng(x ^ i)
                If tmpZh > M Then
                    u = u - i
                    coe = coe * (tmpZh Mod M)
                    While coe > M
                        coe = coe Mod M
                    End While
                    Continue Do
                End If
            Next
            hasZh = False
        Loop While hasZh

        ' The exponent left over keeps x^u at most 254, so the product stays well within a Long.
        coe = coe * CLng((x ^ u))
        While coe > M
            coe = coe Mod M
        End While
        Return (CByte(coe))
    End Function


End Module
