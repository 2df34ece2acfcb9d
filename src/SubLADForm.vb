''' <summary>
''' Form that edits one block as a vertical stack of ControlNetwork controls held in
''' theNetworkArray, with a caption label above them. Keyboard, menu and host calls act on the
''' network at OperNetworkIndex, while events from the array switch the active network, redo the
''' layout, move the cursor between networks and pass errors upward. GetInfo and SetInfo turn the
''' networks into a flat collection of ClassSentence objects and back, with each network introduced
''' by a NETWORK sentence. Editing calls push a NetworkOpeaInfo onto an undo stack, which Undo and
''' Redo replay while the host's undo buttons are kept current. ReArrange runs after every
''' structural change.
''' </summary>
Public Class SubLADForm
    ''' <summary>
    ''' Holds the networks in display order, and its positions are the indexes used by undo records,
    ''' ReArrange and the event handlers.
    ''' </summary>
    Public theNetworkArray As ArrayNetwork
    ''' <summary>
    ''' Position in theNetworkArray of the network that receives keys, commands and clipboard
    ''' actions.
    ''' </summary>
    Private OperNetworkIndex As Integer
    Event NeedRefUndoRedo()
    Private sHostForm As xMainForm
    ReadOnly Property HostForm() As xMainForm
        Get
            Return sHostForm
        End Get
    End Property
    Event LadErrorMsg(ByVal LADName As String, ByVal NWIndex As Integer, ByVal ErrorMsg As String)
    Sub New()
        MyBase.New()
        InitializeComponent()
        EditFormInitialize()
    End Sub
    ''' <summary>
    ''' The host is needed by RefUndoRedo, so forms built with the parameterless constructor cannot
    ''' record undo steps without failing.
    ''' </summary>
    Sub New(ByVal host As xMainForm)
        Me.New()
        sHostForm = host
    End Sub
    ''' <summary>
    ''' Keeps going after a network fails, so every network is compiled in one pass, and returns
    ''' False if any of them failed.
    ''' </summary>
    Function Compile(ByVal ISMAIN As Boolean) As Boolean
        Dim SW As Boolean = True
        Dim AN As ControlNetwork
        For Each AN In theNetworkArray
            If AN.Compile(ISMAIN) = False Then
                SW = False
            End If
        Next
        Return SW
    End Function

    ''' <summary>
    ''' Appends this form's sentences to InfoPool: an optional comment sentence holding "//" plus
    ''' the label text, then for each network a NETWORK header carrying its index, followed by
    ''' whatever that network adds.
    ''' </summary>
    Function GetInfo(ByVal InfoPool As Collection) As Boolean
        If FormLabel.Text & "" <> "" Then
            InfoPool.Add(New ClassSentence("//" & FormLabel.Text, False))
        End If
        Dim NWIndex As Integer
        For NWIndex = 0 To theNetworkArray.Count - 1
            Dim TheNW As ControlNetwork
            TheNW = theNetworkArray.Item(NWIndex)
            InfoPool.Add(New ClassSentence(CmdCC.CM("NETWORK"), NWIndex.ToString(), "", "", ""))
            Dim OldInfoCount As Integer
            OldInfoCount = InfoPool.Count
            ' On a failing network the function stops at once and leaves the sentences already
            ' appended in the pool.
            If TheNW.GetInfo(InfoPool) = False Then
                Return False
            End If
            ' If the network added nothing, its header is the last item and is removed, so network
            ' 2 with no content leaves no "NETWORK 2" entry.
            If InfoPool.Count = OldInfoCount Then
                InfoPool.Remove(InfoPool.Count)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the networks from InfoPool and consumes the sentences it uses from the front of the
    ''' collection, which is 1-based. It stops at a SUBRT sentence and leaves it in the pool for the
    ''' caller.
    ''' </summary>
    Function SetInfo(ByVal InfoPool As Collection) As Boolean
        Dim NWIndex As Integer = 0
        Dim InfoMaxCount As Integer
        ' The loop bound is MaxOf of the pool size and the current network count, measured before
        ' ClearAllNet runs.
        InfoMaxCount = MaxOf(InfoPool.Count, theNetworkArray.Count)
        theNetworkArray.ClearAllNet()
        If InfoPool.Count > 0 Then
            Dim ACS As ClassSentence = CType(InfoPool(1), ClassSentence)
            If ACS.InitMsg = MManager.InitMessage.ExpOnly Then
                ' Substring(2) drops the two leading characters, which matches the "//" prefix
                ' that GetInfo writes ahead of the label text.
                FormLabel.Text = ACS.Expl.Substring(2)
                InfoPool.Remove(1)
            ElseIf ACS.InitMsg = MManager.InitMessage.IsEmpty Then
                FormLabel.Text = ""
                InfoPool.Remove(1)
            Else
                FormLabel.Text = ""
            End If
        End If
        Do While NWIndex < InfoMaxCount AndAlso InfoPool.Count > 0
            Dim ACT As ClassSentence = CType(InfoPool(1), ClassSentence)
            ' CMD values are compared by reference (Is) against the instances returned by
            ' CmdCC.CM, not by name.
            If ACT.CMD Is CmdCC.CM("SUBRT") Then
                ReArrange()
                Return True
            End If
            If InfoPool.Count > 0 AndAlso ACT.CMD Is CmdCC.CM("NETWORK") Then
                InfoPool.Remove(1)
            End If
            Dim NwInfo As New Collection
            ' Gathers the body of network NWIndex: every sentence up to the next NETWORK or SUBRT
            ' header.
            Do While InfoPool.Count > 0 _
                    AndAlso CType(InfoPool(1), ClassSentence).CMD IsNot CmdCC.CM("NETWORK") _
                    AndAlso CType(InfoPool(1), ClassSentence).CMD IsNot CmdCC.CM("SUBRT")
                NwInfo.Add(InfoPool(1))
                InfoPool.Remove(1)
            Loop
            ' Each exit path calls ReArrange, so the layout and the active index match the rebuilt
            ' array even after a failure.
            If theNetworkArray.Item(NWIndex).SetInfo(NwInfo) = False Then
                ReArrange()
                Return False
            End If
            NWIndex += 1
        Loop
        ReArrange()
        Return True
    End Function
    ''' <summary>
    ''' Runs from the constructor before the host is assigned, and wires the array's events to this
    ''' form's handlers.
    ''' </summary>
    Private Sub EditFormInitialize()
        theNetworkArray = New ArrayNetwork(Me)
        AddHandler theNetworkArray.OperANetwork, AddressOf OperANetworkHandler
        AddHandler theNetworkArray.NetworkChangeScale, AddressOf NetworkChangeScaleHandler
        AddHandler theNetworkArray.NetworkAskForLostOper, AddressOf NetworkAskForLostOperHandler
        AddHandler theNetworkArray.NWReportError, AddressOf NWReportError
        FormLabel.Height = 32
    End Sub
    ''' <summary>
    ''' Relays a network's error with this form's Name, so listeners can tell which block and which
    ''' network reported it.
    ''' </summary>
    Private Sub NWReportError(ByVal SenderIndex As Integer, ByVal ErrorMsg As String)
        RaiseEvent LadErrorMsg(Me.Name, SenderIndex, ErrorMsg)
    End Sub
    ''' <summary>
    ''' UD True moves the cursor up to the previous network at the same column, and does nothing on
    ''' network 0. UD False moves it down to the next network.
    ''' </summary>
    Private Sub NetworkAskForLostOperHandler(ByVal NWIndex As Integer, ByVal OperXIndex As Integer, ByVal UD As Boolean)
        If UD AndAlso NWIndex > 0 Then
            theNetworkArray(NWIndex).LostOper()
            theNetworkArray(NWIndex - 1).OperControl(0, OperXIndex)
        ElseIf UD = False Then
            theNetworkArray(NWIndex + 1).OperControl(0, OperXIndex)
        End If
    End Sub
    ''' <summary>
    ''' Starts the form with NetworkIniNum empty networks, each appended at the end.
    ''' </summary>
    Private Sub SubLADForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        For i = 1 To MManager.NetworkIniNum
            Me.theNetworkArray.InsertNewLine(Me.theNetworkArray.Count)
        Next i
        Me.ReArrange()
    End Sub
    ''' <summary>
    ''' KeyData includes modifier flags, so a case matches only when the combined key value equals
    ''' that MManager.Key member.
    ''' </summary>
    Private Sub KeyDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim WS As MManager.Key
        WS = CType(e.KeyData, MManager.Key)
        Select Case WS
            Case MManager.Key.BackSpace
                Me.Manage(MManager.LadCMD.KeyBackSpace)
            Case MManager.Key.Del
                Me.Manage(MManager.LadCMD.KeyDel)
            Case MManager.Key.Right
                Me.Manage(MManager.LadCMD.KeyRight)
            Case MManager.Key.Left
                Me.Manage(MManager.LadCMD.KeyLeft)
            Case MManager.Key.Up
                Me.Manage(MManager.LadCMD.KeyUp)
            Case MManager.Key.Down
                Me.Manage(MManager.LadCMD.KeyDown)
        End Select
    End Sub

    'SubLADForm 键盘事件
    Function Manage(ByVal WS As MManager.LadCMD) As Boolean
        If WS = MManager.LadCMD.KeyDel AndAlso Me.theNetworkArray(Me.OperNetworkIndex).Selected = True Then
            Me.Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Remove, _
                                                Me.OperNetworkIndex, Me.theNetworkArray(Me.OperNetworkIndex)))
            Me.theNetworkArray.Remove(Me.OperNetworkIndex)
            Me.ReArrange()
        Else
            Me.Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Change, _
                                                Me.OperNetworkIndex, Me.theNetworkArray(Me.OperNetworkIndex)))
            Me.theNetworkArray(Me.OperNetworkIndex).Manage(WS)
        End If
        Return True
    End Function
    Function SetCommand(ByVal iCMD As ClassCMD) As Boolean
        ' The undo record is pushed before SetCommand changes the network, so it captures the
        ' state seen before the command.
        Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Change, _
                                            Me.OperNetworkIndex, Me.theNetworkArray(Me.OperNetworkIndex)))
        Me.theNetworkArray(OperNetworkIndex).SetCommand(iCMD)
    End Function
    ''' <summary>
    ''' When the active network changes, the old one gives up the cursor before the index moves, and
    ''' ReArrange then gives the new one focus.
    ''' </summary>
    Private Sub OperANetworkHandler(ByVal NetworkIndex As Integer)
        If Me.OperNetworkIndex <> NetworkIndex Then
            Me.theNetworkArray(Me.OperNetworkIndex).LostOper()
            Me.OperNetworkIndex = NetworkIndex
            Me.ReArrange()
        End If
        ' Appended as it is, with no undo entry and without taking the cursor from the network
        ' just activated.
        If NetworkIndex >= Me.theNetworkArray.Count - 1 Then
            Me.theNetworkArray.InsertNewLine(Me.theNetworkArray.Count)
            Me.ReArrange()
        End If
    End Sub
    Private Sub NetworkChangeScaleHandler(ByVal NetworkIndex As Integer)
        Me.ReArrange()
    End Sub
    Public Sub InsertNetwork(ByVal NetworkIndex As Integer)
        Me.Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Add, NetworkIndex, Nothing))
        Me.theNetworkArray(Me.OperNetworkIndex).LostOper()
        ' Indexes past the end are clamped to an append. An index equal to Count already appends
        ' through the else branch.
        If NetworkIndex > Me.theNetworkArray.Count Then
            Me.theNetworkArray.InsertNewLine(Me.theNetworkArray.Count)
        Else
            Me.theNetworkArray.InsertNewLine(NetworkIndex)
        End If
        Me.ReArrange()
    End Sub
    Public Sub DeleteNetwork()
        Me.Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Remove, _
                                    Me.OperNetworkIndex, Me.theNetworkArray(Me.OperNetworkIndex)))
        Me.theNetworkArray.Remove(Me.OperNetworkIndex)
        Me.ReArrange()
    End Sub
    ''' <summary>
    ''' Inserts the new network at the active position, which pushes the active network one place
    ''' down.
    ''' </summary>
    Public Sub InsertNetwork()
        Me.InsertNetwork(Me.OperNetworkIndex)
    End Sub
    ''' <summary>
    ''' Stacks the networks under the label and renumbers their names. For example, with the label
    ''' at Top 0 and Height 32, network 0 sits at 32, and if its height is 100 then network 1 sits
    ''' at 132. Index 0 is read directly, so at least one network must exist.
    ''' </summary>
    Private Sub ReArrange()
        Me.theNetworkArray(0).Top = Me.FormLabel.Top + Me.FormLabel.Height
        Me.theNetworkArray(0).NetName = "NetWork" & CStr(0)
        Dim i As Integer
        For i = 1 To Me.theNetworkArray.Count - 1
            Me.theNetworkArray(i).NetName = "NetWork" & CStr(i)
            Me.theNetworkArray(i).Top = Me.theNetworkArray(i - 1).Top + Me.theNetworkArray(i - 1).Height
        Next i
        ' Removing the last network leaves the active index past the end; the new last one takes it.
        If Me.OperNetworkIndex >= Me.theNetworkArray.Count Then Me.OperNetworkIndex = Me.theNetworkArray.Count - 1
        ' A removed network takes the keyboard focus with it under Mono, so the active one gets it back.
        If Me.OperNetworkIndex < Me.theNetworkArray.Count AndAlso Not Me.theNetworkArray(Me.OperNetworkIndex).Focused Then Me.theNetworkArray(Me.OperNetworkIndex).Focus()
    End Sub
    ''' <summary>
    ''' Closing only hides the form, so the instance and its networks stay alive and can be shown
    ''' again.
    ''' </summary>
    Private Sub SubLADForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        '使点关闭按钮无效
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub FormLabel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FormLabel.DoubleClick
        ' The undo record is taken from the active network before the caption dialog opens.
        Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Change, _
                                    OperNetworkIndex, theNetworkArray(OperNetworkIndex)))
        Dim WithForm As New FormGetText
        FormLabel.Text = WithForm.GetText("程序段 " & Name & " 注释", FormLabel.Text)
        WithForm.Dispose()
    End Sub

    ''' <summary>
    ''' A selected network is cloned into the network clipboard and removed. Otherwise the active
    ''' sentence is cloned into the sentence clipboard and replaced with a NULL sentence, and a
    ''' Change is recorded.
    ''' </summary>
    Public Sub Cut()
        Dim ACN As ControlNetwork = Me.theNetworkArray(Me.OperNetworkIndex)
        If ACN.Selected = True Then
            Me.Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Remove, _
                                        Me.OperNetworkIndex, Me.theNetworkArray(Me.OperNetworkIndex)))
            LadPasteStkNetwork = ACN.Clone()
            Me.theNetworkArray.Remove(Me.OperNetworkIndex)
            Me.ReArrange()
        Else
            Me.Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Change, _
                                Me.OperNetworkIndex, Me.theNetworkArray(Me.OperNetworkIndex)))
            LadPasteStkSentence = ACN.GetActEditSentence.clone
            Me.theNetworkArray(Me.OperNetworkIndex).SetSentence(New ClassSentence(CmdCC.CM("NULL"), "", "", "", ""))
        End If
    End Sub
    Public Sub Copy()
        Dim ACN As ControlNetwork = Me.theNetworkArray(Me.OperNetworkIndex)
        If ACN.Selected = True Then
            LadPasteStkNetwork = ACN.Clone()
        Else
            LadPasteStkSentence = ACN.GetActEditSentence.clone
        End If
    End Sub
    ''' <summary>
    ''' Edit overwrites the active sentence, Network inserts the stored network at the active
    ''' position, and NullK does nothing.
    ''' </summary>
    Public Sub Paste()
        Select Case LadPasteKind
            Case MManager.LadPasteKindEnum.Edit
                Me.Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Change, _
                                                    Me.OperNetworkIndex, Me.theNetworkArray(Me.OperNetworkIndex)))
                theNetworkArray.Item(Me.OperNetworkIndex).SetSentence(LadPasteStkSentence)
            Case MManager.LadPasteKindEnum.Network
                Me.Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Add, _
                                                    Me.OperNetworkIndex, Nothing))
                Me.theNetworkArray(Me.OperNetworkIndex).LostOper()
                Me.theNetworkArray.InsertNetwork(Me.OperNetworkIndex, LadPasteStkNetwork)
                Me.ReArrange()
            Case MManager.LadPasteKindEnum.NullK
        End Select
    End Sub
    Public Sub SelectAll()
        theNetworkArray(Me.OperNetworkIndex).SelectAll()
    End Sub
    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        Me.SelectAll()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Me.Copy()
    End Sub

#Region "处理回退"
    ''' <summary>
    ''' Collection is 1-based, so both stacks keep their top at Item(Count) and pop with
    ''' Remove(Count).
    ''' </summary>
    Private UndoLIFO As New Collection
    Private RedoLIFO As New Collection
    Private NotSaveFlag As Integer = 0

    ReadOnly Property CanUndo() As Boolean
        Get
            If Me.UndoLIFO.Count > 0 Then
                Return True
            End If
            Return False
        End Get
    End Property
    ReadOnly Property CanRedo() As Boolean
        Get
            If Me.RedoLIFO.Count > 0 Then
                Return True
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Pops the newest record, first pushes its inverse onto the redo stack, and then restores the
    ''' array. Add removes the inserted network, Remove reinserts OldNetwork, and Change swaps the
    ''' current network for OldNetwork.
    ''' </summary>
    Public Sub Undo()
        If Me.CanUndo Then
            ' The record is read here but popped only after the array has been restored and
            ' ReArrange has run.
            Dim tempinfo As NetworkOpeaInfo = CType(Me.UndoLIFO.Item(Me.UndoLIFO.Count), NetworkOpeaInfo)
            Dim OpInfo As NetworkOpeaInfo
            Select Case tempinfo.Opea
                Case NetworkOpeaInfo.OpeaKind.Add
                    OpInfo = New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Add, _
                                                    tempinfo.Index, Me.theNetworkArray(tempinfo.Index))
                    Me.SaveNow(OpInfo)

                    Me.theNetworkArray.Remove(tempinfo.Index)
                Case NetworkOpeaInfo.OpeaKind.Remove
                    OpInfo = New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Remove, _
                                                    tempinfo.Index, Nothing)
                    Me.SaveNow(OpInfo)

                    Me.theNetworkArray.InsertNetwork(tempinfo.Index, tempinfo.OldNetwork)
                Case NetworkOpeaInfo.OpeaKind.Change
                    OpInfo = New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Change, _
                                                    tempinfo.Index, Me.theNetworkArray(tempinfo.Index))
                    Me.SaveNow(OpInfo)

                    Me.theNetworkArray.Remove(tempinfo.Index)
                    Me.theNetworkArray.InsertNetwork(tempinfo.Index, tempinfo.OldNetwork)
            End Select
            Me.ReArrange()
            Me.UndoLIFO.Remove(Me.UndoLIFO.Count)
        End If
        Me.RefUndoRedo()
    End Sub
    ''' <summary>
    ''' Mirrors Undo: the record's inverse goes straight onto UndoLIFO rather than through Savedo,
    ''' because Savedo would clear the redo stack that is still being replayed.
    ''' </summary>
    Public Sub Redo()
        If Me.CanRedo Then
            Dim tempinfo As NetworkOpeaInfo = CType(Me.RedoLIFO.Item(Me.RedoLIFO.Count), NetworkOpeaInfo)
            Select Case tempinfo.Opea
                Case NetworkOpeaInfo.OpeaKind.Add
                    Me.UndoLIFO.Add(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Add, _
                                                        tempinfo.Index, Nothing))
                    ' For Add, the inserted object is the OldNetwork that Undo saved when it
                    ' removed the network.
                    Me.theNetworkArray.InsertNetwork(tempinfo.Index, tempinfo.OldNetwork)
                Case NetworkOpeaInfo.OpeaKind.Remove
                    Me.UndoLIFO.Add(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Remove, _
                                                        tempinfo.Index, theNetworkArray(tempinfo.Index)))
                    Me.theNetworkArray.Remove(tempinfo.Index)
                Case NetworkOpeaInfo.OpeaKind.Change
                    Me.UndoLIFO.Add(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Change, _
                                                        tempinfo.Index, theNetworkArray(tempinfo.Index)))
                    Me.theNetworkArray.Remove(tempinfo.Index)
                    Me.theNetworkArray.InsertNetwork(tempinfo.Index, tempinfo.OldNetwork)
            End Select
            Me.ReArrange()
            Me.RedoLIFO.Remove(Me.RedoLIFO.Count)
        End If
        Me.RefUndoRedo()
    End Sub
    ''' <summary>
    ''' A new edit invalidates the redo history, so the redo stack is emptied each time a record is
    ''' saved.
    ''' </summary>
    Private Sub Savedo(ByVal SaveOpea As NetworkOpeaInfo)
        Me.UndoLIFO.Add(SaveOpea)
        Me.ClearRedo()
        Me.RefUndoRedo()
    End Sub
    ''' <summary>
    ''' Used only by Undo, and it keeps the rest of the redo stack.
    ''' </summary>
    Private Sub SaveNow(ByVal SaveOpea As NetworkOpeaInfo)
        Me.RedoLIFO.Add(SaveOpea)
        Me.RefUndoRedo()
    End Sub

    Private Sub ClearRedo()
        ' Repeatedly removes the front item until the collection is empty.
        Do While Me.RedoLIFO.Count > 0
            Me.RedoLIFO.Remove(1)
        Loop
    End Sub
    ''' <summary>
    ''' Refreshes the host's undo and redo enable state after every stack change.
    ''' </summary>
    Private Sub RefUndoRedo()
        Me.HostForm.RefUndoRedoEnb()
    End Sub
    ''' <summary>
    ''' Lets outside code record a Change for a given network. Its position is found with
    ''' IList.IndexOf, which yields -1 when the network is not in the array.
    ''' </summary>
    Public Sub NetworkChange(ByVal Network As ControlNetwork)
        Savedo(New NetworkOpeaInfo(NetworkOpeaInfo.OpeaKind.Change, _
                                            CType(Me.theNetworkArray, IList).IndexOf(Network), Network))

    End Sub


#End Region
End Class
