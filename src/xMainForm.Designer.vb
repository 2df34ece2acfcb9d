Partial Class xMainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xMainForm))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.新建ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.删除子程序DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.语句分段SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.绘图RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.删除结点DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.常开触点CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.常闭触点SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.输出线圈QToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.指令盒XToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.右下连线RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.左下连线6ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.右上连线7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.左上连线8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.横连线VToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.插入行WToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.插入列LToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator
        Me.插入语句条NToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.删除语句条EToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.梯形图模式LToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.语句模式TToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.状态观察表WToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.元件注释表RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PLCPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.运行RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.停止SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.重启EToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.编译CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator
        Me.下载DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.加密下载LToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.上载UToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator
        Me.通讯MToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.连接PLCNToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.调试UToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.读状态RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.连续读状态CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.写状态WToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator30 = New System.Windows.Forms.ToolStripSeparator
        Me.梯形图监控LToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator
        Me.单周期扫描SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.多周期扫描MToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator
        Me.输入输出强制FToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TileVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TileHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.注册用户ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RedoToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.NewSubToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.LadModeToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.TextModeToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator31 = New System.Windows.Forms.ToolStripSeparator
        Me.RefTableToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator32 = New System.Windows.Forms.ToolStripSeparator
        Me.连接PLCToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.RunToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.StopToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ResetToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.CompileToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SeptToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.UploadToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DownloadToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.LadWatchToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator33 = New System.Windows.Forms.ToolStripSeparator
        Me.WatchToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ReadToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ContinueReadToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.WriteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator
        Me.ForceToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator34 = New System.Windows.Forms.ToolStripSeparator
        Me.ScanToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.MutiScanToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.Testbut = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.ManageView = New System.Windows.Forms.TreeView
        Me.ManageViewContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.添加子程序段AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.删除子程序段DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CmdTreeView = New System.Windows.Forms.TreeView
        Me.ErrorListBox = New System.Windows.Forms.ListBox
        Me.LADDrawToolStrip = New System.Windows.Forms.ToolStrip
        Me.常开节点ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.常闭节点ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.输出线圈ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.指令盒ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator
        Me.删除节点ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator
        Me.右下连线ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.左下连线ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.右上连线ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.左上连线ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.横连线ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.插入一行ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.插入一列ToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.插入NetWorkToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.删除NetWorkToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.LadFormContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PrtDoc = New System.Drawing.Printing.PrintDocument
        Me.ContinueReadTimer = New System.Windows.Forms.Timer(Me.components)
        Me.FileManagerImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LadWatchClk = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ManageViewContextMenuStrip.SuspendLayout()
        Me.LADDrawToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.绘图RToolStripMenuItem, Me.ViewMenu, Me.PLCPToolStripMenuItem, Me.调试UToolStripMenuItem, Me.ToolsMenu, Me.WindowsMenu, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.MdiWindowListItem = Me.WindowsMenu
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(737, 24)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.新建ToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ToolStripSeparator3, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator4, Me.NewToolStripMenuItem, Me.删除子程序DToolStripMenuItem, Me.ToolStripSeparator17, Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.PrintSetupToolStripMenuItem, Me.ToolStripSeparator5, Me.ExitToolStripMenuItem})
        Me.FileMenu.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(59, 20)
        Me.FileMenu.Text = "文件(&F)"
        '
        '新建ToolStripMenuItem
        '
        Me.新建ToolStripMenuItem.Name = "新建ToolStripMenuItem"
        Me.新建ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.新建ToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.新建ToolStripMenuItem.Text = "新建(&N)"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.OpenToolStripMenuItem.Text = "打开(&O)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(186, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.SaveToolStripMenuItem.Text = "保存(&S)"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.SaveAsToolStripMenuItem.Text = "另存为(&A)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(186, 6)
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.NewToolStripMenuItem.Text = "新建子程序(&B)"
        '
        '删除子程序DToolStripMenuItem
        '
        Me.删除子程序DToolStripMenuItem.Name = "删除子程序DToolStripMenuItem"
        Me.删除子程序DToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.删除子程序DToolStripMenuItem.Text = "删除子程序[&D]..."
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(186, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.PrintToolStripMenuItem.Text = "打印(&P)"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Image = CType(resources.GetObject("PrintPreviewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "打印预览(&V)"
        '
        'PrintSetupToolStripMenuItem
        '
        Me.PrintSetupToolStripMenuItem.Name = "PrintSetupToolStripMenuItem"
        Me.PrintSetupToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.PrintSetupToolStripMenuItem.Text = "打印设置"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(186, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.ExitToolStripMenuItem.Text = "退出(&X)"
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripSeparator6, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ToolStripSeparator7, Me.SelectAllToolStripMenuItem, Me.ToolStripSeparator18, Me.语句分段SToolStripMenuItem})
        Me.EditMenu.Name = "EditMenu"
        Me.EditMenu.Size = New System.Drawing.Size(59, 20)
        Me.EditMenu.Text = "编辑(&E)"
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Image = CType(resources.GetObject("UndoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UndoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.UndoToolStripMenuItem.Text = "撤消(&U)"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Image = CType(resources.GetObject("RedoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RedoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.RedoToolStripMenuItem.Text = "重复(&R)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(150, 6)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.CutToolStripMenuItem.Text = "剪切(&T)"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.CopyToolStripMenuItem.Text = "复制(&C)"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = CType(resources.GetObject("PasteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.PasteToolStripMenuItem.Text = "粘贴(&P)"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(150, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.SelectAllToolStripMenuItem.Text = "全选(&A)"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(150, 6)
        '
        '语句分段SToolStripMenuItem
        '
        Me.语句分段SToolStripMenuItem.Name = "语句分段SToolStripMenuItem"
        Me.语句分段SToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.语句分段SToolStripMenuItem.Text = "语句分段[&S]"
        '
        '绘图RToolStripMenuItem
        '
        Me.绘图RToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.删除结点DToolStripMenuItem, Me.ToolStripSeparator22, Me.常开触点CToolStripMenuItem, Me.常闭触点SToolStripMenuItem, Me.输出线圈QToolStripMenuItem, Me.指令盒XToolStripMenuItem, Me.ToolStripSeparator19, Me.右下连线RToolStripMenuItem, Me.左下连线6ToolStripMenuItem, Me.右上连线7ToolStripMenuItem, Me.左上连线8ToolStripMenuItem, Me.横连线VToolStripMenuItem, Me.ToolStripSeparator20, Me.插入行WToolStripMenuItem, Me.插入列LToolStripMenuItem, Me.ToolStripSeparator21, Me.插入语句条NToolStripMenuItem, Me.删除语句条EToolStripMenuItem})
        Me.绘图RToolStripMenuItem.Name = "绘图RToolStripMenuItem"
        Me.绘图RToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.绘图RToolStripMenuItem.Text = "绘图[&R]"
        '
        '删除结点DToolStripMenuItem
        '
        Me.删除结点DToolStripMenuItem.Name = "删除结点DToolStripMenuItem"
        Me.删除结点DToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.删除结点DToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.删除结点DToolStripMenuItem.Text = "删除结点[&D]"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(210, 6)
        '
        '常开触点CToolStripMenuItem
        '
        Me.常开触点CToolStripMenuItem.Name = "常开触点CToolStripMenuItem"
        Me.常开触点CToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.常开触点CToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.常开触点CToolStripMenuItem.Text = "常开触点[&C]"
        '
        '常闭触点SToolStripMenuItem
        '
        Me.常闭触点SToolStripMenuItem.Name = "常闭触点SToolStripMenuItem"
        Me.常闭触点SToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.常闭触点SToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.常闭触点SToolStripMenuItem.Text = "常闭触点[&S]"
        '
        '输出线圈QToolStripMenuItem
        '
        Me.输出线圈QToolStripMenuItem.Name = "输出线圈QToolStripMenuItem"
        Me.输出线圈QToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.输出线圈QToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.输出线圈QToolStripMenuItem.Text = "输出线圈[&Q]"
        '
        '指令盒XToolStripMenuItem
        '
        Me.指令盒XToolStripMenuItem.Name = "指令盒XToolStripMenuItem"
        Me.指令盒XToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.指令盒XToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.指令盒XToolStripMenuItem.Text = "指令盒[&X]"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(210, 6)
        '
        '右下连线RToolStripMenuItem
        '
        Me.右下连线RToolStripMenuItem.Name = "右下连线RToolStripMenuItem"
        Me.右下连线RToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.右下连线RToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.右下连线RToolStripMenuItem.Text = "右下连线[&5]"
        '
        '左下连线6ToolStripMenuItem
        '
        Me.左下连线6ToolStripMenuItem.Name = "左下连线6ToolStripMenuItem"
        Me.左下连线6ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.左下连线6ToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.左下连线6ToolStripMenuItem.Text = "左下连线[&6]"
        '
        '右上连线7ToolStripMenuItem
        '
        Me.右上连线7ToolStripMenuItem.Name = "右上连线7ToolStripMenuItem"
        Me.右上连线7ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.右上连线7ToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.右上连线7ToolStripMenuItem.Text = "右上连线[&7]"
        '
        '左上连线8ToolStripMenuItem
        '
        Me.左上连线8ToolStripMenuItem.Name = "左上连线8ToolStripMenuItem"
        Me.左上连线8ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.左上连线8ToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.左上连线8ToolStripMenuItem.Text = "左上连线[&8]"
        '
        '横连线VToolStripMenuItem
        '
        Me.横连线VToolStripMenuItem.Name = "横连线VToolStripMenuItem"
        Me.横连线VToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.横连线VToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.横连线VToolStripMenuItem.Text = "横连线[&V]"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(210, 6)
        '
        '插入行WToolStripMenuItem
        '
        Me.插入行WToolStripMenuItem.Name = "插入行WToolStripMenuItem"
        Me.插入行WToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.插入行WToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.插入行WToolStripMenuItem.Text = "插入行[&W]"
        '
        '插入列LToolStripMenuItem
        '
        Me.插入列LToolStripMenuItem.Name = "插入列LToolStripMenuItem"
        Me.插入列LToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.插入列LToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.插入列LToolStripMenuItem.Text = "插入列[&L]"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(210, 6)
        '
        '插入语句条NToolStripMenuItem
        '
        Me.插入语句条NToolStripMenuItem.Name = "插入语句条NToolStripMenuItem"
        Me.插入语句条NToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.插入语句条NToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.插入语句条NToolStripMenuItem.Text = "插入NETWORK[&N]"
        '
        '删除语句条EToolStripMenuItem
        '
        Me.删除语句条EToolStripMenuItem.Name = "删除语句条EToolStripMenuItem"
        Me.删除语句条EToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
        Me.删除语句条EToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.删除语句条EToolStripMenuItem.Text = "删除NETWORK[&E]"
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem, Me.梯形图模式LToolStripMenuItem, Me.语句模式TToolStripMenuItem, Me.状态观察表WToolStripMenuItem, Me.元件注释表RToolStripMenuItem})
        Me.ViewMenu.Name = "ViewMenu"
        Me.ViewMenu.Size = New System.Drawing.Size(59, 20)
        Me.ViewMenu.Text = "视图(&V)"
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckOnClick = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        Me.ToolBarToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ToolBarToolStripMenuItem.Text = "工具栏(&T)"
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        Me.StatusBarToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.StatusBarToolStripMenuItem.Text = "状态栏(&S)"
        '
        '梯形图模式LToolStripMenuItem
        '
        Me.梯形图模式LToolStripMenuItem.Name = "梯形图模式LToolStripMenuItem"
        Me.梯形图模式LToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.梯形图模式LToolStripMenuItem.Text = "梯形图模式[&L]"
        '
        '语句模式TToolStripMenuItem
        '
        Me.语句模式TToolStripMenuItem.Name = "语句模式TToolStripMenuItem"
        Me.语句模式TToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.语句模式TToolStripMenuItem.Text = "语句模式[&T]"
        '
        '状态观察表WToolStripMenuItem
        '
        Me.状态观察表WToolStripMenuItem.Name = "状态观察表WToolStripMenuItem"
        Me.状态观察表WToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.状态观察表WToolStripMenuItem.Text = "状态观察表[&W]"
        '
        '元件注释表RToolStripMenuItem
        '
        Me.元件注释表RToolStripMenuItem.Name = "元件注释表RToolStripMenuItem"
        Me.元件注释表RToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.元件注释表RToolStripMenuItem.Text = "元件注释表[&R]"
        '
        'PLCPToolStripMenuItem
        '
        Me.PLCPToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.运行RToolStripMenuItem, Me.停止SToolStripMenuItem, Me.重启EToolStripMenuItem, Me.ToolStripSeparator23, Me.编译CToolStripMenuItem, Me.ToolStripSeparator24, Me.下载DToolStripMenuItem, Me.加密下载LToolStripMenuItem, Me.上载UToolStripMenuItem, Me.ToolStripSeparator25, Me.通讯MToolStripMenuItem, Me.连接PLCNToolStripMenuItem})
        Me.PLCPToolStripMenuItem.Name = "PLCPToolStripMenuItem"
        Me.PLCPToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.PLCPToolStripMenuItem.Text = "PLC[&P]"
        '
        '运行RToolStripMenuItem
        '
        Me.运行RToolStripMenuItem.Name = "运行RToolStripMenuItem"
        Me.运行RToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.运行RToolStripMenuItem.Text = "运行[&R]"
        '
        '停止SToolStripMenuItem
        '
        Me.停止SToolStripMenuItem.Name = "停止SToolStripMenuItem"
        Me.停止SToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.停止SToolStripMenuItem.Text = "停止[&S]"
        '
        '重启EToolStripMenuItem
        '
        Me.重启EToolStripMenuItem.Name = "重启EToolStripMenuItem"
        Me.重启EToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.重启EToolStripMenuItem.Text = "重启[&E]"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(133, 6)
        '
        '编译CToolStripMenuItem
        '
        Me.编译CToolStripMenuItem.Name = "编译CToolStripMenuItem"
        Me.编译CToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.编译CToolStripMenuItem.Text = "编译程序[&C]"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(133, 6)
        '
        '下载DToolStripMenuItem
        '
        Me.下载DToolStripMenuItem.Name = "下载DToolStripMenuItem"
        Me.下载DToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.下载DToolStripMenuItem.Text = "下载程序[&D]"
        '
        '加密下载LToolStripMenuItem
        '
        Me.加密下载LToolStripMenuItem.Name = "加密下载LToolStripMenuItem"
        Me.加密下载LToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.加密下载LToolStripMenuItem.Text = "加密下载[&L]"
        '
        '上载UToolStripMenuItem
        '
        Me.上载UToolStripMenuItem.Name = "上载UToolStripMenuItem"
        Me.上载UToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.上载UToolStripMenuItem.Text = "上载程序[&U]"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(133, 6)
        '
        '通讯MToolStripMenuItem
        '
        Me.通讯MToolStripMenuItem.Name = "通讯MToolStripMenuItem"
        Me.通讯MToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.通讯MToolStripMenuItem.Text = "通讯[&M]..."
        '
        '连接PLCNToolStripMenuItem
        '
        Me.连接PLCNToolStripMenuItem.Name = "连接PLCNToolStripMenuItem"
        Me.连接PLCNToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.连接PLCNToolStripMenuItem.Text = "连接PLC[&N]"
        '
        '调试UToolStripMenuItem
        '
        Me.调试UToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.读状态RToolStripMenuItem, Me.连续读状态CToolStripMenuItem, Me.写状态WToolStripMenuItem, Me.ToolStripSeparator30, Me.梯形图监控LToolStripMenuItem, Me.ToolStripSeparator26, Me.单周期扫描SToolStripMenuItem, Me.多周期扫描MToolStripMenuItem, Me.ToolStripSeparator27, Me.输入输出强制FToolStripMenuItem})
        Me.调试UToolStripMenuItem.Name = "调试UToolStripMenuItem"
        Me.调试UToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.调试UToolStripMenuItem.Text = "调试[&U]"
        '
        '读状态RToolStripMenuItem
        '
        Me.读状态RToolStripMenuItem.Name = "读状态RToolStripMenuItem"
        Me.读状态RToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.读状态RToolStripMenuItem.Text = "读状态[&R]"
        '
        '连续读状态CToolStripMenuItem
        '
        Me.连续读状态CToolStripMenuItem.Name = "连续读状态CToolStripMenuItem"
        Me.连续读状态CToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.连续读状态CToolStripMenuItem.Text = "连续读状态[&C]"
        '
        '写状态WToolStripMenuItem
        '
        Me.写状态WToolStripMenuItem.Name = "写状态WToolStripMenuItem"
        Me.写状态WToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.写状态WToolStripMenuItem.Text = "写状态[&W]"
        '
        'ToolStripSeparator30
        '
        Me.ToolStripSeparator30.Name = "ToolStripSeparator30"
        Me.ToolStripSeparator30.Size = New System.Drawing.Size(175, 6)
        '
        '梯形图监控LToolStripMenuItem
        '
        Me.梯形图监控LToolStripMenuItem.Name = "梯形图监控LToolStripMenuItem"
        Me.梯形图监控LToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.梯形图监控LToolStripMenuItem.Text = "梯形图监控[&L]"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(175, 6)
        '
        '单周期扫描SToolStripMenuItem
        '
        Me.单周期扫描SToolStripMenuItem.Name = "单周期扫描SToolStripMenuItem"
        Me.单周期扫描SToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.单周期扫描SToolStripMenuItem.Text = "单周期扫描[&S]"
        '
        '多周期扫描MToolStripMenuItem
        '
        Me.多周期扫描MToolStripMenuItem.Name = "多周期扫描MToolStripMenuItem"
        Me.多周期扫描MToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.多周期扫描MToolStripMenuItem.Text = "多周期扫描[&M]"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(175, 6)
        '
        '输入输出强制FToolStripMenuItem
        '
        Me.输入输出强制FToolStripMenuItem.Name = "输入输出强制FToolStripMenuItem"
        Me.输入输出强制FToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.输入输出强制FToolStripMenuItem.Text = "输入输出强制[&F]..."
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem})
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.Size = New System.Drawing.Size(59, 21)
        Me.ToolsMenu.Text = "工具(&T)"
        Me.ToolsMenu.Visible = False
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.OptionsToolStripMenuItem.Text = "选项(&O)"
        '
        'WindowsMenu
        '
        Me.WindowsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CascadeToolStripMenuItem, Me.TileVerticalToolStripMenuItem, Me.TileHorizontalToolStripMenuItem, Me.CloseAllToolStripMenuItem, Me.ArrangeIconsToolStripMenuItem})
        Me.WindowsMenu.Name = "WindowsMenu"
        Me.WindowsMenu.Size = New System.Drawing.Size(59, 20)
        Me.WindowsMenu.Text = "窗口(&W)"
        '
        'CascadeToolStripMenuItem
        '
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        Me.CascadeToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.CascadeToolStripMenuItem.Text = "层叠(&C)"
        '
        'TileVerticalToolStripMenuItem
        '
        Me.TileVerticalToolStripMenuItem.Name = "TileVerticalToolStripMenuItem"
        Me.TileVerticalToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.TileVerticalToolStripMenuItem.Text = "垂直平铺(&V)"
        '
        'TileHorizontalToolStripMenuItem
        '
        Me.TileHorizontalToolStripMenuItem.Name = "TileHorizontalToolStripMenuItem"
        Me.TileHorizontalToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.TileHorizontalToolStripMenuItem.Text = "水平平铺(&H)"
        '
        'CloseAllToolStripMenuItem
        '
        Me.CloseAllToolStripMenuItem.Name = "CloseAllToolStripMenuItem"
        Me.CloseAllToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.CloseAllToolStripMenuItem.Text = "全部关闭(&L)"
        '
        'ArrangeIconsToolStripMenuItem
        '
        Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
        Me.ArrangeIconsToolStripMenuItem.Size = New System.Drawing.Size(136, 22)
        Me.ArrangeIconsToolStripMenuItem.Text = "排列图标(&A)"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.IndexToolStripMenuItem, Me.SearchToolStripMenuItem, Me.ToolStripSeparator8, Me.AboutToolStripMenuItem, Me.注册用户ToolStripMenuItem})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(59, 20)
        Me.HelpMenu.Text = "帮助(&H)"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.ContentsToolStripMenuItem.Text = "目录(&C)"
        Me.ContentsToolStripMenuItem.Visible = False
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Image = CType(resources.GetObject("IndexToolStripMenuItem.Image"), System.Drawing.Image)
        Me.IndexToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.IndexToolStripMenuItem.Text = "索引(&I)"
        Me.IndexToolStripMenuItem.Visible = False
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.Image = CType(resources.GetObject("SearchToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SearchToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.SearchToolStripMenuItem.Text = "搜索(&S)"
        Me.SearchToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(156, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.AboutToolStripMenuItem.Text = "关于(&A) ..."
        '
        '注册用户ToolStripMenuItem
        '
        Me.注册用户ToolStripMenuItem.Name = "注册用户ToolStripMenuItem"
        Me.注册用户ToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.注册用户ToolStripMenuItem.Text = "注册用户"
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.ToolStripSeparator2, Me.UndoToolStripButton, Me.RedoToolStripButton, Me.ToolStripSeparator16, Me.NewSubToolStripButton, Me.ToolStripSeparator12, Me.LadModeToolStripButton, Me.TextModeToolStripButton, Me.ToolStripSeparator31, Me.RefTableToolStripButton, Me.ToolStripSeparator32, Me.连接PLCToolStripButton, Me.RunToolStripButton, Me.StopToolStripButton, Me.ResetToolStripButton, Me.ToolStripSeparator13, Me.CompileToolStripButton, Me.SeptToolStripButton, Me.ToolStripSeparator14, Me.UploadToolStripButton, Me.DownloadToolStripButton, Me.ToolStripSeparator15, Me.LadWatchToolStripButton, Me.ToolStripSeparator33, Me.WatchToolStripButton, Me.ReadToolStripButton, Me.ContinueReadToolStripButton, Me.WriteToolStripButton, Me.ToolStripSeparator29, Me.ForceToolStripButton, Me.ToolStripSeparator34, Me.ScanToolStripButton, Me.MutiScanToolStripButton, Me.ToolStripSeparator35, Me.HelpToolStripButton, Me.Testbut})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(737, 25)
        Me.ToolStrip.TabIndex = 6
        Me.ToolStrip.Text = "ToolStrip"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "打开"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "保存"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "打印"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Image = CType(resources.GetObject("PrintPreviewToolStripButton.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintPreviewToolStripButton.Text = "打印预览"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'UndoToolStripButton
        '
        Me.UndoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UndoToolStripButton.Image = CType(resources.GetObject("UndoToolStripButton.Image"), System.Drawing.Image)
        Me.UndoToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UndoToolStripButton.Name = "UndoToolStripButton"
        Me.UndoToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UndoToolStripButton.Text = "撤销"
        '
        'RedoToolStripButton
        '
        Me.RedoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RedoToolStripButton.Image = CType(resources.GetObject("RedoToolStripButton.Image"), System.Drawing.Image)
        Me.RedoToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RedoToolStripButton.Name = "RedoToolStripButton"
        Me.RedoToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RedoToolStripButton.Text = "重做"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 25)
        '
        'NewSubToolStripButton
        '
        Me.NewSubToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewSubToolStripButton.Image = CType(resources.GetObject("NewSubToolStripButton.Image"), System.Drawing.Image)
        Me.NewSubToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewSubToolStripButton.Name = "NewSubToolStripButton"
        Me.NewSubToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewSubToolStripButton.Text = "新建子程序"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'LadModeToolStripButton
        '
        Me.LadModeToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LadModeToolStripButton.Image = CType(resources.GetObject("LadModeToolStripButton.Image"), System.Drawing.Image)
        Me.LadModeToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LadModeToolStripButton.Name = "LadModeToolStripButton"
        Me.LadModeToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.LadModeToolStripButton.Text = "梯形图模式"
        '
        'TextModeToolStripButton
        '
        Me.TextModeToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TextModeToolStripButton.Image = CType(resources.GetObject("TextModeToolStripButton.Image"), System.Drawing.Image)
        Me.TextModeToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TextModeToolStripButton.Name = "TextModeToolStripButton"
        Me.TextModeToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.TextModeToolStripButton.Text = "语句表模式"
        '
        'ToolStripSeparator31
        '
        Me.ToolStripSeparator31.Name = "ToolStripSeparator31"
        Me.ToolStripSeparator31.Size = New System.Drawing.Size(6, 25)
        '
        'RefTableToolStripButton
        '
        Me.RefTableToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RefTableToolStripButton.Image = CType(resources.GetObject("RefTableToolStripButton.Image"), System.Drawing.Image)
        Me.RefTableToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefTableToolStripButton.Name = "RefTableToolStripButton"
        Me.RefTableToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RefTableToolStripButton.Text = "原件注释表"
        '
        'ToolStripSeparator32
        '
        Me.ToolStripSeparator32.Name = "ToolStripSeparator32"
        Me.ToolStripSeparator32.Size = New System.Drawing.Size(6, 25)
        '
        '连接PLCToolStripButton
        '
        Me.连接PLCToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.连接PLCToolStripButton.Image = CType(resources.GetObject("连接PLCToolStripButton.Image"), System.Drawing.Image)
        Me.连接PLCToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.连接PLCToolStripButton.Name = "连接PLCToolStripButton"
        Me.连接PLCToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.连接PLCToolStripButton.Text = "连接PLC"
        '
        'RunToolStripButton
        '
        Me.RunToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RunToolStripButton.Image = CType(resources.GetObject("RunToolStripButton.Image"), System.Drawing.Image)
        Me.RunToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RunToolStripButton.Name = "RunToolStripButton"
        Me.RunToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.RunToolStripButton.Text = "运行"
        '
        'StopToolStripButton
        '
        Me.StopToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StopToolStripButton.Image = CType(resources.GetObject("StopToolStripButton.Image"), System.Drawing.Image)
        Me.StopToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StopToolStripButton.Name = "StopToolStripButton"
        Me.StopToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.StopToolStripButton.Text = "停止"
        '
        'ResetToolStripButton
        '
        Me.ResetToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ResetToolStripButton.Image = CType(resources.GetObject("ResetToolStripButton.Image"), System.Drawing.Image)
        Me.ResetToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ResetToolStripButton.Name = "ResetToolStripButton"
        Me.ResetToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ResetToolStripButton.Text = "重启"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'CompileToolStripButton
        '
        Me.CompileToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CompileToolStripButton.Image = CType(resources.GetObject("CompileToolStripButton.Image"), System.Drawing.Image)
        Me.CompileToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CompileToolStripButton.Name = "CompileToolStripButton"
        Me.CompileToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CompileToolStripButton.Text = "编译"
        '
        'SeptToolStripButton
        '
        Me.SeptToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SeptToolStripButton.Image = CType(resources.GetObject("SeptToolStripButton.Image"), System.Drawing.Image)
        Me.SeptToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SeptToolStripButton.Name = "SeptToolStripButton"
        Me.SeptToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SeptToolStripButton.Text = "语句分段"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 25)
        '
        'UploadToolStripButton
        '
        Me.UploadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UploadToolStripButton.Image = CType(resources.GetObject("UploadToolStripButton.Image"), System.Drawing.Image)
        Me.UploadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UploadToolStripButton.Name = "UploadToolStripButton"
        Me.UploadToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UploadToolStripButton.Text = "上传程序"
        '
        'DownloadToolStripButton
        '
        Me.DownloadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DownloadToolStripButton.Image = CType(resources.GetObject("DownloadToolStripButton.Image"), System.Drawing.Image)
        Me.DownloadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DownloadToolStripButton.Name = "DownloadToolStripButton"
        Me.DownloadToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.DownloadToolStripButton.Text = "下载程序"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 25)
        '
        'LadWatchToolStripButton
        '
        Me.LadWatchToolStripButton.CheckOnClick = True
        Me.LadWatchToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LadWatchToolStripButton.Image = CType(resources.GetObject("LadWatchToolStripButton.Image"), System.Drawing.Image)
        Me.LadWatchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LadWatchToolStripButton.Name = "LadWatchToolStripButton"
        Me.LadWatchToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.LadWatchToolStripButton.Text = "ToolStripButton2"
        Me.LadWatchToolStripButton.ToolTipText = "梯形图监控"
        '
        'ToolStripSeparator33
        '
        Me.ToolStripSeparator33.Name = "ToolStripSeparator33"
        Me.ToolStripSeparator33.Size = New System.Drawing.Size(6, 25)
        '
        'WatchToolStripButton
        '
        Me.WatchToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WatchToolStripButton.Image = CType(resources.GetObject("WatchToolStripButton.Image"), System.Drawing.Image)
        Me.WatchToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WatchToolStripButton.Name = "WatchToolStripButton"
        Me.WatchToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.WatchToolStripButton.Text = "状态观察表"
        '
        'ReadToolStripButton
        '
        Me.ReadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ReadToolStripButton.Image = CType(resources.GetObject("ReadToolStripButton.Image"), System.Drawing.Image)
        Me.ReadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReadToolStripButton.Name = "ReadToolStripButton"
        Me.ReadToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ReadToolStripButton.Text = "读出状态"
        '
        'ContinueReadToolStripButton
        '
        Me.ContinueReadToolStripButton.CheckOnClick = True
        Me.ContinueReadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ContinueReadToolStripButton.Image = CType(resources.GetObject("ContinueReadToolStripButton.Image"), System.Drawing.Image)
        Me.ContinueReadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ContinueReadToolStripButton.Name = "ContinueReadToolStripButton"
        Me.ContinueReadToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ContinueReadToolStripButton.Text = "连续读出状态"
        '
        'WriteToolStripButton
        '
        Me.WriteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WriteToolStripButton.Image = CType(resources.GetObject("WriteToolStripButton.Image"), System.Drawing.Image)
        Me.WriteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WriteToolStripButton.Name = "WriteToolStripButton"
        Me.WriteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.WriteToolStripButton.Text = "写入"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(6, 25)
        '
        'ForceToolStripButton
        '
        Me.ForceToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ForceToolStripButton.Image = CType(resources.GetObject("ForceToolStripButton.Image"), System.Drawing.Image)
        Me.ForceToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ForceToolStripButton.Name = "ForceToolStripButton"
        Me.ForceToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ForceToolStripButton.Text = "输入输出强制"
        '
        'ToolStripSeparator34
        '
        Me.ToolStripSeparator34.Name = "ToolStripSeparator34"
        Me.ToolStripSeparator34.Size = New System.Drawing.Size(6, 25)
        '
        'ScanToolStripButton
        '
        Me.ScanToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ScanToolStripButton.Image = CType(resources.GetObject("ScanToolStripButton.Image"), System.Drawing.Image)
        Me.ScanToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ScanToolStripButton.Name = "ScanToolStripButton"
        Me.ScanToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ScanToolStripButton.Text = "单周期扫描"
        '
        'MutiScanToolStripButton
        '
        Me.MutiScanToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MutiScanToolStripButton.Image = CType(resources.GetObject("MutiScanToolStripButton.Image"), System.Drawing.Image)
        Me.MutiScanToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MutiScanToolStripButton.Name = "MutiScanToolStripButton"
        Me.MutiScanToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.MutiScanToolStripButton.Text = "多周期扫描"
        Me.MutiScanToolStripButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(6, 25)
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "帮助"
        Me.HelpToolStripButton.Visible = False
        '
        'Testbut
        '
        Me.Testbut.CheckOnClick = True
        Me.Testbut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Testbut.Image = CType(resources.GetObject("Testbut.Image"), System.Drawing.Image)
        Me.Testbut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Testbut.Name = "Testbut"
        Me.Testbut.Size = New System.Drawing.Size(23, 20)
        Me.Testbut.Text = "test"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 396)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(737, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(29, 17)
        Me.ToolStripStatusLabel.Text = "状态"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 74)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(115, 236)
        Me.Panel1.TabIndex = 14
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ManageView)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.CmdTreeView)
        Me.SplitContainer1.Size = New System.Drawing.Size(113, 234)
        Me.SplitContainer1.SplitterDistance = 30
        Me.SplitContainer1.TabIndex = 0
        '
        'ManageView
        '
        Me.ManageView.ContextMenuStrip = Me.ManageViewContextMenuStrip
        Me.ManageView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ManageView.Location = New System.Drawing.Point(0, 0)
        Me.ManageView.Name = "ManageView"
        Me.ManageView.Size = New System.Drawing.Size(113, 30)
        Me.ManageView.TabIndex = 0
        '
        'ManageViewContextMenuStrip
        '
        Me.ManageViewContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.添加子程序段AToolStripMenuItem, Me.删除子程序段DToolStripMenuItem})
        Me.ManageViewContextMenuStrip.Name = "ManageViewContextMenuStrip"
        Me.ManageViewContextMenuStrip.Size = New System.Drawing.Size(161, 48)
        '
        '添加子程序段AToolStripMenuItem
        '
        Me.添加子程序段AToolStripMenuItem.Name = "添加子程序段AToolStripMenuItem"
        Me.添加子程序段AToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.添加子程序段AToolStripMenuItem.Text = "添加子程序段[&A]"
        '
        '删除子程序段DToolStripMenuItem
        '
        Me.删除子程序段DToolStripMenuItem.Name = "删除子程序段DToolStripMenuItem"
        Me.删除子程序段DToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.删除子程序段DToolStripMenuItem.Text = "删除子程序段[&D]"
        '
        'CmdTreeView
        '
        Me.CmdTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmdTreeView.Location = New System.Drawing.Point(0, 0)
        Me.CmdTreeView.Name = "CmdTreeView"
        Me.CmdTreeView.Size = New System.Drawing.Size(113, 200)
        Me.CmdTreeView.TabIndex = 0
        '
        'ErrorListBox
        '
        Me.ErrorListBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ErrorListBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ErrorListBox.FormattingEnabled = True
        Me.ErrorListBox.ItemHeight = 12
        Me.ErrorListBox.Location = New System.Drawing.Point(0, 310)
        Me.ErrorListBox.Name = "ErrorListBox"
        Me.ErrorListBox.Size = New System.Drawing.Size(737, 86)
        Me.ErrorListBox.TabIndex = 15
        '
        'LADDrawToolStrip
        '
        Me.LADDrawToolStrip.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LADDrawToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.常开节点ToolStripButton, Me.常闭节点ToolStripButton, Me.输出线圈ToolStripButton, Me.ToolStripSeparator9, Me.指令盒ToolStripButton, Me.ToolStripSeparator36, Me.删除节点ToolStripButton, Me.ToolStripSeparator28, Me.右下连线ToolStripButton, Me.左下连线ToolStripButton, Me.右上连线ToolStripButton, Me.左上连线ToolStripButton, Me.横连线ToolStripButton, Me.ToolStripSeparator10, Me.插入一行ToolStripButton, Me.插入一列ToolStripButton, Me.ToolStripSeparator11, Me.插入NetWorkToolStripButton, Me.删除NetWorkToolStripButton})
        Me.LADDrawToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.LADDrawToolStrip.Location = New System.Drawing.Point(0, 49)
        Me.LADDrawToolStrip.Name = "LADDrawToolStrip"
        Me.LADDrawToolStrip.Size = New System.Drawing.Size(737, 25)
        Me.LADDrawToolStrip.TabIndex = 19
        Me.LADDrawToolStrip.Text = "ToolStrip1"
        '
        '常开节点ToolStripButton
        '
        Me.常开节点ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.常开节点ToolStripButton.Image = CType(resources.GetObject("常开节点ToolStripButton.Image"), System.Drawing.Image)
        Me.常开节点ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.常开节点ToolStripButton.Name = "常开节点ToolStripButton"
        Me.常开节点ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.常开节点ToolStripButton.Text = "常开节点  F1"
        '
        '常闭节点ToolStripButton
        '
        Me.常闭节点ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.常闭节点ToolStripButton.Image = CType(resources.GetObject("常闭节点ToolStripButton.Image"), System.Drawing.Image)
        Me.常闭节点ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.常闭节点ToolStripButton.Name = "常闭节点ToolStripButton"
        Me.常闭节点ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.常闭节点ToolStripButton.Text = "常闭节点  F2"
        '
        '输出线圈ToolStripButton
        '
        Me.输出线圈ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.输出线圈ToolStripButton.Image = CType(resources.GetObject("输出线圈ToolStripButton.Image"), System.Drawing.Image)
        Me.输出线圈ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.输出线圈ToolStripButton.Name = "输出线圈ToolStripButton"
        Me.输出线圈ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.输出线圈ToolStripButton.Text = "输出线圈  F3"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        '指令盒ToolStripButton
        '
        Me.指令盒ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.指令盒ToolStripButton.Image = CType(resources.GetObject("指令盒ToolStripButton.Image"), System.Drawing.Image)
        Me.指令盒ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.指令盒ToolStripButton.Name = "指令盒ToolStripButton"
        Me.指令盒ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.指令盒ToolStripButton.Text = "指令盒  F4"
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(6, 25)
        '
        '删除节点ToolStripButton
        '
        Me.删除节点ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.删除节点ToolStripButton.Image = CType(resources.GetObject("删除节点ToolStripButton.Image"), System.Drawing.Image)
        Me.删除节点ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.删除节点ToolStripButton.Name = "删除节点ToolStripButton"
        Me.删除节点ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.删除节点ToolStripButton.Text = "删除节点  DELETE"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(6, 25)
        '
        '右下连线ToolStripButton
        '
        Me.右下连线ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.右下连线ToolStripButton.Image = CType(resources.GetObject("右下连线ToolStripButton.Image"), System.Drawing.Image)
        Me.右下连线ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.右下连线ToolStripButton.Name = "右下连线ToolStripButton"
        Me.右下连线ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.右下连线ToolStripButton.Text = "增加/删除右下连线  F5"
        '
        '左下连线ToolStripButton
        '
        Me.左下连线ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左下连线ToolStripButton.Image = CType(resources.GetObject("左下连线ToolStripButton.Image"), System.Drawing.Image)
        Me.左下连线ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左下连线ToolStripButton.Name = "左下连线ToolStripButton"
        Me.左下连线ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.左下连线ToolStripButton.Text = "增加/删除左下连线  F6"
        '
        '右上连线ToolStripButton
        '
        Me.右上连线ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.右上连线ToolStripButton.Image = CType(resources.GetObject("右上连线ToolStripButton.Image"), System.Drawing.Image)
        Me.右上连线ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.右上连线ToolStripButton.Name = "右上连线ToolStripButton"
        Me.右上连线ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.右上连线ToolStripButton.Text = "增加/删除右上连线  F7"
        '
        '左上连线ToolStripButton
        '
        Me.左上连线ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.左上连线ToolStripButton.Image = CType(resources.GetObject("左上连线ToolStripButton.Image"), System.Drawing.Image)
        Me.左上连线ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.左上连线ToolStripButton.Name = "左上连线ToolStripButton"
        Me.左上连线ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.左上连线ToolStripButton.Text = "增加/删除左上连线  F8"
        '
        '横连线ToolStripButton
        '
        Me.横连线ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.横连线ToolStripButton.Image = CType(resources.GetObject("横连线ToolStripButton.Image"), System.Drawing.Image)
        Me.横连线ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.横连线ToolStripButton.Name = "横连线ToolStripButton"
        Me.横连线ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.横连线ToolStripButton.Text = "横连线  F9"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        '插入一行ToolStripButton
        '
        Me.插入一行ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.插入一行ToolStripButton.Image = CType(resources.GetObject("插入一行ToolStripButton.Image"), System.Drawing.Image)
        Me.插入一行ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.插入一行ToolStripButton.Name = "插入一行ToolStripButton"
        Me.插入一行ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.插入一行ToolStripButton.Text = "插入一行  F10"
        '
        '插入一列ToolStripButton
        '
        Me.插入一列ToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.插入一列ToolStripButton.Image = CType(resources.GetObject("插入一列ToolStripButton.Image"), System.Drawing.Image)
        Me.插入一列ToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.插入一列ToolStripButton.Name = "插入一列ToolStripButton"
        Me.插入一列ToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.插入一列ToolStripButton.Text = "插入一列  F11"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        '插入NetWorkToolStripButton
        '
        Me.插入NetWorkToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.插入NetWorkToolStripButton.Image = CType(resources.GetObject("插入NetWorkToolStripButton.Image"), System.Drawing.Image)
        Me.插入NetWorkToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.插入NetWorkToolStripButton.Name = "插入NetWorkToolStripButton"
        Me.插入NetWorkToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.插入NetWorkToolStripButton.Text = "插入NetWork  F12"
        '
        '删除NetWorkToolStripButton
        '
        Me.删除NetWorkToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.删除NetWorkToolStripButton.Image = CType(resources.GetObject("删除NetWorkToolStripButton.Image"), System.Drawing.Image)
        Me.删除NetWorkToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.删除NetWorkToolStripButton.Name = "删除NetWorkToolStripButton"
        Me.删除NetWorkToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.删除NetWorkToolStripButton.Text = "删除NetWork  Shift+F12"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.CreatePrompt = True
        Me.SaveFileDialog1.DefaultExt = "bap"
        Me.SaveFileDialog1.FileName = "*.bap"
        Me.SaveFileDialog1.Filter = "bap文件(.bap)|*.bap|所有文件|*.*"
        '
        'LadFormContextMenuStrip
        '
        Me.LadFormContextMenuStrip.Name = "LadFormContextMenuStrip"
        Me.LadFormContextMenuStrip.Size = New System.Drawing.Size(61, 4)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "*.bap"
        Me.OpenFileDialog1.Filter = "bap文件(.bap)|*.bap|所有文件|*.*"
        '
        'PrtDoc
        '
        Me.PrtDoc.DocumentName = ""
        '
        'FileManagerImageList
        '
        Me.FileManagerImageList.ImageStream = CType(resources.GetObject("FileManagerImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.FileManagerImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.FileManagerImageList.Images.SetKeyName(0, "")
        Me.FileManagerImageList.Images.SetKeyName(1, "")
        Me.FileManagerImageList.Images.SetKeyName(2, "")
        Me.FileManagerImageList.Images.SetKeyName(3, "")
        Me.FileManagerImageList.Images.SetKeyName(4, "")
        Me.FileManagerImageList.Images.SetKeyName(5, "")
        Me.FileManagerImageList.Images.SetKeyName(6, "")
        Me.FileManagerImageList.Images.SetKeyName(7, "")
        Me.FileManagerImageList.Images.SetKeyName(8, "")
        Me.FileManagerImageList.Images.SetKeyName(9, "")
        Me.FileManagerImageList.Images.SetKeyName(10, "")
        Me.FileManagerImageList.Images.SetKeyName(11, "")
        Me.FileManagerImageList.Images.SetKeyName(12, "")
        Me.FileManagerImageList.Images.SetKeyName(13, "")
        Me.FileManagerImageList.Images.SetKeyName(14, "")
        Me.FileManagerImageList.Images.SetKeyName(15, "")
        Me.FileManagerImageList.Images.SetKeyName(16, "")
        Me.FileManagerImageList.Images.SetKeyName(17, "")
        Me.FileManagerImageList.Images.SetKeyName(18, "")
        Me.FileManagerImageList.Images.SetKeyName(19, "")
        Me.FileManagerImageList.Images.SetKeyName(20, "")
        Me.FileManagerImageList.Images.SetKeyName(21, "")
        Me.FileManagerImageList.Images.SetKeyName(22, "")
        Me.FileManagerImageList.Images.SetKeyName(23, "")
        Me.FileManagerImageList.Images.SetKeyName(24, "")
        Me.FileManagerImageList.Images.SetKeyName(25, "")
        '
        'LadWatchClk
        '
        Me.LadWatchClk.Interval = 500
        '
        'xMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(737, 418)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ErrorListBox)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.LADDrawToolStrip)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "xMainForm"
        Me.Text = "xMainForm"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ManageViewContextMenuStrip.ResumeLayout(False)
        Me.LADDrawToolStrip.ResumeLayout(False)
        Me.LADDrawToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
