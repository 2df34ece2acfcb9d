''' <summary>
''' 打印 through the menu as a user does it: both programs ticked in 打印程序选择窗体, then the print
''' dialog. The PDF printer (cups-pdf, made the default by .ci/run) writes the job to ~/PDF.
''' </summary>
Public Class PrintTests
    ''' <summary>
    ''' Runs Action with Answering. The selection dialog, the first to come up, gets every program
    ''' ticked in its own answer, so OK can never come before the ticks.
    ''' </summary>
    Private Sub TickingAll(ByVal Action As Action, ByVal ParamArray Handlers As Action(Of Form)())
        Dim First As Action(Of Form) = If(Handlers.Length > 0, Handlers(0), Answer(DialogResult.OK))
        Dim Tick As Action(Of Form) = Sub(F)
                                          Dim Sel As 打印程序选择窗体 = DirectCast(F, 打印程序选择窗体)
                                          For i As Integer = 0 To Sel.SubListBox.Items.Count - 1
                                              Sel.SubListBox.SetItemChecked(i, True)
                                          Next
                                          First(F)
                                      End Sub
        Answering(Action, {Tick}.Concat(Handlers.Skip(1)).ToArray)
    End Sub

    Private Function PdfPages(ByVal File As String) As Integer
        Dim Info As New Diagnostics.ProcessStartInfo("pdfinfo", """" & File & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim Out As String = Diagnostics.Process.Start(Info).StandardOutput.ReadToEnd()
        Dim M = Text.RegularExpressions.Regex.Match(Out, "Pages:\s+(\d+)")
        Return If(M.Success, CInt(M.Groups(1).Value), 0)
    End Function

    ''' <summary>Where cups-pdf writes the jobs.</summary>
    Private Shared ReadOnly Dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")).FullName

    ''' <summary>Waits up to a minute for a PDF in Dir that is not in Before; returns its pages, 0 when none came.</summary>
    Private Function NewPdfPages(ByVal Before As String()) As Integer
        Dim Pages As Integer = 0
        For i As Integer = 1 To 600
            Dim Pdf As String = IO.Directory.GetFiles(Dir, "*.pdf").Except(Before).FirstOrDefault
            If Pdf IsNot Nothing Then Pages = PdfPages(Pdf)
            If Pages > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return Pages
    End Function

    ''' <summary>
    ''' 打印预览 with every program ticked; returns copies of the preview's pages, made directly
    ''' (Mono makes them on the first paint) instead of waiting for a paint.
    ''' </summary>
    Private Function PreviewPages(ByVal Main As xMainForm) As List(Of Drawing.Bitmap)
        Dim Pages As New List(Of Drawing.Bitmap)
        TickingAll(Sub() Main.PrintPreviewToolStripMenuItem.PerformClick(), Answer(DialogResult.OK),
                   Sub(F)
                       Dim Preview As PrintPreviewControl = DirectCast(F, PrintPreviewDialog).PrintPreviewControl
                       Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                       GetType(PrintPreviewControl).GetMethod("GeneratePreview", Flags).Invoke(Preview, Nothing)
                       For Each Page As Drawing.Printing.PreviewPageInfo In CType(GetType(PrintPreviewControl).GetField("page_infos", Flags).GetValue(Preview), Array)
                           Pages.Add(New Drawing.Bitmap(Page.Image))
                       Next
                       F.DialogResult = DialogResult.OK
                   End Sub)
        Return Pages
    End Function

    <Fact>
    Public Sub PrintingMainAndSubroutineWritesPdfWithTheirPages()
        Dim Before As String() = IO.Directory.GetFiles(Dir, "*.pdf")
        Dim Main As xMainForm = StartMain(Data("sample.bap"))
        Dim Seen As Integer = Messages.Count
        TickingAll(Sub() Main.PrintToolStripMenuItem.PerformClick())
        Assert.Equal(2, Messages.Count - Seen) ' the selection dialog, then the print dialog
        Dim Pages As Integer = NewPdfPages(Before)
        ' Each program starts on a page of its own, so two programs give two pages at least.
        Assert.True(Pages >= 2, "pages: " & Pages)
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub PrintThenPreviewThenPrintGivesPdfPreviewPagesAndPdf()
        Dim Before As String() = IO.Directory.GetFiles(Dir, "*.pdf")
        Dim Main As xMainForm = StartMain(Data("sample.bap"))
        TickingAll(Sub() Main.PrintToolStripMenuItem.PerformClick())
        Assert.True(NewPdfPages(Before) >= 2, "first print")
        Before = IO.Directory.GetFiles(Dir, "*.pdf")
        Dim Shown As Integer = PreviewPages(Main).Count
        Assert.True(Shown >= 2, "preview pages: " & Shown)
        TickingAll(Sub() Main.PrintToolStripMenuItem.PerformClick())
        Assert.True(NewPdfPages(Before) >= 2, "second print")
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub TallNetworkNearThePageEndGoesToTheNextPageNotPastTheBottomMargin()
        Dim Main As xMainForm = StartMain(Data("print-tall.bap"))
        Dim Bottom As Integer = Main.PrtDoc.DefaultPageSettings.PaperSize.Height - Main.PrtDoc.DefaultPageSettings.Margins.Bottom
        For Each Page As Drawing.Bitmap In PreviewPages(Main)
            For y As Integer = Bottom + 1 To Page.Height - 1
                For x As Integer = 0 To Page.Width - 1 Step 4
                    Assert.True(Page.GetPixel(x, y).GetBrightness > 0.9, "drawn below the bottom margin at y " & y)
                Next
            Next
        Next
        Main.Dispose()
    End Sub

    <Fact>
    Public Sub CancelInSelectionDialogPrintsNothing()
        Dim Main As xMainForm = StartMain(Data("sample.bap"))
        Dim Seen As Integer = Messages.Count
        TickingAll(Sub() Main.PrintToolStripMenuItem.PerformClick(), Answers(DialogResult.Cancel, DialogResult.Cancel))
        Assert.Equal(1, Messages.Count - Seen) ' no print dialog after 取消
        Main.Dispose()
    End Sub
End Class
