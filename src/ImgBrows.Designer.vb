Partial Class ImgBrows
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所需的
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuBjQj = New System.Windows.Forms.ToolStripComboBox()
        Me.mnuDtJt = New System.Windows.Forms.ToolStripComboBox()
        Me.mnuComb = New System.Windows.Forms.ToolStripComboBox()
        Me.mnuComb2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRyt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBjt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScdt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZwhc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZwsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZwgp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZwsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZwzw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDwcs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDwkc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDwqn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDwpx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDwsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDwrs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDwqg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRwwr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRwmx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRwzg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRwlr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRwse = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRwzi = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRwzo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRwzr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRwqg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRwxr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwxl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwyy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwcy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwxx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwct = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwzs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwjy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwjz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwjw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwsc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwsm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwwy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwyw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwzf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwst = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwzc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwbf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuXwsh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdax = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdbs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdfn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdjk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdlm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdsk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdxl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdyc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdjj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdwx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdgd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdqp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdjp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQdnn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJgtk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJgyy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJgsl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJghh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJgjh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJgcx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJgdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJgdg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJgqx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjbg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjcy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjsw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjdq = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjfz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjrh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjwj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjjz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjjj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjjt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjwy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjtw = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWjqc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTa = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTabz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTafh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTacz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTabk = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTaxt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuYhxx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSy_yx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSy_yq = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSy_eg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSy_bg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSy_hg = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSy_lz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSy_sh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSy_zwjd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSy_wwgq = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPzgx = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSyl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSqj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuQjzbj = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ButtonQx = New System.Windows.Forms.Button()
        Me.ButtonWc = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.LightSeaGreen
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBjQj, Me.mnuDtJt, Me.mnuComb, Me.mnuComb2, Me.ToolStripMenuItem3, Me.mnuCw, Me.mnuDw, Me.mnuRw, Me.mnuXw, Me.mnuQd, Me.mnuSd, Me.mnuJg, Me.mnuWj, Me.mnuTa, Me.mnuWz, Me.mnuSy, Me.mnuTools, Me.mnuClose})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(994, 29)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuBjQj
        '
        Me.mnuBjQj.AutoSize = False
        Me.mnuBjQj.BackColor = System.Drawing.Color.Aquamarine
        Me.mnuBjQj.ForeColor = System.Drawing.Color.Black
        Me.mnuBjQj.Items.AddRange(New Object() {"背景", "前景"})
        Me.mnuBjQj.Name = "mnuBjQj"
        Me.mnuBjQj.Size = New System.Drawing.Size(45, 25)
        Me.mnuBjQj.Text = "背景"
        '
        'mnuDtJt
        '
        Me.mnuDtJt.AutoSize = False
        Me.mnuDtJt.BackColor = System.Drawing.Color.Aquamarine
        Me.mnuDtJt.Items.AddRange(New Object() {"静态", "动态"})
        Me.mnuDtJt.Name = "mnuDtJt"
        Me.mnuDtJt.Size = New System.Drawing.Size(45, 25)
        Me.mnuDtJt.Text = "静态"
        '
        'mnuComb
        '
        Me.mnuComb.BackColor = System.Drawing.Color.Aquamarine
        Me.mnuComb.Items.AddRange(New Object() {"原地不动", "自左向右", "自右向左", "自上向下", "自下向上", "圆形展开", "方形展开", "左右展开", "上下展开", "上下翻转", "左右对接", "站立", "开门", "淡入"})
        Me.mnuComb.Name = "mnuComb"
        Me.mnuComb.Size = New System.Drawing.Size(75, 25)
        Me.mnuComb.Text = "原地不动"
        '
        'mnuComb2
        '
        Me.mnuComb2.AutoSize = False
        Me.mnuComb2.BackColor = System.Drawing.Color.Aquamarine
        Me.mnuComb2.Items.AddRange(New Object() {"飞花", "下雪", "飞叶", "飞球", "下雨", "焰花", "飞心", "气泡", "无"})
        Me.mnuComb2.Name = "mnuComb2"
        Me.mnuComb2.Size = New System.Drawing.Size(50, 25)
        Me.mnuComb2.Text = "粒子"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRyt, Me.mnuBjt, Me.mnuScdt})
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(48, 25)
        Me.ToolStripMenuItem3.Text = "其它图"
        '
        'mnuRyt
        '
        Me.mnuRyt.Name = "mnuRyt"
        Me.mnuRyt.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuRyt.Size = New System.Drawing.Size(150, 20)
        Me.mnuRyt.Text = "任意图"
        '
        'mnuBjt
        '
        Me.mnuBjt.Name = "mnuBjt"
        Me.mnuBjt.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuBjt.Size = New System.Drawing.Size(150, 20)
        Me.mnuBjt.Text = "本机图"
        '
        'mnuScdt
        '
        Me.mnuScdt.Name = "mnuScdt"
        Me.mnuScdt.Size = New System.Drawing.Size(148, 22)
        Me.mnuScdt.Text = "来自收藏的图"
        '
        'mnuCw
        '
        Me.mnuCw.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuZwhc, Me.mnuZwsm, Me.mnuZwgp, Me.mnuZwsc, Me.mnuZwzw})
        Me.mnuCw.Name = "mnuCw"
        Me.mnuCw.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuCw.Size = New System.Drawing.Size(38, 25)
        Me.mnuCw.Text = "植物"
        '
        'mnuZwhc
        '
        Me.mnuZwhc.Name = "mnuZwhc"
        Me.mnuZwhc.Size = New System.Drawing.Size(100, 22)
        Me.mnuZwhc.Text = "花草"
        '
        'mnuZwsm
        '
        Me.mnuZwsm.Name = "mnuZwsm"
        Me.mnuZwsm.Size = New System.Drawing.Size(100, 22)
        Me.mnuZwsm.Text = "树木"
        '
        'mnuZwgp
        '
        Me.mnuZwgp.Name = "mnuZwgp"
        Me.mnuZwgp.Size = New System.Drawing.Size(100, 22)
        Me.mnuZwgp.Text = "果品"
        '
        'mnuZwsc
        '
        Me.mnuZwsc.Name = "mnuZwsc"
        Me.mnuZwsc.Size = New System.Drawing.Size(100, 22)
        Me.mnuZwsc.Text = "疏菜"
        '
        'mnuZwzw
        '
        Me.mnuZwzw.Name = "mnuZwzw"
        Me.mnuZwzw.Size = New System.Drawing.Size(100, 22)
        Me.mnuZwzw.Text = "作物"
        '
        'mnuDw
        '
        Me.mnuDw.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDwcs, Me.mnuDwkc, Me.mnuDwqn, Me.mnuDwpx, Me.mnuDwsc, Me.mnuDwrs, Me.mnuDwqg})
        Me.mnuDw.Name = "mnuDw"
        Me.mnuDw.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuDw.Size = New System.Drawing.Size(38, 25)
        Me.mnuDw.Text = "动物"
        '
        'mnuDwcs
        '
        Me.mnuDwcs.Name = "mnuDwcs"
        Me.mnuDwcs.Size = New System.Drawing.Size(100, 22)
        Me.mnuDwcs.Text = "草食"
        '
        'mnuDwkc
        '
        Me.mnuDwkc.Name = "mnuDwkc"
        Me.mnuDwkc.Size = New System.Drawing.Size(100, 22)
        Me.mnuDwkc.Text = "昆虫"
        '
        'mnuDwqn
        '
        Me.mnuDwqn.Name = "mnuDwqn"
        Me.mnuDwqn.Size = New System.Drawing.Size(100, 22)
        Me.mnuDwqn.Text = "禽鸟"
        '
        'mnuDwpx
        '
        Me.mnuDwpx.Name = "mnuDwpx"
        Me.mnuDwpx.Size = New System.Drawing.Size(100, 22)
        Me.mnuDwpx.Text = "爬行"
        '
        'mnuDwsc
        '
        Me.mnuDwsc.Name = "mnuDwsc"
        Me.mnuDwsc.Size = New System.Drawing.Size(100, 22)
        Me.mnuDwsc.Text = "水族"
        '
        'mnuDwrs
        '
        Me.mnuDwrs.Name = "mnuDwrs"
        Me.mnuDwrs.Size = New System.Drawing.Size(100, 22)
        Me.mnuDwrs.Text = "肉食"
        '
        'mnuDwqg
        '
        Me.mnuDwqg.Name = "mnuDwqg"
        Me.mnuDwqg.Size = New System.Drawing.Size(100, 22)
        Me.mnuDwqg.Text = "器官"
        '
        'mnuRw
        '
        Me.mnuRw.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRwwr, Me.mnuRwmx, Me.mnuRwzg, Me.mnuRwlr, Me.mnuRwse, Me.mnuRwzi, Me.mnuRwzo, Me.mnuRwzr, Me.mnuRwqg, Me.mnuRwxr})
        Me.mnuRw.Name = "mnuRw"
        Me.mnuRw.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuRw.Size = New System.Drawing.Size(38, 25)
        Me.mnuRw.Text = "人物"
        '
        'mnuRwwr
        '
        Me.mnuRwwr.Name = "mnuRwwr"
        Me.mnuRwwr.Size = New System.Drawing.Size(100, 22)
        Me.mnuRwwr.Text = "伟人"
        '
        'mnuRwmx
        '
        Me.mnuRwmx.Name = "mnuRwmx"
        Me.mnuRwmx.Size = New System.Drawing.Size(100, 22)
        Me.mnuRwmx.Text = "明星"
        '
        'mnuRwzg
        '
        Me.mnuRwzg.Name = "mnuRwzg"
        Me.mnuRwzg.Size = New System.Drawing.Size(100, 22)
        Me.mnuRwzg.Text = "职工"
        '
        'mnuRwlr
        '
        Me.mnuRwlr.Name = "mnuRwlr"
        Me.mnuRwlr.Size = New System.Drawing.Size(100, 22)
        Me.mnuRwlr.Text = "老人"
        '
        'mnuRwse
        '
        Me.mnuRwse.Name = "mnuRwse"
        Me.mnuRwse.Size = New System.Drawing.Size(100, 22)
        Me.mnuRwse.Text = "少儿"
        '
        'mnuRwzi
        '
        Me.mnuRwzi.Name = "mnuRwzi"
        Me.mnuRwzi.Size = New System.Drawing.Size(100, 22)
        Me.mnuRwzi.Text = "中男"
        '
        'mnuRwzo
        '
        Me.mnuRwzo.Name = "mnuRwzo"
        Me.mnuRwzo.Size = New System.Drawing.Size(100, 22)
        Me.mnuRwzo.Text = "中女"
        '
        'mnuRwzr
        '
        Me.mnuRwzr.Name = "mnuRwzr"
        Me.mnuRwzr.Size = New System.Drawing.Size(100, 22)
        Me.mnuRwzr.Text = "众人"
        '
        'mnuRwqg
        '
        Me.mnuRwqg.Name = "mnuRwqg"
        Me.mnuRwqg.Size = New System.Drawing.Size(100, 22)
        Me.mnuRwqg.Text = "器官"
        '
        'mnuRwxr
        '
        Me.mnuRwxr.Name = "mnuRwxr"
        Me.mnuRwxr.Size = New System.Drawing.Size(100, 22)
        Me.mnuRwxr.Text = "小人"
        '
        'mnuXw
        '
        Me.mnuXw.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuXwxl, Me.mnuXwyy, Me.mnuXwcy, Me.mnuXwxx, Me.mnuXwct, Me.mnuXwzs, Me.mnuXwjy, Me.mnuXwjz, Me.mnuXwjw, Me.mnuXwsc, Me.mnuXwsm, Me.mnuXwwy, Me.mnuXwty, Me.mnuXwyw, Me.mnuXwzf, Me.mnuXwst, Me.mnuXwzc, Me.mnuXwbf, Me.mnuXwsh})
        Me.mnuXw.Name = "mnuXw"
        Me.mnuXw.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuXw.Size = New System.Drawing.Size(38, 25)
        Me.mnuXw.Text = "行为"
        '
        'mnuXwxl
        '
        Me.mnuXwxl.Name = "mnuXwxl"
        Me.mnuXwxl.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwxl.Text = "行旅"
        '
        'mnuXwyy
        '
        Me.mnuXwyy.Name = "mnuXwyy"
        Me.mnuXwyy.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwyy.Text = "语言"
        '
        'mnuXwcy
        '
        Me.mnuXwcy.Name = "mnuXwcy"
        Me.mnuXwcy.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwcy.Text = "餐饮"
        '
        'mnuXwxx
        '
        Me.mnuXwxx.Name = "mnuXwxx"
        Me.mnuXwxx.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwxx.Text = "休闲"
        '
        'mnuXwct
        '
        Me.mnuXwct.Name = "mnuXwct"
        Me.mnuXwct.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwct.Text = "冲突"
        '
        'mnuXwzs
        '
        Me.mnuXwzs.Name = "mnuXwzs"
        Me.mnuXwzs.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwzs.Text = "战斗"
        '
        'mnuXwjy
        '
        Me.mnuXwjy.Name = "mnuXwjy"
        Me.mnuXwjy.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwjy.Text = "教育"
        '
        'mnuXwjz
        '
        Me.mnuXwjz.Name = "mnuXwjz"
        Me.mnuXwjz.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwjz.Text = "决策"
        '
        'mnuXwjw
        '
        Me.mnuXwjw.Name = "mnuXwjw"
        Me.mnuXwjw.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwjw.Text = "交往"
        '
        'mnuXwsc
        '
        Me.mnuXwsc.Name = "mnuXwsc"
        Me.mnuXwsc.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwsc.Text = "生产"
        '
        'mnuXwsm
        '
        Me.mnuXwsm.Name = "mnuXwsm"
        Me.mnuXwsm.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwsm.Text = "商贸"
        '
        'mnuXwwy
        '
        Me.mnuXwwy.Name = "mnuXwwy"
        Me.mnuXwwy.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwwy.Text = "文娱"
        '
        'mnuXwty
        '
        Me.mnuXwty.Name = "mnuXwty"
        Me.mnuXwty.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwty.Text = "体育"
        '
        'mnuXwyw
        '
        Me.mnuXwyw.Name = "mnuXwyw"
        Me.mnuXwyw.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwyw.Text = "医卫"
        '
        'mnuXwzf
        '
        Me.mnuXwzf.Name = "mnuXwzf"
        Me.mnuXwzf.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwzf.Text = "政法"
        '
        'mnuXwst
        '
        Me.mnuXwst.Name = "mnuXwst"
        Me.mnuXwst.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwst.Text = "视听"
        '
        'mnuXwzc
        '
        Me.mnuXwzc.Name = "mnuXwzc"
        Me.mnuXwzc.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwzc.Text = "职场"
        '
        'mnuXwbf
        '
        Me.mnuXwbf.Name = "mnuXwbf"
        Me.mnuXwbf.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwbf.Text = "保护"
        '
        'mnuXwsh
        '
        Me.mnuXwsh.Name = "mnuXwsh"
        Me.mnuXwsh.Size = New System.Drawing.Size(100, 22)
        Me.mnuXwsh.Text = "生活"
        '
        'mnuQd
        '
        Me.mnuQd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQdal, Me.mnuQdax, Me.mnuQdbs, Me.mnuQdfn, Me.mnuQdjk, Me.mnuQdlm, Me.mnuQdsk, Me.mnuQdxl, Me.mnuQdyc, Me.mnuQdjj, Me.mnuQdwx, Me.mnuQdgd, Me.mnuQdqp, Me.mnuQdjp, Me.mnuQdnn})
        Me.mnuQd.Name = "mnuQd"
        Me.mnuQd.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuQd.Size = New System.Drawing.Size(38, 25)
        Me.mnuQd.Text = "情态"
        '
        'mnuQdal
        '
        Me.mnuQdal.Name = "mnuQdal"
        Me.mnuQdal.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdal.Text = "爱恋"
        '
        'mnuQdax
        '
        Me.mnuQdax.Name = "mnuQdax"
        Me.mnuQdax.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdax.Text = "爱心"
        '
        'mnuQdbs
        '
        Me.mnuQdbs.Name = "mnuQdbs"
        Me.mnuQdbs.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdbs.Text = "悲伤"
        '
        'mnuQdfn
        '
        Me.mnuQdfn.Name = "mnuQdfn"
        Me.mnuQdfn.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdfn.Text = "愤怒"
        '
        'mnuQdjk
        '
        Me.mnuQdjk.Name = "mnuQdjk"
        Me.mnuQdjk.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdjk.Text = "惊恐"
        '
        'mnuQdlm
        '
        Me.mnuQdlm.Name = "mnuQdlm"
        Me.mnuQdlm.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdlm.Text = "冷漠"
        '
        'mnuQdsk
        '
        Me.mnuQdsk.Name = "mnuQdsk"
        Me.mnuQdsk.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdsk.Text = "思考"
        '
        'mnuQdxl
        '
        Me.mnuQdxl.Name = "mnuQdxl"
        Me.mnuQdxl.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdxl.Text = "喜乐"
        '
        'mnuQdyc
        '
        Me.mnuQdyc.Name = "mnuQdyc"
        Me.mnuQdyc.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdyc.Text = "忧愁"
        '
        'mnuQdjj
        '
        Me.mnuQdjj.Name = "mnuQdjj"
        Me.mnuQdjj.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdjj.Text = "焦急"
        '
        'mnuQdwx
        '
        Me.mnuQdwx.Name = "mnuQdwx"
        Me.mnuQdwx.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdwx.Text = "危险"
        '
        'mnuQdgd
        '
        Me.mnuQdgd.Name = "mnuQdgd"
        Me.mnuQdgd.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdgd.Text = "孤独"
        '
        'mnuQdqp
        '
        Me.mnuQdqp.Name = "mnuQdqp"
        Me.mnuQdqp.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdqp.Text = "钦佩"
        '
        'mnuQdjp
        '
        Me.mnuQdjp.Name = "mnuQdjp"
        Me.mnuQdjp.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdjp.Text = "窘迫"
        '
        'mnuQdnn
        '
        Me.mnuQdnn.Name = "mnuQdnn"
        Me.mnuQdnn.Size = New System.Drawing.Size(100, 22)
        Me.mnuQdnn.Text = "能耐"
        '
        'mnuSd
        '
        Me.mnuSd.Name = "mnuSd"
        Me.mnuSd.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuSd.Size = New System.Drawing.Size(38, 25)
        Me.mnuSd.Text = "事态"
        Me.mnuSd.Visible = False
        '
        'mnuJg
        '
        Me.mnuJg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuJgtk, Me.mnuJgyy, Me.mnuJgsl, Me.mnuJghh, Me.mnuJgjh, Me.mnuJgcx, Me.mnuJgdd, Me.mnuJgdg, Me.mnuJgqx})
        Me.mnuJg.Name = "mnuJg"
        Me.mnuJg.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuJg.Size = New System.Drawing.Size(38, 25)
        Me.mnuJg.Text = "景观"
        '
        'mnuJgtk
        '
        Me.mnuJgtk.Name = "mnuJgtk"
        Me.mnuJgtk.Size = New System.Drawing.Size(100, 22)
        Me.mnuJgtk.Text = "天空"
        '
        'mnuJgyy
        '
        Me.mnuJgyy.Name = "mnuJgyy"
        Me.mnuJgyy.Size = New System.Drawing.Size(100, 22)
        Me.mnuJgyy.Text = "原野"
        '
        'mnuJgsl
        '
        Me.mnuJgsl.Name = "mnuJgsl"
        Me.mnuJgsl.Size = New System.Drawing.Size(100, 22)
        Me.mnuJgsl.Text = "山林"
        '
        'mnuJghh
        '
        Me.mnuJghh.Name = "mnuJghh"
        Me.mnuJghh.Size = New System.Drawing.Size(100, 22)
        Me.mnuJghh.Text = "湖海"
        '
        'mnuJgjh
        '
        Me.mnuJgjh.Name = "mnuJgjh"
        Me.mnuJgjh.Size = New System.Drawing.Size(100, 22)
        Me.mnuJgjh.Text = "江河"
        '
        'mnuJgcx
        '
        Me.mnuJgcx.Name = "mnuJgcx"
        Me.mnuJgcx.Size = New System.Drawing.Size(100, 22)
        Me.mnuJgcx.Text = "城乡"
        '
        'mnuJgdd
        '
        Me.mnuJgdd.Name = "mnuJgdd"
        Me.mnuJgdd.Size = New System.Drawing.Size(100, 22)
        Me.mnuJgdd.Text = "地点"
        '
        'mnuJgdg
        '
        Me.mnuJgdg.Name = "mnuJgdg"
        Me.mnuJgdg.Size = New System.Drawing.Size(100, 22)
        Me.mnuJgdg.Text = "灯光"
        '
        'mnuJgqx
        '
        Me.mnuJgqx.Name = "mnuJgqx"
        Me.mnuJgqx.Size = New System.Drawing.Size(100, 22)
        Me.mnuJgqx.Text = "气象"
        '
        'mnuWj
        '
        Me.mnuWj.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWjbg, Me.mnuWjcy, Me.mnuWjsw, Me.mnuWjdq, Me.mnuWjfz, Me.mnuWjrh, Me.mnuWjwj, Me.mnuWjjz, Me.mnuWjjj, Me.mnuWjjt, Me.mnuWjwy, Me.mnuWjtw, Me.mnuWjqc})
        Me.mnuWj.Name = "mnuWj"
        Me.mnuWj.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuWj.Size = New System.Drawing.Size(38, 25)
        Me.mnuWj.Text = "物件"
        '
        'mnuWjbg
        '
        Me.mnuWjbg.Name = "mnuWjbg"
        Me.mnuWjbg.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjbg.Text = "兵工"
        '
        'mnuWjcy
        '
        Me.mnuWjcy.Name = "mnuWjcy"
        Me.mnuWjcy.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjcy.Text = "餐饮"
        '
        'mnuWjsw
        '
        Me.mnuWjsw.Name = "mnuWjsw"
        Me.mnuWjsw.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjsw.Text = "食物"
        '
        'mnuWjdq
        '
        Me.mnuWjdq.Name = "mnuWjdq"
        Me.mnuWjdq.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjdq.Text = "电器"
        '
        'mnuWjfz
        '
        Me.mnuWjfz.Name = "mnuWjfz"
        Me.mnuWjfz.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjfz.Text = "纺织"
        '
        'mnuWjrh
        '
        Me.mnuWjrh.Name = "mnuWjrh"
        Me.mnuWjrh.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjrh.Text = "日化"
        '
        'mnuWjwj
        '
        Me.mnuWjwj.Name = "mnuWjwj"
        Me.mnuWjwj.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjwj.Text = "五金"
        '
        'mnuWjjz
        '
        Me.mnuWjjz.Name = "mnuWjjz"
        Me.mnuWjjz.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjjz.Text = "家装"
        '
        'mnuWjjj
        '
        Me.mnuWjjj.Name = "mnuWjjj"
        Me.mnuWjjj.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjjj.Text = "建筑"
        '
        'mnuWjjt
        '
        Me.mnuWjjt.Name = "mnuWjjt"
        Me.mnuWjjt.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjjt.Text = "交通"
        '
        'mnuWjwy
        '
        Me.mnuWjwy.Name = "mnuWjwy"
        Me.mnuWjwy.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjwy.Text = "文娱"
        '
        'mnuWjtw
        '
        Me.mnuWjtw.Name = "mnuWjtw"
        Me.mnuWjtw.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjtw.Text = "体卫"
        '
        'mnuWjqc
        '
        Me.mnuWjqc.Name = "mnuWjqc"
        Me.mnuWjqc.Size = New System.Drawing.Size(100, 22)
        Me.mnuWjqc.Text = "钱财"
        '
        'mnuTa
        '
        Me.mnuTa.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTabz, Me.mnuTafh, Me.mnuTacz, Me.mnuTabk, Me.mnuTaxt})
        Me.mnuTa.Name = "mnuTa"
        Me.mnuTa.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuTa.Size = New System.Drawing.Size(38, 25)
        Me.mnuTa.Text = "图案"
        '
        'mnuTabz
        '
        Me.mnuTabz.Name = "mnuTabz"
        Me.mnuTabz.Size = New System.Drawing.Size(100, 22)
        Me.mnuTabz.Text = "标志"
        '
        'mnuTafh
        '
        Me.mnuTafh.Name = "mnuTafh"
        Me.mnuTafh.Size = New System.Drawing.Size(100, 22)
        Me.mnuTafh.Text = "符号"
        '
        'mnuTacz
        '
        Me.mnuTacz.Name = "mnuTacz"
        Me.mnuTacz.Size = New System.Drawing.Size(100, 22)
        Me.mnuTacz.Text = "材质"
        '
        'mnuTabk
        '
        Me.mnuTabk.Name = "mnuTabk"
        Me.mnuTabk.Size = New System.Drawing.Size(100, 22)
        Me.mnuTabk.Text = "边框"
        '
        'mnuTaxt
        '
        Me.mnuTaxt.Name = "mnuTaxt"
        Me.mnuTaxt.Size = New System.Drawing.Size(100, 22)
        Me.mnuTaxt.Text = "线条"
        '
        'mnuWz
        '
        Me.mnuWz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuJs, Me.mnuYhxx})
        Me.mnuWz.ForeColor = System.Drawing.Color.DarkRed
        Me.mnuWz.Name = "mnuWz"
        Me.mnuWz.Padding = New System.Windows.Forms.Padding(0)
        Me.mnuWz.Size = New System.Drawing.Size(36, 25)
        Me.mnuWz.Text = "文字"
        '
        'mnuJs
        '
        Me.mnuJs.CheckOnClick = True
        Me.mnuJs.Name = "mnuJs"
        Me.mnuJs.Size = New System.Drawing.Size(124, 22)
        Me.mnuJs.Text = "解释"
        '
        'mnuYhxx
        '
        Me.mnuYhxx.CheckOnClick = True
        Me.mnuYhxx.Name = "mnuYhxx"
        Me.mnuYhxx.Size = New System.Drawing.Size(124, 22)
        Me.mnuYhxx.Text = "用户信息"
        '
        'mnuSy
        '
        Me.mnuSy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSy_yx, Me.mnuSy_yq, Me.mnuSy_eg, Me.mnuSy_bg, Me.mnuSy_hg, Me.mnuSy_lz, Me.mnuSy_sh, Me.mnuSy_zwjd, Me.mnuSy_wwgq})
        Me.mnuSy.ForeColor = System.Drawing.Color.DarkRed
        Me.mnuSy.Name = "mnuSy"
        Me.mnuSy.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuSy.Size = New System.Drawing.Size(38, 25)
        Me.mnuSy.Text = "声音"
        '
        'mnuSy_yx
        '
        Me.mnuSy_yx.Name = "mnuSy_yx"
        Me.mnuSy_yx.Size = New System.Drawing.Size(124, 22)
        Me.mnuSy_yx.Text = "音效"
        '
        'mnuSy_yq
        '
        Me.mnuSy_yq.Name = "mnuSy_yq"
        Me.mnuSy_yq.Size = New System.Drawing.Size(124, 22)
        Me.mnuSy_yq.Text = "乐曲"
        '
        'mnuSy_eg
        '
        Me.mnuSy_eg.Name = "mnuSy_eg"
        Me.mnuSy_eg.Size = New System.Drawing.Size(124, 22)
        Me.mnuSy_eg.Text = "儿歌"
        '
        'mnuSy_bg
        '
        Me.mnuSy_bg.Name = "mnuSy_bg"
        Me.mnuSy_bg.Size = New System.Drawing.Size(124, 22)
        Me.mnuSy_bg.Text = "悲歌"
        '
        'mnuSy_hg
        '
        Me.mnuSy_hg.Name = "mnuSy_hg"
        Me.mnuSy_hg.Size = New System.Drawing.Size(124, 22)
        Me.mnuSy_hg.Text = "红歌"
        '
        'mnuSy_lz
        '
        Me.mnuSy_lz.Name = "mnuSy_lz"
        Me.mnuSy_lz.Size = New System.Drawing.Size(124, 22)
        Me.mnuSy_lz.Text = "励志"
        '
        'mnuSy_sh
        '
        Me.mnuSy_sh.Name = "mnuSy_sh"
        Me.mnuSy_sh.Size = New System.Drawing.Size(124, 22)
        Me.mnuSy_sh.Text = "生活"
        '
        'mnuSy_zwjd
        '
        Me.mnuSy_zwjd.Name = "mnuSy_zwjd"
        Me.mnuSy_zwjd.Size = New System.Drawing.Size(124, 22)
        Me.mnuSy_zwjd.Text = "中文歌典"
        '
        'mnuSy_wwgq
        '
        Me.mnuSy_wwgq.Name = "mnuSy_wwgq"
        Me.mnuSy_wwgq.Size = New System.Drawing.Size(124, 22)
        Me.mnuSy_wwgq.Text = "外文歌曲"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPzgx, Me.mnuUp, Me.ToolStripSeparator1, Me.mnuSyl, Me.mnuSqj, Me.mnuQjzbj})
        Me.mnuTools.ForeColor = System.Drawing.Color.Blue
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Padding = New System.Windows.Forms.Padding(0)
        Me.mnuTools.Size = New System.Drawing.Size(36, 25)
        Me.mnuTools.Text = "工具"
        '
        'mnuPzgx
        '
        Me.mnuPzgx.ForeColor = System.Drawing.Color.Black
        Me.mnuPzgx.Name = "mnuPzgx"
        Me.mnuPzgx.Padding = New System.Windows.Forms.Padding(4, 0, 1, 0)
        Me.mnuPzgx.Size = New System.Drawing.Size(141, 20)
        Me.mnuPzgx.Text = "保存"
        '
        'mnuUp
        '
        Me.mnuUp.ForeColor = System.Drawing.Color.Black
        Me.mnuUp.Name = "mnuUp"
        Me.mnuUp.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuUp.Size = New System.Drawing.Size(138, 20)
        Me.mnuUp.Text = "上传"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(133, 6)
        '
        'mnuSyl
        '
        Me.mnuSyl.ForeColor = System.Drawing.Color.Black
        Me.mnuSyl.Name = "mnuSyl"
        Me.mnuSyl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuSyl.Size = New System.Drawing.Size(138, 20)
        Me.mnuSyl.Text = "删音乐"
        '
        'mnuSqj
        '
        Me.mnuSqj.ForeColor = System.Drawing.Color.Black
        Me.mnuSqj.Name = "mnuSqj"
        Me.mnuSqj.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuSqj.Size = New System.Drawing.Size(138, 20)
        Me.mnuSqj.Text = "删前景"
        '
        'mnuQjzbj
        '
        Me.mnuQjzbj.Name = "mnuQjzbj"
        Me.mnuQjzbj.Size = New System.Drawing.Size(136, 22)
        Me.mnuQjzbj.Text = "前景转背景"
        '
        'mnuClose
        '
        Me.mnuClose.ForeColor = System.Drawing.Color.Blue
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuClose.Size = New System.Drawing.Size(38, 25)
        Me.mnuClose.Text = "关闭"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 29)
        Me.WebBrowser1.Margin = New System.Windows.Forms.Padding(2)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(15, 16)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(994, 197)
        Me.WebBrowser1.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Font = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(0, 29)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(994, 197)
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.Visible = False
        '
        'ButtonQx
        '
        Me.ButtonQx.Location = New System.Drawing.Point(734, 3)
        Me.ButtonQx.Name = "ButtonQx"
        Me.ButtonQx.Size = New System.Drawing.Size(43, 23)
        Me.ButtonQx.TabIndex = 3
        Me.ButtonQx.Text = "取消"
        Me.ButtonQx.UseVisualStyleBackColor = True
        Me.ButtonQx.Visible = False
        '
        'ButtonWc
        '
        Me.ButtonWc.Location = New System.Drawing.Point(783, 3)
        Me.ButtonWc.Name = "ButtonWc"
        Me.ButtonWc.Size = New System.Drawing.Size(43, 23)
        Me.ButtonWc.TabIndex = 4
        Me.ButtonWc.Text = "完成"
        Me.ButtonWc.UseVisualStyleBackColor = True
        Me.ButtonWc.Visible = False
        '
        'ImgBrows
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Teal
        Me.ClientSize = New System.Drawing.Size(994, 226)
        Me.ControlBox = False
        Me.Controls.Add(Me.ButtonWc)
        Me.Controls.Add(Me.ButtonQx)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1210, 480)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 242)
        Me.Name = "ImgBrows"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "选择背景图片"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
