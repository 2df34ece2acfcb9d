' Entry point that shows the main form modally, and shows the same form again whenever ShowDialog
' throws. Afterwards, a fresh form is shown the same way each time NewWindows has set the flag.
Imports System.Windows.Forms
Module start
    Private theMainform As xMainForm
    Private ShowAgain As Boolean
    Private xNewWindow As Boolean = False
    Public Function NewWindows(Optional ByVal Want As Boolean = True) As Boolean
        xNewWindow = Want
    End Function

    Public Sub main()
        ShowAgain = True
        Dim args As String() = System.Environment.GetCommandLineArgs()
        ' args(0) is the program path, so args(1) is the first user argument.
        If args.Length >= 2 Then
            theMainform = New xMainForm(args(1))
        Else
            theMainform = New xMainForm("")
        End If

        Do While ShowAgain
            Try
                ShowAgain = False
                theMainform.ShowDialog()
            Catch ex As Exception
                ShowAgain = True
            End Try
        Loop

        Do While xNewWindow
            ' Cleared first, so the loop ends unless NewWindows runs again while this form is
            ' open.
            xNewWindow = False
            theMainform = New xMainForm("")
            ShowAgain = True
            Do While ShowAgain
                Try
                    ShowAgain = False
                    theMainform.ShowDialog()
                Catch ex As Exception
                    ShowAgain = True
                End Try
            Loop
        Loop
    End Sub

End Module
