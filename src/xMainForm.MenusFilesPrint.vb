' Routes the main window's menu items and toolbar buttons to shared command routines, and carries
' out the project file, subroutine and printing commands. Emode decides throughout whether the
' ladder form collection or the text form collection is saved, loaded, deleted from or printed.
' Saving streams the project through SaveString in a fixed order: open, write, close. Opening
' reads the file into SaveTextBox, parses it and hands the parts to SymbolForm and then to the
' ladder or text loaders. Printing starts in PrintInit, which picks the programs. BeginPrint then
' resets cursor fields that PrintPage advances across page events, one selected program after
' another.
Partial Public Class xMainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each menu and toolbar handler only forwards to a shared routine. The toolbar buttons further
    ''' down call the same routines as their menu items, so a command acts the same from either
    ''' entry point, and changes to a command belong in the routine, not here.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Edit_Paste_Handler()
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        Edit_SelectAll_Handler()
    End Sub

    Private Sub 语句分段SToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 语句分段SToolStripMenuItem.Click
        Edit_SepNet_Handler()
    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' The strip follows the item's check mark as it stands when Click is raised, so showing
        ' and hiding stay in step with the menu.
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        ' Same pattern as the toolbar item: the status bar's visibility copies this item's check
        ' mark.
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub

    Private Sub 梯形图模式LToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 梯形图模式LToolStripMenuItem.Click
        View_LadMode_Handler()
    End Sub

    Private Sub 语句模式TToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 语句模式TToolStripMenuItem.Click
        View_TextMode_Handler()
    End Sub

    Private Sub 状态观察表WToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 状态观察表WToolStripMenuItem.Click
        View_StatusTable_Handler()
    End Sub

    Private Sub 元件注释表RToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 元件注释表RToolStripMenuItem.Click
        View_RefTable_Handler()
    End Sub

    Private Sub 运行RToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 运行RToolStripMenuItem.Click
        PLC_StartRun_Handler()
    End Sub

    Private Sub 停止SToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 停止SToolStripMenuItem.Click
        PLC_StopRun_Handler()
    End Sub

    Private Sub 重启EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 重启EToolStripMenuItem.Click
        PLC_Reset_Handler()
    End Sub

    Private Sub 编译CToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 编译CToolStripMenuItem.Click
        PLC_Compile_Handler()
    End Sub

    Private Sub 下载DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 下载DToolStripMenuItem.Click
        PLC_Download_Handler()
    End Sub


    Private Sub 加密下载LToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 加密下载LToolStripMenuItem.Click
        PLC_PWDownload_Handler()
    End Sub

    Private Sub 上载UToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 上载UToolStripMenuItem.Click
        PLC_Upload_Handler()
    End Sub

    Private Sub 通讯MToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 通讯MToolStripMenuItem.Click
        PLC_Commu_Handler()
    End Sub

    Private Sub 连接PLCNToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 连接PLCNToolStripMenuItem.Click
        PLC_Connect_Handler()
    End Sub

    Private Sub 读状态RToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 读状态RToolStripMenuItem.Click
        Debug_SingleRead_Handler()
    End Sub

    Private Sub 连续读状态CToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 连续读状态CToolStripMenuItem.Click
        Debug_ContinueRead_Handler()
    End Sub

    Private Sub 写状态WToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 写状态WToolStripMenuItem.Click
        Debug_WriteAll_Handler()
    End Sub

    Private Sub 单周期扫描SToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 单周期扫描SToolStripMenuItem.Click
        Debug_FirstScan_Handler()
    End Sub

    Private Sub 多周期扫描MToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 多周期扫描MToolStripMenuItem.Click
        Debug_MultiScan_Handler()
    End Sub

    Private Sub 梯形图监控LToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 梯形图监控LToolStripMenuItem.Click
        ' The menu item keeps no check state of its own. It flips LadWatchToolStripButton.Checked
        ' and then runs the same routine the button's click runs, so the button remains the one
        ' place that toggle lives.
        If Me.LadWatchToolStripButton.Checked Then
            LadWatchToolStripButton.Checked = False
        Else
            LadWatchToolStripButton.Checked = True
        End If
        Debug_LadWatch_Handler()
    End Sub

    Private Sub 输入输出强制FToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 输入输出强制FToolStripMenuItem.Click
        Debug_Force_Handler()
    End Sub

    Private Sub 删除结点DToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除结点DToolStripMenuItem.Click
        Draw_DelNode_Handler()
    End Sub

    Private Sub 常开触点CToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常开触点CToolStripMenuItem.Click
        Draw_Contract_Handler()
    End Sub

    Private Sub 常闭触点SToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常闭触点SToolStripMenuItem.Click
        Draw_CloseContract_Handler()
    End Sub

    Private Sub 输出线圈QToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 输出线圈QToolStripMenuItem.Click
        Draw_Coil_Handler()
    End Sub

    Private Sub 指令盒XToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 指令盒XToolStripMenuItem.Click
        Draw_Box_Handler()
    End Sub

    Private Sub 右下连线RToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 右下连线RToolStripMenuItem.Click
        Draw_RDL_Handler()
    End Sub

    Private Sub 左下连线6ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左下连线6ToolStripMenuItem.Click
        Draw_LDL_Handler()
    End Sub

    Private Sub 右上连线7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 右上连线7ToolStripMenuItem.Click
        Draw_RUL_Handler()
    End Sub

    Private Sub 左上连线8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 左上连线8ToolStripMenuItem.Click
        Draw_LUL_Handler()
    End Sub

    Private Sub 横连线VToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 横连线VToolStripMenuItem.Click
        Draw_Ver_Handler()
    End Sub

    Private Sub 插入行WToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 插入行WToolStripMenuItem.Click
        Draw_Insert_Row_Handler()
    End Sub

    Private Sub 插入列LToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 插入列LToolStripMenuItem.Click
        Draw_Insert_Col_Handler()
    End Sub

    Private Sub 插入语句条NToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 插入语句条NToolStripMenuItem.Click
        Draw_Insert_Network_Handler()
    End Sub

    Private Sub 删除语句条EToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除语句条EToolStripMenuItem.Click
        Draw_DeleteNetwork_Handler()
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        ' LayoutMdi arranges only the MDI child forms of this window; the layout items differ only
        ' in the MdiLayout value passed.
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Close all child forms of the parent.
        Dim ChildForm As Form
        ' MdiChildren hands back an array of the children, so closing each one inside the loop
        ' does not disturb the iteration.
        For Each ChildForm In Me.MdiChildren
            ChildForm.Close()
        Next
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.ShowDialog()
    End Sub

    Private Sub OpenToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        File_Open_Handler()
    End Sub


    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' Called as a statement, so the Boolean File_Save_Handler returns is dropped here;
        ' File_Open_Handler is where that result decides the next step.
        File_Save_Handler()
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        File_Print_handler()
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        File_PrintPreview_handler()
    End Sub

    Private Sub UndoToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UndoToolStripButton.Click
        Edit_Undo_Handler()
    End Sub

    Private Sub RedoToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RedoToolStripButton.Click
        Edit_Redo_Handler()
    End Sub

    Private Sub NewSubToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewSubToolStripButton.Click
        File_NewSub_Handler()
    End Sub

    Private Sub LadModeToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LadModeToolStripButton.Click
        ' Same routine as the 梯形图模式L menu item, so the mode button and the menu share one switch.
        View_LadMode_Handler()
    End Sub

    Private Sub TextModeToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextModeToolStripButton.Click
        View_TextMode_Handler()
    End Sub

    Private Sub RefTableToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefTableToolStripButton.Click
        View_RefTable_Handler()
    End Sub

    Private Sub 连接PLCToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 连接PLCToolStripButton.Click
        PLC_Connect_Handler()
    End Sub

    Private Sub RunToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RunToolStripButton.Click
        PLC_StartRun_Handler()
    End Sub

    Private Sub StopToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopToolStripButton.Click
        PLC_StopRun_Handler()
    End Sub

    Private Sub ResetToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetToolStripButton.Click
        PLC_Reset_Handler()
    End Sub

    Private Sub CompileToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CompileToolStripButton.Click
        PLC_Compile_Handler()
    End Sub

    Private Sub SeptToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SeptToolStripButton.Click
        Edit_SepNet_Handler()
    End Sub

    Private Sub UploadToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UploadToolStripButton.Click
        PLC_Upload_Handler()
    End Sub

    Private Sub DownloadToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DownloadToolStripButton.Click
        PLC_Download_Handler()
    End Sub

    Private Sub WatchToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WatchToolStripButton.Click
        View_StatusTable_Handler()
    End Sub

    Private Sub ReadToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReadToolStripButton.Click
        Debug_SingleRead_Handler()
    End Sub

    Private Sub ContinueReadToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContinueReadToolStripButton.Click
        Debug_ContinueRead_Handler()
    End Sub

    Private Sub WriteToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WriteToolStripButton.Click
        Debug_WriteAll_Handler()
    End Sub

    Private Sub ForceToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ForceToolStripButton.Click
        Debug_Force_Handler()
    End Sub

    Private Sub ScanToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScanToolStripButton.Click
        Debug_FirstScan_Handler()
    End Sub

    Private Sub MutiScanToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MutiScanToolStripButton.Click
        Debug_MultiScan_Handler()
    End Sub

    Private Sub LadWatchToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LadWatchToolStripButton.Click
        Debug_LadWatch_Handler()
    End Sub

    Private Sub 常开节点ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 常开节点ToolStripButton.Click
        Draw_Contract_Handler()
    End Sub

    Private Sub 常闭节点ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 常闭节点ToolStripButton.Click
        Draw_CloseContract_Handler()
    End Sub

    Private Sub 输出线圈ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 输出线圈ToolStripButton.Click
        Draw_Coil_Handler()
    End Sub

    Private Sub 指令盒ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 指令盒ToolStripButton.Click
        Draw_Box_Handler()
    End Sub

    Private Sub 删除节点ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 删除节点ToolStripButton.Click
        Draw_DelNode_Handler()
    End Sub

    Private Sub 右下连线ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 右下连线ToolStripButton.Click
        Draw_RDL_Handler()
    End Sub

    Private Sub 左下连线ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 左下连线ToolStripButton.Click
        Draw_LDL_Handler()
    End Sub

    Private Sub 右上连线ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 右上连线ToolStripButton.Click
        Draw_RUL_Handler()
    End Sub

    Private Sub 左上连线ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 左上连线ToolStripButton.Click
        Draw_LUL_Handler()
    End Sub

    Private Sub 横连线ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 横连线ToolStripButton.Click
        Draw_Ver_Handler()
    End Sub

    Private Sub 插入一行ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 插入一行ToolStripButton.Click
        Draw_Insert_Row_Handler()
    End Sub

    Private Sub 插入一列ToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 插入一列ToolStripButton.Click
        Draw_Insert_Col_Handler()
    End Sub

    Private Sub 插入NetWorkToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 插入NetWorkToolStripButton.Click
        Draw_Insert_Network_Handler()
    End Sub

    Private Sub 删除NetWorkToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 删除NetWorkToolStripButton.Click
        Draw_DeleteNetwork_Handler()
    End Sub

#Region "File_handlers"
    Private Sub File_New_Handler()
        ' The replacement window is created before this one closes.
        Call start.NewWindows()
        Me.Close()
    End Sub

    Private Sub File_NewSub_Handler()
        ' Static, so the suggested number survives between calls: after subroutine 5 is created,
        ' the next prompt offers 6.
        Static SubIndex As Integer = 0
        Try
            ' InputBox returns an empty string when the user cancels. The next test treats that
            ' the same as a blank entry and leaves without creating anything.
            Dim SubName = InputBox("请输入新建子程序号：(0~127)", "子程序号", SubIndex.ToString())
            If SubName Is Nothing OrElse SubName = "" Then
                Exit Sub
            End If
            ' CInt throws on text that is not a number. That exception, like any from AddForm,
            ' lands in the Catch below and shows the same single message.
            Dim SubIndexInt As Integer = CInt(SubName)
            ' Inclusive range: 0 and 127 are accepted, while 128 or -1 are refused with a message
            ' and leave the suggestion unchanged.
            If SubIndexInt >= 0 AndAlso SubIndexInt <= 127 Then
                AddForm(SubIndexInt.ToString, Emode)

                ' The suggestion moves just past the number used. Entering 127 makes the next
                ' default 128, which this range check would then refuse.
                SubIndex = SubIndexInt + 1
            Else
                MsgBox("子程序号应该在0~127范围内")
            End If
        Catch nex As Exception
            MsgBox("子程序号冲突！")
        End Try

    End Sub

    Private Sub File_DelSub_Handler()
        ' The dialog is filled from the ManageView tree. Nothing is removed unless OK is pressed
        ' with a node selected and the confirmation is answered with OK.
        Dim dlg As New DelSubDialog
        dlg.LoadTree(ManageView)
        dlg.ShowDialog(Me)
        If dlg.DialogResult = DialogResult.OK Then
            If dlg.SelectedNode IsNot Nothing Then
                If MsgBox("是否删除" & dlg.SelectedNode.Text & "？", MsgBoxStyle.OkCancel, "删除程序") = MsgBoxResult.Ok Then
                    ' Deleting the program on screen first switches the view to 主程序, before the
                    ' form is disposed below.
                    If dlg.SelectedNode.Text = WorkingForm.Name Then RefForm("主程序")
                    Select Case Emode
                        Case EditMode.LadMode
                            ' This handler refuses to remove 主程序 in either mode; only subroutine
                            ' forms can be deleted here.
                            If dlg.SelectedNode.Text <> "主程序" Then
                                ' The node text is used as the key into the form collection. After
                                ' Remove and Dispose, the tree is rebuilt from the collection so
                                ' the node disappears.
                                Dim DelForm As Form = LadFormCollection.Item(dlg.SelectedNode.Text)
                                LadFormCollection.Remove(dlg.SelectedNode.Text)
                                DelForm.Dispose()
                                ManageViewRefresh(LadFormCollection)
                            Else
                                MsgBox("不能删除主程序")
                            End If
                        Case EditMode.TextMode
                            ' Text mode mirrors the ladder branch but works only on
                            ' TextFormCollection.
                            If dlg.SelectedNode.Text <> "主程序" Then
                                Dim DelForm As Form = TextFormCollection(dlg.SelectedNode.Text)
                                TextFormCollection.Remove(dlg.SelectedNode.Text)
                                DelForm.Dispose()
                                ManageViewRefresh(TextFormCollection)
                            Else
                                MsgBox("不能删除主程序")
                            End If
                    End Select
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Yes saves first and then opens. No opens without saving. Cancel falls through both cases and
    ''' does nothing, and so does Yes when the save is cancelled or fails.
    ''' </summary>
    Private Sub File_Open_Handler()
        Dim OpenFileName As String

        ' The save question comes before the file dialog, so the current project can be written
        ' out before another file replaces it on screen.
        Select Case MsgBox("是否保存现有工程？", MsgBoxStyle.YesNoCancel)
            Case MsgBoxResult.Yes
                If Not File_Save_Handler() Then Exit Sub
                If OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
                    OpenFileName = OpenFileDialog1.FileName
                    ' OpenTheFile takes over from here: it sets WorkingFile and the title and
                    ' reports its own parse errors.
                    OpenTheFile(OpenFileName)
                End If
            Case MsgBoxResult.No
                If OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
                    OpenFileName = OpenFileDialog1.FileName
                    OpenTheFile(OpenFileName)
                End If
        End Select
    End Sub

    ''' <summary>Returns True once the project is saved; False when Save As is cancelled or the save fails.</summary>
    Private Function File_Save_Handler() As Boolean
        ' A path that already exists on disk is overwritten in place. A project never saved, or
        ' whose file is gone, goes through Save As so the user picks a path.
        If My.Computer.FileSystem.FileExists(WorkingFile) Then
            Return SaveToFile(WorkingFile)
        Else
            Return File_SaveAs_Handler()
        End If
    End Function

    Private Function File_SaveAs_Handler() As Boolean
        ' Cancelling the dialog returns False without touching WorkingFile. On OK, the chosen name
        ' becomes WorkingFile inside SaveToFile, so later plain saves go to it.
        If SaveFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            Return SaveToFile(SaveFileDialog1.FileName)
        End If
        Return False
    End Function

    Private Sub File_Exit_Handler()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False, with a message, when the ladder cannot be turned into statements or an
    ''' exception is raised, a failed write included. In every case WorkingFile and the title already
    ''' point to FileName.
    ''' </summary>
    Private Function SaveToFile(ByVal FileName As String) As Boolean
        Try
            ' WorkingFile must be set before the first SaveString call, because SaveString opens
            ' whichever path WorkingFile holds at that moment.
            WorkingFile = FileName
            Me.Text = "TelraLia-" & FileName
            Select Case Emode
                Case EditMode.TextMode
                    ' SaveString must be called in order: one call with Start True opens and
                    ' empties the file, middle calls append, and one call with Close True closes
                    ' it. The empty strings here only open or close.
                    SaveString(True, False, "")
                    ' The symbol block is written first, ahead of any program text, in both modes.
                    SaveString(False, False, SymbolForm.GetInfoStr())
                    For Each xTextForm As SubTextForm In TextFormCollection
                        If xTextForm.Name <> "主程序" Then
                            ' Each subroutine block gets a header built from the form name with
                            ' its first three characters dropped; a name such as ABC7 would give
                            ' "SUBRT  7", followed by that form's text. 主程序 gets no header.
                            Dim subname As String = "SUBRT  " & xTextForm.Name.Substring(3)
                            SaveString(False, False, subname & vbNewLine)
                        End If
                        SaveString(False, False, xTextForm.LText.Text & vbNewLine)
                    Next
                    SaveString(False, True, "")
                Case EditMode.LadMode
                    Dim SentenceCollection As New Collection
                    ' LadGetInfo fills SentenceCollection and reports whether it succeeded. On
                    ' False, SaveString is never started, so the file on disk keeps its previous
                    ' contents.
                    If LadGetInfo(SentenceCollection) Then
                        SaveString(True, False, "")
                        SaveString(False, False, SymbolForm.GetInfoStr())
                        For Each TempSentence As ClassSentence In SentenceCollection
                            ' Each sentence is written as one line.
                            SaveString(False, False, TempSentence.SentenceString & vbNewLine)
                        Next
                        SaveString(False, True, "")
                    Else
                        MsgBox("梯形图存在错误，无法正确存储")
                        Return False
                    End If
            End Select
            Return True
        Catch ex As Exception
            MsgBox("文件存储出错 - " & ex.Message)
            Return False
        End Try

    End Function


    Private Sub SaveString(ByVal Start As Boolean, ByVal Close As Boolean, ByVal data As String)
        ' Static: the stream and byte count live across calls. This is what lets SaveToFile open
        ' the file in one call, append in several and close it in another.
        Static fs As System.IO.FileStream
        Static currentPosition As Integer
        Try
            ' The text is written as Encoding.Default bytes, so the file's encoding follows that
            ' setting rather than a fixed one.
            Dim b As Byte() = System.Text.Encoding.Default.GetBytes(data)
            If Start Then
                currentPosition = 0
                ' File.OpenWrite keeps the existing contents, so SetLength(0) is what empties the
                ' file. Without it, a save shorter than the last one would leave the old file's
                ' tail after the new text.
                fs = System.IO.File.OpenWrite(WorkingFile)
                fs.SetLength(0)
            End If

            fs.Write(b, 0, b.Length)
            ' currentPosition counts the bytes written since the last Start call.
            currentPosition += b.Length

            ' Only the Close call releases the file; between calls it stays open.
            If Close Then
                fs.Close()
            End If
        Catch ex As Exception
            ' The file is let go and the error passed on, so SaveToFile reports the failed save.
            If fs IsNot Nothing Then fs.Close()
            Throw
        End Try
    End Sub


    Private Sub OpenTheFile(ByVal FileName As String)
        ' OldFile is kept so that a failed ladder-mode parse can put the previous name back on
        ' WorkingFile and the title.
        Dim Str As String, TempCollection As Collection, OldFile As String = WorkingFile
        Me.Text = "TelraLia-" & FileName
        WorkingFile = FileName
        ' The open time is logged through ErrorManagerHandler before anything is read.
        ErrorManagerHandler("文件打开时间：" & Now().ToString, True)
        ' Concatenating with an empty string turns Nothing into an empty string, so the test below
        ' also stops a Nothing name from being loaded. The title and WorkingFile above are set
        ' either way.
        Str = FileName & ""
        If Str <> "" Then
            WorkingFile = FileName
            ' The file is read as plain text into SaveTextBox, whose GetInfo then parses it into
            ' TempCollection. SymbolForm receives that collection before either program loader
            ' does.
            SaveTextBox.LoadFile(WorkingFile, RichTextBoxStreamType.PlainText)
            TempCollection = New Collection
            If SaveTextBox.GetInfo(TempCollection) Then
                SymbolForm.SetInfo(TempCollection)
                If Emode = EditMode.LadMode Then
                    ' If the program cannot be drawn as a ladder, the user may switch to text
                    ' mode. The tree refresh at the end then uses the text collection, because
                    ' Emode has changed. LadSetInfo has used up part of TempCollection, so it is
                    ' read again from the file text.
                    If Not LadSetInfo(TempCollection) Then
                        If MsgBox("语句过于复杂，不能用梯形图表示，是否先转化为指令编辑模式再打开文件？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            Emode = EditMode.TextMode
                            TempCollection = New Collection
                            If SaveTextBox.GetInfo(TempCollection) Then SymbolForm.SetInfo(TempCollection)
                            If Not TextSetInfo(TempCollection) Then
                                MsgBox("分段失败，请重新打开文件")
                            End If
                        End If
                    End If
                Else
                    ' Text mode loads straight into the text forms.
                    TextSetInfo(TempCollection)
                End If
            Else
                ' In ladder mode a parse failure loads nothing, so the title and WorkingFile go
                ' back to the program still on screen. In text mode the raw file text goes into
                ' the main text form so it can be edited, and the last project's subroutines and
                ' symbols go.
                If Emode = EditMode.LadMode Then
                    MsgBox("语句存在错误，无法使用梯形图模式打开文件，请尝试使用指令编辑模式打开文件", MsgBoxStyle.Exclamation)
                    WorkingFile = OldFile
                    Me.Text = "TelraLia-" & OldFile
                ElseIf Emode = EditMode.TextMode Then
                    ErrorManagerHandler("语句存在错误，无法正常表示，请尝试修改", False)
                    SymbolForm.SetInfo(New Collection)
                    RefForm("主程序")
                    TextSetInfo(New Collection)
                    MainTextForm.LText.Text = SaveTextBox.Text
                End If
            End If
        End If
        ' Runs on every path, including a Nothing name and a failed parse, so the tree always
        ' matches the collection Emode names at the end.
        Select Case Emode
            Case EditMode.LadMode
                ManageViewRefresh(LadFormCollection)
            Case EditMode.TextMode
                ManageViewRefresh(TextFormCollection)
        End Select
    End Sub

#End Region

#Region "Print_handlers"

    Private Sub File_Print_handler()
        Try
            ' PrintInit runs first, so nothing is printed unless programs are chosen. BeginPrint
            ' and PrintPage then walk the chosen names.
            If PrintInit() Then
                Dim printdlg As New PrintDialog
                printdlg.Document = PrtDoc
                ' Without page ranges, the dialog only offers the whole job, matching PrintPage,
                ' which runs from the first selected program to the last.
                printdlg.AllowSomePages = False
                Dim Result As DialogResult = printdlg.ShowDialog(Me)
                If Result = Windows.Forms.DialogResult.OK Then
                    ' DocumentName is what the print queue shows for the job. It is taken from the
                    ' program on screen, not from the programs selected.
                    PrtDoc.DocumentName = WorkingForm.Name
                    ' Windows' default controller: under Mono the last print dialog or preview leaves its own on PrtDoc.
                    PrtDoc.PrintController = New PrintControllerWithStatusDialog(New System.Drawing.Printing.StandardPrintController)
                    ' Print raises BeginPrint once, then PrintPage repeatedly until a page leaves
                    ' HasMorePages False.
                    PrtDoc.Print()
                End If
            End If
        Catch ex As Exception
            ' Any exception while printing, from PrintInit or the dialog included, is shown as a
            ' message instead of leaving this handler.
            MessageBox.Show("打印文件出错 - " & ex.Message)
        Finally

        End Try
    End Sub


    Private Sub File_PrintPreview_handler()
        Try
            If PrintInit() Then
                Dim ppvDlg As New PrintPreviewDialog
                ' The preview runs the same BeginPrint and PrintPage sequence to draw its pages,
                ' so the same cursors are reset and advanced for it.
                ppvDlg.Document = PrtDoc
                ' Mono's preview puts in its own controller only when PrtDoc's is not a status-dialog one.
                PrtDoc.PrintController = New System.Drawing.Printing.StandardPrintController
                ppvDlg.ShowDialog(Me)
            End If
        Catch ex As Exception
            MessageBox.Show("发生错误 - " & ex.Message)
        Finally

        End Try
    End Sub

    Private Sub File_PrintSetup_handler()
        Try
            Dim PgSetupDlg As New PageSetupDialog

            ' A page settings object is created when none exists, so the dialog always has one to
            ' edit.
            If PrtDoc.DefaultPageSettings Is Nothing Then
                PrtDoc.DefaultPageSettings = New System.Drawing.Printing.PageSettings
            End If
            PgSetupDlg.AllowPaper = True
            PgSetupDlg.AllowPrinter = True
            ' The dialog is given PrtDoc's own settings object, so page and margin choices
            ' accepted here are what PrintPage reads from DefaultPageSettings on later prints.
            PgSetupDlg.PageSettings = PrtDoc.DefaultPageSettings
            PgSetupDlg.ShowDialog()
        Catch ex As Exception
            MessageBox.Show("发生错误 - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Asks which programs to print. Returns True only when OK is pressed with at least one
    ''' checked, so printing and preview never start on 取消 or with an empty selection.
    ''' </summary>
    Private Function PrintInit() As Boolean
        Dim TempForm As New 打印程序选择窗体
        TempForm.LoadTree(ManageView)
        If TempForm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return False
        ' FormCollforPrint keeps the checked program names; SearchFormforPrint later looks each
        ' one up as a key in the current mode's collection.
        FormCollforPrint = TempForm.CheckedItem
        If FormCollforPrint.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function SearchFormforPrint() As Form
        ' FormNum is a cursor over the chosen names. Each call returns the next program's form and
        ' moves on, and once every name is used it returns Nothing, which ends printing. With two
        ' names, the calls give the first form, then the second, then Nothing.
        If FormNum < FormCollforPrint.Count Then
            FormforPrintName = FormCollforPrint.Item(FormNum)
            FormNum = FormNum + 1
            Select Case Emode
                Case EditMode.LadMode
                    ' The lookup follows the current Emode, so the same names resolve to ladder
                    ' forms in one mode and text forms in the other.
                    Return LadFormCollection.Item(FormforPrintName)
                Case EditMode.TextMode
                    Return TextFormCollection.Item(FormforPrintName)
                Case Else
                    Return Nothing
            End Select
        Else
            Return Nothing
        End If

    End Function

    Private Sub PrtDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrtDoc.BeginPrint
        '在每次打印开始的时候触发
        pCtli = 0
        ' HLocation is the vertical drawing position on the page, in the document's hundredths of
        ' an inch, starting at the top margin.
        HLocation = PrtDoc.DefaultPageSettings.Margins.Top
        PageNum = 1

        FormNum = 0
        lpp = 0
        yPos = 0
        count = 0
        LineNum = 0
        Select Case Emode
            Case EditMode.LadMode
                ' Only the first program is fetched here; PrintPage fetches each later one when
                ' the previous program is finished.
                LadFormforPrint = SearchFormforPrint()
            Case Else
                TextFormforPrint = SearchFormforPrint()
        End Select

    End Sub

    Private Sub PrtDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrtDoc.PrintPage
        '在每页打印的时候触发，主要是循环或条件代码
        Select Case Emode
            Case EditMode.LadMode
                ' With no form left to print, nothing is drawn and HasMorePages is not set, so the
                ' page comes out blank and the job ends.
                If (LadFormforPrint IsNot Nothing) Then
                    Dim TempNet As ControlNetwork
                    ' PageNum is 1 only on a program's first page, so the name and the FormLabel
                    ' snapshot appear once per program.
                    If PageNum = 1 Then
                        Dim TempFont As New System.Drawing.Font("宋体", 14, FontStyle.Regular)
                        Dim MyBrush As SolidBrush = New SolidBrush(Color.Black)
                        e.Graphics.DrawString(LadFormforPrint.Name, TempFont, Brushes.Black, PrtDoc.DefaultPageSettings.Margins.Left, HLocation)
                        ' A gap of 28 units is kept under the 14-point name before the label
                        ' image.
                        HLocation = HLocation + 28
                        ' The snapshot is cut to the printable width, which is the page width less
                        ' both side margins, so a wider label loses its right part. Its height is
                        ' not capped.
                        memoryImage = New Bitmap(SK.MinOf(LadFormforPrint.FormLabel.Width, PrtDoc.DefaultPageSettings.Bounds.Width - PrtDoc.DefaultPageSettings.Margins.Left - PrtDoc.DefaultPageSettings.Margins.Right), LadFormforPrint.FormLabel.Height)
                        LadFormforPrint.FormLabel.DrawToBitmap(memoryImage, LadFormforPrint.FormLabel.ClientRectangle)
                        e.Graphics.DrawImage(memoryImage, PrtDoc.DefaultPageSettings.Margins.Left, HLocation)
                        memoryImage.Dispose()
                        TempFont.Dispose()
                        MyBrush.Dispose()
                        HLocation = HLocation + LadFormforPrint.FormLabel.Height
                    End If
                    ' pCtli persists between PrintPage calls, so a program continued on a new page
                    ' resumes at the network that did not fit.
                    While pCtli < LadFormforPrint.theNetworkArray.Count
                        TempNet = LadFormforPrint.theNetworkArray.Item(pCtli)
                        ' Page-break test. A new page starts when the network, as high as it is
                        ' drawn below, would reach past the bottom margin; it then goes at the top
                        ' of the next page.
                        If HLocation + SK.MinOf(TempNet.Height, PrtDoc.DefaultPageSettings.Bounds.Height - PrtDoc.DefaultPageSettings.Margins.Top - PrtDoc.DefaultPageSettings.Margins.Bottom) > e.MarginBounds.Bottom Then
                            'New page begin
                            HLocation = PrtDoc.DefaultPageSettings.Margins.Top
                            ' Example: with an 1100-unit page and 100-unit margins,
                            ' MarginBounds.Bottom is 1000. At HLocation 900, a 150-high network
                            ' would reach 1050, so it moves to the next page. A network taller
                            ' than 900 is measured as 900, so at the top (100 + 900 = 1000) it
                            ' still fits and is drawn cut to that height.
                            e.HasMorePages = True
                            PageNum += 1
                            ' Returning here leaves pCtli on the network that did not fit, so the
                            ' next PrintPage call draws it first, and PageNum above 1 skips the
                            ' heading.
                            Exit Sub
                        Else
                            memoryImage = New Bitmap(SK.MinOf(TempNet.Width, PrtDoc.DefaultPageSettings.Bounds.Width - PrtDoc.DefaultPageSettings.Margins.Left - PrtDoc.DefaultPageSettings.Margins.Right), SK.MinOf(TempNet.Height, PrtDoc.DefaultPageSettings.Bounds.Height - PrtDoc.DefaultPageSettings.Margins.Top - PrtDoc.DefaultPageSettings.Margins.Bottom))
                            TempNet.DrawToBitmap(memoryImage, TempNet.ClientRectangle)
                            e.Graphics.DrawImage(memoryImage, PrtDoc.DefaultPageSettings.Margins.Left, HLocation)
                            memoryImage.Dispose()
                            ' The position moves down by the network's full height, even when its
                            ' image was cut shorter.
                            HLocation = HLocation + TempNet.Height
                            pCtli += 1
                        End If
                    End While
                    ' Each further program starts on a fresh page with its own heading, because
                    ' the cursors are reset and another page is requested. When none is left,
                    ' HasMorePages stays at its per-page default of False, ending the job.
                    LadFormforPrint = SearchFormforPrint()
                    If LadFormforPrint IsNot Nothing Then
                        pCtli = 0
                        HLocation = PrtDoc.DefaultPageSettings.Margins.Top
                        PageNum = 1
                        e.HasMorePages = True
                    End If



                End If
            Case EditMode.TextMode
                ' The 10-point font is rebuilt on every page and the previous one disposed, so
                ' only one is held between pages.
                If printFont IsNot Nothing Then printFont.Dispose()
                printFont = New System.Drawing.Font("宋体", 10, FontStyle.Regular)
                Dim nPrintLineHeight As Integer, sLine As String
                ' Line spacing is the font's height as measured on this page's Graphics, rounded
                ' to a whole number by CInt.
                nPrintLineHeight = CInt(printFont.GetHeight(e.Graphics))
                If TextFormforPrint IsNot Nothing Then
                    'Here we print the Filename 
                    If PageNum = 1 Then
                        Dim TempFont As New System.Drawing.Font("宋体", 14, FontStyle.Regular)
                        e.Graphics.DrawString(TextFormforPrint.Name, TempFont, Brushes.Black, PrtDoc.DefaultPageSettings.Margins.Left, HLocation)
                        TempFont.Dispose()
                        HLocation = HLocation + 28
                    End If
                    While pCtli <= TextFormforPrint.LText.Lines.GetUpperBound(0)
                        sLine = TextFormforPrint.LText.Lines(pCtli)
                        ' The limit here is the page height less both margins, checked before each
                        ' line is drawn. With an 1100-unit page and 100-unit margins, a line
                        ' starting at 900 is drawn, and one starting below 900 goes to the next
                        ' page.
                        If HLocation > PrtDoc.DefaultPageSettings.Bounds.Height - PrtDoc.DefaultPageSettings.Margins.Bottom - PrtDoc.DefaultPageSettings.Margins.Top Then
                            'New page
                            HLocation = PrtDoc.DefaultPageSettings.Margins.Top
                            e.HasMorePages = True
                            PageNum += 1
                            ' As in ladder mode, pCtli stays on the undrawn line, so the next page
                            ' resumes there.
                            Exit Sub
                        Else
                            e.Graphics.DrawString(sLine, printFont, Brushes.Black, PrtDoc.DefaultPageSettings.Margins.Left, HLocation)
                            HLocation = HLocation + nPrintLineHeight
                            pCtli += 1
                        End If
                    End While
                    ' Same hand-over as ladder mode: the next chosen program begins on a new page,
                    ' or printing ends when SearchFormforPrint returns Nothing.
                    TextFormforPrint = SearchFormforPrint()
                    If TextFormforPrint IsNot Nothing Then
                        pCtli = 0
                        HLocation = PrtDoc.DefaultPageSettings.Margins.Top
                        PageNum = 1
                        e.HasMorePages = True
                    End If
                End If
        End Select

    End Sub

#End Region

End Class
