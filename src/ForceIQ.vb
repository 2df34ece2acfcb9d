Imports System.ComponentModel

Public Class ForceIQ


    ''' <summary>
    ''' Each member has a single bit set, so a member can be used directly as the mask to test, set
    ''' or clear that bit of one of the Byte arrays below.
    ''' </summary>
    Enum BitPosition As Byte
        B0 = &H1
        B1 = &H2
        B2 = &H4
        B3 = &H8
        B4 = &H10
        B5 = &H20
        B6 = &H40
        B7 = &H80
    End Enum

    Enum IQKind
        I
        Q
    End Enum

    ''' <summary>
    ''' Force masks with one bit per point: a set bit means that point is forced. CheckChange
    ''' toggles these bits, and a point whose bit stays clear is left free in the masks that Force
    ''' builds.
    ''' </summary>
    Dim QForce(15) As Byte
    Dim IForce(15) As Byte

    ''' <summary>
    ''' Values that forced points are driven to, toggled by ButtonChange. A bit here only counts in
    ''' Force where the matching force bit is set, so a value can be prepared before or after its
    ''' point is chosen for forcing.
    ''' </summary>
    Dim Q(15) As Byte
    Dim I(15) As Byte

    ''' <summary>
    ''' Working outputs of Force, rebuilt from the arrays above on every call and then copied into
    ''' the packet.
    ''' </summary>
    Dim Qand(15) As Byte
    Dim Qor(15) As Byte
    Dim Iand(15) As Byte
    Dim Ior(15) As Byte

    ''' <summary>
    ''' Gate for Force. Only BtForceSwitch and a No answer while closing change it, and no packet is
    ''' sent while it is False.
    ''' </summary>
    Dim IsForceing As Boolean = False

    ''' <summary>
    ''' Returns a byte with only the given bit cleared. For example, B2 (&amp;H04) gives &amp;HFB,
    ''' and ANDing that with a value clears bit 2 and keeps the rest. A value that is not one of the
    ''' eight members matches no case, so the function returns Byte's default of 0.
    ''' </summary>
    Private Function InvBitPosition(ByVal atBit As BitPosition) As Byte

        Select Case atBit
            Case BitPosition.B0
                Return &HFE
            Case BitPosition.B1
                Return &HFD
            Case BitPosition.B2
                Return &HFB
            Case BitPosition.B3
                Return &HF7
            Case BitPosition.B4
                Return &HEF
            Case BitPosition.B5
                Return &HDF
            Case BitPosition.B6
                Return &HBF
            Case BitPosition.B7
                Return &H7F
        End Select

    End Function
    Function Force() As Boolean

        If IsForceing = False Then
            Exit Function
        End If

        ' Each pair is chosen so that (x And Qand) Or Qor keeps the unforced bits of x and gives
        ' each forced bit its value from Q. Example: Q = &H05 and QForce = &H03 give Qor = &H01
        ' and Qand = &HFD, so bit 0 is forced on, bit 1 is forced off, and bit 2, which is not
        ' forced, is 1 in Qand and 0 in Qor.
        For n As Integer = 0 To 15
            Qand(n) = &HFF
            Qor(n) = &H0

            Qor(n) = Q(n) And QForce(n) '全关闭  只保留需要强制的也是需要置零的
            Qand(n) = Q(n) Or (Not QForce(n))  '全允许 只有需要强制置零的为0

            Iand(n) = &HFF
            Ior(n) = &H0

            Ior(n) = I(n) And IForce(n) '全关闭  只保留需要强制的也是需要置零的
            Iand(n) = I(n) Or (Not IForce(n))  '全允许 只有需要强制置零的为0

        Next
        ' SendArray(64) declares 65 bytes: byte 0 is set to 1, then four 16-byte blocks follow at
        ' offsets 1, 17, 33 and 49 in the order Qand, Qor, Iand, Ior. If the array sizes change,
        ' these offsets and the packet length must change with them.
        Dim SendArray(64) As Byte
        SendArray(0) = 1

        '将要发送的数组片段 放到整体发送数组中
        Array.Copy(Qand, 0, SendArray, 1, 16)
        Array.Copy(Qor, 0, SendArray, 17, 16)
        Array.Copy(Iand, 0, SendArray, 33, 16)
        Array.Copy(Ior, 0, SendArray, 49, 16)

        ' The full table of every byte is sent each time, not just the byte that changed, so each
        ' packet carries the complete force state.
        A521_CommuRS.Force(SendArray)

    End Function

    ''' <summary>
    ''' Releases forcing through A521_CommuRS.UnForce. The value arrays, force arrays and IsForceing
    ''' are left untouched here; its callers clear IsForceing themselves.
    ''' </summary>
    Function UnForceAll() As Boolean
        A521_CommuRS.UnForce()
    End Function


    Private Function ButtonChange(ByVal BT As Button, ByVal IQKind As IQKind, ByVal atByte As Integer, ByVal atBit As BitPosition) As Boolean
        Select Case IQKind
            Case IQKind.I
                ' The decision comes from the stored bit, not the button text, so the array
                ' decides what the next click does.
                If (I(atByte) And atBit) = atBit Then
                    I(atByte) = I(atByte) And InvBitPosition(atBit)
                    BT.BackColor = SystemColors.Control
                    BT.Text = "OFF"
                Else
                    I(atByte) = I(atByte) Or atBit
                    BT.BackColor = Color.Green
                    BT.Text = "ON"
                End If
            Case IQKind.Q
                If (Q(atByte) And atBit) = atBit Then
                    Q(atByte) = Q(atByte) And InvBitPosition(atBit)
                    BT.BackColor = SystemColors.Control
                    BT.Text = "OFF"
                Else
                    Q(atByte) = Q(atByte) Or atBit
                    BT.BackColor = Color.Green
                    BT.Text = "ON"
                End If
        End Select

    End Function


    ''' <summary>
    ''' Flips one force bit in QForce or IForce and tints the checkbox's parent light blue while
    ''' that bit is set. It toggles instead of reading CK.Checked, so the mask follows the checkbox
    ''' only if both start in the same state and every change raises exactly one CheckedChanged.
    ''' </summary>
    Private Function CheckChange(ByVal CK As CheckBox, ByVal IQKind As IQKind, ByVal atByte As Integer, ByVal atBit As BitPosition) As Boolean

        Select Case IQKind
            Case IQKind.I
                If (IForce(atByte) And atBit) = atBit Then
                    ' InvBitPosition supplies the mask that clears just this bit; for example, B5
                    ' gives &HDF.
                    IForce(atByte) = IForce(atByte) And InvBitPosition(atBit)
                    CK.Parent.BackColor = SystemColors.Control
                Else
                    IForce(atByte) = IForce(atByte) Or atBit
                    CK.Parent.BackColor = Color.LightBlue
                End If
            Case IQKind.Q
                If (QForce(atByte) And atBit) = atBit Then
                    QForce(atByte) = QForce(atByte) And InvBitPosition(atBit)
                    CK.Parent.BackColor = SystemColors.Control
                Else
                    QForce(atByte) = QForce(atByte) Or atBit
                    CK.Parent.BackColor = Color.LightBlue
                End If
        End Select

    End Function


#Region "BT Event"

    ''' <summary>
    ''' Each handler toggles one Q bit and then calls Force, which sends only while forcing is on.
    ''' In the control name, the first digit is the byte index and the second is the bit, so BQ00 is
    ''' byte 0, bit 0.
    ''' </summary>
    Private Sub BQ00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ00.Click
        ButtonChange(BQ00, IQKind.Q, 0, BitPosition.B0)
        Force()
    End Sub

    Private Sub BQ01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ01.Click
        ButtonChange(BQ01, IQKind.Q, 0, BitPosition.B1)
        Force()
    End Sub

    Private Sub BQ02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ02.Click
        ButtonChange(BQ02, IQKind.Q, 0, BitPosition.B2)
        Force()
    End Sub

    Private Sub BQ03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ03.Click
        ButtonChange(BQ03, IQKind.Q, 0, BitPosition.B3)
        Force()
    End Sub

    Private Sub BQ04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ04.Click
        ButtonChange(BQ04, IQKind.Q, 0, BitPosition.B4)
        Force()
    End Sub

    Private Sub BQ05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ05.Click
        ButtonChange(BQ05, IQKind.Q, 0, BitPosition.B5)
        Force()
    End Sub

    Private Sub BQ06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ06.Click
        ButtonChange(BQ06, IQKind.Q, 0, BitPosition.B6)
        Force()
    End Sub

    Private Sub BQ07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ07.Click
        ButtonChange(BQ07, IQKind.Q, 0, BitPosition.B7)
        Force()
    End Sub

    ''' <summary>
    ''' BQ10 to BQ17 cover byte 1, the last Q byte any button reaches. Q bytes 2 to 15 stay 0 and,
    ''' with their force bytes also 0, go out as &amp;HFF and &amp;H00.
    ''' </summary>
    Private Sub BQ10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ10.Click
        ButtonChange(BQ10, IQKind.Q, 1, BitPosition.B0)
        Force()
    End Sub

    Private Sub BQ11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ11.Click
        ButtonChange(BQ11, IQKind.Q, 1, BitPosition.B1)
        Force()
    End Sub

    Private Sub BQ12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ12.Click
        ButtonChange(BQ12, IQKind.Q, 1, BitPosition.B2)
        Force()
    End Sub

    Private Sub BQ13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ13.Click
        ButtonChange(BQ13, IQKind.Q, 1, BitPosition.B3)
        Force()
    End Sub

    Private Sub BQ14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ14.Click
        ButtonChange(BQ14, IQKind.Q, 1, BitPosition.B4)
        Force()
    End Sub

    Private Sub BQ15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ15.Click
        ButtonChange(BQ15, IQKind.Q, 1, BitPosition.B5)
        Force()
    End Sub

    Private Sub BQ16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ16.Click
        ButtonChange(BQ16, IQKind.Q, 1, BitPosition.B6)
        Force()
    End Sub

    Private Sub BQ17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BQ17.Click
        ButtonChange(BQ17, IQKind.Q, 1, BitPosition.B7)
        Force()
    End Sub

#End Region


#Region "BT Event"

    Private Sub BI00_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI00.Click
        ButtonChange(BI00, IQKind.I, 0, BitPosition.B0)
        Force()
    End Sub

    Private Sub BI01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI01.Click
        ButtonChange(BI01, IQKind.I, 0, BitPosition.B1)
        Force()
    End Sub

    Private Sub BI02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI02.Click
        ButtonChange(BI02, IQKind.I, 0, BitPosition.B2)
        Force()
    End Sub

    Private Sub BI03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI03.Click
        ButtonChange(BI03, IQKind.I, 0, BitPosition.B3)
        Force()
    End Sub

    Private Sub BI04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI04.Click
        ButtonChange(BI04, IQKind.I, 0, BitPosition.B4)
        Force()
    End Sub

    Private Sub BI05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI05.Click
        ButtonChange(BI05, IQKind.I, 0, BitPosition.B5)
        Force()
    End Sub

    Private Sub BI06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI06.Click
        ButtonChange(BI06, IQKind.I, 0, BitPosition.B6)
        Force()
    End Sub

    Private Sub BI07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI07.Click
        ButtonChange(BI07, IQKind.I, 0, BitPosition.B7)
        Force()
    End Sub

    Private Sub BI10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI10.Click
        ButtonChange(BI10, IQKind.I, 1, BitPosition.B0)
        Force()
    End Sub

    Private Sub BI11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI11.Click
        ButtonChange(BI11, IQKind.I, 1, BitPosition.B1)
        Force()
    End Sub

    Private Sub BI12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI12.Click
        ButtonChange(BI12, IQKind.I, 1, BitPosition.B2)
        Force()
    End Sub

    Private Sub BI13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI13.Click
        ButtonChange(BI13, IQKind.I, 1, BitPosition.B3)
        Force()
    End Sub

    Private Sub BI14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI14.Click
        ButtonChange(BI14, IQKind.I, 1, BitPosition.B4)
        Force()
    End Sub

    Private Sub BI15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI15.Click
        ButtonChange(BI15, IQKind.I, 1, BitPosition.B5)
        Force()
    End Sub

    Private Sub BI16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI16.Click
        ButtonChange(BI16, IQKind.I, 1, BitPosition.B6)
        Force()
    End Sub

    Private Sub BI17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI17.Click
        ButtonChange(BI17, IQKind.I, 1, BitPosition.B7)
        Force()
    End Sub

    Private Sub BI20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI20.Click
        ButtonChange(BI20, IQKind.I, 2, BitPosition.B0)
        Force()
    End Sub

    Private Sub BI21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI21.Click
        ButtonChange(BI21, IQKind.I, 2, BitPosition.B1)
        Force()
    End Sub

    Private Sub BI22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI22.Click
        ButtonChange(BI22, IQKind.I, 2, BitPosition.B2)
        Force()
    End Sub

    Private Sub BI23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI23.Click
        ButtonChange(BI23, IQKind.I, 2, BitPosition.B3)
        Force()
    End Sub

    Private Sub BI24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI24.Click
        ButtonChange(BI24, IQKind.I, 2, BitPosition.B4)
        Force()
    End Sub

    Private Sub BI25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI25.Click
        ButtonChange(BI25, IQKind.I, 2, BitPosition.B5)
        Force()
    End Sub

    Private Sub BI26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI26.Click
        ButtonChange(BI26, IQKind.I, 2, BitPosition.B6)
        Force()
    End Sub

    Private Sub BI27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BI27.Click
        ButtonChange(BI27, IQKind.I, 2, BitPosition.B7)
        Force()
    End Sub

#End Region

#Region "Check Event"

    ''' <summary>
    ''' Checkbox handlers only change which bits are forced; the value a point is forced to comes
    ''' from the matching button. Calling Force after each change resends the masks, so while
    ''' forcing is on a newly checked point takes its current value at once.
    ''' </summary>
    Private Sub FQ00_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ00.CheckedChanged
        CheckChange(FQ00, IQKind.Q, 0, BitPosition.B0)
        Force()
    End Sub

    Private Sub FQ01_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ01.CheckedChanged
        CheckChange(FQ01, IQKind.Q, 0, BitPosition.B1)
        Force()
    End Sub

    Private Sub FQ02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ02.CheckedChanged
        CheckChange(FQ02, IQKind.Q, 0, BitPosition.B2)
        Force()
    End Sub

    Private Sub FQ03_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ03.CheckedChanged
        CheckChange(FQ03, IQKind.Q, 0, BitPosition.B3)
        Force()
    End Sub

    Private Sub FQ04_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ04.CheckedChanged
        CheckChange(FQ04, IQKind.Q, 0, BitPosition.B4)
        Force()
    End Sub

    Private Sub FQ05_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ05.CheckedChanged
        CheckChange(FQ05, IQKind.Q, 0, BitPosition.B5)
        Force()
    End Sub

    Private Sub FQ06_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ06.CheckedChanged
        CheckChange(FQ06, IQKind.Q, 0, BitPosition.B6)
        Force()
    End Sub

    Private Sub FQ07_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ07.CheckedChanged
        CheckChange(FQ07, IQKind.Q, 0, BitPosition.B7)
        Force()
    End Sub

    ''' <summary>
    ''' Byte 1 of QForce, which pairs bit for bit with BQ10 to BQ17.
    ''' </summary>
    Private Sub FQ10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ10.CheckedChanged
        CheckChange(FQ10, IQKind.Q, 1, BitPosition.B0)
        Force()
    End Sub

    Private Sub FQ11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ11.CheckedChanged
        CheckChange(FQ11, IQKind.Q, 1, BitPosition.B1)
        Force()
    End Sub

    Private Sub FQ12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ12.CheckedChanged
        CheckChange(FQ12, IQKind.Q, 1, BitPosition.B2)
        Force()
    End Sub

    Private Sub FQ13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ13.CheckedChanged
        CheckChange(FQ13, IQKind.Q, 1, BitPosition.B3)
        Force()
    End Sub

    Private Sub FQ14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ14.CheckedChanged
        CheckChange(FQ14, IQKind.Q, 1, BitPosition.B4)
        Force()
    End Sub

    Private Sub FQ15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ15.CheckedChanged
        CheckChange(FQ15, IQKind.Q, 1, BitPosition.B5)
        Force()
    End Sub

    Private Sub FQ16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ16.CheckedChanged
        CheckChange(FQ16, IQKind.Q, 1, BitPosition.B6)
        Force()
    End Sub

    Private Sub FQ17_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FQ17.CheckedChanged
        CheckChange(FQ17, IQKind.Q, 1, BitPosition.B7)
        Force()
    End Sub


    Private Sub FI00_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI00.CheckedChanged
        CheckChange(FI00, IQKind.I, 0, BitPosition.B0)
        Force()
    End Sub

    Private Sub FI01_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI01.CheckedChanged
        CheckChange(FI01, IQKind.I, 0, BitPosition.B1)
        Force()
    End Sub

    Private Sub FI02_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI02.CheckedChanged
        CheckChange(FI02, IQKind.I, 0, BitPosition.B2)
        Force()
    End Sub

    Private Sub FI03_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI03.CheckedChanged
        CheckChange(FI03, IQKind.I, 0, BitPosition.B3)
        Force()
    End Sub

    Private Sub FI04_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI04.CheckedChanged
        CheckChange(FI04, IQKind.I, 0, BitPosition.B4)
        Force()
    End Sub

    Private Sub FI05_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI05.CheckedChanged
        CheckChange(FI05, IQKind.I, 0, BitPosition.B5)
        Force()
    End Sub

    Private Sub FI06_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI06.CheckedChanged
        CheckChange(FI06, IQKind.I, 0, BitPosition.B6)
        Force()
    End Sub

    Private Sub FI07_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI07.CheckedChanged
        CheckChange(FI07, IQKind.I, 0, BitPosition.B7)
        Force()
    End Sub

    Private Sub FI10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI10.CheckedChanged
        CheckChange(FI10, IQKind.I, 1, BitPosition.B0)
        Force()
    End Sub

    Private Sub FI11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI11.CheckedChanged
        CheckChange(FI11, IQKind.I, 1, BitPosition.B1)
        Force()
    End Sub

    Private Sub FI12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI12.CheckedChanged
        CheckChange(FI12, IQKind.I, 1, BitPosition.B2)
        Force()
    End Sub

    Private Sub FI13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI13.CheckedChanged
        CheckChange(FI13, IQKind.I, 1, BitPosition.B3)
        Force()
    End Sub

    Private Sub FI14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI14.CheckedChanged
        CheckChange(FI14, IQKind.I, 1, BitPosition.B4)
        Force()
    End Sub

    Private Sub FI15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI15.CheckedChanged
        CheckChange(FI15, IQKind.I, 1, BitPosition.B5)
        Force()
    End Sub

    Private Sub FI16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI16.CheckedChanged
        CheckChange(FI16, IQKind.I, 1, BitPosition.B6)
        Force()
    End Sub

    Private Sub FI17_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI17.CheckedChanged
        CheckChange(FI17, IQKind.I, 1, BitPosition.B7)
        Force()
    End Sub

    ''' <summary>
    ''' These checkboxes cover IForce byte 2, which pairs with BI20 to BI27.
    ''' </summary>
    Private Sub FI20_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI20.CheckedChanged
        CheckChange(FI20, IQKind.I, 2, BitPosition.B0)
        Force()
    End Sub

    Private Sub FI21_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI21.CheckedChanged
        CheckChange(FI21, IQKind.I, 2, BitPosition.B1)
        Force()
    End Sub

    Private Sub FI22_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI22.CheckedChanged
        CheckChange(FI22, IQKind.I, 2, BitPosition.B2)
        Force()
    End Sub

    Private Sub FI23_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI23.CheckedChanged
        CheckChange(FI23, IQKind.I, 2, BitPosition.B3)
        Force()
    End Sub

    Private Sub FI24_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI24.CheckedChanged
        CheckChange(FI24, IQKind.I, 2, BitPosition.B4)
        Force()
    End Sub

    Private Sub FI25_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI25.CheckedChanged
        CheckChange(FI25, IQKind.I, 2, BitPosition.B5)
        Force()
    End Sub

    Private Sub FI26_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI26.CheckedChanged
        CheckChange(FI26, IQKind.I, 2, BitPosition.B6)
        Force()
    End Sub

    Private Sub FI27_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FI27.CheckedChanged
        CheckChange(FI27, IQKind.I, 2, BitPosition.B7)
        Force()
    End Sub

#End Region

    ''' <summary>
    ''' Toggles forcing on and off. Switching on sends masks built from whatever was set while
    ''' forcing was off. Switching off releases forcing but keeps the arrays, so switching on again
    ''' brings back the same forced points and values. The button turns red while forcing is active.
    ''' </summary>
    Private Sub BtForceSwitch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtForceSwitch.Click
        If IsForceing = True Then
            IsForceing = False
            BtForceSwitch.Text = "开始强制"
            BtForceSwitch.BackColor = SystemColors.Control
            ' The flag is already False when UnForceAll runs, so later clicks on bit buttons or
            ' checkboxes send nothing.
            UnForceAll()
        Else

            IsForceing = True
            BtForceSwitch.Text = "停止强制"
            BtForceSwitch.BackColor = Color.Red
            ' Force is called after IsForceing is set, because it would return at once while the
            ' flag is still False.
            Force()

        End If

    End Sub

    ''' <summary>
    ''' The question is asked only while forcing is active; with forcing off, the close goes ahead
    ''' without a prompt.
    ''' </summary>
    Private Sub ForceIQ_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' The form is shown with ShowDialog, so a close that is not cancelled only hides it. That
        ' keeps this instance and its masks alive for the next time the screen is shown.
        If IsForceing = True Then

            ' Asks whether to keep the forced state. The three answers choose between leaving the
            ' device forced, releasing it, or staying on the form.
            Select Case MsgBox("是否保持强制状态？", MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Yes
                    ' The device stays forced while the form is out of sight.
                ' Forcing is released before the form is hidden; the masks are kept.
                Case MsgBoxResult.No
                    ' This branch repeats the off path of BtForceSwitch_Click, so the switch
                    ' button's text and colour match the released state the next time the form is
                    ' shown.
                    IsForceing = False
                    BtForceSwitch.Text = "开始强制"
                    BtForceSwitch.BackColor = SystemColors.Control
                    UnForceAll()
                Case MsgBoxResult.Cancel
                    ' Cancelling the close leaves the flag, the masks and the device state as they
                    ' were.
                    e.Cancel = True

            End Select
        End If

    End Sub
End Class
