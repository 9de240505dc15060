Imports System.IO
Imports System.Threading
Imports System.Web

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the saved settings from data\config.xml, lays the form out for the display mode and
    ''' builds the root tree nodes. It then loads the image keyword index. In multimedia mode with
    ''' fewer than 10 indexed paths, the tree stays disabled: CxFs becomes "开始" and the image
    ''' browser loads a page, and the "开始" branch of that browser's page-completed handler rebuilds
    ''' ImgGjcList and ImgPathList, then enables TreeView1 and shows 就绪.
    ''' </summary>
    Private Sub FormNet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '读系统配置
        Dim pzwj As String = DirPath & "data\config.xml"
        ' Any value other than the two named ranges falls to 全部词句, so a missing or empty setting
        ' gives the widest range.
        Select Case ReadXml(pzwj, "词库范围", "title")
            Case "基本词句" : Cjfw = CjfwLb.基本词句
            Case "一般词句" : Cjfw = CjfwLb.一般词句
            Case Else : Cjfw = CjfwLb.全部词句
        End Select
        AutoYycz = ReadXml(pzwj, "音乐词展", "title")
        Cznr = ReadXml(pzwj, "词展内容", "title")
        ' These four flags are True only for the exact text "True"; "true", "1" or a missing entry
        ' all give False.
        AutoSaveYN = ReadXml(pzwj, "图片自动保存", "title") = "True"
        AutoPartYN = ReadXml(pzwj, "hfck", "title") = "True"
        AutoMusicYN = ReadXml(pzwj, "hyzj", "title") = "True"
        AutoSeekYN = ReadXml(pzwj, "ckdz", "title") = "True"
        Select Case ReadXml(pzwj, "背景图来源", "title")
            Case "照片图片目录" : BackImgType = BackImgSelectType.照片图片目录
            Case "软件收藏" : BackImgType = BackImgSelectType.软件收藏
            Case "百度图片" : BackImgType = BackImgSelectType.百度图片
            Case Else : BackImgType = BackImgSelectType.本站图片
        End Select
        sjbjDirectory = ReadXml(pzwj, "背景图目录", "title")
        ' An empty directory setting is stored as Nothing rather than as an empty string.
        If sjbjDirectory = "" Then sjbjDirectory = Nothing
        '按显示模式布局
        If DmtmsYN = "DMT" Then
            ' Multimedia mode keeps the top panel at 70 pixels and text mode at 180, the same two
            ' heights mnuScbPj_Click restores when the 收藏本 editor is closed.
            Panel_up.Height = 70
            MeGame.rnuScbjt.Enabled = True
        Else
            Panel_up.Height = 180
            RichTextBox1.Text = "当前模式为纯文本模式"
        End If
        DrawSpaceGrid(30, False)
        mnuText.TextBox.MinimumSize = mnuText.Size
        AddHandler mnuText.TextBox.Click, AddressOf mnuText_Click
        '树的根节点
        fill_treeleaf(New String() {"音码", "记录号", "词目", "词义", "字数", "句子", "叠字", "结构", "词性", "分类", "趣味", "英语", "收藏本", "娱乐", "词展", "音乐词展"}, 0)
        ' A one-element empty path lets TreeView1_AfterSelect build its previous-branch string
        ' before any node has been selected; it gives "".
        treePath = New String() {""}
        '图片关键字索引
        AddHandler TreeView1.AfterSelect, AddressOf TreeView1_AfterSelect
        AddHandler DataGridView1.CellClick, AddressOf DataGridView1_CellClick
        ReadImgToArray()
        ' Fewer than 10 indexed paths counts as too small an index, so it is rebuilt from the web
        ' page, which needs multimedia mode.
        If DmtmsYN = "DMT" AndAlso ImgPathList.Count < 10 Then
            CxFs = "开始"
            MeImg.WebBrowser1.Navigate(MYNET & "telvivik/cst/imgb.htm")
        Else
            TreeView1.Enabled = True
            mnuText.Text = "就绪"
        End If
    End Sub

    Private Sub FormNet_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        blnStart = True
        ' RegCheck runs on a background thread, so it neither blocks the UI nor keeps the process
        ' alive after the window closes.
        Dim trd As New Thread(AddressOf RegCheck)
        trd.IsBackground = True
        trd.Start()
        If DmtmsYN = "DMT" Then
            ' Background image names are fetched only when the network is up and fewer than 10
            ' names are held.
            If NetLinkYN AndAlso SjBackImgLb.Count < 10 Then GetSjBackImgName()
            ' This window goes to the left edge and the multimedia window sits just right of it,
            ' so with a width of 400 the game window's Left is 400.
            Me.Left = 0
            MeGame.Show()
            MeGame.Left = Me.Width
            MeGame.WebBrowser1.Navigate(MYNET & "telvivik/main3.htm")
        End If
    End Sub

    ''' <summary>
    ''' All cleanup runs inside a Try with an empty Catch, so a failing step skips the rest. End
    ''' then stops the whole process whether or not cleanup finished.
    ''' </summary>
    Private Sub FormNet_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            AutoSaveCmpz()
            MyPlay.URL = Nothing
            DmtmsYN = "WB"
            czYN = False
            ' Deletes the temporary .gif named after each of these eight table names in SjkLsWjj,
            ' if it exists.
            For Each db As String In New String() {"hzck", "hfck", "hyzj", "yycz", "zhck", "zhcz", "yyjz", "yyjf"}
                If File.Exists(SjkLsWjj & db & ".gif") Then File.Delete(SjkLsWjj & db & ".gif")
            Next
            ClearTempImg()
            DelYwWj()
        Catch ex As Exception
        End Try
        End
    End Sub

    ''' <summary>四字成语（衔尾相随所用的同一批）：成语接龙和五词魔方的词库</summary>
    Private Const IdiomSql As String = "select CM from hzck where ( instr(CM,'，' ) = 0 and len(CM)=4 and FL2='C' and FL3='C'  )"

    ''' <summary>
    ''' 各节点的子节点，键为节点的 FullPath
    ''' </summary>
    Private Shared ReadOnly TreeLeaves As New Dictionary(Of String, String()) From {
        {"词目", {"任意个字", "第一个字", "第二个字", "第三个字", "第四个字", "最后一字", "包含某字", "第一二字", "第一三字", "第一四字", "第二三字", "第二四字", "第三四字"}},
        {"字数", {"1字", "2字", "3字", "4字", "5字", "6字", "7字", "8字", "9字", "10字", "11字以上"}},
        {"句子", {"8字句", "10字句", "14字句", "18字以上"}},
        {"叠字", {"AA", "ABB", "AAB", "AABC", "ABAC", "ABCA", "ABBC", "ABCB", "ABCC", "AABB"}},
        {"结构", {"并列式", "偏正式", "主谓式", "动宾式", "补充式", "连动式", "单纯式", "复句"}},
        {"词性", {"名词", "动词", "形容词", "副词", "成语", "句子"}},
        {"趣味", {"动物类", "植物类", "数字类", "人体类"}},
        {"趣味\动物类", {"走兽类", "飞禽类", "昆虫类", "爬游类"}},
        {"趣味\植物类", {"树木", "花草", "根叶果"}},
        {"趣味\数字类", {"零无半少空倍多", "一单只孤独", "二两三四五", "六七八九十", "百千万亿多"}},
        {"趣味\人体类", {"头部", "四肢", "躯体"}},
        {"英语", {"词缀", "词汇", "句子"}},
        {"英语\词缀", {"前缀", "后缀", "词根"}},
        {"英语\词汇", {"词意", "综合单词"}},
        {"英语\词汇\综合单词", {"小学英语", "初中英语", "高中英语", "高考英语", "新概念英语", "自考英语", "大学英语四级", "大学英语六级", "GRE英语", "MBA英语", "托福英语", "雅思英语", "研究生考试英语", "职称英语", "大学英语词组", "全部"}},
        {"英语\词汇\综合单词\小学英语", {"小学一年级", "小学二年级", "小学三年级", "小学四年级", "小学五年级", "小学六年级"}},
        {"英语\词汇\综合单词\新概念英语", {"新概念英语第一册", "新概念英语第二册", "新概念英语第三册", "新概念英语第四册"}},
        {"英语\词汇\综合单词\职称英语", {"职称英语A类", "职称英语B类", "职称英语C类"}},
        {"英语\句子", {"英语短句"}},
        {"词展", {"全屏词展", "桌面词展"}},
        {"娱乐", {"成语接龙", "名句配对", "五词魔方", "衔尾相随", "词句考场", "词句竞猜"}},
        {"娱乐\成语接龙", {"环形接龙", "直线接龙"}}}

    ''' <summary>
    ''' 选择树节点：确定查询方式 CxFs 和 treePath，载入子节点，开始浏览或等待输入
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        ' The query mode CxFs and treePath decide what DataGridView1_CellClick, ShowEnglish and
        ' mnuSave_Click do later, so both are updated here before any loading starts.
        Dim node As TreeNode = e.Node
        mnuScbPj.Checked = False
        ' Keeps the first two segments of the previous path, such as "英语\词汇", to detect a switch
        ' between English branches below.
        Dim oldBranch As String = String.Join("\", treePath, 0, Math.Min(2, treePath.Length))
        treePath = node.FullPath.Split("\"c)
        Dim lvl As Byte = NodeLevel(node)
        Dim fs As String = treePath(0)
        ' Under 娱乐 the game name is the mode, so 娱乐\成语接龙\直线接龙 gives "成语接龙". Selecting 娱乐 itself
        ' gives "娱乐", which no case below handles.
        If fs = "娱乐" AndAlso treePath.Length > 1 Then fs = treePath(1)
        ' State is reset only when the mode changes. Moving between nodes of the same mode keeps
        ' the grid and game state.
        If fs <> CxFs Then
            AutoSaveCmpz()
            ZjLockYN = True
            FormGame.ylYN = False
            FormGame.ylCjb.Clear()
            MeGame.Text = "多媒体窗口"
            ComBox.Visible = False
            DrawSpaceGrid(30, False)
        End If
        If CxFs = "英语" Then LabelGxjg.Enabled = False
        If fs = "英语" Then mnuCqbj.Enabled = False
        '英语的另一分支（词缀、词汇、句子）：表格中的行不属于它
        If fs = "英语" AndAlso CxFs = "英语" AndAlso String.Join("\", treePath, 0, Math.Min(2, treePath.Length)) <> oldBranch Then DrawSpaceGrid(30, False)
        ' CxFs is overwritten only here, after the comparisons above have used the previous mode.
        CxFs = fs
        ' Only paths listed in TreeLeaves get children, so leaf nodes such as 字数\4字 go straight to
        ' the query below.
        If TreeLeaves.ContainsKey(node.FullPath) Then
            fill_treeleaf(TreeLeaves(node.FullPath), lvl)
            node.Expand()
        End If
        Select Case CxFs
            Case "音码"
                ' Both statements after Then belong to the Then part. At level 1 the pinyin list
                ' is loaded and shown, and deeper nodes query by their own text.
                If lvl = 1 Then LoadPyList() : node.Expand() Else GetHyck("音码", node.Text)
            Case "记录号"
                GetFocus("请输入记录号！")
            Case "词义"
                GetFocus("请输入词义中的文字！")
            Case "词目"
                If lvl = 1 Then CloseFocus() Else GetFocus("请输入要查的字！")
            Case "字数", "句子", "叠字", "结构", "词性"
                CloseFocus()
                ' The root name is the query field and the node text the value, so 字数\4字 gives
                ' GetHyck("字数", "4字").
                If lvl > 1 Then GetHyck(treePath(0), node.Text)
            Case "趣味"
                CloseFocus()
                ' 趣味 queries need three segments. 趣味\动物类\走兽类 gives GetHyck("动物类", "走兽类"), while
                ' 趣味\动物类 only shows children.
                If lvl > 2 Then GetHyck(treePath(1), treePath(2))
            Case "分类"
                CloseFocus()
                GetHyck("分类", node.Text)
            Case "英语"
                ' The affix tables are loaded once. If the first load fails, yyqzcm stays Nothing
                ' and all three are retried on the next English selection.
                If yyqzcm Is Nothing Then
                    LoadAffixes("yyqz", yyqzcm, yyqzcy)
                    LoadAffixes("yyhz", yyhzcm, yyhzcy)
                    LoadAffixes("yycg", yycgcm, yycgcy)
                End If
                ' Branch nodes close the input box, and leaves ask for a word.
                If TreeLeaves.ContainsKey(node.FullPath) Then CloseFocus() Else GetFocus("请输入要查的单词！")
            Case "词展"
                CloseFocus()
                FormGame.clickJs = 1
                GetSjBackImgAll()
                ' 桌面词展 hands off to a FormLrc window and minimises this one. The 词展 node itself
                ' and 全屏词展 take the other path, and only 全屏词展 makes the game window borderless and
                ' full screen.
                If node.Text = "桌面词展" Then
                    Dim caption As New FormLrc
                    caption.Show()
                    MeGame.Hide()
                    WindowState = FormWindowState.Minimized
                Else
                    If node.Text = "全屏词展" Then
                        MeGame.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                        MeGame.Bounds = Screen.PrimaryScreen.Bounds
                        ' The buffer is allocated after Bounds is set, so it covers the
                        ' full-screen display area.
                        FormGame.myBuffer = FormGame.currentContext.Allocate(MeGame.CreateGraphics(), MeGame.DisplayRectangle)
                    End If
                    Dim t As String = ""
                    GetCzText(t)
                    TextLockYN = True
                    Word.cy = t
                    ' "加加" widens the measured size by two characters in the 60-pixel 黑体 font.
                    Word.size = GetWordSize(t & "加加", New Font("黑体", 60, FontStyle.Regular, GraphicsUnit.Pixel))
                    TextLockYN = False
                    MeGame.WebBrowser1.Visible = False
                End If
            Case "音乐词展"
                CloseFocus()
                FormGame.ylYN = True
                MjpdNo = 0
                GetForeImgName()
                GetSjBackImgAll()
                Dim songs() As String = Nothing
                ' The song list is the foreign one only when AutoYycz is exactly "yw"; any other
                ' value picks the Chinese list.
                If NetFileReadToArray("http://media.example/AutoMv/data/" & If(AutoYycz = "yw", "外国歌", "中文歌") & ".txt", songs) Then
                    ' Column 0 holds the full song address that DataGridView1_CellClick plays, and
                    ' column 1 the name without extension, so "abc.mp3" shows as "abc".
                    ReDim WordInfor(songs.Length - 1, 1)
                    For i As Integer = 0 To songs.Length - 1
                        WordInfor(i, 0) = "http://www.music-site.example/AutoMv\music\" & songs(i)
                        WordInfor(i, 1) = Path.GetFileNameWithoutExtension(songs(i))
                    Next
                    ' As in every branch, DrawSpaceGrid gets the last row index and WriteChToGrid
                    ' the row count, which CShort limits to 32767.
                    DrawSpaceGrid(songs.Length - 1, False)
                    WriteChToGrid(0, CShort(songs.Length), Nothing)
                Else
                    mnuText.Text = "读远程资源失败！"
                End If
                MeGame.WebBrowser1.Visible = False
            Case "成语接龙"
                ' The grid is filled only when the idiom list loads and GetBcfCysz succeeds. Bcfsz
                ' is read 1-based, so row i takes item i + 1.
                If GetArrData(Szcy, DirPath & "data\hzck.mdb", "hzck", IdiomSql) AndAlso GetBcfCysz(New Collection, True) Then
                    ReDim WordInfor(Bcfsz.Count - 1, 10)
                    For i As Integer = 0 To Bcfsz.Count - 1
                        WordInfor(i, 2) = Bcfsz(i + 1)
                    Next
                    DrawSpaceGrid(Bcfsz.Count - 1, False)
                    WriteChToGrid(0, CShort(Bcfsz.Count), Nothing)
                End If
                ComBox.Items.Clear()
                ComBox.Items.AddRange(New String() {"4", "6", "8", "10", "15", "20", "30"})
                ' Item 0 ("4") is preselected for 环形接龙 and for the 成语接龙 node itself, and item 1
                ' ("6") for 直线接龙.
                ComBox.Text = ComBox.Items(If(node.Text = "直线接龙", 1, 0))
                ComBox.Visible = True
                DownSjMusic()
                GetFocus("请输入表格中的起始字，后加 h 环形接龙或 x 直线接龙！")
            Case "名句配对"
                CloseFocus()
                ComBox.Items.Clear()
                ComBox.Items.AddRange(New String() {"八字句", "10字句", "14字句", "任意句"})
                ' This starts a round only because CxFs was already set to "名句配对" above, which
                ' ComBox_SelectedIndexChanged checks.
                ComBox.Text = "八字句"   '由 ComBox_SelectedIndexChanged 开始一组
                ComBox.Visible = True
                MeGame.WebBrowser1.Visible = False
            Case "五词魔方"
                CloseFocus()
                If GetArrData(Szcy, DirPath & "data\hzck.mdb", "hzck", IdiomSql) Then
                    MeGame.WebBrowser1.Visible = False
                    FormGame.StartCymf()
                    ForeImg = Nothing   '不带上一个游戏的前景图
                    DownSjMusic()
                End If
            Case "衔尾相随"
                CloseFocus()
                MeGame.WebBrowser1.Visible = False
                FormGame.StartXwxs()
            Case "词句考场"
                CloseFocus()
                ' While CxFs is "试题", the image browser's page-completed handler builds up to 50
                ' random questions from the loaded page. It then sets CxFs back to "词句考场" and
                ' fills ComBox with 试题1 to 试题10.
                CxFs = "试题"
                MeGame.WebBrowser1.Visible = False
                MeImg.WebBrowser1.Navigate(MYNET & "telvivik/cst/st.htm")
            Case "词句竞猜"
                If DataSeek(DirPath & "data\fyzb.mdb", "fyzb", "select CM,PY,CY from fyzb") Then
                    ' Columns 1 to 3 hold CM, PY and CY, and DataGridView1_CellClick shows only
                    ' column 3 as the hint.
                    ReDim WordInfor(MdbTable.Rows.Count - 1, 10)
                    For i As Integer = 0 To MdbTable.Rows.Count - 1
                        WordInfor(i, 1) = MdbTable.Rows(i)(0).ToString
                        WordInfor(i, 2) = MdbTable.Rows(i)(1).ToString
                        WordInfor(i, 3) = MdbTable.Rows(i)(2).ToString
                    Next
                    DrawSpaceGrid(MdbTable.Rows.Count - 1, False)
                    WriteChToGrid(0, CShort(MdbTable.Rows.Count), Nothing)
                End If
                MeGame.WebBrowser1.Visible = False
                GetFocus("先点表格中的拼音，再输入拼音首字母或词语！")
            Case "收藏本"
                CloseFocus()
                Dim lines() As String = Nothing
                If ReadFileToArray(DirPath & "data\scb.txt", lines) Then
                    ' One column per line of scb.txt, which mnuSave_Click writes back as column 0
                    ' for 收藏本.
                    ReDim WordInfor(lines.Length - 1, 0)
                    For i As Integer = 0 To lines.Length - 1
                        WordInfor(i, 0) = lines(i)
                    Next
                    DrawSpaceGrid(lines.Length - 1, False)
                    WriteChToGrid(0, CShort(lines.Length), Nothing)
                    mnuText.Text = "收藏本记录数：" & lines.Length
                Else
                    mnuText.Text = "收藏本文件受损！"
                End If
        End Select
    End Sub

    ''' <summary>
    ''' 单击表格中的词句：显示它
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' A header click gives RowIndex -1 and is ignored, as is a click before any data has been
        ' loaded.
        If e.RowIndex < 0 OrElse WordInfor Is Nothing Then Exit Sub
        Dim v As Object = DataGridView1.Rows(e.RowIndex).Cells(0).Value
        If v Is Nothing OrElse CStr(v) = "" Then Exit Sub
        mnuScbPj.Checked = False
        ' Modes without a case here, such as 成语接龙 or 名句配对, do nothing on a click.
        Select Case CxFs
            Case "收藏本"
                ShowWord(CStr(v), "", "")
            Case "英语"
                ShowEnglish(e.RowIndex, CStr(v))
            Case "词句竞猜"
                TextLockYN = True
                Word.cm = ""
                Word.py = ""
                ' Only the hint is shown; the word and pinyin are cleared so the player has to
                ' guess them.
                Word.cy = "【提示】" & WordInfor(e.RowIndex, 3)
                TextLockYN = False
                ZjLockYN = False
            Case "音乐词展"
                MyPlay.URL = WordInfor(e.RowIndex, 0)
                Word.cm = CStr(v)
                ZjLockYN = True
                FormGame.srcBitmap = Nothing
                ReaderGc()
                MjpdNo = 3
                CyjlStr = "downok"
                FormGame.yxjf = 1
                MeGame.rnuSsYp.Enabled = True
            ' In dictionary modes column 0 is the record ID, column 1 the pinyin and column 2 the
            ' encrypted word, which DcJmJmZf decodes with YSMM.
            Case "音码", "记录号", "词目", "词义", "字数", "句子", "叠字", "结构", "词性", "趣味"
                AutoSaveCmpz()
                DataGridView1.Enabled = False
                Dim n As Integer = e.RowIndex
                ' CInt throws if column 0 is not a number.
                Word.ID = CInt(WordInfor(n, 0))
                Dim cy As String = ""
                ' A saved image such as image\123.tif for ID 123 supplies the explanation through
                ' Word.cy. Without one, the explanation is read from hfck by ID.
                Dim tif As String = DirPath & "image\" & Word.ID & ".tif"
                If File.Exists(tif) Then
                    Dim cyhs As Integer
                    TextLockYN = True
                    GetCmdForXml(tif, cyhs)
                    cy = Word.cy
                    If DmtmsYN = "DMT" Then GetTpForXml(tif)
                Else
                    mnuDele.Enabled = False
                    ' The ID is passed as a query parameter and not built into the SQL text.
                    If DataSeek(DirPath & "data\hfck.mdb", "hfck", "select CY from hfck where (ID = ?)", Word.ID) Then cy = MdbRow(0).ToString
                    If DmtmsYN = "DMT" Then
                        If AutoPartYN Then GetZwPart()
                        If AutoSeekYN Then GetYlBackImg()
                    End If
                End If
                ShowWord(DcJmJmZf(WordInfor(n, 2), 2, YSMM), WordInfor(n, 1), cy)
                LabelJy.Enabled = True
                LabelFy.Enabled = True
                LabelWj.Enabled = True
                ' The search-image label is enabled only when automatic image seeking is off.
                LabelSt.Enabled = Not AutoSeekYN
                mnuCqbj.Enabled = DmtmsYN = "DMT"
                DataGridView1.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' 英语词缀表（CM、CY）读到两个对应的数组
    ''' </summary>
    Private Sub LoadAffixes(ByVal table As String, ByRef cm() As String, ByRef cy() As String)
        ' If the query fails, the two arrays are left as they were.
        If Not DataSeek(DirPath & "data\yycz.mdb", table, "select CM,CY from " & table) Then Exit Sub
        ' Both arrays get the same length, so cm(i) and cy(i) always come from the same row.
        ReDim cm(MdbTable.Rows.Count - 1), cy(MdbTable.Rows.Count - 1)
        For i As Integer = 0 To MdbTable.Rows.Count - 1
            cm(i) = MdbTable.Rows(i)(0).ToString
            cy(i) = MdbTable.Rows(i)(1).ToString
        Next
    End Sub

    ''' <summary>
    ''' 显示英语单词、词缀或句子：音标、分解及各部分意思、例句、同根词
    ''' </summary>
    Private Sub ShowEnglish(ByVal n As Integer, ByVal cell As String)
        AutoSaveCmpz()
        TextLockYN = True
        FormGame.zjcsSelect = 0
        Word.zj = Nothing
        CyjlStr = Nothing
        FormTitle = Nothing
        ' treePath must have a second segment, which decides between vocabulary, affix and
        ' sentence display.
        Select Case treePath(1)
            Case "词汇"
                ' Comparing a String with Nothing also matches "", so an empty column 3 falls back
                ' to the cell text.
                Word.cm = If(WordInfor(n, 3) <> Nothing, WordInfor(n, 3), cell)
                Word.py = WordInfor(n, 1)
                Word.cy = DcJmJmZf(WordInfor(n, 2), 2, YSMM)
                GetCmfjZfYy(n)
                GetYyLj(cell)
                GetYyTgc(cell)
                mnuFj.Enabled = True
                LabelGxjg.Enabled = True
            Case Else   '词缀：同根词列表；句子：例句，无同根词
                Word.cm = cell
                Word.py = ""
                Word.cy = WordInfor(n, 1)
                If treePath(1) = "词缀" Then
                    GetYyTgc(cell)
                    ' Hxdm copies whatever CyjlStr holds after GetYyTgc; CyjlStr was cleared at
                    ' the start of this method.
                    Hxdm = CyjlStr
                Else
                    GetEngJz(n)
                    Hxdm = Nothing
                End If
        End Select
        ' English images are keyed by the word text, while dictionary words are keyed by record
        ' ID.
        Dim tif As String = DirPath & "image\" & cell & ".tif"
        ' In text mode the saved image and the automatic image options are all ignored.
        If File.Exists(tif) AndAlso DmtmsYN = "DMT" Then
            Dim cyhs As Integer
            GetCmdForXml(tif, cyhs)
            GetTpForXml(tif)
        ElseIf DmtmsYN = "DMT" Then
            If AutoPartYN Then GetYwPart()
            If AutoSeekYN Then GetYlBackImg()
        End If
        LabelJy.Enabled = True
        LabelFy.Enabled = True
        LabelWj.Enabled = True
        LabelSt.Enabled = Not AutoSeekYN
        mnuCqbj.Enabled = DmtmsYN = "DMT"
        If DmtmsYN = "DMT" Then
            MeGame.WebBrowser1.Visible = False
            MeGame.rnuBjzm.Enabled = True
            MeGame.rnuSccj.Enabled = True
            ' TextLockYN is cleared only in multimedia mode; in text mode it stays True after this
            ' method.
            TextLockYN = False
        Else
            RichTextBox1.Text = Word.cm & "  " & Word.py & vbCrLf & Word.cy & vbCrLf & Word.zj & vbCrLf & CyjlStr
        End If
    End Sub

    ''' <summary>
    ''' 分解：记录当前英语单词的分解
    ''' </summary>
    Private Sub mnuFj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFj.Click
        OpenFormMain("英语单词分解")
    End Sub

    ''' <summary>
    ''' 把词目、音码和解释交给多媒体窗口（纯文本模式下写入文本框）
    ''' </summary>
    Private Sub ShowWord(ByVal cm As String, ByVal py As String, ByVal cy As String)
        TextLockYN = True
        Word.cm = cm
        Word.py = py
        Word.cy = cy
        Word.size = GetWordSize(cm, New Font("黑体", 14))
        Dim cySize As SizeF = GetWordSize(cy, New Font("宋体", 13, FontStyle.Bold))
        ' The line count is 1 plus Int(text width / wrap width), and the wrap width never drops
        ' below 100. With text 700 wide, a 400-wide display and 20-pixel lines: 700 / 360 gives
        ' Int 1, so 2 lines and 40 pixels.
        Word.cyheight = CInt(cySize.Height * (1 + Int(cySize.Width / Math.Max(100, MeGame.DisplayRectangle.Width - 40))))
        If DmtmsYN = "DMT" Then
            MeGame.WebBrowser1.Visible = False
            MeGame.rnuBjzm.Enabled = True
            MeGame.rnuSccj.Enabled = True
            TextLockYN = False
        Else
            RichTextBox1.Text = cm & "  " & py & vbCrLf & cy
        End If
    End Sub

    ''' <summary>
    ''' 转存：把当前的查询结果（解密后的词目）一行一个存到用户选定的文本文件
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        ' The suggested file name is the current mode, such as 收藏本.txt.
        Dim dlg As New SaveFileDialog With {.Filter = "文本文件|*.txt", .FileName = CxFs & ".txt"}
        If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim sb As New System.Text.StringBuilder
        ' Needs WordInfor to be loaded, because UBound reads its first dimension.
        For i As Integer = 0 To UBound(WordInfor, 1)
            ' English and 收藏本 rows are saved as plain column 0 text, and every other mode saves
            ' the decoded column 2.
            If CxFs = "英语" OrElse CxFs = "收藏本" Then
                sb.AppendLine(WordInfor(i, 0))
            Else
                sb.AppendLine(DcJmJmZf(WordInfor(i, 2), 2, YSMM))
            End If
        Next
        ' Encoding.Default is the system ANSI code page, the same one the 收藏本 editor reads and
        ' writes with.
        File.WriteAllText(dlg.FileName, sb.ToString, System.Text.Encoding.Default)
        mnuText.Text = "转存成功！"
    End Sub

    ''' <summary>
    ''' 收藏本编辑：在文本框中编辑收藏本，改动随时写回文件
    ''' </summary>
    Private Sub mnuScbPj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScbPj.Click
        ' A second click closes the editor. The file needs no saving because every edit has
        ' already been written.
        If mnuScbPj.Checked Then
            mnuScbPj.Checked = False
            Panel_up.Height = If(DmtmsYN = "DMT", 70, 180)
            Exit Sub
        End If
        ' English mode edits scbEng.txt, and every other mode edits scb.txt.
        Dim scbFile As String = DirPath & If(CxFs = "英语", "data\scbEng.txt", "data\scb.txt")
        If Not File.Exists(scbFile) Then
            mnuText.Text = "收藏本文件受损！"
            Exit Sub
        End If
        ' Setting Text fires TextChanged while Checked is still False, so loading the file does
        ' not write it back.
        RichTextBox1.Text = File.ReadAllText(scbFile, System.Text.Encoding.Default)
        ' Tag carries the file path to RichTextBox1_TextChanged.
        RichTextBox1.Tag = scbFile
        mnuScbPj.Checked = True
        Panel_up.Height = 180
        RichTextBox1.Focus()
    End Sub

    Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
        If mnuScbPj.Checked Then
            ' Each change rewrites the whole file with the full text.
            File.WriteAllText(CStr(RichTextBox1.Tag), RichTextBox1.Text, System.Text.Encoding.Default)
        ElseIf CxFs = "成语接龙" AndAlso RichTextBox1.Text = CyjlStr Then
            '接龙完成：恢复光标和表格，把接龙画到多媒体窗口上
            Cursor = Cursors.Arrow
            MeGame.Cursor = Cursors.Arrow
            DataGridView1.Enabled = True
            MeGame.rnuBjzm.Enabled = True
            FormGame.srcBitmap = DrawLjWord(CyjlStr)
            MeGame.WebBrowser1.Visible = False
            ZjLockYN = False
        End If
    End Sub

    ''' <summary>
    ''' 下拉框：名句配对换级别重开一组，词句考场换一套试题
    ''' </summary>
    Private Sub ComBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComBox.SelectedIndexChanged
        If CxFs = "名句配对" AndAlso ComBox.SelectedIndex >= 0 Then FormGame.StartMjpd()
        ' After the test page loads, CxFs is "词句考场", so any selection reloads the page and draws a
        ' new random set of questions.
        If CxFs = "词句考场" Then   '换一套试题
            CxFs = "试题"
            MeImg.WebBrowser1.Navigate(MYNET & "telvivik/cst/st.htm")
        End If
    End Sub

    Private Sub RichTextBox1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles RichTextBox1.MouseMove
        RichTextBox1.Focus()
    End Sub

    Private Sub mnuText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuText.TextChanged
        Dim s As String = Trim(mnuText.Text)
        ' Enabled only for non-empty status text without 记录数 or either exclamation mark, so "就绪"
        ' enables it and "转存成功！" does not.
        LabSeek.Enabled = mnuText.Enabled AndAlso s <> "" AndAlso InStr(s, "记录数") = 0 AndAlso InStr(s, "！") = 0 AndAlso InStr(s, "!") = 0
    End Sub

    Private Sub TreeView1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.MouseEnter
        sender.BackColor = Color.SkyBlue
    End Sub

    Private Sub TreeView1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.MouseLeave
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub

    ''' <summary>
    ''' 搜图：为当前词目搜一张网络背景图
    ''' </summary>
    Private Sub LabelSt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelSt.Click
        ' Needs multimedia mode and a current word.
        If DmtmsYN <> "DMT" OrElse Word.cm = Nothing Then Exit Sub
        If NetLinkYN = False Then
            mnuText.Text = "当前网络有问题！"
            Exit Sub
        End If
        ' A new search thread starts only when SeekImgRun is False; unlike RegCheck it is not a
        ' background thread.
        If SeekImgRun = False Then
            Dim th As New Thread(AddressOf SeekImage)
            th.Start()
        End If
    End Sub

    ''' <summary>
    ''' 注册：未注册时打开用户注册窗口
    ''' </summary>
    Private Sub mnuReg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReg.Click
        OpenFormMain("用户注册")
    End Sub

    ''' <summary>
    ''' 开发用：取百度词典上当前词目的网页，放在文本框中
    ''' </summary>
    Private Sub 从百度词典上取东西ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 从百度词典上取东西ToolStripMenuItem.Click
        If Word.cm = Nothing Then Exit Sub
        ' English words only lose "+"; Chinese words are URL-encoded in GB2312, with the percent
        ' escapes upper-cased.
        Dim yStr As String = If(CxFs = "英语", Word.cm.Replace("+", ""), HttpUtility.UrlEncode(Word.cm, System.Text.Encoding.GetEncoding("GB2312")).ToUpper)
        RichTextBox1.Text = gethtml("http://dict.baidu.com/s?wd=" & yStr & "&tn=dict", "gb2312")
    End Sub

    ''' <summary>
    ''' 开发用：把网站 FTP 上 /wwwroot/ 下文本框所填目录的文件名列到 d:\sourcelist.txt
    ''' </summary>
    Private Sub 临时用ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 临时用ToolStripMenuItem.Click
        ' The trimmed status-bar text is used as the directory name.
        GetNetFileNameListForFTP(Trim(mnuText.Text))
    End Sub

    ''' <summary>
    ''' 软件系统配置
    ''' </summary>
    Private Sub mnuYjxtpz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuYjxtpz.Click
        Dim f As New FormSet
        f.Show()
    End Sub

    ''' <summary>
    ''' FormMain 按标题作为对话框打开（关于、用户注册、英语单词分解）
    ''' </summary>
    Private Sub OpenFormMain(ByVal title As String)
        ' A new FormMain is created each time and shown modally, and its title tells it which page
        ' to show.
        Dim f As New FormMain
        f.Text = title
        f.ShowDialog()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Closing runs FormNet_Closing, which cleans up and ends the process.
        Me.Close()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        OpenFormMain("关于清词丽句")
    End Sub
End Class
