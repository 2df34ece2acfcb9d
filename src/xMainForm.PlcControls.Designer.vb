Partial Class xMainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 右下连线RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 左下连线6ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 右上连线7ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 左上连线8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 横连线VToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 插入行WToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 插入列LToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 删除结点DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 插入语句条NToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除语句条EToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PLCPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 调试UToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 运行RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 停止SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 重启EToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 下载DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 加密下载LToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 上载UToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 编译CToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 通讯MToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 单周期扫描SToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 多周期扫描MToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 读状态RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 连续读状态CToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 写状态WToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 输入输出强制FToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除子程序DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除节点ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator31 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrtDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents ContinueReadTimer As System.Windows.Forms.Timer
    Friend WithEvents 连接PLCNToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 连接PLCToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Testbut As System.Windows.Forms.ToolStripButton
    Public Shared SymbolForm As New SymbolTableForm
    Friend WithEvents FileManagerImageList As System.Windows.Forms.ImageList
    Friend WithEvents LadWatchClk As System.Windows.Forms.Timer
    Friend WithEvents LadWatchToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator33 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 梯形图监控LToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 新建ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
