Partial Public Class StatusGridForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents StatusGrid As DataGrid
    Friend WithEvents sDataSet As DataSet
    Friend WithEvents STable As DataTable
    Friend WithEvents SAddr As DataColumn
    Friend WithEvents SFmt As DataColumn
    Friend WithEvents SNowValue As DataColumn
    Friend WithEvents SInValue As DataColumn

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.StatusGrid = New System.Windows.Forms.DataGrid
        Me.STable = New System.Data.DataTable
        Me.SAddr = New System.Data.DataColumn
        Me.SFmt = New System.Data.DataColumn
        Me.SNowValue = New System.Data.DataColumn
        Me.SInValue = New System.Data.DataColumn
        Me.sDataSet = New System.Data.DataSet
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        CType(Me.StatusGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.STable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusGrid
        '
        Me.StatusGrid.AllowSorting = False
        Me.StatusGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusGrid.CaptionVisible = False
        Me.StatusGrid.DataMember = ""
        Me.StatusGrid.DataSource = Me.STable
        Me.StatusGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StatusGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.StatusGrid.Location = New System.Drawing.Point(0, 0)
        Me.StatusGrid.Name = "StatusGrid"
        Me.StatusGrid.Size = New System.Drawing.Size(714, 266)
        Me.StatusGrid.TabIndex = 0
        '
        'STable
        '
        Me.STable.Columns.AddRange(New System.Data.DataColumn() {Me.SAddr, Me.SFmt, Me.SNowValue, Me.SInValue})
        Me.STable.TableName = "STable"
        '
        'SAddr
        '
        Me.SAddr.Caption = "地址"
        Me.SAddr.ColumnName = "地址"
        Me.SAddr.DefaultValue = ""
        '
        'SFmt
        '
        Me.SFmt.Caption = "格式"
        Me.SFmt.ColumnName = "格式"
        Me.SFmt.DefaultValue = ""
        '
        'SNowValue
        '
        Me.SNowValue.Caption = "目前值"
        Me.SNowValue.ColumnName = "目前值"
        Me.SNowValue.DefaultValue = ""
        '
        'SInValue
        '
        Me.SInValue.Caption = "写入值"
        Me.SInValue.ColumnName = "写入值"
        Me.SInValue.DefaultValue = ""
        '
        'sDataSet
        '
        Me.sDataSet.DataSetName = "NewDataSet"
        Me.sDataSet.Locale = New System.Globalization.CultureInfo("zh-CN")
        Me.sDataSet.Tables.AddRange(New System.Data.DataTable() {Me.STable})
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 243)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(714, 23)
        Me.ProgressBar1.TabIndex = 2
        '
        'StatusGridForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(714, 266)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.StatusGrid)
        Me.HelpButton = True
        Me.Name = "StatusGridForm"
        Me.ShowInTaskbar = False
        Me.Text = "状态观察表"
        CType(Me.StatusGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.STable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
