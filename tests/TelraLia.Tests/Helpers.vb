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

    Public Function StartMain(Optional ByVal FileName As String = "", Optional ByVal Answers As DialogResult() = Nothing) As xMainForm
        Dim Main As xMainForm = Nothing
        Answering(Sub() Main = New xMainForm(FileName), Answers)
        Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    Public Messages As New List(Of String)

    ''' <summary>
    ''' Runs Action; each modal dialog that comes up meanwhile is recorded (its text and its labels'
    ''' text) and closed with the next answer (OK when none is left).
    ''' </summary>
    Public Sub Answering(ByVal Action As Action, Optional ByVal Answers As DialogResult() = Nothing)
        Dim Queue As New Queue(Of DialogResult)(If(Answers, New DialogResult() {}))
        Dim Known As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim Tmr As New Timer With {.Interval = 100}
        AddHandler Tmr.Tick, Sub()
                                 For Each F As Form In Application.OpenForms.Cast(Of Form).ToArray
                                     If F.Modal AndAlso Not Known.Contains(F) Then
                                         Messages.Add(F.Text & "|" & String.Join("|", AllText(F)))
                                         F.DialogResult = If(Queue.Count > 0, Queue.Dequeue, DialogResult.OK)
                                     End If
                                 Next
                             End Sub
        Tmr.Start()
        Try
            Action()
        Finally
            Tmr.Stop()
        End Try
    End Sub

    Private Function AllText(ByVal C As Control) As List(Of String)
        Dim L As New List(Of String)
        For Each Child As Control In C.Controls
            If Child.Text <> "" Then L.Add(Child.Text)
            L.AddRange(AllText(Child))
        Next
        Return L
    End Function
End Module
