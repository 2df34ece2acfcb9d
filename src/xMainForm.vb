' Declares part of the main form class: its toolbar buttons, separators, menu items, context menus
' and file dialogs, plus shared and per-window fields. Every control is a WithEvents field, so
' event handlers in any part of this partial class can attach to it with a Handles clause. Two
' Shared fields, GetBoxCommandForm and WorkingFile, hold a single value for the whole class rather
' than one per window. The rest are instance fields for edit mode, paging, printing and a reading
' flag, and each keeps its default value until code assigns it.
Imports System.Runtime.InteropServices
Imports System.Object
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class xMainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new control to one of these fields moves any Handles-bound
    ''' handlers onto that control. Assigning Nothing detaches them, so a field must hold the live
    ''' control for its handlers to fire.
    ''' </summary>
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 右下连线ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 左下连线ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 右上连线ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 左上连线ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 横连线ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 插入一行ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 插入一列ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 插入NetWorkToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 删除NetWorkToolStripButton As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ContextMenuStrip appears only when it is set as a control's ContextMenuStrip or shown
    ''' explicitly, so declaring it here does not attach it to anything.
    ''' </summary>
    Friend WithEvents ManageViewContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents 添加子程序段AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除子程序段DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each dialog field holds one reused object. Properties such as FileName, Filter and
    ''' InitialDirectory therefore carry over from one ShowDialog call to the next unless they are
    ''' reset.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LadFormContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents 注册用户ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LadModeToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextModeToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents WatchToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ReadToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContinueReadToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ScanToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator32 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WriteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ForceToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator34 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MutiScanToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RunToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StopToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ResetToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CompileToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents UploadToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DownloadToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RefTableToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SeptToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RedoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 语句分段SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 梯形图模式LToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 语句模式TToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 状态观察表WToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 元件注释表RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 绘图RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 常开触点CToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 常闭触点SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 输出线圈QToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 指令盒XToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Because this is Shared, every xMainForm instance sees the same FormGetBoxCommand reference,
    ''' and it stays Nothing until some code assigns it.
    ''' </summary>
    Public Shared GetBoxCommandForm As FormGetBoxCommand


    ''' <summary>
    ''' Class-level Dim fields are Private to this class and start at their type's default: 0 for
    ''' numbers, False for Boolean and Nothing for objects and strings.
    ''' </summary>
    Dim EM As MManager.EditMode
    Dim withMMhead As Boolean
    ''' <summary>
    ''' Shared and Public, so the path is global to the class rather than per window, and it starts
    ''' as Nothing.
    ''' </summary>
    Public Shared WorkingFile As String

    Dim HLocation As Integer
    Dim pCtli As Integer
    Dim PageNum As Integer


    ''' <summary>
    ''' A CheckedItemCollection is a live view of its CheckedListBox's checked items. Its contents
    ''' change if items are checked or unchecked after the reference is stored.
    ''' </summary>
    Dim FormCollforPrint As System.Windows.Forms.CheckedListBox.CheckedItemCollection
    Dim FormforPrintName As String
    ''' <summary>
    ''' The two form fields are typed separately, SubLADForm and SubTextForm, so each can hold a
    ''' reference of its own type at the same time.
    ''' </summary>
    Dim LadFormforPrint As SubLADForm
    Dim TextFormforPrint As SubTextForm
    Dim FormNum As Integer

    ''' <summary>
    ''' A Bitmap holds GDI+ resources. When this field is replaced, the old image is released
    ''' promptly only if Dispose is called on it first.
    ''' </summary>
    Dim memoryImage As Bitmap


    ''' <summary>
    ''' Single matches the float coordinates and heights that System.Drawing uses, for example
    ''' Font.GetHeight, so no conversion is needed when these values are used in drawing calls.
    ''' </summary>
    Dim lpp As Single
    Dim yPos As Single
    Dim count As Integer
    Dim LineString As String
    Dim LineNum As Integer
    ''' <summary>
    ''' Font is IDisposable, so each new Font assigned here keeps a GDI+ handle until it is disposed
    ''' or finalized.
    ''' </summary>
    Dim printFont As System.Drawing.Font

    ''' <summary>
    ''' Private Boolean flag that starts False until code sets it.
    ''' </summary>
    Private sNowReading As Boolean

End Class
