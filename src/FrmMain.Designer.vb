Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu打开 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu添加 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu删除 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu退出 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu菜单 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu工具 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu状态 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu停止 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu后退 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu前进 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu全屏 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu注册 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu电邮 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu网站 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu关于 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TXTFileName As System.Windows.Forms.TextBox
    Friend WithEvents TXTFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu文件 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu视图 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu播放 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu播暂 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu帮助 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu帮助H As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC菜单 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC工具 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC状态 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents TBut打开 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBut添加 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBut删除 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBut停止 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBut后退 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBut前进 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TButV1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TButV2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBut全屏 As System.Windows.Forms.ToolBarButton
    Friend WithEvents TBut列表 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuC删除 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC打开 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC添加 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC列表 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC帮助 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC注册 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuC电邮 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Menu打开 = New System.Windows.Forms.MenuItem("打开(&O)...")
        Me.Menu添加 = New System.Windows.Forms.MenuItem("添加(&A)...")
        Me.Menu删除 = New System.Windows.Forms.MenuItem("删除(&D)")
        Me.MenuItem23 = New System.Windows.Forms.MenuItem("-")
        Me.Menu退出 = New System.Windows.Forms.MenuItem("退出(&X)")
        Me.Menu文件 = New System.Windows.Forms.MenuItem("文件(&F)", New System.Windows.Forms.MenuItem() {Me.Menu打开, Me.Menu添加, Me.Menu删除, Me.MenuItem23, Me.Menu退出})
        Me.Menu菜单 = New System.Windows.Forms.MenuItem("菜单(&M)")
        Me.Menu工具 = New System.Windows.Forms.MenuItem("工具栏(&T)")
        Me.Menu状态 = New System.Windows.Forms.MenuItem("状态栏(&S)")
        Me.Menu列表 = New System.Windows.Forms.MenuItem("资源列表(&L)")
        Me.MenuItem27 = New System.Windows.Forms.MenuItem("-")
        Me.Menu全屏 = New System.Windows.Forms.MenuItem("全屏(&F)")
        Me.Menu截屏 = New System.Windows.Forms.MenuItem("截屏(&C)")
        Me.Menu最前 = New System.Windows.Forms.MenuItem("总在最前(&Z)")
        Me.Menu视图 = New System.Windows.Forms.MenuItem("视图(&V)", New System.Windows.Forms.MenuItem() {Me.Menu菜单, Me.Menu工具, Me.Menu状态, Me.Menu列表, Me.MenuItem27, Me.Menu全屏, Me.Menu截屏, Me.Menu最前})
        Me.Menu播暂 = New System.Windows.Forms.MenuItem("播放\暂停(&P)")
        Me.Menu停止 = New System.Windows.Forms.MenuItem("停止(&S)")
        Me.Menu后退 = New System.Windows.Forms.MenuItem("后退(&B)")
        Me.Menu前进 = New System.Windows.Forms.MenuItem("前进(&F)")
        Me.MenuItem32 = New System.Windows.Forms.MenuItem("-")
        Me.Menu循环 = New System.Windows.Forms.MenuItem("循环播放(&L)")
        Me.Menu随机 = New System.Windows.Forms.MenuItem("随机播放(&R)")
        Me.MenuItem11 = New System.Windows.Forms.MenuItem("-")
        Me.MenuVA = New System.Windows.Forms.MenuItem("增加音量(&U)")
        Me.MenuVB = New System.Windows.Forms.MenuItem("减少音量(&D)")
        Me.MenuItem15 = New System.Windows.Forms.MenuItem("-")
        Me.Menu显示A = New System.Windows.Forms.MenuItem("完整显示(&A)")
        Me.Menu显示B = New System.Windows.Forms.MenuItem("放大显示(&Z)")
        Me.Menu播放 = New System.Windows.Forms.MenuItem("播放(&P)", New System.Windows.Forms.MenuItem() {Me.Menu播暂, Me.Menu停止, Me.Menu后退, Me.Menu前进, Me.MenuItem32, Me.Menu循环, Me.Menu随机, Me.MenuItem11, Me.MenuVA, Me.MenuVB, Me.MenuItem15, Me.Menu显示A, Me.Menu显示B})
        Me.Menu家长 = New System.Windows.Forms.MenuItem("家长设置(&P)...")
        Me.Menu设置 = New System.Windows.Forms.MenuItem("设置(&S)", New System.Windows.Forms.MenuItem() {Me.Menu家长})
        Me.Menu帮助H = New System.Windows.Forms.MenuItem("帮助(&H)")
        Me.MenuItem1 = New System.Windows.Forms.MenuItem("检查更新(&U)")
        Me.MenuItem14 = New System.Windows.Forms.MenuItem("-")
        Me.Menu注册 = New System.Windows.Forms.MenuItem("注册(&R)...")
        Me.Menu电邮 = New System.Windows.Forms.MenuItem("电子邮件(&E)")
        Me.Menu网站 = New System.Windows.Forms.MenuItem("访问网站(&W)")
        Me.MenuItem7 = New System.Windows.Forms.MenuItem("-")
        Me.Menu关于 = New System.Windows.Forms.MenuItem("关于(&A)...")
        Me.Menu帮助 = New System.Windows.Forms.MenuItem("帮助(&H)", New System.Windows.Forms.MenuItem() {Me.Menu帮助H, Me.MenuItem1, Me.MenuItem14, Me.Menu注册, Me.Menu电邮, Me.Menu网站, Me.MenuItem7, Me.Menu关于})
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(New System.Windows.Forms.MenuItem() {Me.Menu文件, Me.Menu视图, Me.Menu播放, Me.Menu设置, Me.Menu帮助})
        Me.Menu删除.Enabled = False
        Me.Menu工具.Checked = True
        Me.Menu状态.Checked = True

        Me.MenuC打开 = New System.Windows.Forms.MenuItem("打开(&O)...")
        Me.MenuC添加 = New System.Windows.Forms.MenuItem("添加(&A)...")
        Me.MenuC删除 = New System.Windows.Forms.MenuItem("删除(&D)")
        Me.MenuItem2 = New System.Windows.Forms.MenuItem("文件(&F)", New System.Windows.Forms.MenuItem() {Me.MenuC打开, Me.MenuC添加, Me.MenuC删除})
        Me.MenuC菜单 = New System.Windows.Forms.MenuItem("菜单(&M)")
        Me.MenuC工具 = New System.Windows.Forms.MenuItem("工具栏(&T)")
        Me.MenuC状态 = New System.Windows.Forms.MenuItem("状态栏(&S)")
        Me.MenuC列表 = New System.Windows.Forms.MenuItem("资源列表(&L)")
        Me.MenuItem13 = New System.Windows.Forms.MenuItem("-")
        Me.MenuC全屏 = New System.Windows.Forms.MenuItem("全屏(&F)")
        Me.MenuC截屏 = New System.Windows.Forms.MenuItem("截屏(&C)")
        Me.MenuC最前 = New System.Windows.Forms.MenuItem("总在最前(&Z)")
        Me.MenuItem5 = New System.Windows.Forms.MenuItem("视图(&V)", New System.Windows.Forms.MenuItem() {Me.MenuC菜单, Me.MenuC工具, Me.MenuC状态, Me.MenuC列表, Me.MenuItem13, Me.MenuC全屏, Me.MenuC截屏, Me.MenuC最前})
        Me.MenuC播暂 = New System.Windows.Forms.MenuItem("播放\暂停(&P)")
        Me.MenuC停止 = New System.Windows.Forms.MenuItem("停止(&S)")
        Me.MenuC后退 = New System.Windows.Forms.MenuItem("后退(&B)")
        Me.MenuC前进 = New System.Windows.Forms.MenuItem("前进(&F)")
        Me.MenuItem19 = New System.Windows.Forms.MenuItem("-")
        Me.MenuC循环 = New System.Windows.Forms.MenuItem("循环播放(&L)")
        Me.MenuC随机 = New System.Windows.Forms.MenuItem("随机播放(&R)")
        Me.MenuItem17 = New System.Windows.Forms.MenuItem("-")
        Me.MenuCVA = New System.Windows.Forms.MenuItem("增加音量(&U)")
        Me.MenuCVB = New System.Windows.Forms.MenuItem("减少音量(&D)")
        Me.MenuItem18 = New System.Windows.Forms.MenuItem("-")
        Me.MenuC显示A = New System.Windows.Forms.MenuItem("完整显示(&A)")
        Me.MenuC显示B = New System.Windows.Forms.MenuItem("放大显示(&Z)")
        Me.MenuC播放 = New System.Windows.Forms.MenuItem("播放(&P)", New System.Windows.Forms.MenuItem() {Me.MenuC播暂, Me.MenuC停止, Me.MenuC后退, Me.MenuC前进, Me.MenuItem19, Me.MenuC循环, Me.MenuC随机, Me.MenuItem17, Me.MenuCVA, Me.MenuCVB, Me.MenuItem18, Me.MenuC显示A, Me.MenuC显示B})
        Me.MenuC家长 = New System.Windows.Forms.MenuItem("家长设置(&P)...")
        Me.MenuItem16 = New System.Windows.Forms.MenuItem("设置(&S)", New System.Windows.Forms.MenuItem() {Me.MenuC家长})
        Me.MenuC帮助 = New System.Windows.Forms.MenuItem("帮助(&H)")
        Me.MenuItem4 = New System.Windows.Forms.MenuItem("检查更新(&U)")
        Me.MenuItem42 = New System.Windows.Forms.MenuItem("-")
        Me.MenuC注册 = New System.Windows.Forms.MenuItem("注册(&R)...")
        Me.MenuC电邮 = New System.Windows.Forms.MenuItem("电子邮件(&E)")
        Me.MenuC网站 = New System.Windows.Forms.MenuItem("访问网站(&W)")
        Me.MenuItem12 = New System.Windows.Forms.MenuItem("-")
        Me.MenuC关于 = New System.Windows.Forms.MenuItem("关于(&A)...")
        Me.MenuItem40 = New System.Windows.Forms.MenuItem("帮助(&H)", New System.Windows.Forms.MenuItem() {Me.MenuC帮助, Me.MenuItem4, Me.MenuItem42, Me.MenuC注册, Me.MenuC电邮, Me.MenuC网站, Me.MenuItem12, Me.MenuC关于})
        Me.MenuItem8 = New System.Windows.Forms.MenuItem("-")
        Me.MenuC退出 = New System.Windows.Forms.MenuItem("退出(&X)")
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem5, Me.MenuC播放, Me.MenuItem16, Me.MenuItem40, Me.MenuItem8, Me.MenuC退出})
        Me.MenuC删除.Enabled = False
        Me.MenuC菜单.Checked = True
        Me.MenuC工具.Checked = True
        Me.MenuC状态.Checked = True

        Me.StripMenuAdd = New System.Windows.Forms.ToolStripMenuItem("添加到播放列表")
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuM菜单 = New System.Windows.Forms.ToolStripMenuItem("菜单")
        Me.MenuM循环 = New System.Windows.Forms.ToolStripMenuItem("循环播放")
        Me.MenuM随机 = New System.Windows.Forms.ToolStripMenuItem("随机播放")
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuPlayDel = New System.Windows.Forms.ToolStripMenuItem("从播放列表删除")
        Me.MenuPlayADel = New System.Windows.Forms.ToolStripMenuItem("清空播放列表")
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StripMenuAdd, Me.ToolStripMenuItem1, Me.MenuM菜单, Me.MenuM循环, Me.MenuM随机, Me.ToolStripMenuItem2, Me.MenuPlayDel, Me.MenuPlayADel})
        Me.MenuM菜单.Checked = True

        Me.TBut打开 = New System.Windows.Forms.ToolBarButton("打开")
        Me.TBut添加 = New System.Windows.Forms.ToolBarButton("添加")
        Me.TBut删除 = New System.Windows.Forms.ToolBarButton("删除")
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton()
        Me.TBut列表 = New System.Windows.Forms.ToolBarButton("列表")
        Me.TBut全屏 = New System.Windows.Forms.ToolBarButton("全屏")
        Me.TBut截屏 = New System.Windows.Forms.ToolBarButton("截屏")
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton()
        Me.TBut播放 = New System.Windows.Forms.ToolBarButton("播放")
        Me.TBut暂停 = New System.Windows.Forms.ToolBarButton("暂停")
        Me.TBut停止 = New System.Windows.Forms.ToolBarButton("停止")
        Me.TBut后退 = New System.Windows.Forms.ToolBarButton("后退")
        Me.TBut前进 = New System.Windows.Forms.ToolBarButton("前进")
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton()
        Me.TButVB = New System.Windows.Forms.ToolBarButton("音量-")
        Me.TButVA = New System.Windows.Forms.ToolBarButton("音量+")
        Me.TButV1 = New System.Windows.Forms.ToolBarButton("完整")
        Me.TButV2 = New System.Windows.Forms.ToolBarButton("放大")
        Me.ToolBarButton4 = New System.Windows.Forms.ToolBarButton()
        Me.TButJM = New System.Windows.Forms.ToolBarButton("主页")
        Me.TButSA = New System.Windows.Forms.ToolBarButton("退出")
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.ToolBarButton2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.ToolBarButton4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.TBut删除.Enabled = False
        Me.TButVA.ToolTipText = "增加音量20%"
        Me.TButVB.ToolTipText = "减少音量20%"
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TBut打开, Me.TBut添加, Me.TBut删除, Me.ToolBarButton1, Me.TBut列表, Me.TBut全屏, Me.TBut截屏, Me.ToolBarButton2, Me.TBut播放, Me.TBut暂停, Me.TBut停止, Me.TBut后退, Me.TBut前进, Me.ToolBarButton3, Me.TButVB, Me.TButVA, Me.TButV1, Me.TButV2, Me.ToolBarButton4, Me.TButJM, Me.TButSA})
        Me.ToolBar1.ShowToolTips = True

        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Panels.Add(New System.Windows.Forms.StatusBarPanel() With {.Width = 330})
        Me.StatusBar1.Panels.Add(New System.Windows.Forms.StatusBarPanel() With {.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring})

        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageList = Me.ImageList2
        Me.TreeView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ListBox1.SetBounds(6, 18, 208, 134)
        Me.ListBox1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ButPlayAdd = New System.Windows.Forms.Button()
        Me.ButPlayAdd.Text = "添加"
        Me.ButPlayAdd.SetBounds(6, 158, 64, 24)
        Me.ButPlayDel = New System.Windows.Forms.Button()
        Me.ButPlayDel.Text = "删除"
        Me.ButPlayDel.SetBounds(78, 158, 64, 24)
        Me.ButPlayADel = New System.Windows.Forms.Button()
        Me.ButPlayADel.Text = "清空"
        Me.ButPlayADel.SetBounds(150, 158, 64, 24)
        Me.ButPlayAdd.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.ButPlayDel.Anchor = Me.ButPlayAdd.Anchor
        Me.ButPlayADel.Anchor = Me.ButPlayAdd.Anchor
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.Text = "播放列表"
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Size = New System.Drawing.Size(220, 190)
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.ListBox1, Me.ButPlayAdd, Me.ButPlayDel, Me.ButPlayADel})
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer2.Size = New System.Drawing.Size(220, 600)
        Me.SplitContainer2.SplitterDistance = 400
        Me.SplitContainer2.Panel1.Controls.Add(Me.TreeView1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox1)

        Me.AxShockwaveFlash1 = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.AxShockwaveFlash1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxShockwaveFlash2 = New AxShockwaveFlashObjects.AxShockwaveFlash()
        Me.AxShockwaveFlash2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxShockwaveFlash2.Visible = False
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Height = 12
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Size = New System.Drawing.Size(1000, 600)
        Me.SplitContainer1.SplitterDistance = 220
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.AxShockwaveFlash1, Me.AxShockwaveFlash2, Me.ProgressBar1})

        Me.TXTFileName = New System.Windows.Forms.TextBox()
        Me.TXTFilePath = New System.Windows.Forms.TextBox()
        Me.TXTFileName2 = New System.Windows.Forms.TextBox()
        Me.TXTFilePathTemp = New System.Windows.Forms.TextBox()
        Me.myRegLab = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        For Each hidden As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.TXTFileName, Me.TXTFilePath, Me.TXTFileName2, Me.TXTFilePathTemp, Me.myRegLab, Me.PictureBox1, Me.ListBox2}
            hidden.Visible = False
        Next

        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1.Interval = 500
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2.Interval = 5000
        Me.Timer2.Enabled = True
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.NotifyIcon1.Icon = Me.Icon
        Me.NotifyIcon1.Text = "儿童学习乐园"
        Me.NotifyIcon1.ContextMenu = Me.ContextMenu1
        Me.NotifyIcon1.Visible = True
        Me.Help1 = New System.Windows.Forms.HelpProvider()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog1.Filter = "Flash文件(*.swf)|*.swf"

        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(1000, 680)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.SplitContainer1, Me.ToolBar1, Me.StatusBar1, Me.TXTFileName, Me.TXTFilePath, Me.TXTFileName2, Me.TXTFilePathTemp, Me.myRegLab, Me.PictureBox1, Me.ListBox2})
        Me.Menu = Me.MainMenu1
        Me.ContextMenu = Me.ContextMenu1
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "儿童学习乐园"
        Me.ResumeLayout(False)
    End Sub
End Class
