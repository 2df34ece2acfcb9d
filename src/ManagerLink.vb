Imports System.Drawing
Imports System.Windows.Forms

Public Class ManagerLink

    Dim theArray As New Collection


    Private ReadOnly HostControl As ControlNetwork
    Public Sub New(ByVal host As ControlNetwork)
        HostControl = host
    End Sub

    Public Function clone(ByVal host As ControlNetwork) As ManagerLink
        Dim toBeReturn As New ManagerLink(host)
        Dim temp As ControlLink

        ' Fresh ControlLink objects mean the clone shares no links with this manager.
        For Each od As ControlLink In theArray
            temp = New ControlLink
            temp.xIndex = od.xIndex
            temp.yIndex = od.yIndex
            toBeReturn.theArray.Add(temp, temp.Keystring)
        Next

        Return toBeReturn
    End Function


    Public Sub InsertACol(ByVal xIndex As Integer)

        '***************************************
        ' Step0 求出完全包含此列以后的offend数组
        Dim offCol As New Collection
        ' The affected links are gathered first so theArray is not changed while it is being
        ' enumerated.
        For Each od As ControlLink In theArray
            If od.xIndex >= xIndex Then
                offCol.Add(od)
            End If
        Next
        ' End of Step0
        '*****************************************

        '*****************************************
        ' Step1 injure Array
        For Each od As ControlLink In offCol
            ' Each link is removed under its current key before its index changes, because
            ' keys are built from the indices (as in Remove).
            theArray.Remove(od.Keystring)
            od.xIndex += 1
        Next
        ' End of Step1
        '*****************************************

        '**********************************************
        ' Step2 reAdd those data
        For Each od As ControlLink In offCol
            ' Links pushed past column 32 are dropped for good; rows have no such limit.
            If od.xIndex <= 32 Then
                theArray.Add(od, od.Keystring)
            End If
        Next
        ' End of Step2
        '*********************************************

        '*********************************************
        ' Step3 clear offdata
        While offCol.Count > 0
            offCol.Remove(1)
        End While
        ' End of Step3
        '************************************************

    End Sub

    Public Sub InsertARow(ByVal yIndex As Integer)
        '***************************************
        ' Step0 求出完全包含此列以后的offend数组
        Dim offCol As New Collection
        For Each od As ControlLink In theArray
            If od.yIndex >= yIndex - 1 Then
                offCol.Add(od)
            End If
        Next
        ' End of Step0
        '*****************************************

        '*****************************************
        ' Step1 injure Array
        For Each od As ControlLink In offCol
            theArray.Remove(od.Keystring)
            ' A link that reaches down into the inserted row (it starts on the row above) also
            ' leaves a new link at its old position and moves on through the inserted row, so the
            ' line stays joined in that column. The old link has already been removed, so
            ' FindLink does not block this.
            If od.yIndex = yIndex - 1 Then AddNewLink(od.yIndex, od.xIndex)
            od.yIndex += 1
        Next
        ' End of Step1
        '*****************************************
        '**********************************************
        ' Step2 reAdd those data
        For Each od As ControlLink In offCol
            theArray.Add(od, od.Keystring)
        Next
        ' End of Step2
        '*********************************************

    End Sub

    ''' <summary>
    ''' Returns the largest row index in use, or 0 when there are no links.
    ''' </summary>
    Public Function CheckScale() As Integer
        Dim maxX As Integer = 0
        For Each od As ControlLink In theArray
            maxX = IIf(od.yIndex > maxX, od.yIndex, maxX)
        Next
        Return maxX
    End Function

    Default Public Property Linked(ByVal yIndex As Integer, ByVal xIndex As Integer) As Boolean
        Get
            Return FindLink(yIndex, xIndex)
        End Get
        Set(ByVal value As Boolean)
            If value Then
                AddNewLink(yIndex, xIndex)
            Else
                Remove(yIndex, xIndex)
            End If
        End Set
    End Property

    Public Sub Clear()
        While theArray.Count > 0
            theArray.Remove(1)
        End While
    End Sub

    Private Sub Remove(ByVal yIndex As Integer, ByVal xIndex As Integer)
        ' Collection.Remove throws on a missing key, so a link that is not there is skipped.
        If FindLink(yIndex, xIndex) Then
            theArray.Remove("#" & Str(yIndex) & "#" & Str(xIndex))
        End If
    End Sub

    Private Sub AddNewLink(ByVal yIndex As Integer, ByVal xIndex As Integer)
        ' Duplicate links and negative indices are ignored.
        If FindLink(yIndex, xIndex) = False AndAlso yIndex >= 0 AndAlso xIndex >= 0 Then
            Dim newobjk As New ControlLink
            newobjk.xIndex = xIndex
            newobjk.yIndex = yIndex
            theArray.Add(newobjk, newobjk.Keystring)
        End If

    End Sub
    Private Function FindLink(ByVal yIndex As Integer, ByVal xIndex As Integer) As Boolean
        For Each objk As ControlLink In theArray
            If objk.xIndex = xIndex AndAlso objk.yIndex = yIndex Then
                Return True
            End If
        Next
        Return False

    End Function

    Public Sub DrawingAll(ByVal g As Graphics)
        For Each od As ControlLink In theArray
            od.Drawing(g)
        Next
    End Sub
    Public Sub DrawingAll()
        Dim g As Graphics = HostControl.CreateGraphics

        DrawingAll(g)

        ' This overload owns the Graphics it creates; the other overload leaves disposal to
        ' its caller.
        g.Dispose()
    End Sub

End Class
