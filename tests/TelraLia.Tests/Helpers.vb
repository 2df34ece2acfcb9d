<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the main window as start.vb does, and answers the program's own message boxes and
''' dialogs while an action runs, recording what they said.
''' </summary>
Public Module Helpers
    Public ReadOnly DataDir As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Helpers).Assembly.Location), "..", "..", "..", "..", "data")

    Public Function Data(ByVal Name As String) As String
        Return IO.Path.GetFullPath(IO.Path.Combine(DataDir, Name))
    End Function

    Public Function StartMain(Optional ByVal FileName As String = "", Optional ByVal Reply As DialogResult = DialogResult.OK) As xMainForm
        Dim Main As xMainForm = Nothing
        ' Fonts that earlier tests left are finalized now, while no window draws: under Mono,
        ' libgdiplus can crash when its finalizer frees a font during text drawing.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Answering(Sub() Main = New xMainForm(FileName), Answer(Reply))
        Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    Public Messages As New List(Of String)

    ''' <summary>
    ''' Runs Action; each modal dialog that comes up meanwhile is recorded in Messages (a message
    ''' box's text, else the dialog's title) and handed to the next handler (Answer(OK) when none is
    ''' left). Returns what this call recorded, joined by "|".
    ''' </summary>
    Public Function Answering(ByVal Action As Action, ByVal ParamArray Handlers As Action(Of Form)()) As String
        Dim Queue As New Queue(Of Action(Of Form))(Handlers)
        Dim Seen As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim First As Integer = Messages.Count
        Dim Tmr As New Timer With {.Interval = 100}
        AddHandler Tmr.Tick, Sub()
                                 For Each F As Form In Application.OpenForms.Cast(Of Form).ToArray
                                     If F.Modal AndAlso F.Visible AndAlso Not Seen.Contains(F) Then
                                         Seen.Add(F)
                                         Dim Text As Reflection.FieldInfo = F.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                         Messages.Add(If(Text Is Nothing, F.Text, CStr(Text.GetValue(F))))
                                         If Queue.Count > 0 Then Queue.Dequeue()(F) Else Answer(DialogResult.OK)(F)
                                     End If
                                 Next
                             End Sub
        Tmr.Start()
        Try
            Action()
        Finally
            Tmr.Stop()
        End Try
        Return String.Join("|", Messages.Skip(First))
    End Function

    ''' <summary>OK presses the dialog's accept button where it has one, as a file dialog needs.</summary>
    Public Function Answer(ByVal Result As DialogResult) As Action(Of Form)
        Return Sub(F)
                   If Result = DialogResult.OK AndAlso F.AcceptButton IsNot Nothing Then F.BeginInvoke(New Action(AddressOf F.AcceptButton.PerformClick)) Else F.DialogResult = Result
               End Sub
    End Function

    Public Function Answers(ByVal ParamArray Results As DialogResult()) As Action(Of Form)()
        Return Results.Select(Function(R) Answer(R)).ToArray
    End Function
End Module
