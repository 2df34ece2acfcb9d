' Hosts one SuperText editor that fills the form and passes editing, undo/redo, info and compile
' calls straight through to it. The editor's error event is raised again here as ErrorManager with
' ClearBefore False. Its undo-state event makes the host form refresh its undo/redo controls
' through HostForm. Closing only hides the form, so the editor and its text survive between
' showings.
Option Strict On
Public Class SubTextForm

    Public Sub New()
        MyBase.New()

        'Windows 窗体设计器需要该调用。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Built along with the form; Load adds it to the form's controls, and WithEvents binds the two
    ''' relay handlers at the end of the class.
    ''' </summary>
    Public WithEvents LText As SuperText = New SuperText
    Public Event ErrorManager(ByVal ErrorMessage As String, ByVal ClearBefore As Boolean)
    Private sHostForm As xMainForm

    ''' <summary>
    ''' Runs the designer constructor first; LText_NeedRefUndoRedo calls back into the host given
    ''' here.
    ''' </summary>
    Public Sub New(ByVal host As xMainForm)
        Me.New
        sHostForm = host
    End Sub

    Public ReadOnly Property HostForm As xMainForm
        Get
            Return sHostForm
        End Get
    End Property

    Public Function GetInfo(ByVal InfoPool As Collection) As Boolean
        Return LText.GetInfo(InfoPool)
    End Function

    Public Function Compile(ByVal ISMAIN As Boolean) As Boolean
        Return LText.Compile(ISMAIN)
    End Function

    ''' <summary>
    ''' Moves sentences from the front of InfoPool into the editor, removing each one it takes from
    ''' the caller's collection. It stops before the first sentence whose command is
    ''' CmdCC.CM("SUBRT") and leaves that one in the pool. Example: three sentences followed by
    ''' SUBRT leave iint at 4, so ReDim to 2 keeps three lines; a SUBRT first gives an empty array.
    ''' The editor's whole text is replaced.
    ''' </summary>
    Public Function SetInfo(ByVal InfoPool As Collection) As Boolean
        Dim itemS As ClassSentence
        Dim tStrings(InfoPool.Count) As String    '动态数组，只对声明时只有上标的数组使用，否则使用redim
        Dim iint As Integer
        iint = 1
        Do While InfoPool.Count > 0
            itemS = CType(InfoPool.Item(1), ClassSentence)
            ' Is compares references, so only that exact command object ends the block.
            If itemS.CMD Is CmdCC.CM("SUBRT") Then
                ReDim Preserve tStrings(iint - 2)
                LText.Lines = tStrings
                Return True
            End If
            tStrings(iint - 1) = itemS.SentenceString
            iint = iint + 1
            InfoPool.Remove(1)
        Loop
        ReDim Preserve tStrings(iint - 2)
        LText.Lines = tStrings
        Return True
    End Function

    ''' <summary>
    ''' A command with one to three parameters is filled in through FormGetEditInfo; any other count
    ''' is inserted without parameters. The result replaces the current selection, wrapped in line
    ''' breaks so it sits on its own line.
    ''' </summary>
    Public Function SetCommand(ByVal iCMD As ClassCMD) As Boolean
        Dim iSentence As New ClassSentence(iCMD, "", "", "", "")
        Select Case iCMD.ParaNum  '根据参数个数使用相应的编辑窗口编辑SETCMD参数，如给list设定接受信息“-1”
            Case 1, 2, 3
                Dim EditForm As New FormGetEditInfo
                EditForm.GetInfo(iSentence)
                EditForm.Dispose()
        End Select
        LText.SelectedText = (ControlChars.CrLf & iSentence.SentenceString & ControlChars.CrLf)
        Return True
    End Function

    Private Sub SubTextForm_Load( ByVal sender As System.Object, ByVal e As System.EventArgs ) Handles MyBase.Load
        LText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Controls.Add(LText)
        TextArrange()
        ' This is the same face and size that SuperText.ToNormal gives each rescanned line.
        LText.Font = New System.Drawing.Font("宋体", 12, System.Drawing.FontStyle.Regular)
        LText.Show()
    End Sub

    ''' <summary>
    ''' Leaves margins of 12 wide and 35 high, with floors of 10 and 5 for tiny forms; a 300 by 200
    ''' form gives an editor of 288 by 165.
    ''' </summary>
    Private Sub TextArrange()
        LText.Top = 0
        If Me.Width > 22 Then
            LText.Width = Me.Width - 12
        Else
            LText.Width = 10
        End If
        If Me.Height > 40 Then
            LText.Height = Me.Height - 35
        Else
            LText.Height = 5
        End If
    End Sub

    Private Sub SubTextForm_Resize( ByVal sender As Object, ByVal e As System.EventArgs ) Handles MyBase.Resize
        TextArrange()
    End Sub

    ''' <summary>
    ''' Cancelling and hiding keeps this instance alive for reuse.
    ''' </summary>
    Private Sub SubTextForm_Closing( ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs ) Handles MyBase.Closing
        e.Cancel = True
        Me.Hide()
    End Sub

    Public ReadOnly Property CanReDo() As Boolean
        Get
            Return LText.CanRedo
        End Get
    End Property

    Public ReadOnly Property CanUnDo() As Boolean
        Get
            Return LText.CanUndo
        End Get
    End Property

    Public Function Undo() As Boolean
        LText.Undo()
    End Function

    Public Function Redo() As Boolean
        LText.Redo()
    End Function

    Public Sub Cut()
        LText.Cut()
    End Sub

    Public Sub Copy()
        LText.Copy()
    End Sub

    Public Sub Paste()
        LText.Paste()
    End Sub

    Public Sub SelectAll()
        LText.SelectAll()
    End Sub

    Private Sub LText_ErrorManager( ByVal ErrorMessage As String ) Handles LText.ErrorManager
        RaiseEvent ErrorManager(ErrorMessage, False)
    End Sub

    Private Sub LText_NeedRefUndoRedo() Handles LText.NeedRefUndoRedo
        Me.HostForm.RefUndoRedoEnb()
    End Sub
End Class
