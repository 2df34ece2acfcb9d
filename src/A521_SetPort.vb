' A dialog that gathers serial-link settings (port name, address byte, baud rate, parity, timeout)
' and exposes the last accepted values through read-only properties. OK parses the controls into
' the private fields and hides the form. Cancel writes those fields back into the controls, so
' reopening shows the last accepted settings. Load fills the port list once and applies the
' default values.
Imports System.IO.Ports

Public Class A521_SetPort
    ''' <summary>
    ''' These start values equal the ones SetDefauleValue puts in the controls, so properties read
    ''' before any OK match what the form first shows.
    ''' </summary>
    Private miPort As String = "COM1"
    Private miAddr As Byte = 1
    Private miBaud As Integer = 9600
    Private miParity As Parity = Parity.None
    Private miTimeout As Integer = 1000

    Public ReadOnly Property Port() As String
        Get
            Return miPort
        End Get
    End Property
    Public ReadOnly Property Addr() As Byte
        Get
            Return miAddr
        End Get
    End Property
    Public ReadOnly Property Baudrate() As Integer
        Get
            Return miBaud
        End Get
    End Property

    Public ReadOnly Property Parity() As Parity
        Get
            Return miParity
        End Get
    End Property
    Public ReadOnly Property Databits() As Integer
        Get
            If Parity = IO.Ports.Parity.None Then
                Return 8
            Else
                Return 8
            End If
        End Get
    End Property
    Public ReadOnly Property Timeout() As Integer
        Get
            Return miTimeout
        End Get
    End Property
    ''' <summary>
    ''' Any text other than the two fixed labels gives None, including the label GetParityText
    ''' returns for None.
    ''' </summary>
    Private Function GetParityKind(ByVal ParityText As String) As Parity
        Select Case ParityText
            Case "奇校验"
                Return IO.Ports.Parity.Odd
            Case "偶校验"
                Return IO.Ports.Parity.Even
            Case Else
                Return IO.Ports.Parity.None
        End Select
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim iAddr As Byte, iBaud As Integer, iTimeout As Integer
        Try
            ' Text is converted implicitly; text that is not a whole number from 0 to 255 throws,
            ' and the dialog stays open with the values it had.
            iAddr = Sel_Adr.Text
            iBaud = Sel_Baud.Text
            iTimeout = TimeOutBox.Text
        Catch ex As Exception
            MsgBox("请输入数字")
            Exit Sub
        End Try
        ' The fields change only after all three numeric conversions succeed, so a failed entry
        ' never leaves a half-updated set; the port name is taken as typed without checking it
        ' against the list.
        miPort = SelCom.Text
        miAddr = iAddr
        miBaud = iBaud
        miParity = GetParityKind(Me.Sel_Parity.Text)
        miTimeout = iTimeout
        ' Hiding instead of closing keeps this instance alive, so the caller can read the
        ' properties after the dialog returns.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub
    Private Function GetParityText(ByVal ParityKind As Parity) As String
        Select Case ParityKind
            Case Parity.Odd
                Return "奇校验"
            Case Parity.Even
                Return "偶校验"
            Case Else
                Return "无校验"
        End Select
    End Function

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        SelCom.Text = miPort
        Sel_Adr.Text = miAddr.ToString
        Sel_Baud.Text = miBaud.ToString
        Sel_Parity.Text = GetParityText(miParity)
        TimeOutBox.Text = miTimeout.ToString
        Me.Hide()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub SetDefauleValue()
        SelCom.Text = "COM1"
        Sel_Adr.Text = 1
        Sel_Baud.Text = 9600.ToString
        Sel_Parity.Text = GetParityText(Parity.None)
        TimeOutBox.Text = 1000.ToString
    End Sub


    Private Sub A521_SetPort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A Static local keeps its value on this instance across Load events, so a later Load does
        ' not reset the list or values the user entered.
        Static iinit As Boolean = False
        If iinit Then Return
        SelCom.Items.Clear()
        SetDefauleValue()

        Dim b As Boolean = False
        ' COM1 wins if present; otherwise the last name listed stays. For example, COM3, COM1,
        ' COM4 gives COM1, while COM3, COM4 gives COM4.
        For Each str1 As String In My.Computer.Ports.SerialPortNames
            SelCom.Items.Add(str1)
            If str1 = "COM1" Then
                b = True
                SelCom.Text = "COM1"
            End If
            If Not b Then
                SelCom.Text = str1
            End If
        Next
        iinit = True

    End Sub

    Private Sub DefaultBt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultBt.Click
        SetDefauleValue()
    End Sub
End Class
