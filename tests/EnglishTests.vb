Imports telvivik

''' <summary>The 英语 branch: affixes, words by meaning and by grade, sentences, showing a word, its synonyms and its split.</summary>
Public Class EnglishTests
    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub AffixSearchesAndShowingARoot()
        PickNode("英语\词缀\前缀")
        ' The prefix search ignores case: "Re" lists only "re".
        Search("Re")
        Assert.Equal({"re"}, GridWords().ToArray)
        PickNode("英语\词缀\词根")
        Search("port")
        ' Clicking a root row puts its meaning into Word.cy and fills Hxdm with words built on the
        ' root, one "word :  meaning" entry each.
        ClickRow(0)
        Assert.Equal("拿；运", Word.cy)
        Assert.Contains("import :  进口；输入", Hxdm)
        Assert.Contains("portable :  便携的；手提的", Hxdm)
    End Sub

    <Fact>
    Public Sub WordsByMeaningAndByGrade()
        PickNode("英语\词汇\词意")
        Search("快乐")
        ' Letter searches under a leaf list words that begin with the letters, e.g. "b" under
        ' 小学一年级 gives book, then big.
        Assert.Equal({"happy", "unhappy", "happiness"}, GridWords().ToArray)
        PickNode("英语\词汇\综合单词\小学英语\小学一年级")
        Search("b")
        Assert.Equal({"book", "big"}, GridWords().ToArray)
        PickNode("英语\词汇\综合单词\GRE英语")
        Search("a")
        Assert.Equal({"abate", "ambiguous"}, GridWords().ToArray)
        PickNode("英语\词汇\综合单词\职称英语\职称英语C类")
        Search("i")
        Assert.Equal({"invoice"}, GridWords().ToArray)
        PickNode("英语\词汇\综合单词\全部")
        Search("care")
        Assert.Equal({"care", "careful", "careless"}, GridWords().ToArray)
        PickNode("英语\句子\英语短句")
        Search("I ")
        Assert.Equal({"I am happy to see you.", "I like apple."}, GridWords().ToArray)
        ' Hxdm is set beforehand, so the Null check shows that clicking a sentence row clears it.
        Hxdm = "import"
        ClickRow(1)
        Assert.Null(Hxdm)   'no same-root list under a sentence
        ' The sibling node is selected directly, without PickNode, and the grid must be empty. The
        ' ClickRow that follows has no assertion, so the test only needs it not to throw.
        MeNet.TreeView1.SelectedNode = MeNet.TreeView1.SelectedNode.Parent.PrevNode   '词汇, straight from the sentences
        Assert.Empty(GridWords())
        ClickRow(0)
    End Sub

    <Fact>
    Public Sub ShowingAWordSplitsItAndFindsItsExamplesAndRelatives()
        PickNode("英语\词汇\综合单词\全部")
        Search("care")
        ClickRow(2)
        ' Row 2 of the care search is careless. Its headword is stored split by a plus, py joins
        ' the phonetics and the parts' meanings with | and +, and zj holds the example and its
        ' translation on two lines.
        Assert.Equal("care+less", Word.cm)
        Assert.Equal("[ˈkeələs]|关心；照顾；小心+无…的；不…的", Word.py)
        Assert.Equal("粗心的；不小心的", Word.cy)
        Assert.Equal("He is a careless boy." & vbCrLf & "他是个粗心的男孩。", Word.zj)
        Assert.Equal("care+less", FormTitle)
        Assert.True(MeNet.mnuFj.Enabled)
        WhileModal(Sub() MeNet.mnuCqbj.PerformClick(), Sub(f) f.Close())   '手工配置媒体 → 解释: the fields edited
        MeImg.mnuJs.PerformClick()
        ' After the headword text is changed and ButtonWc is pressed, Word.cm must still be the
        ' old headword, and cy must come back with no trailing line break.
        MeImg.TextBox1.Text = MeImg.TextBox1.Text.Replace("【词目】:care+less", "【词目】:care+lessly")
        WhileModal(Sub() MeImg.ButtonWc.PerformClick(), Sub(f) f.Close())
        Assert.Equal("care+less", Word.cm)   'the headword stays, the name the word's scene is kept under
        Assert.Equal("粗心的；不小心的", Word.cy)   'no line break left at a field's end
        MeImg.mnuJs.PerformClick()
        ' With the 例句 label removed, ButtonWc must refuse the edit and leave TextLockYN False;
        ' ButtonQx then cancels before the window closes.
        MeImg.TextBox1.Text = MeImg.TextBox1.Text.Replace("【例句】", "")
        WhileModal(Sub() MeImg.ButtonWc.PerformClick(), Sub(f) f.Close())   'a label missing: refused
        Assert.False(TextLockYN)
        MeImg.ButtonQx.PerformClick()
        MeImg.Close()
        ClickRow(0)
        ' Clicking careful fills CyjlStr with the related words, each line "word :  meaning"
        ' ending in CRLF.
        Assert.Equal("careful :  小心的；仔细的" & vbCrLf & "careless :  粗心的；不小心的" & vbCrLf, CyjlStr)
        Search("book")
        ClickRow(0)
        Assert.True(MeNet.LabelGxjg.Enabled)
        ClickOn(MeNet.LabelGxjg)
        Assert.Equal("look  看；瞧" & vbCrLf & "cook  烹调；厨师" & vbCrLf, CyjlStr)
        ' A new search disables LabelGxjg and mnuCqbj until a row is clicked again.
        Search("look")
        Assert.False(MeNet.LabelGxjg.Enabled OrElse MeNet.mnuCqbj.Enabled)   'a new list, no word shown yet
        PickNode("英语\句子\英语短句")
        Search("I ")
        ClickRow(0)
        Assert.False(MeNet.LabelGxjg.Enabled)   'no 相似词比较 for a sentence
    End Sub

    <Fact>
    Public Sub SynonymsAndAntonymsOfAnEnglishWord()
        PickNode("英语\词汇\综合单词\全部")
        Search("happy")
        ClickRow(0)
        ClickOn(MeNet.LabelJy)
        Assert.Contains("【近义】高兴的" & vbCrLf & " happy" & vbCrLf & "1.  glad", Word.cy)
        ClickOn(MeNet.LabelFy)
        Assert.Contains("【反义】1. happy sad ", Word.cy)
        ' Row 5 is an empty row, so no word is selected and both labels answer with the
        ' choose-a-word message.
        ClickRow(5)   'an empty row
        For Each label As Label In {MeNet.LabelJy, MeNet.LabelFy}
            ClickOn(label)
            Assert.Equal("请选择表格中的单词！", MeNet.mnuText.Text)
        Next
    End Sub

    <Fact>
    Public Sub SplitRecordsAWordOnceAndOnlyWithAPlus()
        Dim file As String = DirPath & "data/yyfj.txt"
        ' data/yyfj.txt is deleted first, so the final check sees only what this test writes.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        PickNode("英语\词汇\综合单词\全部")
        Search("dislike")
        ClickRow(0)
        For Each typed As String In {"dislike", "dis+like", "di+slike"}
            WhileModal(Sub() MeNet.mnuFj.PerformClick(), Sub(f)
                                                             CType(f, FormMain).TextBox1.Text = typed
                                                             CType(f, FormMain).Button1.PerformClick()
                                                         End Sub)
            ' Text with no plus cancels, dis+like is recorded, and di+slike is refused with the
            ' duplicate message, leaving the single line "dislike:dis+like".
            Assert.Equal(If(typed = "dislike", "取消！", If(typed = "dis+like", "成功！", "词目雷同！")), MeNet.mnuText.Text)
        Next
        Assert.Equal({"dislike:dis+like"}, IO.File.ReadAllLines(file))
    End Sub
End Class
