Imports telvivik

''' <summary>The word games in MeGame, started from their tree nodes and played to their end with clicks where ShowDmt draws.</summary>
Public Class GameTests
    Public Sub New()
        Start()
    End Sub

    Private Shared Sub Press(ByVal x As Integer, ByVal y As Integer, Optional ByVal moveTo As Point? = Nothing)
        ' MeGame's protected mouse handlers are invoked by reflection: OnMouseDown, an optional
        ' OnMouseMove to moveTo, then OnMouseUp back at the press point. DoEvents follows so that
        ' queued messages are handled before the caller checks state.
        Dim t As Type = GetType(Control)
        Dim f As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        t.GetMethod("OnMouseDown", f).Invoke(MeGame, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
        If moveTo.HasValue Then t.GetMethod("OnMouseMove", f).Invoke(MeGame, {New MouseEventArgs(MouseButtons.Left, 0, moveTo.Value.X, moveTo.Value.Y, 0)})
        t.GetMethod("OnMouseUp", f).Invoke(MeGame, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>Every tile of the ring placed by ShowDmt (a pass begun before the game started may have placed only the last ones).</summary>
    Private Shared Function RingDrawn(ByVal tiles As Integer) As Boolean
        ' A tile counts as placed once its ylWz column 0 is non-zero. RingDrawn returns whatever
        ' Pump returns for this check with the limit 5.
        Return Pump(Function() Enumerable.Range(0, tiles).All(Function(pc) FormGame.ylWz(pc, 0) <> 0), 5)
    End Function

    Private Shared Sub PressTile(ByVal pc As Integer)
        ' ylWz columns 0 and 1 are used as the tile's left and top, and the press lands 40 pixels
        ' right of and below that corner.
        Press(FormGame.ylWz(pc, 0) + 40, FormGame.ylWz(pc, 1) + 40)
    End Sub

    <Fact>
    Public Sub FiveWordCubeIsSolvedBySwappingTiles()
        ' 衔尾相随 is played first, and the test waits for its ForeImg, so 五词魔方 has a foreground to
        ' clear. cymf.mid is deleted so the later check proves the game writes its music again.
        PickNode("娱乐\衔尾相随")   'leaves its one-frame picture as the foreground
        Assert.True(Pump(Function() ForeImg IsNot Nothing AndAlso Not SeekImgRun, 10), "girl")
        File.Delete(DirPath & "tempimg\cymf.mid")
        PickNode("娱乐\五词魔方")
        Assert.Equal("五词魔方", MeGame.Text)
        Assert.True(PartLockYN, "playing")
        Assert.Null(ForeImg)
        Assert.True(Pump(Function() File.Exists(DirPath & "tempimg\cymf.mid"), 5), "its music")
        Dim before As Integer = FormGame.ylCjb.Count
        Dim swaps As Integer = 0
        ' The loop treats WordInfor(i,1) as the cell that the tile now at cell i belongs in. For
        ' each cell k in order, the tile belonging there is found at j, and pressing k then j
        ' swaps them. Cells form a 4×4 grid with a 52-pixel pitch, pressed 25 pixels in, so cell 6
        ' is pressed at (110+2*52+25, 140+1*52+25) = (239, 217). The first press of a pair must
        ' mark WordInfor(k,3) with "h".
        For k As Integer = 0 To 15
            Dim j As Integer = Enumerable.Range(0, 16).First(Function(i) CInt(WordInfor(i, 1)) = k)
            If j <> k Then
                Press(110 + (k Mod 4) * 52 + 25, 140 + (k \ 4) * 52 + 25)
                Assert.Equal("h", WordInfor(k, 3))
                Press(110 + (j Mod 4) * 52 + 25, 140 + (j \ 4) * 52 + 25)
                swaps += 1
            End If
        Next
        ' cymfBqs must equal the swaps made. A solved cube unlocks PartLockYN, shows live flower
        ' pictures and a multi-frame foreground, and adds a score to ylCjb.
        Assert.Equal(swaps, FormGame.cymfBqs)
        Assert.False(PartLockYN)
        Assert.True(PartImgSz.All(Function(p) p.img.Width > 0), "flower pictures")   'a disposed picture has no width
        Assert.True(ForeImg.GetFrameCount(Imaging.FrameDimension.Time) > 5, "the band")
        Assert.True(Pump(Function() FormGame.ylCjb.Count > before, 5), "scored")
        ' Pressing (10,95) restarts: play is locked again and the swap count returns to 0.
        Press(10, 95)   '重新开始
        Assert.True(PartLockYN, "restarted")
        Assert.Equal(0, FormGame.cymfBqs)
    End Sub

    <Fact>
    Public Sub FamousLinesArePairedRoundTheRing()
        PickNode("娱乐\名句配对")
        Dim rounds As Integer = FormGame.ylCjb.Count
        Assert.True(RingDrawn(10), "ring drawn")
        ' A tile whose column 2 differs from MjpdNo is a wrong pick and must raise clickJs to 1.
        ' Each of the ten right presses re-reads the ring for a tile matching MjpdNo with column 3
        ' of at least 100.
        Dim wrong As Integer = Enumerable.Range(0, 10).First(Function(pc) FormGame.ylWz(pc, 2) <> MjpdNo)
        PressTile(wrong)
        Assert.Equal(1, FormGame.clickJs)
        For n As Integer = 1 To 10
            Dim right As Integer = Enumerable.Range(0, 10).First(Function(pc) FormGame.ylWz(pc, 2) = MjpdNo AndAlso FormGame.ylWz(pc, 3) >= 100)
            PressTile(right)
        Next
        ' Finishing unlocks ForeLockYN, adds a round to ylCjb and sets yxjb. Pressing (10,50)
        ' starts the next group and locks again.
        Assert.False(ForeLockYN)
        Assert.True(Pump(Function() FormGame.ylCjb.Count > rounds, 5), "round scored")
        Assert.False(String.IsNullOrEmpty(FormGame.yxjb))
        Press(10, 50)   '下一组
        Assert.True(ForeLockYN)
    End Sub

    <Fact>
    Public Sub ChainRingIsClickedInOrderOrFails()
        ' ForeImg is cleared, so the waits below can only be met by this game's picture.
        ForeImg = Nothing
        PickNode("娱乐\衔尾相随")
        Assert.Equal(15, CyjlStr.Length)
        Assert.True(RingDrawn(15))
        ' CyjlStr holds five three-character words, 15 characters in all. Doubling it lets the
        ' loop read from index 6 without wrapping: k = 14 reads ring(20), which is CyjlStr(5).
        ' Each press takes the last unpressed tile (jlMj column 2 "0") showing that character.
        Dim ring As String = CyjlStr & CyjlStr
        For k As Integer = 0 To 14   'by the characters, from the third word, the last tile of a repeated character first
            Dim c As Char = ring(6 + k)
            PressTile(Enumerable.Range(0, 15).Last(Function(pc) FormGame.jlMj(pc, 0) = c AndAlso FormGame.jlMj(pc, 2) = "0"))
        Next
        ' A completed ring sets clickJs to 888. A wrong first press after a restart sets it to
        ' 20000 and adds -1 to ylCjb.
        Assert.Equal(888S, FormGame.clickJs)
        Assert.True(Pump(Function() ForeImg IsNot Nothing, 10) AndAlso ForeImg.Width > 1, "girl")
        ForeImg = Nothing
        Press(10, 15)   '重来, with the girl's picture of the first round still in tempImg
        Assert.Equal(0S, FormGame.clickJs)
        Assert.True(Pump(Function() ForeImg IsNot Nothing, 10) AndAlso ForeImg.Width > 1, "a new girl")
        Assert.True(RingDrawn(15))
        ' starts holds the first character of each of the five words. Pressing a tile whose
        ' character is none of these is the wrong move.
        Dim starts As String = String.Concat(CyjlStr(0), CyjlStr(3), CyjlStr(6), CyjlStr(9), CyjlStr(12))
        PressTile(Enumerable.Range(0, 15).First(Function(pc) Not starts.Contains(FormGame.jlMj(pc, 0))))
        Assert.Equal(20000S, FormGame.clickJs)
        Assert.True(Pump(Function() FormGame.ylCjb.Contains(-1.0F), 5), "failure scored")
        ' Starting another game empties ylCjb.
        PickNode("娱乐\名句配对")   'another game starts with an empty score list
        Assert.Equal(0, FormGame.ylCjb.Count)
        Assert.True(RingDrawn(10), "ring drawn")
    End Sub

    <Fact>
    Public Sub GuessingTakesTheInitialsOrTheWord()
        PickNode("娱乐\词句竞猜")
        Assert.Equal("shǒu zhū dài tù", GridWords()(0))
        ClickRow(0)
        Assert.Equal("【提示】比喻死守狭隘经验，不知变通。", Word.cy)
        ' An initials search counts only when all letters match: szdd leaves ZjLockYN False and
        ' the word hidden. SZDT, typed in capitals, reveals the word and sets ZjLockYN, and row 1
        ' then accepts the full word.
        Search("szdd")
        Assert.False(ZjLockYN)
        Assert.NotEqual("守株待兔", Word.cm)
        Search("SZDT")
        Assert.Equal("守株待兔", Word.cm)
        Assert.True(ZjLockYN)
        ClickRow(1)
        Search("画蛇添足")
        Assert.Equal("huà shé tiān zú", Word.py)
    End Sub

    <Fact>
    Public Sub ExamQuestionsAreAnsweredAndTurned()
        ' MjpdNo and yxjf are given stale values, so the checks show that starting the exam resets
        ' both to 0.
        MjpdNo = 5 : FormGame.yxjf = -1   'left by the game played before
        PickNode("娱乐\词句考场")
        Assert.True(Pump(Function() CxFs = "词句考场", 10))
        Assert.Equal(0, MjpdNo)
        Assert.Equal(0, FormGame.yxjf)
        ' jlMj gets 50 questions (upper bound 49), and ComBox lists 10 papers. Column 5 holds the
        ' answer that one of columns 1–4 must equal.
        Assert.Equal(49, UBound(FormGame.jlMj))
        Assert.Equal(10, MeNet.ComBox.Items.Count)
        Dim w As Integer = MeGame.DisplayRectangle.Width
        Dim right As Integer = Enumerable.Range(0, 4).First(Function(k) FormGame.jlMj(MjpdNo, k + 1) = FormGame.jlMj(MjpdNo, 5))
        Dim score As Single = FormGame.yxjf
        ' Answer k is pressed at x = 70 + k*(w-140)\4 + 10, y = 260, where \ binds after *. With w
        ' = 640, answer 2 is at 70 + 1000\4 + 10 = 330. A right answer sets zjcsSelect to 1 and
        ' adds 2 to yxjf.
        Press(70 + right * (w - 140) \ 4 + 10, 260)
        Assert.Equal(1, FormGame.zjcsSelect)
        Assert.Equal(score + 2, FormGame.yxjf)
        Dim n As Integer = MjpdNo
        ' A press near the bottom right turns the page: MjpdNo advances and zjcsSelect returns to
        ' 0. The next answer then gives 1 or -1, depending on whether it is right.
        Press(w - 100, MeGame.DisplayRectangle.Height - 30)
        Assert.Equal(n + 1, MjpdNo)
        Assert.Equal(0, FormGame.zjcsSelect)
        Press(70 + ((right + 1) Mod 4) * (w - 140) \ 4 + 10, 260)
        Assert.Equal(If(FormGame.jlMj(MjpdNo, (right + 1) Mod 4 + 1) = FormGame.jlMj(MjpdNo, 5), 1, -1), FormGame.zjcsSelect)
        MeNet.ComBox.Text = "试题2"
        Assert.True(Pump(Function() CxFs = "词句考场" AndAlso FormGame.zjcsSelect = 0, 10))
        Dim page As String = Path.Combine(Directory.GetCurrentDirectory, "data", "st3.htm")   'a page of three questions
        ' The written page holds three questions separated by <br>. Navigating to it with CxFs set
        ' to 试题 must rebuild jlMj with upper bound 2.
        File.WriteAllText(page, "<html><body>意思是指国家疆土辽阔的成语是：地大物博-云开日出-自由自在-闷闷不乐<br>意思是长久分别之后再次相见的成语是：久别重逢-天涯海角-画龙点睛-合情合理<br>意思是形容花费的力气小的成语是：事半功倍-半途而废-私心杂念-怪模怪样</body></html>")
        CxFs = "试题"
        MeImg.WebBrowser1.Navigate(page)
        Assert.True(Pump(Function() CxFs = "词句考场", 10))
        Assert.Equal(2, UBound(FormGame.jlMj))
    End Sub

    <Fact>
    Public Sub IdiomChainRingIsBuiltFromAStartCharacterAndCanBeDragged()
        PickNode("娱乐\成语接龙\环形接龙")
        Assert.Contains("一", GridWords())
        Search("一h")
        ' Searching "一h" builds a five-word chain in CyjlStr, each word followed by a comma, and
        ' copies it into RichTextBox1.
        Assert.Contains("一心一意,", CyjlStr)
        Assert.Equal(5, CyjlStr.Trim(","c).Split(","c).Length)
        Assert.Equal(CyjlStr, MeNet.RichTextBox1.Text)
        Assert.NotNull(FormGame.srcBitmap)
        Assert.False(ZjLockYN)
        Assert.True(MeNet.DataGridView1.Enabled)
        ' A drag goes from (10,10) to (60,40). The assertion reduces to the private fields x0 and
        ' xi being equal afterwards.
        Press(10, 10, New Point(60, 40))
        Dim x0 As Integer = CInt(GetType(FormGame).GetField("x0", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MeGame))
        Assert.Equal(50, x0 - CInt(GetType(FormGame).GetField("xi", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(MeGame)) + 50)
    End Sub
End Class
