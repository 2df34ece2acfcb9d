Option Explicit On 
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
Imports System.Text

Public Class SymbolTableForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' DataGridInit needs DataGrid1, so it must run after InitializeComponent.
        DataGridInit()
        'Add any initialization after the InitializeComponent() call

    End Sub

    Public SymbolTable As New System.Data.DataTable("StatusTable")

    Private Sub DataGridInit()
        Dim col As DataColumn
        Me.DataGrid1.PreferredColumnWidth = 180
        col = New DataColumn
        col.DataType = System.Type.GetType("System.String")
        col.ColumnName = "地址"
        col.ReadOnly = False
        ' Address is unique and defaults to "", so two rows left with a blank address, or two
        ' equal addresses, raise a ConstraintException.
        col.Unique = True
        col.DefaultValue = ""
        col.AllowDBNull = False
        SymbolTable.Columns.Add(col)

        'NAME
        col = New DataColumn
        col.DataType = System.Type.GetType("System.String")
        col.ColumnName = "名称"
        col.AutoIncrement = False
        col.ReadOnly = False
        col.Unique = False
        col.DefaultValue = ""
        SymbolTable.Columns.Add(col)

        col = New DataColumn
        col.DataType = System.Type.GetType("System.String")
        col.ColumnName = "备注"
        col.AutoIncrement = False
        col.ReadOnly = False
        col.Unique = False
        col.DefaultValue = ""
        SymbolTable.Columns.Add(col)

        Me.DataGrid1.DataSource = SymbolTable
        Me.MyCombo.Name = "MyComBo"
        Me.MyCombo.Visible = False
        Me.MyCombo.Items.Clear()
        Me.DataGrid1.Controls.Add(MyCombo)
        Me.DataGrid1.AllowSorting = True

    End Sub

    ''' <summary>
    ''' Name match is exact and case-sensitive. The first matching row wins, and "" means no match.
    ''' </summary>
    Public Function SearchForAddr(ByVal NameStr As String) As String
        Dim xrow As DataRow
        For Each xrow In SymbolTable.Rows
            If CStr(xrow(1)) = NameStr Then
                Return CStr(xrow(0))
            End If
        Next
        Return ""
    End Function


    Public MyCombo As New System.Windows.Forms.ComboBox

    Public Function SearchForName(ByVal AddrStr As String) As String
        Dim xrow As DataRow
        ' Addresses are stored trimmed and in upper case, so the input is normalised the same way
        ' before comparing.
        AddrStr = AddrStr.Trim.ToUpper
        For Each xrow In SymbolTable.Rows
            If CStr(xrow(0)) = AddrStr Then
                Return CStr(xrow(1))
            End If
        Next
        Return ""
    End Function

    Private cellold, cellnow As DataGridCell
    ' The rows under those cells when each became current: committing an edit can re-sort the
    ' grid, and then the row just left is no longer at cellold's row number.
    Private rowold, rownow As DataRow
    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged
        cellold = cellnow
        cellnow = DataGrid1.CurrentCell
        rowold = rownow
        ' The grid shows the table's DefaultView, in the order of the column it is sorted by. A
        ' row number equal to its Count is the grid's empty new-row line, which has no DataRow.
        rownow = If(cellnow.RowNumber < SymbolTable.DefaultView.Count, SymbolTable.DefaultView(cellnow.RowNumber).Row, Nothing)

        ' cellold is the cell just left. Its address is normalised once the user moves off it.
        Dim LastCol As Integer = cellold.ColumnNumber

        Try
            Dim RowSelected As DataRow
            ' A row deleted since, or a new row not added (still being typed, or given up), has
            ' no address to normalise yet.
            If rowold IsNot Nothing AndAlso rowold.RowState <> DataRowState.Deleted AndAlso rowold.RowState <> DataRowState.Detached Then
                RowSelected = rowold
            Else
                Exit Sub
            End If
            RowSelected.Item(0) = CStr(RowSelected(0)).Trim.ToUpper
        Catch ex As Exception
            ' Most often the normalised address is already in the table.
            MsgBox(ex.Message)
            Exit Sub
        End Try


        cellold = DataGrid1.CurrentCell
    End Sub


    Private Sub SymbolTableForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'this frame can't close by clicking button
        e.Cancel = True
        Me.Hide()
    End Sub


    Public Function GetInfoStr() As String
        Dim TempSen As ClassSentence
        Dim Builder As New System.Text.StringBuilder(500)
        Dim row As DataRow
        For Each row In SymbolTable.Rows
            TempSen = New ClassSentence(CmdCC.CM("REMBLOCK"), CStr(row(0)), CStr(row(1)), CStr(row(2)), "")
            Builder.Append(TempSen.SentenceString)
            Builder.Append(ControlChars.CrLf)
        Next
        Return Builder.ToString
    End Function

    Public Function SetInfo(ByVal InfoPool As Microsoft.VisualBasic.Collection) As Boolean
        'get info from strings
        ' Unbound while the table is refilled. Bound anew, Mono's grid drops the last table's edit
        ' box and shows every row, also where it has no handle yet, as at a start with a file.
        DataGrid1.DataSource = Nothing
        SymbolTable.BeginLoadData()
        Dim flag As Boolean = True
        SymbolTable.Clear()
        ' Takes REMBLOCK items from the front of the pool and removes them. It stops at the first
        ' other command and leaves the rest for the caller.
        While InfoPool.Count > 0 AndAlso flag <> False
            Dim tmpsen As ClassSentence = CType(InfoPool.Item(1), ClassSentence)
            If tmpsen.CMD.KeyString = "REMBLOCK" Then
                Dim tmpRow As DataRow = SymbolTable.NewRow()
                tmpRow.Item(0) = tmpsen(0)
                ' Para shows an empty parameter as "????", as the file then holds an empty 名称 or 备注.
                tmpRow.Item(1) = If(tmpsen(1) = "????", "", tmpsen(1))
                tmpRow.Item(2) = If(tmpsen(2) = "????", "", tmpsen(2))
                SymbolTable.Rows.Add(tmpRow)
                InfoPool.Remove(1)
            Else
                flag = False
            End If
        End While
        DataGrid1.DataSource = SymbolTable
        ' Duplicate addresses are only detected here, where a ConstraintException is raised.
        SymbolTable.EndLoadData()
        Return True
    End Function
End Class
