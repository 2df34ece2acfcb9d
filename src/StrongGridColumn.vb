''' <summary>
''' Grid text column whose cell lookup turns a null value, or any exception raised while reading the
''' row, into an empty string so the grid shows a blank cell.
''' </summary>
Public Class StrongGridColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn
    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal rownum As Integer) As Object
        Try
            Dim rtn As Object = MyBase.GetColumnValueAtRow(cm, rownum)
            If rtn Is Nothing Then
                Return ""
            Else
                Return rtn
            End If
        Catch ex As Exception

        End Try
        Return ""
    End Function
End Class
