Imports System.Windows.Forms
Module start
    Private theMainform As xMainForm
    Private EC As Boolean
    Private xNewWindow As Boolean = False
    Public Function NewWindows(Optional ByVal Want As Boolean = True) As Boolean
        xNewWindow = Want
    End Function

    Public Sub main()
        EC = True
        Dim args As String() = System.Environment.GetCommandLineArgs()
        If args.Length >= 2 Then
            theMainform = New xMainForm(args(1))
        Else
            theMainform = New xMainForm("")
        End If

        Do While EC
            Try
                ' Cleared first so a normal close ends the loop; an exception sets it again and
                ' the same form is shown anew.
                EC = False
                theMainform.ShowDialog()
            Catch ex As Exception
                EC = True
            End Try
        Loop

        ' Checked only after the current window closes, so each request opens one fresh window.
        Do While xNewWindow
            xNewWindow = False
            theMainform = New xMainForm("")
            EC = True
            Do While EC
                Try
                    EC = False
                    theMainform.ShowDialog()
                Catch ex As Exception
                    EC = True
                End Try
            Loop
        Loop
    End Sub

End Module
