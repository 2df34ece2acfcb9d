''' <summary>
''' Keeps a settings block in memory and exposes a version byte, a password-enabled flag and a
''' 16-byte ASCII password at fixed offsets within it. LoadInfo replaces the block with one read
''' through A521_CommuRS, and SaveInfo writes the whole block back, optionally after setting those
''' three fields. The properties touch only the array, so changes persist only once SaveInfo runs.
''' </summary>
Public Module UserPrgInfoManager

    ''' <summary>
    ''' The default block has 64 bytes. Byte 1 is InfoVer, byte 2 is the password flag, and bytes 4
    ''' to 19 hold the password.
    ''' </summary>
    Dim BS As Byte() = {3, _
                                &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, _
                                &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, _
                                &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, _
                                &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, _
                                &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, _
                                &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, _
                                &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, _
                                &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF}

    Public Property InfoVer() As Byte
        Get
            Return (BS(1))
        End Get
        Set(ByVal Value As Byte)
            BS(1) = Value
        End Set
    End Property

    Public Property UsePassword() As Boolean
        Get
            ' Any value other than &HA5, including the default &HFF, reads as no password.
            If BS(2) = &HA5 Then Return (True)
            Return (False)
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                BS(2) = &HA5
            Else
                BS(2) = &HFF
            End If
        End Set
    End Property

    Public Property Password() As String
        Get
            Dim Ascii As New System.Text.ASCIIEncoding()
            ' Returns all 16 characters, including the space padding added on set.
            Return (Ascii.GetString(BS, 4, 16))
        End Get
        Set(ByVal Value As String)
            Dim Ascii As New System.Text.ASCIIEncoding()
            ' The text is padded to 16 with spaces, and only the first 16 encoded bytes are
            ' copied, so longer passwords are truncated.
            Array.Copy(Ascii.GetBytes(Value.PadRight(16)), 0, BS, 4, 16)
        End Set
    End Property

    Public Function LoadInfo() As Boolean
        Dim tmpBS As Byte() = A521_CommuRS.LoadInfo
        ' On Nothing, the block already in memory stays in use.
        If (Not tmpBS Is Nothing) Then
            BS = tmpBS
            Return (True)
        Else
            Return (False)
        End If
    End Function

    Public Function GetAndVerifyPassword() As Boolean
        Dim mfip As New FormInputUserPassword
        Dim Ins As String = mfip.GetInputPassword
        ' Padding the input lets "abc" match the stored "abc" followed by 13 spaces.
        If Ins.PadRight(16) = Password Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

    Public Function SetPassword() As Boolean
        Dim mfSp As New FormSetUserPassword
        Dim Ins As String = mfSp.UserSetPassword()
        ' Appending "" turns Nothing into "", so a cancelled dialog and empty input both stop
        ' here.
        If Ins & "" = "" Then
            MsgBox("您没有设定密码")
            Return (False)
        End If
        Return (SaveInfo(3, True, Ins))
    End Function

    Public Function ClearPassword() As Boolean
        ' Clearing stores sixteen spaces with the flag off, then writes the block.
        Return (SaveInfo(3, False, ""))
    End Function

    Public Function SaveInfo(ByVal iInfoVer As Byte, ByVal iUsePassword As Boolean, ByVal iPassword As String) As Boolean
        InfoVer = iInfoVer
        UsePassword = iUsePassword
        Password = iPassword
        ' The three fields are set first, so the block written already includes them.
        Return (A521_CommuRS.SaveInfo(BS))
    End Function

    Public Function SaveInfo() As Boolean
        Return (A521_CommuRS.SaveInfo(BS))
    End Function

End Module
