Imports telvivik

''' <summary>The Chinese dictionary: the tree, the searches, the grid, showing a word and the tools around it.</summary>
Public Class DictionaryTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so each Fact below runs after its
    ''' own call to Start.
    ''' </summary>
    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub SoundCodeLettersAndTypedCodesFindWords()
        PickNode("音码")
        ' The 音码 node must hold 23 child nodes. Picking its child A lists exactly three words in
        ' the grid, in the asserted order.
        Assert.Equal(23, MeNet.TreeView1.Nodes(0).Nodes.Count)
        PickNode("音码\A")
        Assert.Equal({"安居乐业", "安然无恙", "安步当车"}, GridWords().ToArray)
        ' These searches run while 音码\A is picked, yet they find 众志成城, which is not among A's
        ' three words, so the grid's contents do not limit them. Both letters and digits are
        ' accepted as the typed code.
        Search("ZZ")
        Assert.Contains("众志成城", GridWords())
        Search("33")
        Assert.Equal({"长治久安"}, GridWords().ToArray)
    End Sub

    <Fact>
    Public Sub RecordNumberAndMeaningSearches()
        PickNode("记录号")
        ' The typed text is read as a record number under 记录号 and as meaning text under 词义. Record
        ' 4 gives one word, while 痛快 matches two words in that order.
        Search("4")
        Assert.Equal({"大快人心"}, GridWords().ToArray)
        PickNode("词义")
        Search("痛快")
        Assert.Equal({"大快人心", "难过"}, GridWords().ToArray)
    End Sub

    <Fact>
    Public Sub WordPositionModesMatchTheirPositions()
        ' Each key is "mode|typed text" and is split on the bar; the value is a word the search
        ' must list. For example, "第二四字|帆顺" picks 词目\第二四字, searches 帆顺 and expects 一帆风顺.
        Dim cases As New Dictionary(Of String, String) From {
            {"第一个字|风", "风调雨顺"}, {"第四个字|舟", "顺水推舟"}, {"最后一字|舟", "破釜沉舟"}, {"包含某字|惊人", "一鸣惊人"},
            {"第二三字|帆风", "一帆风顺"}, {"第一三字|一一", "一心一意"}, {"第一四字|天长", "天地久长"}, {"第二四字|帆顺", "一帆风顺"},
            {"任意个字|人山", "人山人海"}}
        For Each c In cases
            Dim p() As String = c.Key.Split("|"c)
            PickNode("词目\" & p(0))
            Search(p(1))
            ' 天地久长 is the one case expected to find nothing: mnuText must show the no-data
            ' message, and the generic check for it is skipped.
            If c.Value = "天地久长" Then
                Assert.Equal("库中可能无此数据！", MeNet.mnuText.Text)
                Continue For
            Else
                Assert.Contains(c.Value, GridWords())
            End If
            ' For the two substring modes every listed word must contain the typed text. For the
            ' position modes each word is only required to be at least four characters long.
            Assert.All(GridWords(), Sub(w) Assert.True(If(p(0) = "包含某字" OrElse p(0) = "任意个字", w.Contains(p(1)), w.Length >= 4)))
        Next
        PickNode("词目\第一个字")
        Search("一")
        Assert.All(GridWords(), Sub(w) Assert.StartsWith("一", w))
    End Sub

    <Fact>
    Public Sub BrowsingLeavesListTheirWords()
        PickNode("叠字\AABB")
        ' Leaves list their words without a search. The order is not fixed for AABB and 副词, so
        ' both sides are sorted before they are compared.
        Assert.Equal({"高高兴兴", "干干净净", "堂堂正正"}.OrderBy(Function(w) w), GridWords().OrderBy(Function(w) w))
        PickNode("句子\8字句")
        Assert.Equal(12, GridWords().Count)
        ' The 8字句 leaf must list 12 sentences, each nine characters long.
        Assert.All(GridWords(), Sub(w) Assert.Equal(9, w.Length))
        PickNode("字数\4字")
        Assert.True(GridWords().Count > 100)
        PickNode("结构\补充式")
        Assert.Contains("入木三分", GridWords())
        PickNode("词性\副词")
        Assert.Equal({"天天", "非常"}.OrderBy(Function(w) w), GridWords().OrderBy(Function(w) w))
        ' A three-level leaf works too, and 走兽类 lists both an idiom and a single character.
        PickNode("趣味\动物类\走兽类")
        Assert.Contains("车水马龙", GridWords())
        Assert.Contains("马", GridWords())
        PickNode("分类")
        Assert.Equal("还在建设中，敬请期待！", MeNet.mnuText.Text)
    End Sub

    <Fact>
    Public Sub ClickingACellShowsTheWordAndItsMeaning()
        PickNode("音码\A")
        ' ClickRow fills Word from the clicked row: cm holds the word, py its letter code and cy
        ' its meaning. TextLockYN must stay False, MeGame's browser must be hidden, and the four
        ' asserted controls must be enabled.
        ClickRow(0)
        Assert.Equal("安居乐业", Word.cm)
        Assert.Equal("ajly", Word.py)
        Assert.Equal("安定地生活，愉快地从事自己的职业。", Word.cy)
        Assert.False(TextLockYN)
        Assert.False(MeGame.WebBrowser1.Visible)
        Assert.True(MeNet.LabelJy.Enabled AndAlso MeNet.LabelFy.Enabled AndAlso MeNet.LabelWj.Enabled AndAlso MeNet.mnuCqbj.Enabled)
    End Sub

    <Fact>
    Public Sub SynonymsAndAntonymsComeFromTheWordGroup()
        PickNode("词性\形容词")
        ' The row is found by the word's index in GridWords, so the test does not depend on the
        ' order of the 形容词 list.
        ClickRow(GridWords().IndexOf("高兴"))
        ClickOn(MeNet.LabelJy)
        Assert.Contains("【近义词】", Word.cy)
        Assert.Contains("愉快", Word.cy)
        ClickOn(MeNet.LabelFy)
        Assert.Contains("【反义词】：", Word.cy)
        ' 悲伤 is looked for only in the part of cy from the antonym marker on, so a match in the
        ' synonym text would not count.
        Assert.Contains("悲伤", Word.cy.Substring(Word.cy.IndexOf("【反义词】")))
        ClickRow(GridWords().IndexOf("堂堂正正"))   'a word of no group
        For Each label As Label In {MeNet.LabelJy, MeNet.LabelFy}
            ' mnuText is cleared before each click, so the message asserted can only come from
            ' that click.
            MeNet.mnuText.Text = ""
            ClickOn(label)
            Assert.Equal("没有查到数据！", MeNet.mnuText.Text)
        Next
        PickNode("记录号")   'another top-level node empties the grid: no word to look up
        Assert.False(MeNet.LabelJy.Enabled OrElse MeNet.LabelFy.Enabled)
    End Sub

    <Fact>
    Public Sub ResultLibraryTakesTheResultsAndSearchesRunOnIt()
        PickNode("字数\4字")
        ' Checking RadXk takes the current 4字 results into the result library and reports success.
        ' A later pick of 音码\A then lists three words, and the test ends by checking RadYk with
        ' nothing asserted after it.
        MeNet.RadXk.Checked = True
        Assert.Equal("更新成功！", MeNet.mnuText.Text)
        PickNode("音码\A")
        Assert.Equal(3, GridWords().Count)
        MeNet.RadYk.Checked = True
    End Sub

    <Fact>
    Public Sub OnlineDictionaryIsRefusedWhileUnregistered()
        PickNode("音码\A")
        ClickRow(0)
        ClickOn(MeNet.LabelWj)
        Assert.Equal("未注册时用IE人工搜索！", MeNet.mnuText.Text)
    End Sub

    <Fact>
    Public Sub PictureSearchTakesABackgroundForTheWord()
        PickNode("音码\A")
        ClickRow(0)
        ' BackImg is compared by reference. The poll waits until a different Bitmap object is held
        ' and SeekImgRun is False, and the new picture must be as wide as MeGame's display
        ' rectangle.
        Dim before As Bitmap = BackImg
        ClickOn(MeNet.LabelSt)
        Assert.True(Pump(Function() BackImg IsNot before AndAlso Not SeekImgRun, 30))
        Assert.Equal(MeGame.DisplayRectangle.Width, BackImg.Width)
    End Sub

    <Fact>
    Public Sub TheSearchLabelFollowsWhatTheBoxHolds()
        PickNode("记录号")
        ' LabSeek.Enabled follows the text of mnuText. Under 记录号 a bare number enables it, while
        ' the result-count text disables it. Under 叠字 even a number leaves it disabled.
        MeNet.mnuText.Text = "12"
        Assert.True(MeNet.LabSeek.Enabled)
        MeNet.mnuText.Text = "查到记录数：1"
        Assert.False(MeNet.LabSeek.Enabled)
        PickNode("叠字")
        MeNet.mnuText.Text = "12"
        Assert.False(MeNet.LabSeek.Enabled)
    End Sub

    <Fact>
    Public Sub FavouritesAreListedAndEditedInPlace()
        PickNode("收藏本")
        Assert.Equal("一心一意", GridWords()(0))
        ' The favourites list must start with 一心一意 and have as many rows as data/scb.txt has
        ' non-empty lines, read in the system ANSI encoding.
        Assert.Equal(File.ReadAllLines(DirPath & "data/scb.txt", Text.Encoding.Default).Count(Function(l) l <> ""), GridWords().Count)
        ' The first click checks mnuScbPj, and while it is checked the test appends a word and its
        ' line break to RichTextBox1. The second click ends the edit, and picking 收藏本 again must
        ' list the new word last.
        MeNet.mnuScbPj.PerformClick()
        Assert.True(MeNet.mnuScbPj.Checked)
        MeNet.RichTextBox1.Text = MeNet.RichTextBox1.Text & "守株待兔" & vbCrLf
        MeNet.mnuScbPj.PerformClick()
        PickNode("收藏本")
        Assert.Equal("守株待兔", GridWords().Last)
    End Sub

    <Fact>
    Public Sub SaveWritesTheDecodedResultList()
        PickNode("叠字\AABB")
        Assert.False(MeNet.mnuSave.Enabled)
        PickNode("句子\8字句")
        Dim target As String = Path.Combine(Path.GetTempPath(), "telvivik-save-" & Guid.NewGuid.ToString("N") & ".txt")
        ' WhileModal runs the click and hands the modal save dialog to SaveAs. The file, read as
        ' ANSI, must hold exactly the grid's words, one per line; its GUID-based name keeps runs
        ' apart in the temp folder.
        WhileModal(Sub() MeNet.mnuSave.PerformClick(), Sub(f) SaveAs(f, target))
        Assert.Equal(GridWords(), File.ReadAllLines(target, Text.Encoding.Default).ToList)
    End Sub

    ''' <summary>
    ''' The file dialog is filled by walking its control tree: the last editable combo box takes the
    ''' path, then the first button whose DialogResult is OK or whose text contains "Save" is
    ''' pressed.
    ''' </summary>
    Private Shared Sub SaveAs(ByVal dialog As Form, ByVal file As String)
        Dim boxes = All(dialog).OfType(Of ComboBox)().Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).ToList
        boxes.Last.Text = file
        All(dialog).OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK OrElse b.Text.Contains("Save")).PerformClick()
    End Sub

    ''' <summary>
    ''' The control tree is flattened depth-first, each control followed by all of its descendants;
    ''' a control with no children adds nothing more.
    ''' </summary>
    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function
End Class
