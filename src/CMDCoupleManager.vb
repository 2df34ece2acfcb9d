''' <summary>
''' Checks, over one CompileAll, that paired instructions match: CALL/ATCH against the added
''' subroutines, LSCR/SCRE, FOR/NEXT and JMP/LBL. Info is "" when every pair matches.
''' </summary>
Public Module CMDCoupleManager
    Private Const ForNestMax As Integer = 8
    Private Subs As New List(Of Integer)
    Private Labels As New List(Of Integer)
    Private Jumps As New List(Of Integer)
    Private Errors As New List(Of String)
    Private InSCR As Boolean
    Private ForDepth As Integer
    Private ForCount As Integer

    ''' <summary>
    ''' Module state lasts across compiles, so this must run before each one.
    ''' </summary>
    Public Sub Init()
        Subs.Clear() : Labels.Clear() : Jumps.Clear() : Errors.Clear()
        InSCR = False : ForDepth = 0 : ForCount = 0
    End Sub

    Public Sub AddSub(ByVal n As Integer)
        Subs.Add(n)
    End Sub

    ''' <summary>
    ''' Checked at once, unlike jumps, so every AddSub of a compile must come before its CALLSub
    ''' calls.
    ''' </summary>
    Public Sub CALLSub(ByVal n As Integer)
        If n < 0 OrElse n > MManager.MemoRange.SubrtRangeTo Then
            Errors.Add("子程序编号" & n.ToString & "超出范围0-" & CInt(MManager.MemoRange.SubrtRangeTo).ToString)
        ElseIf Not Subs.Contains(n) Then
            Errors.Add("调用的子程序" & n.ToString & "不存在")
        End If
    End Sub

    Public Sub LSCR()
        If InSCR Then Errors.Add("LSCR指令不能嵌套，前一个LSCR缺少对应的SCRE")
        ' Stays True after a nesting error, so one missing SCRE is reported only once.
        InSCR = True
    End Sub

    Public Sub SCRE()
        If Not InSCR Then Errors.Add("SCRE指令缺少对应的LSCR")
        InSCR = False
    End Sub

    Public Sub ForBegin()
        ForDepth += 1
        ForCount += 1
        ' Reported only when depth first reaches 9; depth 10 adds nothing, but dropping back and
        ' reaching 9 again reports again.
        If ForDepth = ForNestMax + 1 Then Errors.Add("FOR循环嵌套超过最多" & ForNestMax.ToString & "层")
        ' Example: with ForNextRangeTo 7, eight loops pass and the ninth is reported once.
        If ForCount = MManager.MemoRange.ForNextRangeTo + 2 Then Errors.Add("FOR循环个数超过最多" & (MManager.MemoRange.ForNextRangeTo + 1).ToString & "个")
    End Sub

    Public Sub NextEnd()
        If ForDepth = 0 Then
            Errors.Add("NEXT指令缺少对应的FOR")
        Else
            ' Never goes below zero, so a stray NEXT cannot cancel a later FOR's missing NEXT.
            ForDepth -= 1
        End If
    End Sub

    Public Sub AddLabel(ByVal n As Integer)
        If n < 0 OrElse n > MManager.MemoRange.JmpLabelRangeTo Then
            Errors.Add("标号" & n.ToString & "超出范围0-" & CInt(MManager.MemoRange.JmpLabelRangeTo).ToString)
        ElseIf Labels.Contains(n) Then
            Errors.Add("标号" & n.ToString & "重复定义")
        Else
            ' Rejected labels are not stored, so a JMP to one is also reported as missing in Info.
            Labels.Add(n)
        End If
    End Sub

    Public Sub JMPLabel(ByVal n As Integer)
        Jumps.Add(n)
    End Sub

    ''' <summary>
    ''' Open LSCR and FOR blocks and jumps to undefined labels are found here, since a label may
    ''' follow its JMP.
    ''' </summary>
    Public ReadOnly Property Info() As String
        Get
            ' Copies Errors, so reading Info again does not add the end checks twice.
            Dim All As New List(Of String)(Errors)
            If InSCR Then All.Add("LSCR指令缺少对应的SCRE")
            If ForDepth > 0 Then All.Add("FOR指令缺少对应的NEXT")
            For Each n As Integer In Jumps
                If Not Labels.Contains(n) Then All.Add("JMP跳转的标号" & n.ToString & "不存在")
            Next
            Return String.Join("；", All.ToArray)
        End Get
    End Property
End Module
