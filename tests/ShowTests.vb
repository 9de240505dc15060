Imports Microsoft.Win32
Imports telvivik

''' <summary>Settings (FormSet), the word shows 词展 and 音乐词展 with their captions (FormLrc), and MeGame's context menu.</summary>
Public Class ShowTests
    Public Sub New()
        ' Start does its work once per process, so every test here shares the one main window and
        ' whatever state earlier tests left.
        Start()
    End Sub

    <Fact>
    Public Sub SettingsOpenAndAreKeptInTheConfigFile()
        ' FormSet is found among the open forms right after the click, so it opens without
        ' blocking; the short pump lets it finish loading.
        MeNet.mnuYjxtpz.PerformClick()
        Dim f As FormSet = Application.OpenForms.OfType(Of FormSet).Single
        Pump(Function() False, 0.5)
        Assert.Equal("软件系统配置", f.Text)
        ' Each radio click writes config.xml at once, which is why the file is read back while the
        ' form is still open.
        f.RadioJbcj.PerformClick()
        f.RadioJzcz.PerformClick()
        Dim config As String = DirPath & "data/config.xml"
        Assert.Equal("基本词句", ReadXml(config, "词库范围", "title"))
        Assert.Equal(CjfwLb.基本词句, Cjfw)
        Assert.Equal("jz", ReadXml(config, "词展内容", "title"))
        For Each w As String In {"高兴", "愉快", "快乐"}   'three backgrounds collected with 收藏当前背景图
            ' Each word becomes the file name under which the current background is saved.
            Word.cm = w
            MeGame.rnuScbjt.PerformClick()
        Next
        ' A slash cannot appear in a file name, so the save fails, the failure text shows in the
        ' box and the background stays unlocked.
        Word.cm = "高兴/愉快"   'no such file name: the background goes on moving
        MeGame.rnuScbjt.PerformClick()
        Assert.Equal("保存失败!", MeNet.mnuText.Text)
        Assert.False(BackLockYN)
        Dim colour As String = ReadXml(config, "文字颜色", "title")
        ' The colour dialog is modal; the timer closes it as a cancel, and the stored colour must
        ' not change.
        WhileModal(Sub() f.ButWzys.PerformClick(), Sub(d) d.Close())   'the colour dialog cancelled
        Assert.Equal(colour, ReadXml(config, "文字颜色", "title"))
        f.RadioSctp.PerformClick()   '取自本软件收藏图
        Assert.Equal("软件收藏", ReadXml(config, "背景图来源", "title"))
        f.RadioBztp.PerformClick()
        f.RadioQbcj.PerformClick()
        f.RadioDccz.PerformClick()
        f.RadioXwbms.PerformClick()   '纯文本, then 多媒体 again in a new window
        f.RadioDmtms.PerformClick()
        ' Switching display mode rebuilds the main window, so the test waits up to ten seconds for
        ' the tree to be enabled before checking MeGame.
        Assert.True(Pump(Function() MeNet.TreeView1.Enabled, 10))
        Assert.True(MeGame.Visible AndAlso MeGame.rnuScbjt.Enabled)
        f.Close()
        ' Read after Close, the file keeps the last scope choice, the one from RadioQbcj.
        Assert.Equal("全部词句", ReadXml(config, "词库范围", "title"))
    End Sub

    <Fact>
    Public Sub WordShowDrawsAWordAndTheDesktopCaptionClosesOnAClick()
        PickNode("词展")
        Assert.Equal("词展", CxFs)
        Assert.False(String.IsNullOrEmpty(Word.cy))
        Assert.False(TextLockYN)
        Assert.False(MeGame.WebBrowser1.Visible)
        ' The desktop show hides MeGame and opens exactly one FormLrc, whose background is drawn
        ' later, hence the pump.
        PickNode("词展\桌面词展")
        Dim caption As FormLrc = Application.OpenForms.OfType(Of FormLrc).Single
        Assert.False(MeGame.Visible)
        Assert.True(Pump(Function() caption.BackgroundImage IsNot Nothing, 10))
        ' Control's protected OnMouseDown is raised by reflection, as no public member presses the
        ' mouse on a form; the caption then disposes itself and MeGame comes back.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(caption, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Pump(Function() caption.IsDisposed, 5)
        Assert.True(caption.IsDisposed)
        Assert.True(MeGame.Visible)
        Assert.Equal(FormWindowState.Normal, MeNet.WindowState)
    End Sub

    <Fact>
    Public Sub MusicShowPlaysASongAndShowsItsLyrics()
        PickNode("音乐词展")
        Assert.Equal("春江花月", GridWords()(0))
        ClickRow(0)
        Assert.Equal("http://www.music-site.example/AutoMv\music\春江花月.wma", MeNet.MyPlay.URL)
        Assert.Equal("春江潮水连海平", LrcGc(0))
        Assert.NotNull(Application.OpenForms.OfType(Of FormLrc).FirstOrDefault)
        ' LrcGch moves on as the song plays, so reaching the second lyric line within 15 seconds
        ' shows the captions follow playback.
        Assert.True(Pump(Function() FormGame.LrcGch = "海上明月共潮生", 15))
        Assert.True(MeGame.rnuSsYp.Enabled)
        MeGame.rnuSsYp.PerformClick()
        Assert.NotNull(FormGame.srcBitmap)
        Assert.True(MeGame.rnuGbYp.Enabled)
        MeGame.rnuGbYp.PerformClick()
        Assert.True(ZjLockYN)
        PickNode("音码")
        ' Picking 音码 replaces the grid's contents, so the song items of the menu are disabled.
        Assert.False(MeGame.rnuSsYp.Enabled)   'no song in the grid any more
        For Each c As FormLrc In Application.OpenForms.OfType(Of FormLrc).ToArray
            c.Close()
        Next
        ' Caption windows are closed and FormGame.ylYN set to False before the tests that follow
        ' in this process.
        FormGame.ylYN = False
    End Sub

    <Fact>
    Public Sub ContextMenuCollectsTheWordAndSetsTheWallpaper()
        Dim wall As String = Path.Combine(Directory.GetCurrentDirectory, "pic", "desktop.bmp")
        ' The user's wallpaper value is read first so Finally can put it back, or remove it if
        ' there was none.
        Dim found As Object = Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "Wallpaper", Nothing)
        Try
            PickNode("叠字\AABB")
            Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Control Panel\Desktop")
                ' With the wallpaper value naming a missing file and a row other than 堂堂正正 picked,
                ' the menu click must show the error text.
                k.SetValue("Wallpaper", wall & ".none.bmp")   'a wallpaper file that is gone
            End Using
            ClickRow(GridWords().FindIndex(Function(w) w <> "堂堂正正"))
            MeGame.rnuSccj.PerformClick()
            Assert.Equal("设置出错!", MeNet.mnuText.Text)
            Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Control Panel\Desktop")
                k.SetValue("Wallpaper", wall)
            End Using
            ClickRow(GridWords().IndexOf("堂堂正正"))
            Assert.True(MeGame.rnuSccj.Enabled AndAlso MeGame.rnuBjzm.Enabled)
            MeGame.rnuSccj.PerformClick()
            ' scb.txt is read in the system default encoding; a second click for the same word is
            ' refused with 词目雷同！.
            Assert.Contains("堂堂正正", File.ReadAllLines(DirPath & "data/scb.txt", Text.Encoding.Default))
            MeGame.rnuSccj.PerformClick()
            Assert.Equal("词目雷同！", MeNet.mnuText.Text)
            MeGame.rnuBjzm.PerformClick()
            ' The Bitmap is disposed so the wallpaper file is not held; equal widths show the
            ' current background was written to that path.
            Using b As New Bitmap(wall)
                Assert.Equal(BackImg.Width, b.Width)   'the current background is the new wallpaper
            End Using
        Finally   'the user's own desktop setting comes back (none: start.sh writes it)
            Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Control Panel\Desktop")
                If found Is Nothing Then k.DeleteValue("Wallpaper", False) Else k.SetValue("Wallpaper", found)
                ' An emptied key is deleted as well.
                If k.ValueCount = 0 Then Registry.CurrentUser.DeleteSubKey("Control Panel\Desktop")
            End Using
        End Try
    End Sub
End Class
