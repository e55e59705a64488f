Option Strict Off
Option Explicit On
Partial Class FormNet
    Inherits System.Windows.Forms.Form
#Region "Windows 窗体设计器生成的代码 "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormNet))
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelUp = New System.Windows.Forms.Panel()
        Me.右健菜单 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.显示解释 = New System.Windows.Forms.ToolStripMenuItem()
        Me.复制解释 = New System.Windows.Forms.ToolStripMenuItem()
        Me.显示乐谱 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.APlayer = New AxWMPLib.AxWindowsMediaPlayer()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSyxg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuYswj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJmwj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuYswjj = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTqwjm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.从百度词典上取东西ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.临时用ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.从网页上自动取拼音ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPz = New System.Windows.Forms.ToolStripMenuItem()
        Me.设置显示模式 = New System.Windows.Forms.ToolStripComboBox()
        Me.设置教材范围 = New System.Windows.Forms.ToolStripComboBox()
        Me.设置词展内容 = New System.Windows.Forms.ToolStripComboBox()
        Me.是否音乐飘移 = New System.Windows.Forms.ToolStripMenuItem()
        Me.媒体配置 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CoBoxBjt = New System.Windows.Forms.ToolStripComboBox()
        Me.CoBoxQjt = New System.Windows.Forms.ToolStripComboBox()
        Me.CoBoxQjtwz = New System.Windows.Forms.ToolStripComboBox()
        Me.CoBoxQjtdx = New System.Windows.Forms.ToolStripComboBox()
        Me.CoBoxQjtmove = New System.Windows.Forms.ToolStripComboBox()
        Me.CoBoxCj = New System.Windows.Forms.ToolStripComboBox()
        Me.CoBoxYp = New System.Windows.Forms.ToolStripComboBox()
        Me.保存配置 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTCBox = New System.Windows.Forms.ToolStripComboBox()
        Me.mnuGxjg = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWljs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHyyy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFyc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJyc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTgc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTxtBox = New System.Windows.Forms.ToolStripTextBox()
        Me.mnuSeek = New System.Windows.Forms.ToolStripMenuItem()
        Me.kcd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZxh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PanelUp.SuspendLayout()
        Me.右健菜单.SuspendLayout()
        CType(Me.APlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.Color.PaleTurquoise
        Me.TreeView1.Enabled = False
        Me.TreeView1.ForeColor = System.Drawing.Color.Black
        Me.TreeView1.HotTracking = True
        Me.TreeView1.Indent = 15
        Me.TreeView1.Location = New System.Drawing.Point(6, 59)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(105, 384)
        Me.TreeView1.TabIndex = 30
        '
        'PanelUp
        '
        Me.PanelUp.BackColor = System.Drawing.Color.PapayaWhip
        Me.PanelUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelUp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelUp.ContextMenuStrip = Me.右健菜单
        Me.PanelUp.Controls.Add(Me.Label3)
        Me.PanelUp.Controls.Add(Me.Label1)
        Me.PanelUp.Location = New System.Drawing.Point(286, 59)
        Me.PanelUp.Name = "PanelUp"
        Me.PanelUp.Size = New System.Drawing.Size(507, 384)
        Me.PanelUp.TabIndex = 66
        '
        '右健菜单
        '
        Me.右健菜单.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.右健菜单.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.显示解释, Me.复制解释, Me.显示乐谱})
        Me.右健菜单.Name = "显示解释"
        Me.右健菜单.Size = New System.Drawing.Size(129, 70)
        '
        '显示解释
        '
        Me.显示解释.Name = "显示解释"
        Me.显示解释.Size = New System.Drawing.Size(128, 22)
        Me.显示解释.Text = "显示解释"
        '
        '复制解释
        '
        Me.复制解释.Name = "复制解释"
        Me.复制解释.Size = New System.Drawing.Size(128, 22)
        Me.复制解释.Text = "复制解释 "
        '
        '显示乐谱
        '
        Me.显示乐谱.Enabled = False
        Me.显示乐谱.Name = "显示乐谱"
        Me.显示乐谱.Size = New System.Drawing.Size(128, 22)
        Me.显示乐谱.Text = "显示乐谱"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.DarkSlateGray
        Me.Label3.Location = New System.Drawing.Point(75, 335)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(0, 12)
        Me.Label3.TabIndex = 59
        Me.Label3.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.LimeGreen
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ContextMenuStrip = Me.右健菜单
        Me.Label1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(432, 356)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 16)
        Me.Label1.TabIndex = 58
        Me.Label1.Text = "label1"
        Me.Label1.Visible = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.AllowWebBrowserDrop = False
        Me.WebBrowser1.Location = New System.Drawing.Point(174, 156)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(143, 144)
        Me.WebBrowser1.TabIndex = 57
        Me.WebBrowser1.Url = New System.Uri("", System.UriKind.Relative)
        Me.WebBrowser1.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label2.Image = My.Resources.Resources.speak2
        Me.Label2.Location = New System.Drawing.Point(555, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 28)
        Me.Label2.TabIndex = 76
        Me.Label2.Text = "     "
        Me.Label2.Visible = False
        '
        'TreeView2
        '
        Me.TreeView2.BackColor = System.Drawing.Color.PaleTurquoise
        Me.TreeView2.ContextMenuStrip = Me.右健菜单
        Me.TreeView2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TreeView2.ForeColor = System.Drawing.Color.Black
        Me.TreeView2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TreeView2.Indent = 15
        Me.TreeView2.ItemHeight = 18
        Me.TreeView2.Location = New System.Drawing.Point(113, 60)
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.ShowLines = False
        Me.TreeView2.ShowRootLines = False
        Me.TreeView2.Size = New System.Drawing.Size(171, 384)
        Me.TreeView2.TabIndex = 72
        '
        'APlayer
        '
        Me.APlayer.Enabled = True
        Me.APlayer.Location = New System.Drawing.Point(562, 3)
        Me.APlayer.Name = "APlayer"
        Me.APlayer.OcxState = CType(resources.GetObject("APlayer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.APlayer.Size = New System.Drawing.Size(163, 45)
        Me.APlayer.TabIndex = 70
        Me.APlayer.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.BackColor = System.Drawing.Color.Transparent
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.MenuStrip1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuFj, Me.mnuTxtBox, Me.mnuSeek, Me.kcd, Me.mnuZxh, Me.mnuClose})
        Me.MenuStrip1.Location = New System.Drawing.Point(98, 10)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(695, 30)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSz, Me.mnuPj, Me.mnuPz, Me.媒体配置, Me.ToolStripSeparator1, Me.mnuAbout, Me.mnuReg, Me.mnuExit})
        Me.mnuFile.Font = New System.Drawing.Font("Microsoft YaHei UI", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.mnuFile.ForeColor = System.Drawing.Color.Black
        Me.mnuFile.Margin = New System.Windows.Forms.Padding(0, 0, -3, 0)
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Padding = New System.Windows.Forms.Padding(0)
        Me.mnuFile.Size = New System.Drawing.Size(41, 26)
        Me.mnuFile.Text = "文件"
        '
        'mnuSz
        '
        Me.mnuSz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSyxg, Me.mnuYswj, Me.mnuJmwj, Me.mnuYswjj, Me.ToolStripMenuItem1, Me.mnuTqwjm, Me.mnuUpFile, Me.从百度词典上取东西ToolStripMenuItem, Me.临时用ToolStripMenuItem, Me.从网页上自动取拼音ToolStripMenuItem})
        Me.mnuSz.Name = "mnuSz"
        Me.mnuSz.Size = New System.Drawing.Size(152, 24)
        Me.mnuSz.Text = "设置"
        Me.mnuSz.Visible = False
        '
        'mnuSyxg
        '
        Me.mnuSyxg.Name = "mnuSyxg"
        Me.mnuSyxg.Size = New System.Drawing.Size(204, 24)
        Me.mnuSyxg.Text = "加密词目字段"
        '
        'mnuYswj
        '
        Me.mnuYswj.Name = "mnuYswj"
        Me.mnuYswj.Size = New System.Drawing.Size(204, 24)
        Me.mnuYswj.Text = "压缩文件"
        '
        'mnuJmwj
        '
        Me.mnuJmwj.Name = "mnuJmwj"
        Me.mnuJmwj.Size = New System.Drawing.Size(204, 24)
        Me.mnuJmwj.Text = "加密文件"
        '
        'mnuYswjj
        '
        Me.mnuYswjj.Name = "mnuYswjj"
        Me.mnuYswjj.Size = New System.Drawing.Size(204, 24)
        Me.mnuYswjj.Text = "压缩文件夹"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(204, 24)
        Me.ToolStripMenuItem1.Text = "加密字符串"
        '
        'mnuTqwjm
        '
        Me.mnuTqwjm.Name = "mnuTqwjm"
        Me.mnuTqwjm.Size = New System.Drawing.Size(204, 24)
        Me.mnuTqwjm.Text = "提取文件名"
        '
        'mnuUpFile
        '
        Me.mnuUpFile.Name = "mnuUpFile"
        Me.mnuUpFile.Size = New System.Drawing.Size(204, 24)
        Me.mnuUpFile.Text = "excel处理"
        '
        '从百度词典上取东西ToolStripMenuItem
        '
        Me.从百度词典上取东西ToolStripMenuItem.Name = "从百度词典上取东西ToolStripMenuItem"
        Me.从百度词典上取东西ToolStripMenuItem.Size = New System.Drawing.Size(204, 24)
        Me.从百度词典上取东西ToolStripMenuItem.Text = "从百度词典上取东西"
        '
        '临时用ToolStripMenuItem
        '
        Me.临时用ToolStripMenuItem.Name = "临时用ToolStripMenuItem"
        Me.临时用ToolStripMenuItem.Size = New System.Drawing.Size(204, 24)
        Me.临时用ToolStripMenuItem.Text = "临时用"
        '
        '从网页上自动取拼音ToolStripMenuItem
        '
        Me.从网页上自动取拼音ToolStripMenuItem.Name = "从网页上自动取拼音ToolStripMenuItem"
        Me.从网页上自动取拼音ToolStripMenuItem.Size = New System.Drawing.Size(204, 24)
        Me.从网页上自动取拼音ToolStripMenuItem.Text = "从网页上自动取拼音"
        '
        'mnuPj
        '
        Me.mnuPj.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuPj.Enabled = False
        Me.mnuPj.Name = "mnuPj"
        Me.mnuPj.Size = New System.Drawing.Size(152, 24)
        Me.mnuPj.Text = "词条编辑"
        '
        'mnuPz
        '
        Me.mnuPz.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuPz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.设置显示模式, Me.设置教材范围, Me.设置词展内容, Me.是否音乐飘移})
        Me.mnuPz.Name = "mnuPz"
        Me.mnuPz.Size = New System.Drawing.Size(152, 24)
        Me.mnuPz.Text = "系统配置"
        '
        '设置显示模式
        '
        Me.设置显示模式.Items.AddRange(New Object() {"多媒体", "纯文本", "最简式"})
        Me.设置显示模式.Name = "设置显示模式"
        Me.设置显示模式.Size = New System.Drawing.Size(121, 25)
        Me.设置显示模式.Text = "选择显示模式"
        Me.设置显示模式.ToolTipText = "设置显示模式"
        '
        '设置教材范围
        '
        Me.设置教材范围.Items.AddRange(New Object() {"小学英语", "初中英语", "高中英语", "大学四级", "大学六级", "新概念英语", "职称英语", "考研英语", "MBA英语", "雅思英语", "托福英语"})
        Me.设置教材范围.Name = "设置教材范围"
        Me.设置教材范围.Size = New System.Drawing.Size(121, 25)
        Me.设置教材范围.Text = "选择英语教材"
        Me.设置教材范围.ToolTipText = "设置英语教材"
        '
        '设置词展内容
        '
        Me.设置词展内容.Items.AddRange(New Object() {"中文词语", "中文句子", "英语单词", "英语句子", "无词展"})
        Me.设置词展内容.Name = "设置词展内容"
        Me.设置词展内容.Size = New System.Drawing.Size(121, 25)
        Me.设置词展内容.Text = "选择词展内容"
        Me.设置词展内容.ToolTipText = "设置词展内容"
        '
        '是否音乐飘移
        '
        Me.是否音乐飘移.Checked = True
        Me.是否音乐飘移.CheckOnClick = True
        Me.是否音乐飘移.CheckState = System.Windows.Forms.CheckState.Checked
        Me.是否音乐飘移.Name = "是否音乐飘移"
        Me.是否音乐飘移.Size = New System.Drawing.Size(181, 24)
        Me.是否音乐飘移.Text = "是否音乐飘移"
        '
        '媒体配置
        '
        Me.媒体配置.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.媒体配置.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CoBoxBjt, Me.CoBoxQjt, Me.CoBoxQjtwz, Me.CoBoxQjtdx, Me.CoBoxQjtmove, Me.CoBoxCj, Me.CoBoxYp, Me.保存配置})
        Me.媒体配置.Enabled = False
        Me.媒体配置.Name = "媒体配置"
        Me.媒体配置.Size = New System.Drawing.Size(152, 24)
        Me.媒体配置.Text = "媒体配置"
        '
        'CoBoxBjt
        '
        Me.CoBoxBjt.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CoBoxBjt.Items.AddRange(New Object() {"意义", "景观", "行为", "动态", "本地背景图"})
        Me.CoBoxBjt.Name = "CoBoxBjt"
        Me.CoBoxBjt.Size = New System.Drawing.Size(121, 25)
        Me.CoBoxBjt.Text = "重设背景图"
        '
        'CoBoxQjt
        '
        Me.CoBoxQjt.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CoBoxQjt.Items.AddRange(New Object() {"透明", "动态", "人物", "动物", "植物", "器物", "取消前景图"})
        Me.CoBoxQjt.Name = "CoBoxQjt"
        Me.CoBoxQjt.Size = New System.Drawing.Size(121, 25)
        Me.CoBoxQjt.Text = "设置前景图"
        '
        'CoBoxQjtwz
        '
        Me.CoBoxQjtwz.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CoBoxQjtwz.Enabled = False
        Me.CoBoxQjtwz.Items.AddRange(New Object() {"上左", "上中", "上右", "中左", "中中", "中右", "下左", "下中", "下右"})
        Me.CoBoxQjtwz.Name = "CoBoxQjtwz"
        Me.CoBoxQjtwz.Size = New System.Drawing.Size(121, 25)
        Me.CoBoxQjtwz.Text = "前景图位置"
        '
        'CoBoxQjtdx
        '
        Me.CoBoxQjtdx.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CoBoxQjtdx.Enabled = False
        Me.CoBoxQjtdx.Items.AddRange(New Object() {"放大一倍", "缩小一倍", "原始大小", "转为背景"})
        Me.CoBoxQjtdx.Name = "CoBoxQjtdx"
        Me.CoBoxQjtdx.Size = New System.Drawing.Size(121, 25)
        Me.CoBoxQjtdx.Text = "前景图大小"
        '
        'CoBoxQjtmove
        '
        Me.CoBoxQjtmove.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CoBoxQjtmove.Enabled = False
        Me.CoBoxQjtmove.Items.AddRange(New Object() {"自左向右", "自右向左", "原地不动", "缓缓升起"})
        Me.CoBoxQjtmove.Name = "CoBoxQjtmove"
        Me.CoBoxQjtmove.Size = New System.Drawing.Size(121, 25)
        Me.CoBoxQjtmove.Text = "前景图运动方式"
        '
        'CoBoxCj
        '
        Me.CoBoxCj.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CoBoxCj.Items.AddRange(New Object() {"无场景", "飞雪", "下雨", "落花", "落叶", "飞心", "气泡", "焰花"})
        Me.CoBoxCj.Name = "CoBoxCj"
        Me.CoBoxCj.Size = New System.Drawing.Size(121, 25)
        Me.CoBoxCj.Text = "选择场景"
        '
        'CoBoxYp
        '
        Me.CoBoxYp.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CoBoxYp.Items.AddRange(New Object() {"无音频", "器乐", "声效", "儿歌", "励志", "中文金曲", "外文金曲", "MIDI音乐"})
        Me.CoBoxYp.Name = "CoBoxYp"
        Me.CoBoxYp.Size = New System.Drawing.Size(121, 25)
        Me.CoBoxYp.Text = "选择音频"
        '
        '保存配置
        '
        Me.保存配置.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.保存配置.Name = "保存配置"
        Me.保存配置.Size = New System.Drawing.Size(181, 24)
        Me.保存配置.Text = "保存配置"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(152, 24)
        Me.mnuAbout.Text = "关于"
        '
        'mnuReg
        '
        Me.mnuReg.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuReg.Name = "mnuReg"
        Me.mnuReg.Size = New System.Drawing.Size(152, 24)
        Me.mnuReg.Text = "注册"
        '
        'mnuExit
        '
        Me.mnuExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(152, 24)
        Me.mnuExit.Text = "退出"
        '
        'mnuFj
        '
        Me.mnuFj.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTCBox, Me.mnuGxjg, Me.ToolStripSeparator2, Me.mnuWljs, Me.mnuHyyy, Me.mnuFyc, Me.mnuJyc, Me.mnuTgc, Me.mnuXsc})
        Me.mnuFj.Font = New System.Drawing.Font("Microsoft YaHei UI", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.mnuFj.ForeColor = System.Drawing.Color.Black
        Me.mnuFj.Margin = New System.Windows.Forms.Padding(0, 0, -2, 0)
        Me.mnuFj.Name = "mnuFj"
        Me.mnuFj.Padding = New System.Windows.Forms.Padding(0)
        Me.mnuFj.Size = New System.Drawing.Size(41, 26)
        Me.mnuFj.Text = "附加"
        '
        'mnuTCBox
        '
        Me.mnuTCBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuTCBox.Enabled = False
        Me.mnuTCBox.Items.AddRange(New Object() {"原库", "新库"})
        Me.mnuTCBox.Name = "mnuTCBox"
        Me.mnuTCBox.Size = New System.Drawing.Size(121, 25)
        Me.mnuTCBox.Text = "原库"
        '
        'mnuGxjg
        '
        Me.mnuGxjg.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuGxjg.Enabled = False
        Me.mnuGxjg.Name = "mnuGxjg"
        Me.mnuGxjg.Size = New System.Drawing.Size(181, 24)
        Me.mnuGxjg.Text = "更新当前库"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(178, 6)
        '
        'mnuWljs
        '
        Me.mnuWljs.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuWljs.Enabled = False
        Me.mnuWljs.Name = "mnuWljs"
        Me.mnuWljs.Size = New System.Drawing.Size(181, 24)
        Me.mnuWljs.Text = "网络解释"
        '
        'mnuHyyy
        '
        Me.mnuHyyy.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuHyyy.Enabled = False
        Me.mnuHyyy.Name = "mnuHyyy"
        Me.mnuHyyy.Size = New System.Drawing.Size(181, 24)
        Me.mnuHyyy.Text = "汉语英译"
        '
        'mnuFyc
        '
        Me.mnuFyc.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuFyc.Enabled = False
        Me.mnuFyc.Name = "mnuFyc"
        Me.mnuFyc.Size = New System.Drawing.Size(181, 24)
        Me.mnuFyc.Text = "反义词"
        '
        'mnuJyc
        '
        Me.mnuJyc.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuJyc.Enabled = False
        Me.mnuJyc.Name = "mnuJyc"
        Me.mnuJyc.Size = New System.Drawing.Size(181, 24)
        Me.mnuJyc.Text = "近义词"
        '
        'mnuTgc
        '
        Me.mnuTgc.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.mnuTgc.Enabled = False
        Me.mnuTgc.Name = "mnuTgc"
        Me.mnuTgc.Size = New System.Drawing.Size(181, 24)
        Me.mnuTgc.Text = "同根词"
        '
        'mnuXsc
        '
        Me.mnuXsc.Enabled = False
        Me.mnuXsc.Name = "mnuXsc"
        Me.mnuXsc.Size = New System.Drawing.Size(181, 24)
        Me.mnuXsc.Text = "相似词"
        '
        'mnuTxtBox
        '
        Me.mnuTxtBox.AutoSize = False
        Me.mnuTxtBox.BackColor = System.Drawing.Color.Cyan
        Me.mnuTxtBox.Enabled = False
        Me.mnuTxtBox.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.mnuTxtBox.ForeColor = System.Drawing.Color.Black
        Me.mnuTxtBox.HideSelection = False
        Me.mnuTxtBox.Margin = New System.Windows.Forms.Padding(0, 2, 2, 0)
        Me.mnuTxtBox.Name = "mnuTxtBox"
        Me.mnuTxtBox.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuTxtBox.Size = New System.Drawing.Size(310, 14)
        '
        'mnuSeek
        '
        Me.mnuSeek.AutoSize = False
        Me.mnuSeek.Font = New System.Drawing.Font("Microsoft YaHei UI", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.mnuSeek.ForeColor = System.Drawing.Color.Black
        Me.mnuSeek.Image = My.Resources.Resources.seek2
        Me.mnuSeek.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.mnuSeek.Name = "mnuSeek"
        Me.mnuSeek.Padding = New System.Windows.Forms.Padding(0)
        Me.mnuSeek.Size = New System.Drawing.Size(65, 35)
        Me.mnuSeek.Text = "搜索"
        '
        'kcd
        '
        Me.kcd.AutoSize = False
        Me.kcd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.kcd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.kcd.Name = "kcd"
        Me.kcd.Size = New System.Drawing.Size(170, 16)
        Me.kcd.Text = "                                       "
        Me.kcd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuZxh
        '
        Me.mnuZxh.Font = New System.Drawing.Font("华文琥珀", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.mnuZxh.ForeColor = System.Drawing.Color.Black
        Me.mnuZxh.Margin = New System.Windows.Forms.Padding(0, 0, -4, 0)
        Me.mnuZxh.Name = "mnuZxh"
        Me.mnuZxh.Size = New System.Drawing.Size(34, 26)
        Me.mnuZxh.Text = "一"
        Me.mnuZxh.ToolTipText = "最小化"
        '
        'mnuClose
        '
        Me.mnuClose.Font = New System.Drawing.Font("黑体", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.mnuClose.ForeColor = System.Drawing.Color.Black
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(27, 26)
        Me.mnuClose.Text = "X"
        Me.mnuClose.ToolTipText = "关闭"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.LightSeaGreen
        Me.PictureBox1.Location = New System.Drawing.Point(489, -2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(188, 45)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 77
        Me.PictureBox1.TabStop = False
        '
        'FormNet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = My.Resources.Resources.大界面2
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.APlayer)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PanelUp)
        Me.Controls.Add(Me.TreeView2)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Name = "FormNet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "清词丽句"
        Me.TransparencyKey = System.Drawing.Color.SpringGreen
        Me.PanelUp.ResumeLayout(False)
        Me.PanelUp.PerformLayout()
        Me.右健菜单.ResumeLayout(False)
        CType(Me.APlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
#End Region 
End Class
