Partial Class FormNet
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormNet))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel_up = New System.Windows.Forms.Panel()
        Me.LabelSt = New System.Windows.Forms.Label()
        Me.LabelGxjg = New System.Windows.Forms.Label()
        Me.LabelJy = New System.Windows.Forms.Label()
        Me.LabelFy = New System.Windows.Forms.Label()
        Me.LabelWj = New System.Windows.Forms.Label()
        Me.RadXk = New System.Windows.Forms.RadioButton()
        Me.RadYk = New System.Windows.Forms.RadioButton()
        Me.LabelFgt = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.MyPlay = New AxWMPLib.AxWindowsMediaPlayer()
        Me.Panel_left = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ComBox = New System.Windows.Forms.ComboBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSyxg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuYswj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJmwj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuYswjj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTqwjm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUpFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.从百度词典上取东西ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.临时用ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCqbj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDele = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuYjxtpz = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScbPj = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuText = New System.Windows.Forms.ToolStripTextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LabSeek = New System.Windows.Forms.Label()
        Me.PanelRight = New System.Windows.Forms.Panel()
        Me.Panel_up.SuspendLayout()
        CType(Me.MyPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_left.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_up
        '
        Me.Panel_up.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel_up.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel_up.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_up.Controls.Add(Me.LabelSt)
        Me.Panel_up.Controls.Add(Me.LabelGxjg)
        Me.Panel_up.Controls.Add(Me.LabelJy)
        Me.Panel_up.Controls.Add(Me.LabelFy)
        Me.Panel_up.Controls.Add(Me.LabelWj)
        Me.Panel_up.Controls.Add(Me.RadXk)
        Me.Panel_up.Controls.Add(Me.RadYk)
        Me.Panel_up.Controls.Add(Me.LabelFgt)
        Me.Panel_up.Controls.Add(Me.RichTextBox1)
        Me.Panel_up.Controls.Add(Me.ProgressBar1)
        Me.Panel_up.Controls.Add(Me.MyPlay)
        Me.Panel_up.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_up.Location = New System.Drawing.Point(0, 25)
        Me.Panel_up.Name = "Panel_up"
        Me.Panel_up.Size = New System.Drawing.Size(259, 180)
        Me.Panel_up.TabIndex = 40
        '
        'LabelSt
        '
        Me.LabelSt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSt.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelSt.Enabled = False
        Me.LabelSt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelSt.ForeColor = System.Drawing.Color.Aqua
        Me.LabelSt.ImageKey = "(无)"
        Me.LabelSt.Location = New System.Drawing.Point(116, 1)
        Me.LabelSt.Name = "LabelSt"
        Me.LabelSt.Size = New System.Drawing.Size(20, 20)
        Me.LabelSt.TabIndex = 63
        Me.LabelSt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelSt, "搜索图片")
        '
        'LabelGxjg
        '
        Me.LabelGxjg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelGxjg.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelGxjg.Enabled = False
        Me.LabelGxjg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelGxjg.ForeColor = System.Drawing.Color.Aqua
        Me.LabelGxjg.ImageKey = "(无)"
        Me.LabelGxjg.Location = New System.Drawing.Point(139, 1)
        Me.LabelGxjg.Name = "LabelGxjg"
        Me.LabelGxjg.Size = New System.Drawing.Size(20, 20)
        Me.LabelGxjg.TabIndex = 54
        Me.LabelGxjg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelGxjg, "更新当前库")
        '
        'LabelJy
        '
        Me.LabelJy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelJy.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelJy.Enabled = False
        Me.LabelJy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelJy.ForeColor = System.Drawing.Color.Aqua
        Me.LabelJy.ImageKey = "(无)"
        Me.LabelJy.Location = New System.Drawing.Point(208, 1)
        Me.LabelJy.Name = "LabelJy"
        Me.LabelJy.Size = New System.Drawing.Size(20, 20)
        Me.LabelJy.TabIndex = 60
        Me.LabelJy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelJy, "当前近义词")
        '
        'LabelFy
        '
        Me.LabelFy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFy.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelFy.Enabled = False
        Me.LabelFy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelFy.ForeColor = System.Drawing.Color.Aqua
        Me.LabelFy.ImageKey = "(无)"
        Me.LabelFy.Location = New System.Drawing.Point(185, 1)
        Me.LabelFy.Name = "LabelFy"
        Me.LabelFy.Size = New System.Drawing.Size(20, 20)
        Me.LabelFy.TabIndex = 59
        Me.LabelFy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelFy, "当前反义词")
        '
        'LabelWj
        '
        Me.LabelWj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelWj.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelWj.Enabled = False
        Me.LabelWj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelWj.ForeColor = System.Drawing.Color.Aqua
        Me.LabelWj.ImageKey = "(无)"
        Me.LabelWj.Location = New System.Drawing.Point(162, 1)
        Me.LabelWj.Name = "LabelWj"
        Me.LabelWj.Size = New System.Drawing.Size(20, 20)
        Me.LabelWj.TabIndex = 61
        Me.LabelWj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelWj, "网络解释")
        '
        'RadXk
        '
        Me.RadXk.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.RadXk.Enabled = False
        Me.RadXk.ForeColor = System.Drawing.Color.Aqua
        Me.RadXk.ImageKey = "(无)"
        Me.RadXk.Location = New System.Drawing.Point(49, 1)
        Me.RadXk.Name = "RadXk"
        Me.RadXk.Size = New System.Drawing.Size(40, 20)
        Me.RadXk.TabIndex = 10
        Me.ToolTip2.SetToolTip(Me.RadXk, "当前结果库")
        Me.RadXk.UseVisualStyleBackColor = False
        '
        'RadYk
        '
        Me.RadYk.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.RadYk.Checked = True
        Me.RadYk.ForeColor = System.Drawing.Color.Aqua
        Me.RadYk.ImageKey = "(无)"
        Me.RadYk.Location = New System.Drawing.Point(5, 1)
        Me.RadYk.Name = "RadYk"
        Me.RadYk.Size = New System.Drawing.Size(40, 22)
        Me.RadYk.TabIndex = 9
        Me.RadYk.TabStop = True
        Me.ToolTip2.SetToolTip(Me.RadYk, "原始数据库")
        Me.RadYk.UseVisualStyleBackColor = False
        '
        'LabelFgt
        '
        Me.LabelFgt.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelFgt.Location = New System.Drawing.Point(0, 0)
        Me.LabelFgt.Name = "LabelFgt"
        Me.LabelFgt.Size = New System.Drawing.Size(265, 23)
        Me.LabelFgt.TabIndex = 62
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.Black
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.ForeColor = System.Drawing.Color.Cyan
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 64)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(255, 112)
        Me.RichTextBox1.TabIndex = 61
        Me.RichTextBox1.Text = ""
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Blue
        Me.ProgressBar1.Location = New System.Drawing.Point(162, 36)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(90, 21)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 54
        '
        'MyPlay
        '
        Me.MyPlay.Dock = System.Windows.Forms.DockStyle.Top
        Me.MyPlay.Enabled = True
        Me.MyPlay.Location = New System.Drawing.Point(0, 0)
        Me.MyPlay.Name = "MyPlay"
        Me.MyPlay.OcxState = CType(resources.GetObject("MyPlay.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MyPlay.Size = New System.Drawing.Size(255, 64)
        Me.MyPlay.TabIndex = 60
        '
        'Panel_left
        '
        Me.Panel_left.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(82, Byte), Integer), CType(CType(101, Byte), Integer))
        Me.Panel_left.Controls.Add(Me.TreeView1)
        Me.Panel_left.Controls.Add(Me.ComBox)
        Me.Panel_left.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel_left.Location = New System.Drawing.Point(0, 205)
        Me.Panel_left.Name = "Panel_left"
        Me.Panel_left.Size = New System.Drawing.Size(70, 437)
        Me.Panel_left.TabIndex = 45
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Enabled = False
        Me.TreeView1.ForeColor = System.Drawing.Color.Aqua
        Me.TreeView1.HotTracking = True
        Me.TreeView1.Indent = 15
        Me.TreeView1.LineColor = System.Drawing.Color.White
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(70, 417)
        Me.TreeView1.TabIndex = 30
        '
        'ComBox
        '
        Me.ComBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ComBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ComBox.ForeColor = System.Drawing.Color.Cyan
        Me.ComBox.FormattingEnabled = True
        Me.ComBox.Location = New System.Drawing.Point(0, 417)
        Me.ComBox.Name = "ComBox"
        Me.ComBox.Size = New System.Drawing.Size(70, 20)
        Me.ComBox.TabIndex = 29
        Me.ComBox.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuText})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(259, 25)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSz, Me.mnuPz, Me.ToolStripSeparator3, Me.mnuSave, Me.mnuFj, Me.mnuScbPj, Me.ToolStripSeparator1, Me.mnuAbout, Me.mnuReg, Me.mnuExit})
        Me.mnuFile.ForeColor = System.Drawing.Color.White
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Padding = New System.Windows.Forms.Padding(0)
        Me.mnuFile.Size = New System.Drawing.Size(36, 21)
        Me.mnuFile.Text = "文件"
        '
        'mnuSz
        '
        Me.mnuSz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSyxg, Me.mnuYswj, Me.mnuJmwj, Me.mnuYswjj, Me.mnuTqwjm, Me.mnuUpFile, Me.从百度词典上取东西ToolStripMenuItem, Me.临时用ToolStripMenuItem})
        Me.mnuSz.Name = "mnuSz"
        Me.mnuSz.Size = New System.Drawing.Size(136, 22)
        Me.mnuSz.Text = "设置"
        Me.mnuSz.Visible = False
        '
        'mnuSyxg
        '
        Me.mnuSyxg.Name = "mnuSyxg"
        Me.mnuSyxg.Size = New System.Drawing.Size(184, 22)
        Me.mnuSyxg.Text = "加密词目字段"
        '
        'mnuYswj
        '
        Me.mnuYswj.Name = "mnuYswj"
        Me.mnuYswj.Size = New System.Drawing.Size(184, 22)
        Me.mnuYswj.Text = "压缩文件"
        '
        'mnuJmwj
        '
        Me.mnuJmwj.Name = "mnuJmwj"
        Me.mnuJmwj.Size = New System.Drawing.Size(184, 22)
        Me.mnuJmwj.Text = "加密文件"
        '
        'mnuYswjj
        '
        Me.mnuYswjj.Name = "mnuYswjj"
        Me.mnuYswjj.Size = New System.Drawing.Size(184, 22)
        Me.mnuYswjj.Text = "压缩文件夹"
        '
        'mnuTqwjm
        '
        Me.mnuTqwjm.Name = "mnuTqwjm"
        Me.mnuTqwjm.Size = New System.Drawing.Size(184, 22)
        Me.mnuTqwjm.Text = "提取文件名"
        Me.mnuTqwjm.Visible = False
        '
        'mnuUpFile
        '
        Me.mnuUpFile.Name = "mnuUpFile"
        Me.mnuUpFile.Size = New System.Drawing.Size(184, 22)
        Me.mnuUpFile.Text = "excel处理"
        '
        '从百度词典上取东西ToolStripMenuItem
        '
        Me.从百度词典上取东西ToolStripMenuItem.Name = "从百度词典上取东西ToolStripMenuItem"
        Me.从百度词典上取东西ToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.从百度词典上取东西ToolStripMenuItem.Text = "从百度词典上取东西"
        '
        '临时用ToolStripMenuItem
        '
        Me.临时用ToolStripMenuItem.Name = "临时用ToolStripMenuItem"
        Me.临时用ToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.临时用ToolStripMenuItem.Text = "临时用"
        '
        'mnuPz
        '
        Me.mnuPz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCqbj, Me.mnuDele, Me.mnuYjxtpz})
        Me.mnuPz.Name = "mnuPz"
        Me.mnuPz.Size = New System.Drawing.Size(136, 22)
        Me.mnuPz.Text = "配置"
        '
        'mnuCqbj
        '
        Me.mnuCqbj.Enabled = False
        Me.mnuCqbj.Name = "mnuCqbj"
        Me.mnuCqbj.Size = New System.Drawing.Size(148, 22)
        Me.mnuCqbj.Text = "手工配置媒体"
        '
        'mnuDele
        '
        Me.mnuDele.Enabled = False
        Me.mnuDele.Name = "mnuDele"
        Me.mnuDele.Size = New System.Drawing.Size(148, 22)
        Me.mnuDele.Text = "删除当前配置"
        '
        'mnuYjxtpz
        '
        Me.mnuYjxtpz.Name = "mnuYjxtpz"
        Me.mnuYjxtpz.Size = New System.Drawing.Size(148, 22)
        Me.mnuYjxtpz.Text = "软件系统配置"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(133, 6)
        '
        'mnuSave
        '
        Me.mnuSave.Enabled = False
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(136, 22)
        Me.mnuSave.Text = "转存"
        '
        'mnuFj
        '
        Me.mnuFj.Enabled = False
        Me.mnuFj.Name = "mnuFj"
        Me.mnuFj.Size = New System.Drawing.Size(136, 22)
        Me.mnuFj.Text = "分解"
        '
        'mnuScbPj
        '
        Me.mnuScbPj.Name = "mnuScbPj"
        Me.mnuScbPj.Size = New System.Drawing.Size(136, 22)
        Me.mnuScbPj.Text = "收藏本编辑"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(133, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(136, 22)
        Me.mnuAbout.Text = "关于"
        '
        'mnuReg
        '
        Me.mnuReg.Name = "mnuReg"
        Me.mnuReg.Size = New System.Drawing.Size(136, 22)
        Me.mnuReg.Text = "注册"
        Me.mnuReg.Visible = False
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(136, 22)
        Me.mnuExit.Text = "退出"
        '
        'mnuText
        '
        Me.mnuText.AutoSize = False
        Me.mnuText.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mnuText.Enabled = False
        Me.mnuText.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.mnuText.Name = "mnuText"
        Me.mnuText.Size = New System.Drawing.Size(190, 23)
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.ColumnHeadersHeight = 4
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.ColumnHeadersVisible = False
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 4
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView1.ShowEditingIcon = False
        Me.DataGridView1.Size = New System.Drawing.Size(189, 437)
        Me.DataGridView1.TabIndex = 56
        '
        'LabSeek
        '
        Me.LabSeek.Enabled = False
        Me.LabSeek.Image = My.Resources.Resources.seek2
        Me.LabSeek.Location = New System.Drawing.Point(236, 2)
        Me.LabSeek.Name = "LabSeek"
        Me.LabSeek.Size = New System.Drawing.Size(22, 22)
        Me.LabSeek.TabIndex = 57
        Me.ToolTip2.SetToolTip(Me.LabSeek, "搜索")
        '
        'PanelRight
        '
        Me.PanelRight.Controls.Add(Me.DataGridView1)
        Me.PanelRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelRight.Location = New System.Drawing.Point(70, 205)
        Me.PanelRight.Name = "PanelRight"
        Me.PanelRight.Size = New System.Drawing.Size(189, 437)
        Me.PanelRight.TabIndex = 58
        '
        'FormNet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(259, 642)
        Me.Controls.Add(Me.PanelRight)
        Me.Controls.Add(Me.LabSeek)
        Me.Controls.Add(Me.Panel_left)
        Me.Controls.Add(Me.Panel_up)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(275, 1600)
        Me.MinimumSize = New System.Drawing.Size(275, 680)
        Me.Name = "FormNet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "清词丽句"
        Me.Panel_up.ResumeLayout(False)
        CType(Me.MyPlay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_left.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelRight.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
