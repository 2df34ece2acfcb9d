<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ForceIQ
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents FI00 As System.Windows.Forms.CheckBox
    Friend WithEvents GBI00 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI01 As System.Windows.Forms.GroupBox
    Friend WithEvents FI01 As System.Windows.Forms.CheckBox
    Friend WithEvents GBI03 As System.Windows.Forms.GroupBox
    Friend WithEvents FI03 As System.Windows.Forms.CheckBox
    Friend WithEvents GBI02 As System.Windows.Forms.GroupBox
    Friend WithEvents FI02 As System.Windows.Forms.CheckBox
    Friend WithEvents GBI07 As System.Windows.Forms.GroupBox
    Friend WithEvents FI07 As System.Windows.Forms.CheckBox
    Friend WithEvents GBI06 As System.Windows.Forms.GroupBox
    Friend WithEvents FI06 As System.Windows.Forms.CheckBox
    Friend WithEvents GBI05 As System.Windows.Forms.GroupBox
    Friend WithEvents FI05 As System.Windows.Forms.CheckBox
    Friend WithEvents GBI04 As System.Windows.Forms.GroupBox
    Friend WithEvents FI04 As System.Windows.Forms.CheckBox
    Friend WithEvents GBI17 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI16 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI15 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI14 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI13 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI12 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI11 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI10 As System.Windows.Forms.GroupBox
    Friend WithEvents FI10 As System.Windows.Forms.CheckBox
    Friend WithEvents GBQ17 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ16 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ15 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ14 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ13 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ12 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ11 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ10 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ0 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ06 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ05 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ04 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ03 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ02 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ01 As System.Windows.Forms.GroupBox
    Friend WithEvents GBQ00 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI27 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI26 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI25 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI24 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI23 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI22 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI21 As System.Windows.Forms.GroupBox
    Friend WithEvents GBI20 As System.Windows.Forms.GroupBox
    Friend WithEvents BI00 As System.Windows.Forms.Button
    Friend WithEvents BI01 As System.Windows.Forms.Button
    Friend WithEvents BI03 As System.Windows.Forms.Button
    Friend WithEvents BI02 As System.Windows.Forms.Button
    Friend WithEvents BI07 As System.Windows.Forms.Button
    Friend WithEvents BI06 As System.Windows.Forms.Button
    Friend WithEvents BI05 As System.Windows.Forms.Button
    Friend WithEvents BI04 As System.Windows.Forms.Button
    Friend WithEvents BI17 As System.Windows.Forms.Button
    Friend WithEvents FI17 As System.Windows.Forms.CheckBox
    Friend WithEvents BI16 As System.Windows.Forms.Button
    Friend WithEvents FI16 As System.Windows.Forms.CheckBox
    Friend WithEvents BI15 As System.Windows.Forms.Button
    Friend WithEvents FI15 As System.Windows.Forms.CheckBox
    Friend WithEvents BI14 As System.Windows.Forms.Button
    Friend WithEvents FI14 As System.Windows.Forms.CheckBox
    Friend WithEvents BI13 As System.Windows.Forms.Button
    Friend WithEvents FI13 As System.Windows.Forms.CheckBox
    Friend WithEvents BI12 As System.Windows.Forms.Button
    Friend WithEvents FI12 As System.Windows.Forms.CheckBox
    Friend WithEvents BI11 As System.Windows.Forms.Button
    Friend WithEvents FI11 As System.Windows.Forms.CheckBox
    Friend WithEvents BI10 As System.Windows.Forms.Button
    Friend WithEvents BQ17 As System.Windows.Forms.Button
    Friend WithEvents FQ17 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ16 As System.Windows.Forms.Button
    Friend WithEvents FQ16 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ15 As System.Windows.Forms.Button
    Friend WithEvents FQ15 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ14 As System.Windows.Forms.Button
    Friend WithEvents FQ14 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ13 As System.Windows.Forms.Button
    Friend WithEvents FQ13 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ12 As System.Windows.Forms.Button
    Friend WithEvents FQ12 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ11 As System.Windows.Forms.Button
    Friend WithEvents FQ11 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ10 As System.Windows.Forms.Button
    Friend WithEvents FQ10 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ07 As System.Windows.Forms.Button
    Friend WithEvents FQ07 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ06 As System.Windows.Forms.Button
    Friend WithEvents FQ06 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ05 As System.Windows.Forms.Button
    Friend WithEvents FQ05 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ04 As System.Windows.Forms.Button
    Friend WithEvents FQ04 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ03 As System.Windows.Forms.Button
    Friend WithEvents FQ03 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ02 As System.Windows.Forms.Button
    Friend WithEvents FQ02 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ01 As System.Windows.Forms.Button
    Friend WithEvents FQ01 As System.Windows.Forms.CheckBox
    Friend WithEvents BQ00 As System.Windows.Forms.Button
    Friend WithEvents FQ00 As System.Windows.Forms.CheckBox
    Friend WithEvents BI27 As System.Windows.Forms.Button
    Friend WithEvents FI27 As System.Windows.Forms.CheckBox
    Friend WithEvents BI26 As System.Windows.Forms.Button
    Friend WithEvents FI26 As System.Windows.Forms.CheckBox
    Friend WithEvents BI25 As System.Windows.Forms.Button
    Friend WithEvents FI25 As System.Windows.Forms.CheckBox
    Friend WithEvents BI24 As System.Windows.Forms.Button
    Friend WithEvents FI24 As System.Windows.Forms.CheckBox
    Friend WithEvents BI23 As System.Windows.Forms.Button
    Friend WithEvents FI23 As System.Windows.Forms.CheckBox
    Friend WithEvents BI22 As System.Windows.Forms.Button
    Friend WithEvents FI22 As System.Windows.Forms.CheckBox
    Friend WithEvents BI21 As System.Windows.Forms.Button
    Friend WithEvents FI21 As System.Windows.Forms.CheckBox
    Friend WithEvents BI20 As System.Windows.Forms.Button
    Friend WithEvents FI20 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtForceSwitch As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BI00 = New System.Windows.Forms.Button
        Me.FI00 = New System.Windows.Forms.CheckBox
        Me.GBI00 = New System.Windows.Forms.GroupBox
        Me.GBI01 = New System.Windows.Forms.GroupBox
        Me.BI01 = New System.Windows.Forms.Button
        Me.FI01 = New System.Windows.Forms.CheckBox
        Me.GBI03 = New System.Windows.Forms.GroupBox
        Me.BI03 = New System.Windows.Forms.Button
        Me.FI03 = New System.Windows.Forms.CheckBox
        Me.GBI02 = New System.Windows.Forms.GroupBox
        Me.BI02 = New System.Windows.Forms.Button
        Me.FI02 = New System.Windows.Forms.CheckBox
        Me.GBI07 = New System.Windows.Forms.GroupBox
        Me.BI07 = New System.Windows.Forms.Button
        Me.FI07 = New System.Windows.Forms.CheckBox
        Me.GBI06 = New System.Windows.Forms.GroupBox
        Me.BI06 = New System.Windows.Forms.Button
        Me.FI06 = New System.Windows.Forms.CheckBox
        Me.GBI05 = New System.Windows.Forms.GroupBox
        Me.BI05 = New System.Windows.Forms.Button
        Me.FI05 = New System.Windows.Forms.CheckBox
        Me.GBI04 = New System.Windows.Forms.GroupBox
        Me.BI04 = New System.Windows.Forms.Button
        Me.FI04 = New System.Windows.Forms.CheckBox
        Me.GBI17 = New System.Windows.Forms.GroupBox
        Me.BI17 = New System.Windows.Forms.Button
        Me.FI17 = New System.Windows.Forms.CheckBox
        Me.GBI16 = New System.Windows.Forms.GroupBox
        Me.BI16 = New System.Windows.Forms.Button
        Me.FI16 = New System.Windows.Forms.CheckBox
        Me.GBI15 = New System.Windows.Forms.GroupBox
        Me.BI15 = New System.Windows.Forms.Button
        Me.FI15 = New System.Windows.Forms.CheckBox
        Me.GBI14 = New System.Windows.Forms.GroupBox
        Me.BI14 = New System.Windows.Forms.Button
        Me.FI14 = New System.Windows.Forms.CheckBox
        Me.GBI13 = New System.Windows.Forms.GroupBox
        Me.BI13 = New System.Windows.Forms.Button
        Me.FI13 = New System.Windows.Forms.CheckBox
        Me.GBI12 = New System.Windows.Forms.GroupBox
        Me.BI12 = New System.Windows.Forms.Button
        Me.FI12 = New System.Windows.Forms.CheckBox
        Me.GBI11 = New System.Windows.Forms.GroupBox
        Me.BI11 = New System.Windows.Forms.Button
        Me.FI11 = New System.Windows.Forms.CheckBox
        Me.GBI10 = New System.Windows.Forms.GroupBox
        Me.BI10 = New System.Windows.Forms.Button
        Me.FI10 = New System.Windows.Forms.CheckBox
        Me.GBQ17 = New System.Windows.Forms.GroupBox
        Me.BQ17 = New System.Windows.Forms.Button
        Me.FQ17 = New System.Windows.Forms.CheckBox
        Me.GBQ16 = New System.Windows.Forms.GroupBox
        Me.BQ16 = New System.Windows.Forms.Button
        Me.FQ16 = New System.Windows.Forms.CheckBox
        Me.GBQ15 = New System.Windows.Forms.GroupBox
        Me.BQ15 = New System.Windows.Forms.Button
        Me.FQ15 = New System.Windows.Forms.CheckBox
        Me.GBQ14 = New System.Windows.Forms.GroupBox
        Me.BQ14 = New System.Windows.Forms.Button
        Me.FQ14 = New System.Windows.Forms.CheckBox
        Me.GBQ13 = New System.Windows.Forms.GroupBox
        Me.BQ13 = New System.Windows.Forms.Button
        Me.FQ13 = New System.Windows.Forms.CheckBox
        Me.GBQ12 = New System.Windows.Forms.GroupBox
        Me.BQ12 = New System.Windows.Forms.Button
        Me.FQ12 = New System.Windows.Forms.CheckBox
        Me.GBQ11 = New System.Windows.Forms.GroupBox
        Me.BQ11 = New System.Windows.Forms.Button
        Me.FQ11 = New System.Windows.Forms.CheckBox
        Me.GBQ10 = New System.Windows.Forms.GroupBox
        Me.BQ10 = New System.Windows.Forms.Button
        Me.FQ10 = New System.Windows.Forms.CheckBox
        Me.GBQ0 = New System.Windows.Forms.GroupBox
        Me.BQ07 = New System.Windows.Forms.Button
        Me.FQ07 = New System.Windows.Forms.CheckBox
        Me.GBQ06 = New System.Windows.Forms.GroupBox
        Me.BQ06 = New System.Windows.Forms.Button
        Me.FQ06 = New System.Windows.Forms.CheckBox
        Me.GBQ05 = New System.Windows.Forms.GroupBox
        Me.BQ05 = New System.Windows.Forms.Button
        Me.FQ05 = New System.Windows.Forms.CheckBox
        Me.GBQ04 = New System.Windows.Forms.GroupBox
        Me.BQ04 = New System.Windows.Forms.Button
        Me.FQ04 = New System.Windows.Forms.CheckBox
        Me.GBQ03 = New System.Windows.Forms.GroupBox
        Me.BQ03 = New System.Windows.Forms.Button
        Me.FQ03 = New System.Windows.Forms.CheckBox
        Me.GBQ02 = New System.Windows.Forms.GroupBox
        Me.BQ02 = New System.Windows.Forms.Button
        Me.FQ02 = New System.Windows.Forms.CheckBox
        Me.GBQ01 = New System.Windows.Forms.GroupBox
        Me.BQ01 = New System.Windows.Forms.Button
        Me.FQ01 = New System.Windows.Forms.CheckBox
        Me.GBQ00 = New System.Windows.Forms.GroupBox
        Me.BQ00 = New System.Windows.Forms.Button
        Me.FQ00 = New System.Windows.Forms.CheckBox
        Me.GBI27 = New System.Windows.Forms.GroupBox
        Me.BI27 = New System.Windows.Forms.Button
        Me.FI27 = New System.Windows.Forms.CheckBox
        Me.GBI26 = New System.Windows.Forms.GroupBox
        Me.BI26 = New System.Windows.Forms.Button
        Me.FI26 = New System.Windows.Forms.CheckBox
        Me.GBI25 = New System.Windows.Forms.GroupBox
        Me.BI25 = New System.Windows.Forms.Button
        Me.FI25 = New System.Windows.Forms.CheckBox
        Me.GBI24 = New System.Windows.Forms.GroupBox
        Me.BI24 = New System.Windows.Forms.Button
        Me.FI24 = New System.Windows.Forms.CheckBox
        Me.GBI23 = New System.Windows.Forms.GroupBox
        Me.BI23 = New System.Windows.Forms.Button
        Me.FI23 = New System.Windows.Forms.CheckBox
        Me.GBI22 = New System.Windows.Forms.GroupBox
        Me.BI22 = New System.Windows.Forms.Button
        Me.FI22 = New System.Windows.Forms.CheckBox
        Me.GBI21 = New System.Windows.Forms.GroupBox
        Me.BI21 = New System.Windows.Forms.Button
        Me.FI21 = New System.Windows.Forms.CheckBox
        Me.GBI20 = New System.Windows.Forms.GroupBox
        Me.BI20 = New System.Windows.Forms.Button
        Me.FI20 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.BtForceSwitch = New System.Windows.Forms.Button
        Me.GBI00.SuspendLayout()
        Me.GBI01.SuspendLayout()
        Me.GBI03.SuspendLayout()
        Me.GBI02.SuspendLayout()
        Me.GBI07.SuspendLayout()
        Me.GBI06.SuspendLayout()
        Me.GBI05.SuspendLayout()
        Me.GBI04.SuspendLayout()
        Me.GBI17.SuspendLayout()
        Me.GBI16.SuspendLayout()
        Me.GBI15.SuspendLayout()
        Me.GBI14.SuspendLayout()
        Me.GBI13.SuspendLayout()
        Me.GBI12.SuspendLayout()
        Me.GBI11.SuspendLayout()
        Me.GBI10.SuspendLayout()
        Me.GBQ17.SuspendLayout()
        Me.GBQ16.SuspendLayout()
        Me.GBQ15.SuspendLayout()
        Me.GBQ14.SuspendLayout()
        Me.GBQ13.SuspendLayout()
        Me.GBQ12.SuspendLayout()
        Me.GBQ11.SuspendLayout()
        Me.GBQ10.SuspendLayout()
        Me.GBQ0.SuspendLayout()
        Me.GBQ06.SuspendLayout()
        Me.GBQ05.SuspendLayout()
        Me.GBQ04.SuspendLayout()
        Me.GBQ03.SuspendLayout()
        Me.GBQ02.SuspendLayout()
        Me.GBQ01.SuspendLayout()
        Me.GBQ00.SuspendLayout()
        Me.GBI27.SuspendLayout()
        Me.GBI26.SuspendLayout()
        Me.GBI25.SuspendLayout()
        Me.GBI24.SuspendLayout()
        Me.GBI23.SuspendLayout()
        Me.GBI22.SuspendLayout()
        Me.GBI21.SuspendLayout()
        Me.GBI20.SuspendLayout()
        Me.SuspendLayout()

        Me.BI00.Location = New System.Drawing.Point(16, 16)
        Me.BI00.Name = "BI00"
        Me.BI00.Size = New System.Drawing.Size(32, 23)
        Me.BI00.TabIndex = 4
        Me.BI00.Text = "OFF"

        Me.FI00.Location = New System.Drawing.Point(8, 48)
        Me.FI00.Name = "FI00"
        Me.FI00.Size = New System.Drawing.Size(48, 24)
        Me.FI00.TabIndex = 1
        Me.FI00.Text = "强制"

        Me.GBI00.Controls.Add(Me.BI00)
        Me.GBI00.Controls.Add(Me.FI00)
        Me.GBI00.Location = New System.Drawing.Point(128, 280)
        Me.GBI00.Name = "GBI00"
        Me.GBI00.Size = New System.Drawing.Size(64, 80)
        Me.GBI00.TabIndex = 0
        Me.GBI00.TabStop = False
        Me.GBI00.Text = "I0.0"

        Me.GBI01.Controls.Add(Me.BI01)
        Me.GBI01.Controls.Add(Me.FI01)
        Me.GBI01.Location = New System.Drawing.Point(200, 280)
        Me.GBI01.Name = "GBI01"
        Me.GBI01.Size = New System.Drawing.Size(64, 80)
        Me.GBI01.TabIndex = 1
        Me.GBI01.TabStop = False
        Me.GBI01.Text = "I0.1"

        Me.BI01.Location = New System.Drawing.Point(16, 16)
        Me.BI01.Name = "BI01"
        Me.BI01.Size = New System.Drawing.Size(32, 23)
        Me.BI01.TabIndex = 4
        Me.BI01.Text = "OFF"

        Me.FI01.Location = New System.Drawing.Point(8, 48)
        Me.FI01.Name = "FI01"
        Me.FI01.Size = New System.Drawing.Size(48, 24)
        Me.FI01.TabIndex = 1
        Me.FI01.Text = "强制"

        Me.GBI03.Controls.Add(Me.BI03)
        Me.GBI03.Controls.Add(Me.FI03)
        Me.GBI03.Location = New System.Drawing.Point(344, 280)
        Me.GBI03.Name = "GBI03"
        Me.GBI03.Size = New System.Drawing.Size(64, 80)
        Me.GBI03.TabIndex = 3
        Me.GBI03.TabStop = False
        Me.GBI03.Text = "I0.3"

        Me.BI03.Location = New System.Drawing.Point(16, 16)
        Me.BI03.Name = "BI03"
        Me.BI03.Size = New System.Drawing.Size(32, 23)
        Me.BI03.TabIndex = 4
        Me.BI03.Text = "OFF"

        Me.FI03.Location = New System.Drawing.Point(8, 48)
        Me.FI03.Name = "FI03"
        Me.FI03.Size = New System.Drawing.Size(48, 24)
        Me.FI03.TabIndex = 1
        Me.FI03.Text = "强制"

        Me.GBI02.Controls.Add(Me.BI02)
        Me.GBI02.Controls.Add(Me.FI02)
        Me.GBI02.Location = New System.Drawing.Point(272, 280)
        Me.GBI02.Name = "GBI02"
        Me.GBI02.Size = New System.Drawing.Size(64, 80)
        Me.GBI02.TabIndex = 2
        Me.GBI02.TabStop = False
        Me.GBI02.Text = "I0.2"

        Me.BI02.Location = New System.Drawing.Point(16, 16)
        Me.BI02.Name = "BI02"
        Me.BI02.Size = New System.Drawing.Size(32, 23)
        Me.BI02.TabIndex = 4
        Me.BI02.Text = "OFF"

        Me.FI02.Location = New System.Drawing.Point(8, 48)
        Me.FI02.Name = "FI02"
        Me.FI02.Size = New System.Drawing.Size(48, 24)
        Me.FI02.TabIndex = 1
        Me.FI02.Text = "强制"

        Me.GBI07.Controls.Add(Me.BI07)
        Me.GBI07.Controls.Add(Me.FI07)
        Me.GBI07.Location = New System.Drawing.Point(632, 280)
        Me.GBI07.Name = "GBI07"
        Me.GBI07.Size = New System.Drawing.Size(64, 80)
        Me.GBI07.TabIndex = 7
        Me.GBI07.TabStop = False
        Me.GBI07.Text = "I0.7"

        Me.BI07.Location = New System.Drawing.Point(16, 16)
        Me.BI07.Name = "BI07"
        Me.BI07.Size = New System.Drawing.Size(32, 23)
        Me.BI07.TabIndex = 4
        Me.BI07.Text = "OFF"

        Me.FI07.Location = New System.Drawing.Point(8, 48)
        Me.FI07.Name = "FI07"
        Me.FI07.Size = New System.Drawing.Size(48, 24)
        Me.FI07.TabIndex = 1
        Me.FI07.Text = "强制"

        Me.GBI06.Controls.Add(Me.BI06)
        Me.GBI06.Controls.Add(Me.FI06)
        Me.GBI06.Location = New System.Drawing.Point(560, 280)
        Me.GBI06.Name = "GBI06"
        Me.GBI06.Size = New System.Drawing.Size(64, 80)
        Me.GBI06.TabIndex = 6
        Me.GBI06.TabStop = False
        Me.GBI06.Text = "I0.6"

        Me.BI06.Location = New System.Drawing.Point(16, 16)
        Me.BI06.Name = "BI06"
        Me.BI06.Size = New System.Drawing.Size(32, 23)
        Me.BI06.TabIndex = 4
        Me.BI06.Text = "OFF"

        Me.FI06.Location = New System.Drawing.Point(8, 48)
        Me.FI06.Name = "FI06"
        Me.FI06.Size = New System.Drawing.Size(48, 24)
        Me.FI06.TabIndex = 1
        Me.FI06.Text = "强制"

        Me.GBI05.Controls.Add(Me.BI05)
        Me.GBI05.Controls.Add(Me.FI05)
        Me.GBI05.Location = New System.Drawing.Point(488, 280)
        Me.GBI05.Name = "GBI05"
        Me.GBI05.Size = New System.Drawing.Size(64, 80)
        Me.GBI05.TabIndex = 5
        Me.GBI05.TabStop = False
        Me.GBI05.Text = "I0.5"

        Me.BI05.Location = New System.Drawing.Point(16, 16)
        Me.BI05.Name = "BI05"
        Me.BI05.Size = New System.Drawing.Size(32, 23)
        Me.BI05.TabIndex = 4
        Me.BI05.Text = "OFF"

        Me.FI05.Location = New System.Drawing.Point(8, 48)
        Me.FI05.Name = "FI05"
        Me.FI05.Size = New System.Drawing.Size(48, 24)
        Me.FI05.TabIndex = 1
        Me.FI05.Text = "强制"

        Me.GBI04.Controls.Add(Me.BI04)
        Me.GBI04.Controls.Add(Me.FI04)
        Me.GBI04.Location = New System.Drawing.Point(416, 280)
        Me.GBI04.Name = "GBI04"
        Me.GBI04.Size = New System.Drawing.Size(64, 80)
        Me.GBI04.TabIndex = 4
        Me.GBI04.TabStop = False
        Me.GBI04.Text = "I0.4"

        Me.BI04.Location = New System.Drawing.Point(16, 16)
        Me.BI04.Name = "BI04"
        Me.BI04.Size = New System.Drawing.Size(32, 23)
        Me.BI04.TabIndex = 4
        Me.BI04.Text = "OFF"

        Me.FI04.Location = New System.Drawing.Point(8, 48)
        Me.FI04.Name = "FI04"
        Me.FI04.Size = New System.Drawing.Size(48, 24)
        Me.FI04.TabIndex = 1
        Me.FI04.Text = "强制"

        Me.GBI17.Controls.Add(Me.BI17)
        Me.GBI17.Controls.Add(Me.FI17)
        Me.GBI17.Location = New System.Drawing.Point(632, 384)
        Me.GBI17.Name = "GBI17"
        Me.GBI17.Size = New System.Drawing.Size(64, 80)
        Me.GBI17.TabIndex = 15
        Me.GBI17.TabStop = False
        Me.GBI17.Text = "I1.7"

        Me.BI17.Location = New System.Drawing.Point(16, 16)
        Me.BI17.Name = "BI17"
        Me.BI17.Size = New System.Drawing.Size(32, 23)
        Me.BI17.TabIndex = 4
        Me.BI17.Text = "OFF"

        Me.FI17.Location = New System.Drawing.Point(8, 48)
        Me.FI17.Name = "FI17"
        Me.FI17.Size = New System.Drawing.Size(48, 24)
        Me.FI17.TabIndex = 1
        Me.FI17.Text = "强制"

        Me.GBI16.Controls.Add(Me.BI16)
        Me.GBI16.Controls.Add(Me.FI16)
        Me.GBI16.Location = New System.Drawing.Point(560, 384)
        Me.GBI16.Name = "GBI16"
        Me.GBI16.Size = New System.Drawing.Size(64, 80)
        Me.GBI16.TabIndex = 14
        Me.GBI16.TabStop = False
        Me.GBI16.Text = "I1.6"

        Me.BI16.Location = New System.Drawing.Point(16, 16)
        Me.BI16.Name = "BI16"
        Me.BI16.Size = New System.Drawing.Size(32, 23)
        Me.BI16.TabIndex = 4
        Me.BI16.Text = "OFF"

        Me.FI16.Location = New System.Drawing.Point(8, 48)
        Me.FI16.Name = "FI16"
        Me.FI16.Size = New System.Drawing.Size(48, 24)
        Me.FI16.TabIndex = 1
        Me.FI16.Text = "强制"

        Me.GBI15.Controls.Add(Me.BI15)
        Me.GBI15.Controls.Add(Me.FI15)
        Me.GBI15.Location = New System.Drawing.Point(488, 384)
        Me.GBI15.Name = "GBI15"
        Me.GBI15.Size = New System.Drawing.Size(64, 80)
        Me.GBI15.TabIndex = 13
        Me.GBI15.TabStop = False
        Me.GBI15.Text = "I1.5"

        Me.BI15.Location = New System.Drawing.Point(16, 16)
        Me.BI15.Name = "BI15"
        Me.BI15.Size = New System.Drawing.Size(32, 23)
        Me.BI15.TabIndex = 4
        Me.BI15.Text = "OFF"

        Me.FI15.Location = New System.Drawing.Point(8, 48)
        Me.FI15.Name = "FI15"
        Me.FI15.Size = New System.Drawing.Size(48, 24)
        Me.FI15.TabIndex = 1
        Me.FI15.Text = "强制"

        Me.GBI14.Controls.Add(Me.BI14)
        Me.GBI14.Controls.Add(Me.FI14)
        Me.GBI14.Location = New System.Drawing.Point(416, 384)
        Me.GBI14.Name = "GBI14"
        Me.GBI14.Size = New System.Drawing.Size(64, 80)
        Me.GBI14.TabIndex = 12
        Me.GBI14.TabStop = False
        Me.GBI14.Text = "I1.4"

        Me.BI14.Location = New System.Drawing.Point(16, 16)
        Me.BI14.Name = "BI14"
        Me.BI14.Size = New System.Drawing.Size(32, 23)
        Me.BI14.TabIndex = 4
        Me.BI14.Text = "OFF"

        Me.FI14.Location = New System.Drawing.Point(8, 48)
        Me.FI14.Name = "FI14"
        Me.FI14.Size = New System.Drawing.Size(48, 24)
        Me.FI14.TabIndex = 1
        Me.FI14.Text = "强制"

        Me.GBI13.Controls.Add(Me.BI13)
        Me.GBI13.Controls.Add(Me.FI13)
        Me.GBI13.Location = New System.Drawing.Point(344, 384)
        Me.GBI13.Name = "GBI13"
        Me.GBI13.Size = New System.Drawing.Size(64, 80)
        Me.GBI13.TabIndex = 11
        Me.GBI13.TabStop = False
        Me.GBI13.Text = "I1.3"

        Me.BI13.Location = New System.Drawing.Point(16, 16)
        Me.BI13.Name = "BI13"
        Me.BI13.Size = New System.Drawing.Size(32, 23)
        Me.BI13.TabIndex = 4
        Me.BI13.Text = "OFF"

        Me.FI13.Location = New System.Drawing.Point(8, 48)
        Me.FI13.Name = "FI13"
        Me.FI13.Size = New System.Drawing.Size(48, 24)
        Me.FI13.TabIndex = 1
        Me.FI13.Text = "强制"

        Me.GBI12.Controls.Add(Me.BI12)
        Me.GBI12.Controls.Add(Me.FI12)
        Me.GBI12.Location = New System.Drawing.Point(272, 384)
        Me.GBI12.Name = "GBI12"
        Me.GBI12.Size = New System.Drawing.Size(64, 80)
        Me.GBI12.TabIndex = 10
        Me.GBI12.TabStop = False
        Me.GBI12.Text = "I1.2"

        Me.BI12.Location = New System.Drawing.Point(16, 16)
        Me.BI12.Name = "BI12"
        Me.BI12.Size = New System.Drawing.Size(32, 23)
        Me.BI12.TabIndex = 4
        Me.BI12.Text = "OFF"

        Me.FI12.Location = New System.Drawing.Point(8, 48)
        Me.FI12.Name = "FI12"
        Me.FI12.Size = New System.Drawing.Size(48, 24)
        Me.FI12.TabIndex = 1
        Me.FI12.Text = "强制"

        Me.GBI11.Controls.Add(Me.BI11)
        Me.GBI11.Controls.Add(Me.FI11)
        Me.GBI11.Location = New System.Drawing.Point(200, 384)
        Me.GBI11.Name = "GBI11"
        Me.GBI11.Size = New System.Drawing.Size(64, 80)
        Me.GBI11.TabIndex = 9
        Me.GBI11.TabStop = False
        Me.GBI11.Text = "I1.1"

        Me.BI11.Location = New System.Drawing.Point(16, 16)
        Me.BI11.Name = "BI11"
        Me.BI11.Size = New System.Drawing.Size(32, 23)
        Me.BI11.TabIndex = 4
        Me.BI11.Text = "OFF"

        Me.FI11.Location = New System.Drawing.Point(8, 48)
        Me.FI11.Name = "FI11"
        Me.FI11.Size = New System.Drawing.Size(48, 24)
        Me.FI11.TabIndex = 1
        Me.FI11.Text = "强制"

        Me.GBI10.Controls.Add(Me.BI10)
        Me.GBI10.Controls.Add(Me.FI10)
        Me.GBI10.Location = New System.Drawing.Point(128, 384)
        Me.GBI10.Name = "GBI10"
        Me.GBI10.Size = New System.Drawing.Size(64, 80)
        Me.GBI10.TabIndex = 8
        Me.GBI10.TabStop = False
        Me.GBI10.Text = "I1.0"

        Me.BI10.Location = New System.Drawing.Point(16, 16)
        Me.BI10.Name = "BI10"
        Me.BI10.Size = New System.Drawing.Size(32, 23)
        Me.BI10.TabIndex = 4
        Me.BI10.Text = "OFF"

        Me.FI10.Location = New System.Drawing.Point(8, 48)
        Me.FI10.Name = "FI10"
        Me.FI10.Size = New System.Drawing.Size(48, 24)
        Me.FI10.TabIndex = 1
        Me.FI10.Text = "强制"

        Me.GBQ17.Controls.Add(Me.BQ17)
        Me.GBQ17.Controls.Add(Me.FQ17)
        Me.GBQ17.Location = New System.Drawing.Point(632, 152)
        Me.GBQ17.Name = "GBQ17"
        Me.GBQ17.Size = New System.Drawing.Size(64, 80)
        Me.GBQ17.TabIndex = 31
        Me.GBQ17.TabStop = False
        Me.GBQ17.Text = "Q1.7"

        Me.BQ17.Location = New System.Drawing.Point(16, 16)
        Me.BQ17.Name = "BQ17"
        Me.BQ17.Size = New System.Drawing.Size(32, 23)
        Me.BQ17.TabIndex = 4
        Me.BQ17.Text = "OFF"

        Me.FQ17.Location = New System.Drawing.Point(8, 48)
        Me.FQ17.Name = "FQ17"
        Me.FQ17.Size = New System.Drawing.Size(48, 24)
        Me.FQ17.TabIndex = 1
        Me.FQ17.Text = "强制"

        Me.GBQ16.Controls.Add(Me.BQ16)
        Me.GBQ16.Controls.Add(Me.FQ16)
        Me.GBQ16.Location = New System.Drawing.Point(560, 152)
        Me.GBQ16.Name = "GBQ16"
        Me.GBQ16.Size = New System.Drawing.Size(64, 80)
        Me.GBQ16.TabIndex = 30
        Me.GBQ16.TabStop = False
        Me.GBQ16.Text = "Q1.6"

        Me.BQ16.Location = New System.Drawing.Point(16, 16)
        Me.BQ16.Name = "BQ16"
        Me.BQ16.Size = New System.Drawing.Size(32, 23)
        Me.BQ16.TabIndex = 4
        Me.BQ16.Text = "OFF"

        Me.FQ16.Location = New System.Drawing.Point(8, 48)
        Me.FQ16.Name = "FQ16"
        Me.FQ16.Size = New System.Drawing.Size(48, 24)
        Me.FQ16.TabIndex = 1
        Me.FQ16.Text = "强制"

        Me.GBQ15.Controls.Add(Me.BQ15)
        Me.GBQ15.Controls.Add(Me.FQ15)
        Me.GBQ15.Location = New System.Drawing.Point(488, 152)
        Me.GBQ15.Name = "GBQ15"
        Me.GBQ15.Size = New System.Drawing.Size(64, 80)
        Me.GBQ15.TabIndex = 29
        Me.GBQ15.TabStop = False
        Me.GBQ15.Text = "Q1.5"

        Me.BQ15.Location = New System.Drawing.Point(16, 16)
        Me.BQ15.Name = "BQ15"
        Me.BQ15.Size = New System.Drawing.Size(32, 23)
        Me.BQ15.TabIndex = 4
        Me.BQ15.Text = "OFF"

        Me.FQ15.Location = New System.Drawing.Point(8, 48)
        Me.FQ15.Name = "FQ15"
        Me.FQ15.Size = New System.Drawing.Size(48, 24)
        Me.FQ15.TabIndex = 1
        Me.FQ15.Text = "强制"

        Me.GBQ14.Controls.Add(Me.BQ14)
        Me.GBQ14.Controls.Add(Me.FQ14)
        Me.GBQ14.Location = New System.Drawing.Point(416, 152)
        Me.GBQ14.Name = "GBQ14"
        Me.GBQ14.Size = New System.Drawing.Size(64, 80)
        Me.GBQ14.TabIndex = 28
        Me.GBQ14.TabStop = False
        Me.GBQ14.Text = "Q1.4"

        Me.BQ14.Location = New System.Drawing.Point(16, 16)
        Me.BQ14.Name = "BQ14"
        Me.BQ14.Size = New System.Drawing.Size(32, 23)
        Me.BQ14.TabIndex = 4
        Me.BQ14.Text = "OFF"

        Me.FQ14.Location = New System.Drawing.Point(8, 48)
        Me.FQ14.Name = "FQ14"
        Me.FQ14.Size = New System.Drawing.Size(48, 24)
        Me.FQ14.TabIndex = 1
        Me.FQ14.Text = "强制"

        Me.GBQ13.Controls.Add(Me.BQ13)
        Me.GBQ13.Controls.Add(Me.FQ13)
        Me.GBQ13.Location = New System.Drawing.Point(344, 152)
        Me.GBQ13.Name = "GBQ13"
        Me.GBQ13.Size = New System.Drawing.Size(64, 80)
        Me.GBQ13.TabIndex = 27
        Me.GBQ13.TabStop = False
        Me.GBQ13.Text = "Q1.3"

        Me.BQ13.Location = New System.Drawing.Point(16, 16)
        Me.BQ13.Name = "BQ13"
        Me.BQ13.Size = New System.Drawing.Size(32, 23)
        Me.BQ13.TabIndex = 4
        Me.BQ13.Text = "OFF"

        Me.FQ13.Location = New System.Drawing.Point(8, 48)
        Me.FQ13.Name = "FQ13"
        Me.FQ13.Size = New System.Drawing.Size(48, 24)
        Me.FQ13.TabIndex = 1
        Me.FQ13.Text = "强制"

        Me.GBQ12.Controls.Add(Me.BQ12)
        Me.GBQ12.Controls.Add(Me.FQ12)
        Me.GBQ12.Location = New System.Drawing.Point(272, 152)
        Me.GBQ12.Name = "GBQ12"
        Me.GBQ12.Size = New System.Drawing.Size(64, 80)
        Me.GBQ12.TabIndex = 26
        Me.GBQ12.TabStop = False
        Me.GBQ12.Text = "Q1.2"

        Me.BQ12.Location = New System.Drawing.Point(16, 16)
        Me.BQ12.Name = "BQ12"
        Me.BQ12.Size = New System.Drawing.Size(32, 23)
        Me.BQ12.TabIndex = 4
        Me.BQ12.Text = "OFF"

        Me.FQ12.Location = New System.Drawing.Point(8, 48)
        Me.FQ12.Name = "FQ12"
        Me.FQ12.Size = New System.Drawing.Size(48, 24)
        Me.FQ12.TabIndex = 1
        Me.FQ12.Text = "强制"

        Me.GBQ11.Controls.Add(Me.BQ11)
        Me.GBQ11.Controls.Add(Me.FQ11)
        Me.GBQ11.Location = New System.Drawing.Point(200, 152)
        Me.GBQ11.Name = "GBQ11"
        Me.GBQ11.Size = New System.Drawing.Size(64, 80)
        Me.GBQ11.TabIndex = 25
        Me.GBQ11.TabStop = False
        Me.GBQ11.Text = "Q1.1"

        Me.BQ11.Location = New System.Drawing.Point(16, 16)
        Me.BQ11.Name = "BQ11"
        Me.BQ11.Size = New System.Drawing.Size(32, 23)
        Me.BQ11.TabIndex = 4
        Me.BQ11.Text = "OFF"

        Me.FQ11.Location = New System.Drawing.Point(8, 48)
        Me.FQ11.Name = "FQ11"
        Me.FQ11.Size = New System.Drawing.Size(48, 24)
        Me.FQ11.TabIndex = 1
        Me.FQ11.Text = "强制"

        Me.GBQ10.Controls.Add(Me.BQ10)
        Me.GBQ10.Controls.Add(Me.FQ10)
        Me.GBQ10.Location = New System.Drawing.Point(128, 152)
        Me.GBQ10.Name = "GBQ10"
        Me.GBQ10.Size = New System.Drawing.Size(64, 80)
        Me.GBQ10.TabIndex = 24
        Me.GBQ10.TabStop = False
        Me.GBQ10.Text = "Q1.0"

        Me.BQ10.Location = New System.Drawing.Point(16, 16)
        Me.BQ10.Name = "BQ10"
        Me.BQ10.Size = New System.Drawing.Size(32, 23)
        Me.BQ10.TabIndex = 4
        Me.BQ10.Text = "OFF"

        Me.FQ10.Location = New System.Drawing.Point(8, 48)
        Me.FQ10.Name = "FQ10"
        Me.FQ10.Size = New System.Drawing.Size(48, 24)
        Me.FQ10.TabIndex = 1
        Me.FQ10.Text = "强制"

        Me.GBQ0.Controls.Add(Me.BQ07)
        Me.GBQ0.Controls.Add(Me.FQ07)
        Me.GBQ0.Location = New System.Drawing.Point(632, 48)
        Me.GBQ0.Name = "GBQ0"
        Me.GBQ0.Size = New System.Drawing.Size(64, 80)
        Me.GBQ0.TabIndex = 23
        Me.GBQ0.TabStop = False
        Me.GBQ0.Text = "Q0.7"

        Me.BQ07.Location = New System.Drawing.Point(16, 16)
        Me.BQ07.Name = "BQ07"
        Me.BQ07.Size = New System.Drawing.Size(32, 23)
        Me.BQ07.TabIndex = 4
        Me.BQ07.Text = "OFF"

        Me.FQ07.Location = New System.Drawing.Point(8, 48)
        Me.FQ07.Name = "FQ07"
        Me.FQ07.Size = New System.Drawing.Size(48, 24)
        Me.FQ07.TabIndex = 1
        Me.FQ07.Text = "强制"

        Me.GBQ06.Controls.Add(Me.BQ06)
        Me.GBQ06.Controls.Add(Me.FQ06)
        Me.GBQ06.Location = New System.Drawing.Point(560, 48)
        Me.GBQ06.Name = "GBQ06"
        Me.GBQ06.Size = New System.Drawing.Size(64, 80)
        Me.GBQ06.TabIndex = 22
        Me.GBQ06.TabStop = False
        Me.GBQ06.Text = "Q0.6"

        Me.BQ06.Location = New System.Drawing.Point(16, 16)
        Me.BQ06.Name = "BQ06"
        Me.BQ06.Size = New System.Drawing.Size(32, 23)
        Me.BQ06.TabIndex = 4
        Me.BQ06.Text = "OFF"

        Me.FQ06.Location = New System.Drawing.Point(8, 48)
        Me.FQ06.Name = "FQ06"
        Me.FQ06.Size = New System.Drawing.Size(48, 24)
        Me.FQ06.TabIndex = 1
        Me.FQ06.Text = "强制"

        Me.GBQ05.Controls.Add(Me.BQ05)
        Me.GBQ05.Controls.Add(Me.FQ05)
        Me.GBQ05.Location = New System.Drawing.Point(488, 48)
        Me.GBQ05.Name = "GBQ05"
        Me.GBQ05.Size = New System.Drawing.Size(64, 80)
        Me.GBQ05.TabIndex = 21
        Me.GBQ05.TabStop = False
        Me.GBQ05.Text = "Q0.5"

        Me.BQ05.Location = New System.Drawing.Point(16, 16)
        Me.BQ05.Name = "BQ05"
        Me.BQ05.Size = New System.Drawing.Size(32, 23)
        Me.BQ05.TabIndex = 4
        Me.BQ05.Text = "OFF"

        Me.FQ05.Location = New System.Drawing.Point(8, 48)
        Me.FQ05.Name = "FQ05"
        Me.FQ05.Size = New System.Drawing.Size(48, 24)
        Me.FQ05.TabIndex = 1
        Me.FQ05.Text = "强制"

        Me.GBQ04.Controls.Add(Me.BQ04)
        Me.GBQ04.Controls.Add(Me.FQ04)
        Me.GBQ04.Location = New System.Drawing.Point(416, 48)
        Me.GBQ04.Name = "GBQ04"
        Me.GBQ04.Size = New System.Drawing.Size(64, 80)
        Me.GBQ04.TabIndex = 20
        Me.GBQ04.TabStop = False
        Me.GBQ04.Text = "Q0.4"

        Me.BQ04.Location = New System.Drawing.Point(16, 16)
        Me.BQ04.Name = "BQ04"
        Me.BQ04.Size = New System.Drawing.Size(32, 23)
        Me.BQ04.TabIndex = 4
        Me.BQ04.Text = "OFF"

        Me.FQ04.Location = New System.Drawing.Point(8, 48)
        Me.FQ04.Name = "FQ04"
        Me.FQ04.Size = New System.Drawing.Size(48, 24)
        Me.FQ04.TabIndex = 1
        Me.FQ04.Text = "强制"

        Me.GBQ03.Controls.Add(Me.BQ03)
        Me.GBQ03.Controls.Add(Me.FQ03)
        Me.GBQ03.Location = New System.Drawing.Point(344, 48)
        Me.GBQ03.Name = "GBQ03"
        Me.GBQ03.Size = New System.Drawing.Size(64, 80)
        Me.GBQ03.TabIndex = 19
        Me.GBQ03.TabStop = False
        Me.GBQ03.Text = "Q0.3"

        Me.BQ03.Location = New System.Drawing.Point(16, 16)
        Me.BQ03.Name = "BQ03"
        Me.BQ03.Size = New System.Drawing.Size(32, 23)
        Me.BQ03.TabIndex = 4
        Me.BQ03.Text = "OFF"

        Me.FQ03.Location = New System.Drawing.Point(8, 48)
        Me.FQ03.Name = "FQ03"
        Me.FQ03.Size = New System.Drawing.Size(48, 24)
        Me.FQ03.TabIndex = 1
        Me.FQ03.Text = "强制"

        Me.GBQ02.Controls.Add(Me.BQ02)
        Me.GBQ02.Controls.Add(Me.FQ02)
        Me.GBQ02.Location = New System.Drawing.Point(272, 48)
        Me.GBQ02.Name = "GBQ02"
        Me.GBQ02.Size = New System.Drawing.Size(64, 80)
        Me.GBQ02.TabIndex = 18
        Me.GBQ02.TabStop = False
        Me.GBQ02.Text = "Q0.2"

        Me.BQ02.Location = New System.Drawing.Point(16, 16)
        Me.BQ02.Name = "BQ02"
        Me.BQ02.Size = New System.Drawing.Size(32, 23)
        Me.BQ02.TabIndex = 4
        Me.BQ02.Text = "OFF"

        Me.FQ02.Location = New System.Drawing.Point(8, 48)
        Me.FQ02.Name = "FQ02"
        Me.FQ02.Size = New System.Drawing.Size(48, 24)
        Me.FQ02.TabIndex = 1
        Me.FQ02.Text = "强制"

        Me.GBQ01.Controls.Add(Me.BQ01)
        Me.GBQ01.Controls.Add(Me.FQ01)
        Me.GBQ01.Location = New System.Drawing.Point(200, 48)
        Me.GBQ01.Name = "GBQ01"
        Me.GBQ01.Size = New System.Drawing.Size(64, 80)
        Me.GBQ01.TabIndex = 17
        Me.GBQ01.TabStop = False
        Me.GBQ01.Text = "Q0.1"

        Me.BQ01.Location = New System.Drawing.Point(16, 16)
        Me.BQ01.Name = "BQ01"
        Me.BQ01.Size = New System.Drawing.Size(32, 23)
        Me.BQ01.TabIndex = 4
        Me.BQ01.Text = "OFF"

        Me.FQ01.Location = New System.Drawing.Point(8, 48)
        Me.FQ01.Name = "FQ01"
        Me.FQ01.Size = New System.Drawing.Size(48, 24)
        Me.FQ01.TabIndex = 1
        Me.FQ01.Text = "强制"

        Me.GBQ00.Controls.Add(Me.BQ00)
        Me.GBQ00.Controls.Add(Me.FQ00)
        Me.GBQ00.Location = New System.Drawing.Point(128, 48)
        Me.GBQ00.Name = "GBQ00"
        Me.GBQ00.Size = New System.Drawing.Size(64, 80)
        Me.GBQ00.TabIndex = 16
        Me.GBQ00.TabStop = False
        Me.GBQ00.Text = "Q0.0"

        Me.BQ00.Location = New System.Drawing.Point(16, 16)
        Me.BQ00.Name = "BQ00"
        Me.BQ00.Size = New System.Drawing.Size(32, 23)
        Me.BQ00.TabIndex = 4
        Me.BQ00.Text = "OFF"

        Me.FQ00.Location = New System.Drawing.Point(8, 48)
        Me.FQ00.Name = "FQ00"
        Me.FQ00.Size = New System.Drawing.Size(48, 24)
        Me.FQ00.TabIndex = 1
        Me.FQ00.Text = "强制"

        Me.GBI27.Controls.Add(Me.BI27)
        Me.GBI27.Controls.Add(Me.FI27)
        Me.GBI27.Location = New System.Drawing.Point(632, 488)
        Me.GBI27.Name = "GBI27"
        Me.GBI27.Size = New System.Drawing.Size(64, 80)
        Me.GBI27.TabIndex = 39
        Me.GBI27.TabStop = False
        Me.GBI27.Text = "I2.7"

        Me.BI27.Location = New System.Drawing.Point(16, 16)
        Me.BI27.Name = "BI27"
        Me.BI27.Size = New System.Drawing.Size(32, 23)
        Me.BI27.TabIndex = 4
        Me.BI27.Text = "OFF"

        Me.FI27.Location = New System.Drawing.Point(8, 48)
        Me.FI27.Name = "FI27"
        Me.FI27.Size = New System.Drawing.Size(48, 24)
        Me.FI27.TabIndex = 1
        Me.FI27.Text = "强制"

        Me.GBI26.Controls.Add(Me.BI26)
        Me.GBI26.Controls.Add(Me.FI26)
        Me.GBI26.Location = New System.Drawing.Point(560, 488)
        Me.GBI26.Name = "GBI26"
        Me.GBI26.Size = New System.Drawing.Size(64, 80)
        Me.GBI26.TabIndex = 38
        Me.GBI26.TabStop = False
        Me.GBI26.Text = "I2.6"

        Me.BI26.Location = New System.Drawing.Point(16, 16)
        Me.BI26.Name = "BI26"
        Me.BI26.Size = New System.Drawing.Size(32, 23)
        Me.BI26.TabIndex = 4
        Me.BI26.Text = "OFF"

        Me.FI26.Location = New System.Drawing.Point(8, 48)
        Me.FI26.Name = "FI26"
        Me.FI26.Size = New System.Drawing.Size(48, 24)
        Me.FI26.TabIndex = 1
        Me.FI26.Text = "强制"

        Me.GBI25.Controls.Add(Me.BI25)
        Me.GBI25.Controls.Add(Me.FI25)
        Me.GBI25.Location = New System.Drawing.Point(488, 488)
        Me.GBI25.Name = "GBI25"
        Me.GBI25.Size = New System.Drawing.Size(64, 80)
        Me.GBI25.TabIndex = 37
        Me.GBI25.TabStop = False
        Me.GBI25.Text = "I2.5"

        Me.BI25.Location = New System.Drawing.Point(16, 16)
        Me.BI25.Name = "BI25"
        Me.BI25.Size = New System.Drawing.Size(32, 23)
        Me.BI25.TabIndex = 4
        Me.BI25.Text = "OFF"

        Me.FI25.Location = New System.Drawing.Point(8, 48)
        Me.FI25.Name = "FI25"
        Me.FI25.Size = New System.Drawing.Size(48, 24)
        Me.FI25.TabIndex = 1
        Me.FI25.Text = "强制"

        Me.GBI24.Controls.Add(Me.BI24)
        Me.GBI24.Controls.Add(Me.FI24)
        Me.GBI24.Location = New System.Drawing.Point(416, 488)
        Me.GBI24.Name = "GBI24"
        Me.GBI24.Size = New System.Drawing.Size(64, 80)
        Me.GBI24.TabIndex = 36
        Me.GBI24.TabStop = False
        Me.GBI24.Text = "I2.4"

        Me.BI24.Location = New System.Drawing.Point(16, 16)
        Me.BI24.Name = "BI24"
        Me.BI24.Size = New System.Drawing.Size(32, 23)
        Me.BI24.TabIndex = 4
        Me.BI24.Text = "OFF"

        Me.FI24.Location = New System.Drawing.Point(8, 48)
        Me.FI24.Name = "FI24"
        Me.FI24.Size = New System.Drawing.Size(48, 24)
        Me.FI24.TabIndex = 1
        Me.FI24.Text = "强制"

        Me.GBI23.Controls.Add(Me.BI23)
        Me.GBI23.Controls.Add(Me.FI23)
        Me.GBI23.Location = New System.Drawing.Point(344, 488)
        Me.GBI23.Name = "GBI23"
        Me.GBI23.Size = New System.Drawing.Size(64, 80)
        Me.GBI23.TabIndex = 35
        Me.GBI23.TabStop = False
        Me.GBI23.Text = "I2.3"

        Me.BI23.Location = New System.Drawing.Point(16, 16)
        Me.BI23.Name = "BI23"
        Me.BI23.Size = New System.Drawing.Size(32, 23)
        Me.BI23.TabIndex = 4
        Me.BI23.Text = "OFF"

        Me.FI23.Location = New System.Drawing.Point(8, 48)
        Me.FI23.Name = "FI23"
        Me.FI23.Size = New System.Drawing.Size(48, 24)
        Me.FI23.TabIndex = 1
        Me.FI23.Text = "强制"

        Me.GBI22.Controls.Add(Me.BI22)
        Me.GBI22.Controls.Add(Me.FI22)
        Me.GBI22.Location = New System.Drawing.Point(272, 488)
        Me.GBI22.Name = "GBI22"
        Me.GBI22.Size = New System.Drawing.Size(64, 80)
        Me.GBI22.TabIndex = 34
        Me.GBI22.TabStop = False
        Me.GBI22.Text = "I2.2"

        Me.BI22.Location = New System.Drawing.Point(16, 16)
        Me.BI22.Name = "BI22"
        Me.BI22.Size = New System.Drawing.Size(32, 23)
        Me.BI22.TabIndex = 4
        Me.BI22.Text = "OFF"

        Me.FI22.Location = New System.Drawing.Point(8, 48)
        Me.FI22.Name = "FI22"
        Me.FI22.Size = New System.Drawing.Size(48, 24)
        Me.FI22.TabIndex = 1
        Me.FI22.Text = "强制"

        Me.GBI21.Controls.Add(Me.BI21)
        Me.GBI21.Controls.Add(Me.FI21)
        Me.GBI21.Location = New System.Drawing.Point(200, 488)
        Me.GBI21.Name = "GBI21"
        Me.GBI21.Size = New System.Drawing.Size(64, 80)
        Me.GBI21.TabIndex = 33
        Me.GBI21.TabStop = False
        Me.GBI21.Text = "I2.1"

        Me.BI21.Location = New System.Drawing.Point(16, 16)
        Me.BI21.Name = "BI21"
        Me.BI21.Size = New System.Drawing.Size(32, 23)
        Me.BI21.TabIndex = 4
        Me.BI21.Text = "OFF"

        Me.FI21.Location = New System.Drawing.Point(8, 48)
        Me.FI21.Name = "FI21"
        Me.FI21.Size = New System.Drawing.Size(48, 24)
        Me.FI21.TabIndex = 1
        Me.FI21.Text = "强制"

        Me.GBI20.Controls.Add(Me.BI20)
        Me.GBI20.Controls.Add(Me.FI20)
        Me.GBI20.Location = New System.Drawing.Point(128, 488)
        Me.GBI20.Name = "GBI20"
        Me.GBI20.Size = New System.Drawing.Size(64, 80)
        Me.GBI20.TabIndex = 32
        Me.GBI20.TabStop = False
        Me.GBI20.Text = "I2.0"

        Me.BI20.Location = New System.Drawing.Point(16, 16)
        Me.BI20.Name = "BI20"
        Me.BI20.Size = New System.Drawing.Size(32, 23)
        Me.BI20.TabIndex = 4
        Me.BI20.Text = "OFF"

        Me.FI20.Location = New System.Drawing.Point(8, 48)
        Me.FI20.Name = "FI20"
        Me.FI20.Size = New System.Drawing.Size(48, 24)
        Me.FI20.TabIndex = 1
        Me.FI20.Text = "强制"

        Me.Label1.Font = New System.Drawing.Font("宋体", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 40)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "输出："

        Me.Label2.Font = New System.Drawing.Font("宋体", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 400)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 40)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "输入："

        Me.BtForceSwitch.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtForceSwitch.Location = New System.Drawing.Point(320, 592)
        Me.BtForceSwitch.Name = "BtForceSwitch"
        Me.BtForceSwitch.Size = New System.Drawing.Size(112, 40)
        Me.BtForceSwitch.TabIndex = 44
        Me.BtForceSwitch.Text = "开始强制"

        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(776, 662)
        Me.Controls.Add(Me.BtForceSwitch)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GBI27)
        Me.Controls.Add(Me.GBI26)
        Me.Controls.Add(Me.GBI25)
        Me.Controls.Add(Me.GBI24)
        Me.Controls.Add(Me.GBI23)
        Me.Controls.Add(Me.GBI22)
        Me.Controls.Add(Me.GBI21)
        Me.Controls.Add(Me.GBI20)
        Me.Controls.Add(Me.GBQ17)
        Me.Controls.Add(Me.GBQ16)
        Me.Controls.Add(Me.GBQ15)
        Me.Controls.Add(Me.GBQ14)
        Me.Controls.Add(Me.GBQ13)
        Me.Controls.Add(Me.GBQ12)
        Me.Controls.Add(Me.GBQ11)
        Me.Controls.Add(Me.GBQ10)
        Me.Controls.Add(Me.GBQ0)
        Me.Controls.Add(Me.GBQ06)
        Me.Controls.Add(Me.GBQ05)
        Me.Controls.Add(Me.GBQ04)
        Me.Controls.Add(Me.GBQ03)
        Me.Controls.Add(Me.GBQ02)
        Me.Controls.Add(Me.GBQ01)
        Me.Controls.Add(Me.GBQ00)
        Me.Controls.Add(Me.GBI17)
        Me.Controls.Add(Me.GBI16)
        Me.Controls.Add(Me.GBI15)
        Me.Controls.Add(Me.GBI14)
        Me.Controls.Add(Me.GBI13)
        Me.Controls.Add(Me.GBI12)
        Me.Controls.Add(Me.GBI11)
        Me.Controls.Add(Me.GBI10)
        Me.Controls.Add(Me.GBI07)
        Me.Controls.Add(Me.GBI06)
        Me.Controls.Add(Me.GBI05)
        Me.Controls.Add(Me.GBI04)
        Me.Controls.Add(Me.GBI03)
        Me.Controls.Add(Me.GBI02)
        Me.Controls.Add(Me.GBI01)
        Me.Controls.Add(Me.GBI00)
        Me.Name = "ForceIQ"
        Me.Text = "强制输入输出"
        Me.GBI00.ResumeLayout(False)
        Me.GBI01.ResumeLayout(False)
        Me.GBI03.ResumeLayout(False)
        Me.GBI02.ResumeLayout(False)
        Me.GBI07.ResumeLayout(False)
        Me.GBI06.ResumeLayout(False)
        Me.GBI05.ResumeLayout(False)
        Me.GBI04.ResumeLayout(False)
        Me.GBI17.ResumeLayout(False)
        Me.GBI16.ResumeLayout(False)
        Me.GBI15.ResumeLayout(False)
        Me.GBI14.ResumeLayout(False)
        Me.GBI13.ResumeLayout(False)
        Me.GBI12.ResumeLayout(False)
        Me.GBI11.ResumeLayout(False)
        Me.GBI10.ResumeLayout(False)
        Me.GBQ17.ResumeLayout(False)
        Me.GBQ16.ResumeLayout(False)
        Me.GBQ15.ResumeLayout(False)
        Me.GBQ14.ResumeLayout(False)
        Me.GBQ13.ResumeLayout(False)
        Me.GBQ12.ResumeLayout(False)
        Me.GBQ11.ResumeLayout(False)
        Me.GBQ10.ResumeLayout(False)
        Me.GBQ0.ResumeLayout(False)
        Me.GBQ06.ResumeLayout(False)
        Me.GBQ05.ResumeLayout(False)
        Me.GBQ04.ResumeLayout(False)
        Me.GBQ03.ResumeLayout(False)
        Me.GBQ02.ResumeLayout(False)
        Me.GBQ01.ResumeLayout(False)
        Me.GBQ00.ResumeLayout(False)
        Me.GBI27.ResumeLayout(False)
        Me.GBI26.ResumeLayout(False)
        Me.GBI25.ResumeLayout(False)
        Me.GBI24.ResumeLayout(False)
        Me.GBI23.ResumeLayout(False)
        Me.GBI22.ResumeLayout(False)
        Me.GBI21.ResumeLayout(False)
        Me.GBI20.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
