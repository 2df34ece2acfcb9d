' Keeps a progress bar cycling on each timer tick, to show ongoing work with no known end.
Imports System.Windows.Forms

Public Class WaitForm

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ProgressBar1.Increment(10)
        ' Restarting from zero once past 95 keeps the bar moving instead of stopping full.
        If ProgressBar1.Value > 95 Then ProgressBar1.Value = 0
    End Sub
End Class
