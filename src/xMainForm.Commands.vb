' Handles the main MDI window's commands. Editing actions go to the active text or ladder child,
' and drawing actions go to the ladder form in WorkingForm. PLC and debug actions talk to the
' controller through A521_CommuRS and show results in StatusForm. Shared state links them: Emode
' decides which drawing and splitting commands act, PortSetForm holds the port settings, and
' sNowReading (through NowReading) drives the continuous-read timer. Long PLC operations are
' wrapped in FormWait and FormWaitEnd, and each download or upload stops at its first failing step
' with a message.
Imports System.Threading
Imports System.ComponentModel
Imports System.Runtime.InteropServices.Marshal
Imports MManager

Partial Public Class xMainForm
    Inherits System.Windows.Forms.Form

    '主窗口
    '包括一个状态表单和一个变量表单

    '
    '        连续读取选项

    Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Static, so it keeps its value across calls. The first close asks about saving, closes
        ' every child, clears the flag and calls Me.Close again. That nested call skips both the
        ' prompt and the final Close, which ends the recursion. Once cleared, the flag stays
        ' False, so later closes never ask again.
        Static MainForm_UnLoad As Boolean = True
        If MainForm_UnLoad Then
            Select Case (MsgBox("是否保存工程？", MsgBoxStyle.YesNoCancel))
                Case MsgBoxResult.Yes
                    ' A save that is cancelled or fails keeps the window open, as Cancel does.
                    If Not File_Save_Handler() Then e.Cancel = True : start.NewWindows(False) : Exit Sub
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    ' Cancel leaves every child form open and the flag set, so the next close asks
                    ' again. A new window asked for by 新建 is called off.
                    e.Cancel = True
                    start.NewWindows(False)
                    Exit Sub
            End Select
        End If
        For Each FM As Form In LadFormCollection
            FM.Close()
        Next
        For Each FM As Form In TextFormCollection
            FM.Close()
        Next
        StatusForm.Close()
        If MainForm_UnLoad Then
            MainForm_UnLoad = False
            Me.Close()
        End If
    End Sub
    '
    '   以下为菜单条目对应的响应过程
    '   MenuEvHnd
    Private Sub Edit_Copy_Handler()
        ' The branch is chosen by exact runtime type with Is. A form derived from SubTextForm or
        ' SubLADForm, or any other child type, takes neither branch, and the command does nothing.
        ' The cut, paste, undo, redo and select-all handlers dispatch the same way.
        If ActiveMdiChild.GetType Is GetType(SubTextForm) Then
            Dim TextChild As SubTextForm
            TextChild = CType(ActiveMdiChild, SubTextForm)
            TextChild.Copy()
        ElseIf ActiveMdiChild.GetType Is GetType(SubLADForm) Then
            Dim LadChild As SubLADForm
            LadChild = CType(ActiveMdiChild, SubLADForm)
            LadChild.Copy()
        End If
    End Sub
    Private Sub Edit_Paste_Handler()
        If ActiveMdiChild.GetType Is GetType(SubTextForm) Then
            Dim TextChild As SubTextForm
            TextChild = CType(ActiveMdiChild, SubTextForm)
            TextChild.Paste()
        ElseIf ActiveMdiChild.GetType Is GetType(SubLADForm) Then
            Dim LadChild As SubLADForm
            LadChild = CType(ActiveMdiChild, SubLADForm)
            LadChild.Paste()
        End If
    End Sub
    Private Sub Edit_Cut_Handler()
        If ActiveMdiChild.GetType Is GetType(SubTextForm) Then
            Dim TextChild As SubTextForm
            TextChild = CType(ActiveMdiChild, SubTextForm)
            TextChild.Cut()
        ElseIf ActiveMdiChild.GetType Is GetType(SubLADForm) Then
            Dim LadChild As SubLADForm
            LadChild = CType(ActiveMdiChild, SubLADForm)
            LadChild.Cut()
        End If
    End Sub
    Private Sub Edit_Undo_Handler()
        If ActiveMdiChild.GetType Is GetType(SubTextForm) Then
            Dim TextChild As SubTextForm
            TextChild = CType(ActiveMdiChild, SubTextForm)
            TextChild.Undo()
        ElseIf ActiveMdiChild.GetType Is GetType(SubLADForm) Then
            Dim LadChild As SubLADForm
            LadChild = CType(ActiveMdiChild, SubLADForm)
            LadChild.Undo()
        End If
        ' RefUndoRedoEnb runs after the child has acted, whichever branch was taken, and also when
        ' neither branch was taken; Edit_Redo_Handler does the same.
        RefUndoRedoEnb()
    End Sub
    Private Sub Edit_Redo_Handler()
        If ActiveMdiChild.GetType Is GetType(SubTextForm) Then
            Dim TextChild As SubTextForm
            TextChild = CType(ActiveMdiChild, SubTextForm)
            TextChild.Redo()
        ElseIf ActiveMdiChild.GetType Is GetType(SubLADForm) Then
            Dim LadChild As SubLADForm
            LadChild = CType(ActiveMdiChild, SubLADForm)
            LadChild.Redo()
        End If
        RefUndoRedoEnb()
    End Sub
    Private Sub Edit_SelectAll_Handler()
        If ActiveMdiChild.GetType Is GetType(SubTextForm) Then
            Dim TextChild As SubTextForm
            TextChild = CType(ActiveMdiChild, SubTextForm)
            TextChild.SelectAll()
        ElseIf ActiveMdiChild.GetType Is GetType(SubLADForm) Then
            Dim LadChild As SubLADForm
            LadChild = CType(ActiveMdiChild, SubLADForm)
            LadChild.SelectAll()
        End If
    End Sub
    Private Sub Edit_SepNet_Handler()
        ' Splitting works only in text mode. The text is read into a collection, NetWorkSep works
        ' on that same collection, and TextSetInfo puts it back. The upload applies the same two
        ' steps to the program read from the PLC. If TextGetInfo fails, nothing is changed.
        If Emode = EditMode.TextMode Then
            Dim ProgCol As New Collection
            If TextGetInfo(ProgCol) Then
                NetWorkSep(ProgCol)
                TextSetInfo(ProgCol)
            Else
                MsgBox("无法进行NetWork分段")
            End If
        End If
    End Sub
    Private Sub View_LadMode_Handler()
        Emode = EditMode.LadMode
    End Sub
    Private Sub View_TextMode_Handler()
        Emode = EditMode.TextMode
    End Sub
    Private Sub View_StatusTable_Handler()
        ChangeToStatusMode()
    End Sub
    '显示变量表
    Private Sub View_RefTable_Handler()
        SymbolForm.Show()
        SymbolForm.BringToFront()
        ' The MDI children are tiled vertically after the symbol form is shown, so that form takes
        ' part in the layout.
        LayoutMdi(MdiLayout.TileVertical)
    End Sub
    Private Sub View_ArgFm_Handler()
        LayoutMdi(MdiLayout.TileVertical)
    End Sub
    Private Sub PLC_StartRun_Handler()
        If MsgBox("是否将PLC设定为运行状态？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            A521_CommuRS.StartRun()
        End If
    End Sub
    Private Sub PLC_StopRun_Handler()
        If MsgBox("是否将PLC设定为停止状态？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            A521_CommuRS.StopRun()
        End If
    End Sub
    Private Sub PLC_Reset_Handler()
        If MsgBox("是否重启PLC？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            A521_CommuRS.Reset()
        End If
    End Sub
    Private Function PLC_Download_Handler() As Boolean
        ' FormWait and FormWaitEnd wrap the call, so every early Return inside DownLoadProg still
        ' ends the wait state.
        FormWait()
        DownLoadProg(False)
        FormWaitEnd()
    End Function
    Private Sub PLC_PWDownload_Handler()
        FormWait()
        DownLoadProg(True)
        FormWaitEnd()
    End Sub

    ''' <summary>
    ''' Nothing is sent to the PLC until both compile steps pass and the user confirms the
    ''' overwrite; only then is the PLC stopped and programmed. Each failing step shows its own
    ''' message and returns False. If programming itself fails, the PLC is left stopped.
    ''' </summary>
    Private Function DownLoadProg(ByVal WithPassword As Boolean) As Boolean
        If CompileAll() Then
        Else
            MsgBox("编译错误")
            Return False
        End If
        If MsgBox("是否下载程序并覆盖PLC内原有程序？", MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then
            Return False
        End If
        Dim r As MsgBoxResult
        Dim col As New Collection
        If WithPassword Then
            ' For a password download, this fixed record is put into the collection before
            ' CompileASM receives it.
            Dim PasswordRecord() As Byte = {&H3, &H3, &H0, &H0, &H5, &HEA, &H3, &HFF, 0, &H12}
            col.Add(PasswordRecord)
        End If
        If CompileASM(col) Then
        Else
            MsgBox("编译失败")
            Return False
        End If
        If A521_CommuRS.StopRun() Then
        Else
            MsgBox("无法停止PLC")
            Return False
        End If
        If A521_CommuRS.Prog(col) Then
        Else
            MsgBox("编程错误，请检查连线及PLC状态")
            Return False
        End If
        ' SetPassword or ClearPassword runs only after Prog has succeeded, so a failed download
        ' changes neither.
        If WithPassword Then
            UserPrgInfoManager.SetPassword()
        Else
            UserPrgInfoManager.ClearPassword()
        End If
        r = MsgBox("编程结束，是否将PLC置于运行状态？", MsgBoxStyle.YesNo)
        ' Reset, not StartRun, is what puts the PLC back into running after programming; answering
        ' No leaves it stopped.
        If r = MsgBoxResult.Yes Then
            A521_CommuRS.Reset()
        End If
        Return True
    End Function

    Private Sub PLC_Upload_Handler()
        ' The save question comes before FormWait. Cancel, or Yes followed by a failed SaveToFile,
        ' ends the wait and leaves without contacting the PLC.
        Dim r As MsgBoxResult = MsgBox("是否保存现有工程？", MsgBoxStyle.YesNoCancel)
        FormWait()
        Select Case r
            Case MsgBoxResult.Yes
                If SaveToFile(WorkingFile) Then
                Else
                    FormWaitEnd()
                    Exit Sub
                End If
            Case MsgBoxResult.No
            Case MsgBoxResult.Cancel
                FormWaitEnd()
                Exit Sub
        End Select
        ' The uploaded program is loaded through TextSetInfo below, and the edit mode is switched
        ' to text before the PLC is contacted.
        Emode = EditMode.TextMode
        If A521_CommuRS.StopRun() Then
        Else
            FormWaitEnd()
            MsgBox("无法停止PLC，上载失败，请检查连线、PLC状态及型号")
            Exit Sub
        End If
        '查看口令
        If UserPrgInfoManager.LoadInfo() Then
        Else
            '未能查看口令可能是与PLC建立连接错误
            FormWaitEnd()
            MsgBox("与PLC建立连接错误")
            Exit Sub
        End If
        ' Cleared before each upload and set True only when a password is in use and
        ' GetAndVerifyPassword passes. With no password it stays False, even though the upload
        ' goes ahead.
        mmverifysuccess = False
        If UserPrgInfoManager.UsePassword Then
            If UserPrgInfoManager.GetAndVerifyPassword() Then
            Else
                FormWaitEnd()
                MsgBox("密码校验错误，无法读出程序！")
                Exit Sub
            End If
            mmverifysuccess = True
        End If
        Dim prog As New Collection
        ' On success the program gets the same network split as in Edit_SepNet_Handler before it
        ' replaces the text; on failure only a message is shown. FormWaitEnd below runs in both
        ' cases.
        If A521_CommuRS.Report(prog) Then
            NetWorkSep(prog)
            TextSetInfo(prog)
        Else
            MsgBox("上载失败，请检查PLC状态及型号")
        End If
        FormWaitEnd()
    End Sub

    Private Sub PLC_Compile_Handler()
        If CompileAll() Then
            MsgBox("编译成功")
        Else
            MsgBox("编译错误")
        End If
    End Sub

    Private Sub PLC_Commu_Handler()
        Dim r As DialogResult
        ' The port is reopened only when the dialog returns OK. The settings stay on PortSetForm,
        ' where Connect reads them later.
        r = PortSetForm.ShowDialog(Me)
        If r = Windows.Forms.DialogResult.OK Then
            A521_CommuRS.OpenPort(PortSetForm.Port, PortSetForm.Baudrate, PortSetForm.Parity, PortSetForm.Databits, PortSetForm.Addr, PortSetForm.Timeout)
        End If
    End Sub
    Private Sub PLC_Connect_Handler()
        Dim temp() As Byte = {0}
        ' Opens the port with whatever PortSetForm last held, without showing the dialog, then
        ' makes one ReadWrite with a one-byte buffer. Neither result is checked.
        A521_CommuRS.OpenPort(PortSetForm.Port, PortSetForm.Baudrate, PortSetForm.Parity, PortSetForm.Databits, PortSetForm.Addr, PortSetForm.Timeout)
        A521_CommuRS.ReadWrite(False, temp)
    End Sub

    '   
    '   以下为快捷菜单窗口对应的响应过程
    '
    Public Sub Draw_DelNode_Handler()
        ' Each drawing handler acts only in ladder mode, where it casts WorkingForm to SubLADForm;
        ' in text mode the call does nothing.
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.KeyDel)
        End If
    End Sub
    Public Sub Draw_Contract_Handler()
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.LD)
        End If
    End Sub
    Public Sub Draw_CloseContract_Handler()
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.LDN)
        End If
    End Sub
    Public Sub Draw_Coil_Handler()
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.OUT)
        End If
    End Sub
    Public Sub Draw_Box_Handler()
        If Emode = EditMode.LadMode Then
            '结果在函数返回值中，若没有输入，为NULL命令
            Dim Cmd As ClassCMD = GetBoxCommandForm.GetCommand()
            ' Cmd is NULL when no box was chosen (Cancel); then nothing is changed.
            If Cmd IsNot CmdCC.CM("NULL") Then CType(WorkingForm, SubLADForm).SetCommand(Cmd)
        End If
    End Sub
    Public Sub Draw_RDL_Handler()
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.RDL)
        End If
    End Sub
    Public Sub Draw_LDL_Handler()
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.LDL)
        End If
    End Sub
    Public Sub Draw_RUL_Handler()
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.RUL)
        End If
    End Sub
    Public Sub Draw_LUL_Handler()
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.LUL)
        End If
    End Sub
    Public Sub Draw_Ver_Handler()
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.VER)
        End If
    End Sub
    Public Sub Draw_Insert_Row_Handler()
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.InsertRow)
        End If
    End Sub
    Public Sub Draw_Insert_Col_Handler()
        If Emode = EditMode.LadMode Then
            CType(WorkingForm, SubLADForm).Manage(LadCMD.InsertCol)
        End If
    End Sub
    Public Sub Draw_Insert_Network_Handler()
        If Emode = EditMode.LadMode Then
            With CType(WorkingForm, SubLADForm)
                .InsertNetwork()
            End With
        End If
    End Sub
    Public Sub Draw_DeleteNetwork_Handler()
        If Emode = EditMode.LadMode Then
            With CType(WorkingForm, SubLADForm)
                .DeleteNetwork()
            End With
        End If
    End Sub

    Private Sub Debug_FirstScan_Handler()
        ' The grid is updated and shown, and its buffer from Item(False) goes to ReadWrite after
        ' one scan. The grid is written back only if both the scan request and the read succeed.
        StatusForm.StatusGridUPD()
        ChangeToStatusMode()
        Dim Dat() As Byte
        Dat = StatusForm.Item(False)
        If A521_CommuRS.ScanTimes(1) Then
            If A521_CommuRS.ReadWrite(False, Dat) Then
                StatusForm(False) = Dat
            End If
        End If
    End Sub
    Private Sub Debug_MultiScan_Handler()
        StatusForm.StatusGridUPD()
        ChangeToStatusMode()
        Dim ts As String
        ' Accepted counts are 1 to 127. "200" is refused as out of range, "abc" makes CType throw
        ' and shows the number prompt, and "2.6" is rounded to 3 by the conversion and accepted.
        ts = InputBox("请输入需要扫描的次数：" + vbCr + "应该在大于等于1，小于等于127的范围内", "扫描次数", "1")
        Dim Times As Integer
        Dim dat() As Byte
        Try
            Times = CType(ts, Integer)
            If Times > 127 OrElse Times < 1 Then
                MsgBox("输入数字超出范围")
                Exit Sub
            End If
        Catch e As Exception
            MsgBox("请输入数字")
            Exit Sub
        End Try
        dat = StatusForm.Item(False)
        If A521_CommuRS.ScanTimes(Times) Then
            If A521_CommuRS.ReadWrite(False, dat) Then
                StatusForm.Item(False) = dat
            End If
        End If
    End Sub
    Private Sub Debug_SingleRead_Handler()
        StatusForm.StatusGridUPD()
        ChangeToStatusMode()
        Dim Dat() As Byte = StatusForm.Item(False)
        If A521_CommuRS.ReadWrite(False, Dat) Then
            StatusForm.Item(False) = Dat
        End If
    End Sub

    ''' <summary>
    ''' The setter keeps the menu item and the toolbar button checked in step with the flag, whoever
    ''' changes it, including the timer when a read fails.
    ''' </summary>
    Private Property NowReading() As Boolean
        Get
            Return sNowReading
        End Get
        Set(ByVal value As Boolean)
            sNowReading = value
            If sNowReading Then
                连续读状态CToolStripMenuItem.Checked = True
                ContinueReadToolStripButton.Checked = True
            Else
                连续读状态CToolStripMenuItem.Checked = False
                ContinueReadToolStripButton.Checked = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Runs the continuous read as a step machine, one step per tick. Step 0 starts or stops, 1
    ''' locks the status table, 2 takes its buffer, 3 reads from the PLC, and 4 loops back to 1 or
    ''' shuts down. A read cycle therefore takes four ticks, and the lock taken in step 1 is
    ''' released only on the shutdown path.
    ''' </summary>
    Private Sub ContinueReadTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContinueReadTimer.Tick
        ' The progress bar moves on every tick, even one that returns at the guard below, and
        ' wraps from 100 back to 0.
        StatusForm.ProgressBar1.Increment(1)
        If StatusForm.ProgressBar1.Value = 100 Then
            StatusForm.ProgressBar1.Value = 0
        End If
        Static ConToStep As Integer = 0
        Static DataRefer() As Byte
        Static enter As Boolean = False
        ' Static guard: a tick that starts while an earlier one has not finished returns without
        ' advancing the steps.
        If enter Then
            Exit Sub
        End If
        enter = True
        Select Case ConToStep
            Case 0
                If NowReading Then
                    ConToStep = 1
                    ' Once reading starts, ticks come every 5 ms; this handler does not change the
                    ' interval again.
                    ContinueReadTimer.Interval = 5
                Else
                    ConToStep = 0
                    ContinueReadTimer.Enabled = False
                End If
            Case 1
                StatusForm.DataTableLock()
                ConToStep = ConToStep + 1
            Case 2
                DataRefer = StatusForm.Item(False)
                ConToStep = ConToStep + 1

            Case 3

                If A521_CommuRS.ReadWrite(False, DataRefer) Then
                    StatusForm.Item(False) = DataRefer
                Else
                    ' A failed read clears NowReading but lets the cycle reach step 4, which then
                    ' unlocks the table and stops the timer.
                    NowReading = False
                End If
                ConToStep = ConToStep + 1

            Case 4
                ' Turning reading off from the menu takes effect here, after the current cycle has
                ' finished, so each lock is paired with an unlock.
                If NowReading Then
                    ConToStep = 1
                Else
                    ConToStep = 0
                    ContinueReadTimer.Enabled = False
                    StatusForm.ProgressBar1.Value = 0
                    StatusForm.DataTableUnLock()
                End If
            Case Else
                ConToStep = 0
                ContinueReadTimer.Enabled = False
                StatusForm.ProgressBar1.Value = 0
                StatusForm.DataTableUnLock()
        End Select
        enter = False
    End Sub

    Private Sub ComBusyNotice()
        MsgBox("正在执行其它通讯任务")
    End Sub

    Private Sub Debug_ContinueRead_Handler()
        StatusForm.StatusGridUPD()
        Try
            ChangeToStatusMode()

            ' Toggling only flips the flag. Starting enables the timer, which picks up the flag at
            ' step 0. Stopping is left to the timer's step 4 (or step 0), so an unfinished cycle
            ' completes first.
            NowReading = (Not NowReading)
            If NowReading Then
                ContinueReadTimer.Enabled = True
            End If
        Catch ex As Exception
            NowReading = False
        End Try
    End Sub
    Private Sub Debug_WriteAll_Handler()
        StatusForm.StatusGridUPD()
        ChangeToStatusMode()

        Dim Dat() As Byte
        ' Uses the True forms of Item and ReadWrite, unlike the read handlers, and writes the
        ' result back to the grid only when ReadWrite succeeds.
        Dat = StatusForm.Item(True)
        If A521_CommuRS.ReadWrite(True, Dat) Then
            StatusForm.Item(True) = Dat
        End If
    End Sub
    Private Sub Debug_Force_Handler()
        StatusForm.StatusGridUPD()
        ' Both force actions update the grid first, and the forcing itself is done by ForceIQForm.
        ForceIQForm.ShowDialog()
    End Sub
    Private Sub Debug_UnforceAll_Handler()
        StatusForm.StatusGridUPD()
        ForceIQForm.UnForceAll()
    End Sub

    Private Sub Debug_LadWatch_Handler()
        ' The toolbar button's checked state decides the action. Checked starts the redraw clock
        ' and A521_RWPLC refreshing; unchecked stops both and redraws the ladder once more.
        If LadWatchToolStripButton.Checked Then
            LadWatchClk.Start()
            A521_RWPLC.StartRef()
        Else
            LadWatchClk.Stop()
            A521_RWPLC.StopRef()
            WorkingForm.Refresh()
        End If
    End Sub

    Private Sub LadWatchClk_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LadWatchClk.Tick
        WorkingForm.Refresh()
    End Sub

    Private Sub Reg_Reg_Handler() Handles 注册用户ToolStripMenuItem.Click
        ' Acts only when SNManager.HasReg is False, calling PrUserID; when it is True, nothing
        ' happens.
        If SNManager.HasReg Then
        Else
            SNManager.PrUserID()
            Exit Sub
        End If
    End Sub
    Private Sub ChangeToStatusMode()
        ' Any exception from showing the status form is swallowed, so the debug handlers that call
        ' this go on to talk to the PLC regardless.
        Try
            StatusForm.Show()
            StatusForm.BringToFront()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub LadHide()
        Dim LadCh As SubLADForm
        ' Hides every ladder form without closing it; LadShow, TextHide and TextShow do the same
        ' for their own collections.
        For Each LadCh In LadFormCollection
            LadCh.Hide()
        Next LadCh
    End Sub
    Private Sub LadShow()
        Dim LadCh As SubLADForm
        For Each LadCh In LadFormCollection
            LadCh.Show()
        Next LadCh
    End Sub
    Private Sub TextHide()
        Dim TextCh As SubTextForm
        For Each TextCh In TextFormCollection
            TextCh.Hide()
        Next TextCh
    End Sub
    Private Sub TextShow()
        Dim TextCh As SubTextForm
        For Each TextCh In TextFormCollection
            TextCh.Show()
        Next TextCh
    End Sub
    Private Sub LADFormErrorMsgHandler(ByVal LADName As String, ByVal NWIndex As Integer, ByVal ErrorMsg As String)
        ' Builds one line per error: LADName "MAIN" with NWIndex 3 gives "MAIN中的NETWORK3存在错误:"
        ' followed by ErrorMsg, which is passed on with False.
        ErrorManagerHandler(LADName + "中的NETWORK" + CType(NWIndex, String) + "存在错误:" + ErrorMsg, False)
    End Sub


    Private Sub Testbut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Testbut.Click
        Dim myRegKey As Microsoft.Win32.RegistryKey
        ' OpenSubKey with one argument opens the key read-only. The value and subkey names are
        ' enumerated but not used, and the key is closed at the end.
        myRegKey = My.Computer.Registry.LocalMachine.OpenSubKey("HARDWARE\DESCRIPTION\System\CentralProcessor\0")
        ' The key is missing where there is no Windows registry (Mono on Linux).
        If myRegKey Is Nothing Then Exit Sub

        Dim Sz As String
        For Each Sz In myRegKey.GetValueNames()
        Next
        For Each Sz In myRegKey.GetSubKeyNames()
        Next Sz
        myRegKey.Close()
    End Sub
End Class
