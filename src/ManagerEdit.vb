Option Strict Off
Public Class ManagerEdit
    Public theArray As New Collection
    ''' <summary>
    ''' Copies every cell in two passes: the first keys each copy by its position, and the second
    ''' points each copy's MasterEdit at the copy stored under its original master's key. Each
    ''' master must therefore itself be in theArray, or the lookup by its Keystring fails.
    ''' </summary>
    Public Function clone(ByVal host As ControlNetwork) As ManagerEdit
        Dim temp As New ManagerEdit(host)
        For Each t As ControlEdit In theArray
            Dim t2 As ControlEdit = t.clone
            ' Each copy starts as its own master; the block links are copied in the next loop.
            t2.MasterEdit = t2
            temp.theArray.Add(t2, "#" & Str(t2.yIndex) & "#" & Str(t2.xIndex))
        Next
        ' This pass starts only after all copies exist, so any master can be found whatever order
        ' the collection gives. Only copies whose master is another cell are added to that
        ' master's SlaveEdits, so a master never lists itself.
        For Each t As ControlEdit In theArray
            Dim t2 As ControlEdit = temp.theArray(t.Keystring)
            t2.MasterEdit = temp.theArray(t.MasterEdit.Keystring)
            If t2.MasterEdit IsNot t2 Then t2.MasterEdit.SlaveEdits.Add(t2)
        Next
        Return temp
    End Function
    ''' <summary>
    ''' Shifts every cell at or right of xIndex one column to the right. Keys encode the position,
    ''' for example (y 2, x 3) is "# 2# 3" because Str puts a leading space before non-negative
    ''' numbers. So each cell is gathered first, removed under its old key, moved, and re-added
    ''' under the new one.
    ''' </summary>
    Public Sub InsertACol(ByVal xIndex As Integer)
        Dim tempCol As New Collection
        For Each t As ControlEdit In theArray
            If t.xIndex >= xIndex Then
                tempCol.Add(t)
            End If
        Next
        For Each t As ControlEdit In tempCol
            theArray.Remove(t.Keystring)
            ' A VER at the insertion column moves right with the rest, and a fresh VER is placed
            ' in the cell it left. Its old key is already free at this point. For example,
            ' inserting at x = 3 moves a VER at (2,3) to (2,4) and leaves a new VER at (2,3).
            If t.xIndex = xIndex Then
                If t.CMD Is CmdCC.CM("VER") Then
                    SetOrigCommand(t.yIndex, t.xIndex, New ClassSentence(CmdCC.CM("VER"), "", "", "", ""))
                End If
            End If
            t.xIndex += 1
        Next
        For Each t As ControlEdit In tempCol
            ' Elements pushed past the last column (31) are dropped for good.
            If t.xIndex <= 31 Then
                theArray.Add(t, t.Keystring)
            End If
        Next
        ' Only empties the temporary list; the cells themselves stay in theArray.
        While tempCol.Count > 0 : tempCol.Remove(1) : End While
    End Sub
    ''' <summary>
    ''' Shifts every cell at or below yIndex down one row. Keys are collected before any removal, so
    ''' theArray is not changed while it is being enumerated.
    ''' </summary>
    Public Sub InsertARow(ByVal yIndex As Integer)
        Dim tempCol As New Collection
        While tempCol.Count > 0 : tempCol.Remove(1) : End While
        Dim tempStringCol As New Collection
        For Each t As ControlEdit In theArray
            If t.yIndex >= yIndex Then
                tempStringCol.Add(t.Keystring)
            End If
        Next
        For Each t As String In tempStringCol
            tempCol.Add(theArray(t))
            theArray.Remove(t)
        Next
        For Each t As ControlEdit In tempCol
            ' A cell on the insertion row that belongs to a counter block or an MLINK gets an
            ' MLINK in the gap it leaves. That MLINK joins the same master, so the block stays
            ' unbroken across the new row. The shifted cell is still out of theArray at this
            ' point, so AddNewEdit finds the position free.
            If t.yIndex = yIndex Then
                Select Case t.CMD.BaseKind
                    Case "MLINK", "CTUD", "CTU", "CTD", "CTUDMID"
                        AddNewEdit(t.yIndex, t.xIndex, New ClassSentence(CmdCC.CM("MLINK"), "", "", "", ""))
                        Dim tempK As ControlEdit = theArray(t.Keystring)
                        tempK.MasterEdit = t.MasterEdit
                        tempK.MasterEdit.SlaveEdits.Add(tempK)
                End Select
            End If
            t.yIndex += 1
            theArray.Add(t, t.Keystring)
        Next
    End Sub
    ''' <summary>
    ''' Returns the largest yIndex in use, or 0 when there are no cells.
    ''' </summary>
    Public Function CheckScale() As Integer
        Dim t3 As Integer = 0
        For Each t As ControlEdit In theArray
            t3 = IIf(t.yIndex > t3, t.yIndex, t3)
        Next
        Return t3
    End Function
    Public Sub Clear()
        While theArray.Count > 0
            theArray.Remove(1)
        End While
    End Sub
    Sub New(ByVal host As ControlNetwork)
        HostControl = host
    End Sub

    Private ReadOnly HostControl As ControlNetwork
    Private SelectPointY, SelectPointX As Integer
    ''' <summary>
    ''' The grid geometry used here and in FindEditPosition is columns 108 px wide starting at x =
    ''' 24 and rows 80 px high starting at y = 18.
    ''' </summary>
    Public Sub DrawingAll(ByVal g As Graphics, Optional ByVal Selected As Boolean = False)
        If Selected Then
            g.Clear(Color.Blue)
        Else
            g.Clear(Color.White)
        End If
        For Each t As ControlEdit In theArray
            t.Drawing(g)
        Next
        ' The selection frame is drawn only when the host says it is being operated on, at the
        ' cell given by the host's operation indices.
        If HostControl.NowOperAtMe Then
            SelectPointX = HostControl.OperControlXIndex * 108 + 24
            SelectPointY = HostControl.OperControlYIndex * 80 + 18
            DrawingSelectedRect(g)
        End If

        ' The gray line marks the bottom edge of the control, and the black line at x = 19 marks
        ' the left margin.
        Dim p As New Pen(Color.Gray, 1)
        g.DrawLine(p, 19, HostControl.Height - 1, HostControl.Width, HostControl.Height - 1)
        p.Dispose()
        p = New Pen(Color.Black, 1)
        g.DrawLine(p, 19, 0, 19, HostControl.Height)
        p.Dispose()
    End Sub
    ''' <summary>
    ''' Paints on a Graphics made from the host control and disposes it afterwards. Add and remove
    ''' methods call this overload after each change.
    ''' </summary>
    Public Sub DrawingAll(ByVal Selected As Boolean)
        Dim g As Graphics = HostControl.CreateGraphics
        DrawingAll(g, Selected)
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Turns a pixel point into cell indices by removing the margins and rounding down to whole
    ''' cells. For example, (Y 100, X 250) gives Origy 82 and Origx 226, then tempy 80 and tempx
    ''' 216, so the result is row 1, column 2. Points on or inside the margins return False and
    ''' leave the ByRef results untouched; there is no upper bound.
    ''' </summary>
    Public Function FindEditPosition(ByVal PositionY As Integer, ByVal PositionX As Integer, ByRef ResultY As Integer, ByRef ResultX As Integer) As Boolean
        If PositionY > 18 AndAlso PositionX > 24 Then
            Dim Origx, Origy, tempx, tempy As Integer
            Origx = PositionX - 24
            Origy = PositionY - 18
            tempx = Origx - Origx Mod 108
            tempy = Origy - Origy Mod 80
            ResultY = tempy / 80
            ResultX = tempx / 108
            Return True
        End If
        Return False
    End Function
    Private Sub DrawingSelectedRect(ByVal g As Graphics)
        ' The frame starts 2 px outside the 108 x 80 cell and is 4 px larger than it, so the 3 px
        ' pen surrounds the cell.
        Dim R As New Rectangle(SelectPointX - 2, SelectPointY - 2, 112, 84)
        Dim Pen As New Pen(Color.Blue, 3)
        g.DrawRectangle(Pen, R)
        Pen.Dispose()
    End Sub

#Region "内部函数"
    ''' <summary>
    ''' With IncludeVER False, a VER found in the cell is removed as a side effect and the cell is
    ''' reported empty. Callers use this to clear the spot before adding a real element.
    ''' </summary>
    Private Function FindEdit(ByVal yIndex As Integer, ByVal xIndex As Integer, Optional ByVal IncludeVER As Boolean = True) As Boolean
        For Each t As ControlEdit In theArray
            If t.xIndex = xIndex AndAlso t.yIndex = yIndex Then
                If IncludeVER Then Return True
                If t.CMD.KeyString <> "VER" Then
                    Return True
                Else
                    theArray.Remove("#" & Str(yIndex) & "#" & Str(xIndex))
                    Return False
                End If
            End If
        Next
        Return False
    End Function
#End Region '内部函数
    ''' <summary>
    ''' Builds a counter block down one column after the host inserts a column at xIndex.
    ''' yIndexCollection holds ascending rows, indexed from 1. The first row gets the top element
    ''' and becomes master of every other cell, and the last row gets Value itself. Any rows left
    ''' between the given rows are filled with MLINK slaves. Keys other than CTUD, CTU and CTD still
    ''' insert the column but place nothing.
    ''' </summary>
    Default Public WriteOnly Property SetOrigMultiStackCommand(ByVal yIndexCollection As Collection, ByVal xIndex As Integer) As ClassSentence
        Set(ByVal Value As ClassSentence)
            HostControl.InsertACol(xIndex)
            Select Case Value.CMD.KeyString
                Case "CTUD"
                    SetOrigCommand(yIndexCollection(1), xIndex, New ClassSentence(CmdCC.CM("CTUDTOP"), "", "", "", ""))
                    SetOrigCommand(yIndexCollection(2), xIndex, New ClassSentence(CmdCC.CM("CTUDMID"), "", "", "", ""))
                    SetOrigCommand(yIndexCollection(3), xIndex, Value)
                    Dim t, t2, t3 As ControlEdit
                    t = theArray("#" & Str(yIndexCollection(1)) & "#" & Str(xIndex))
                    t2 = theArray("#" & Str(yIndexCollection(2)) & "#" & Str(xIndex))
                    t3 = theArray("#" & Str(yIndexCollection(3)) & "#" & Str(xIndex))
                    t.MasterEdit = t
                    t2.MasterEdit = t
                    t3.MasterEdit = t
                    t.SlaveEdits.Add(t2)
                    t.SlaveEdits.Add(t3)
                    Dim i As Integer
                    ' With consecutive rows, as SetCommand passes them, these loops run zero
                    ' times. MLINK fillers only appear when the rows leave gaps.
                    For i = yIndexCollection(1) + 1 To yIndexCollection(2) - 1
                        SetOrigCommand(i, xIndex, New ClassSentence(CmdCC.CM("MLINK"), "", "", "", ""))
                        Dim k As ControlEdit = theArray("#" & Str(i) & "#" & Str(xIndex))
                        k.MasterEdit = t
                        t.SlaveEdits.Add(k)
                    Next
                    For i = yIndexCollection(2) + 1 To yIndexCollection(3) - 1
                        SetOrigCommand(i, xIndex, New ClassSentence(CmdCC.CM("MLINK"), "", "", "", ""))
                        Dim k As ControlEdit = theArray("#" & Str(i) & "#" & Str(xIndex))
                        k.MasterEdit = t
                        t.SlaveEdits.Add(k)
                    Next
                Case "CTU"
                    SetOrigCommand(yIndexCollection(1), xIndex, New ClassSentence(CmdCC.CM("CTUTOP"), "", "", "", ""))
                    SetOrigCommand(yIndexCollection(2), xIndex, Value)
                    Dim t, t2 As ControlEdit
                    t = theArray("#" & Str(yIndexCollection(1)) & "#" & Str(xIndex))
                    t2 = theArray("#" & Str(yIndexCollection(2)) & "#" & Str(xIndex))
                    t.MasterEdit = t
                    t2.MasterEdit = t
                    t.SlaveEdits.Add(t2)
                    Dim i As Integer
                    For i = yIndexCollection(1) + 1 To yIndexCollection(2) - 1
                        SetOrigCommand(i, xIndex, New ClassSentence(CmdCC.CM("MLINK"), "", "", "", ""))
                        Dim k As ControlEdit = theArray("#" & Str(i) & "#" & Str(xIndex))
                        k.MasterEdit = t
                        t.SlaveEdits.Add(k)
                    Next
                Case "CTD"
                    SetOrigCommand(yIndexCollection(1), xIndex, New ClassSentence(CmdCC.CM("CTDTOP"), "", "", "", ""))
                    SetOrigCommand(yIndexCollection(2), xIndex, Value)
                    Dim t, t2 As ControlEdit
                    t = theArray("#" & Str(yIndexCollection(1)) & "#" & Str(xIndex))
                    t2 = theArray("#" & Str(yIndexCollection(2)) & "#" & Str(xIndex))
                    t.MasterEdit = t
                    t2.MasterEdit = t
                    t.SlaveEdits.Add(t2)
                    Dim i As Integer
                    For i = yIndexCollection(1) + 1 To yIndexCollection(2) - 1
                        SetOrigCommand(i, xIndex, New ClassSentence(CmdCC.CM("MLINK"), "", "", "", ""))
                        Dim k As ControlEdit = theArray("#" & Str(i) & "#" & Str(xIndex))
                        k.MasterEdit = t
                        t.SlaveEdits.Add(k)
                    Next
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing for an empty cell. A VER counts as an occupant here, because FindEdit is
    ''' called with IncludeVER left True.
    ''' </summary>
    Public ReadOnly Property Sentence(ByVal yIndex As Integer, ByVal xIndex As Integer) As ClassSentence
        Get
            If FindEdit(yIndex, xIndex) Then
                Dim t As ControlEdit = theArray("#" & Str(yIndex) & "#" & Str(xIndex))
                Return t.Sentence
            End If
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ManageCMD(ByVal yIndex As Integer, ByVal xIndex As Integer) As ClassCMD
        Get
            If FindEdit(yIndex, xIndex) Then
                Dim t As ControlEdit = theArray("#" & Str(yIndex) & "#" & Str(xIndex))
                Return t.CMD
            End If
            ' An empty cell reports the NULL command rather than Nothing.
            Return CmdCC.CM("NULL")
        End Get

    End Property
    ''' <summary>
    ''' Adds without redraw or GetInfo. NULL is ignored, a VER in the cell gives way (as the one
    ''' InsertACol leaves where a block goes), and any other used key makes Collection.Add throw.
    ''' </summary>
    Public Sub SetOrigCommand(ByVal yIndex As Integer, ByVal xIndex As Integer, ByVal Sentence As ClassSentence)
        ' The FindEdit call is made only for its side effect, which clears a VER from the cell.
        If Sentence.CMD.KeyString = "NULL" Then Exit Sub
        FindEdit(yIndex, xIndex, False)
        Dim t As New ControlEdit
        t.xIndex = xIndex
        t.yIndex = yIndex
        theArray.Add(t, "#" & Str(yIndex) & "#" & Str(xIndex))
        t.Sentence = Sentence
        t.MasterEdit = t
    End Sub
    ''' <summary>
    ''' NULL deletes the whole block the cell belongs to. The counter kinds take two or three
    ''' consecutive rows from yIndex, and GetInfo then runs on the bottom cell, the one holding the
    ''' given sentence.
    ''' </summary>
    Public Sub SetCommand(ByVal yIndex As Integer, ByVal xIndex As Integer, ByVal Sentence As ClassSentence)
        Select Case Sentence.CMD.KeyString
            Case "NULL"
                If FindEdit(yIndex, xIndex) Then
                    Me.RemoveEdit(yIndex, xIndex)
                End If
            Case "CTUD"

                Dim tempcol As New Collection
                tempcol.Add(yIndex)
                tempcol.Add(yIndex + 1)
                tempcol.Add(yIndex + 2)
                SetOrigMultiStackCommand(tempcol, xIndex) = Sentence
                Dim t2 As ControlEdit
                t2 = theArray("#" & Str(yIndex + 2) & "#" & Str(xIndex))
                t2.GetInfo()

            Case "CTU", "CTD"

                Dim tempcol As New Collection
                tempcol.Add(yIndex)
                tempcol.Add(yIndex + 1)
                SetOrigMultiStackCommand(tempcol, xIndex) = Sentence
                Dim t2 As ControlEdit
                t2 = theArray("#" & Str(yIndex + 1) & "#" & Str(xIndex))
                t2.GetInfo()

            Case Else

                ' If the cell or its left neighbour is occupied, a column is inserted first.
                ' AddNewEdit still skips the add if a non-VER element remains in the cell after
                ' that.
                If FindEdit(yIndex, xIndex) OrElse FindEdit(yIndex, xIndex - 1) Then
                    Me.HostControl.InsertACol(xIndex)
                End If
                Me.AddNewEdit(yIndex, xIndex, Sentence)
        End Select

    End Sub
    ''' <summary>
    ''' Follows the same cases as SetCommand, but GetInfo is never called. Counter blocks are also
    ''' not redrawn here.
    ''' </summary>
    Public Sub SetSentence(ByVal yIndex As Integer, ByVal xIndex As Integer, ByVal Sentence As ClassSentence)
        Select Case Sentence.CMD.KeyString
            Case "NULL"
                If FindEdit(yIndex, xIndex) Then
                    Me.RemoveEdit(yIndex, xIndex)
                End If
            Case "CTUD"
                Dim tempcol As New Collection
                tempcol.Add(yIndex)
                tempcol.Add(yIndex + 1)
                tempcol.Add(yIndex + 2)
                SetOrigMultiStackCommand(tempcol, xIndex) = Sentence
            Case "CTU", "CTD"
                Dim tempcol As New Collection
                tempcol.Add(yIndex)
                tempcol.Add(yIndex + 1)
                SetOrigMultiStackCommand(tempcol, xIndex) = Sentence
            Case Else
                If FindEdit(yIndex, xIndex) OrElse FindEdit(yIndex, xIndex - 1) Then
                    Me.HostControl.InsertACol(xIndex)
                End If
                Me.AddNewEditWithoutGetinfo(yIndex, xIndex, Sentence)
        End Select
    End Sub

    ''' <summary>
    ''' Runs GetInfo on the first cell found at the position and does nothing for an empty cell.
    ''' </summary>
    Public Sub ReGetCommand(ByVal yIndex As Integer, ByVal xIndex As Integer)
        For Each t As ControlEdit In theArray
            If t.xIndex = xIndex AndAlso t.yIndex = yIndex Then
                t.GetInfo()
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Unlike the Sentence property, this returns a NULL sentence for an empty cell and leaves any
    ''' VER in place.
    ''' </summary>
    Public Function GetEditSentence(ByVal yIndex As Integer, ByVal xIndex As Integer) As ClassSentence
        For Each t As ControlEdit In theArray
            If t.xIndex = xIndex AndAlso t.yIndex = yIndex Then
                Return t.Sentence
            End If
        Next
        Return New ClassSentence(CmdCC.CM("NULL"), "", "", "", "")
    End Function
#Region "添加删除"
    ''' <summary>
    ''' The new cell is its own master with no slaves. It is drawn before GetInfo runs, so it is on
    ''' screen while GetInfo works, and drawn again afterwards with the result.
    ''' </summary>
    Private Sub AddNewEdit(ByVal yIndex As Integer, ByVal xIndex As Integer, ByVal Sentence As ClassSentence)
        If FindEdit(yIndex, xIndex, False) Then
            Exit Sub
        End If
        Dim t As New ControlEdit
        t.xIndex = xIndex
        t.yIndex = yIndex
        theArray.Add(t, t.Keystring)
        t.Sentence = Sentence
        t.MasterEdit = t
        DrawingAll(False)
        t.GetInfo()
        DrawingAll(False)
    End Sub
    Private Sub AddNewEditWithoutGetinfo(ByVal yIndex As Integer, ByVal xIndex As Integer, ByVal Sentence As ClassSentence)
        If FindEdit(yIndex, xIndex, False) Then
            Exit Sub
        End If
        Dim t As New ControlEdit
        t.xIndex = xIndex
        t.yIndex = yIndex
        theArray.Add(t, t.Keystring)
        t.Sentence = Sentence
        t.MasterEdit = t
        DrawingAll(False)
    End Sub
    ''' <summary>
    ''' Deletes the whole block through its master, whichever cell of the block was hit. For a plain
    ''' cell, which is its own master with no slaves, only that cell goes.
    ''' </summary>
    Private Sub RemoveEdit(ByVal yIndex As Integer, ByVal xIndex As Integer)
        If Me.FindEdit(yIndex, xIndex) Then
            Dim tmp As ControlEdit = theArray("#" & Str(yIndex) & "#" & Str(xIndex))
            Dim tmp2 As ControlEdit = tmp.MasterEdit
            If tmp2.SlaveEdits.Count <> 0 Then
                For Each temp3 As ControlEdit In tmp2.SlaveEdits
                    theArray.Remove(temp3.Keystring)
                Next
            End If
            theArray.Remove(tmp2.Keystring)
            DrawingAll(False)
        End If
    End Sub
#End Region '添加删除

End Class
