''' <summary>
''' Maps a grid cell (xIndex, yIndex) to pixel coordinates and a text key, and draws an 80-pixel
''' vertical line down from its top-left point.
''' </summary>
Public Class ControlLink
    Public xIndex As Integer
    Public yIndex As Integer
    Public ReadOnly Property Top() As Integer
        Get
            ' For example, yIndex 2 gives 57 + 160 = 217.
            Return 57 + 80 * yIndex
        End Get
    End Property

    Public ReadOnly Property Left() As Integer
        Get
            Return 24 + 108 * xIndex
        End Get
    End Property

    Public ReadOnly Property Keystring() As String
        Get
            ' Str pads non-negative numbers with a leading space, so row 3, column 1 gives "# 3#
            ' 1".
            Return "#" & Str(yIndex) & "#" & Str(xIndex)
        End Get
    End Property
    Public Sub Drawing(ByVal g As Graphics)
        Dim linePen As New Pen(Color.Black, 1)
        g.DrawLine(linePen, Left, Top(), Left, Top + 80)
        linePen.Dispose()
    End Sub
End Class
