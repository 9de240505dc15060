Imports telvivik

''' <summary>Media for a word (ImgBrows, 手工配置媒体): the picture search page and taking a picture, through the browser stand-in.</summary>
Public Class MediaTests
    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub HandConfigurationTakesAPictureFromTheSearchPage()
        OpenMediaWindow()
        ' While the media window is open, mnuCqbj is checked and MeNet's Top equals MeImg's
        ' height. Closing it unchecks the menu and puts Top back to 0.
        Assert.True(MeNet.mnuCqbj.Checked)
        Assert.Equal(MeImg.Height, MeNet.Top)
        ' Page links appear as LinkLabel children of WebBrowser1. OnLinkClicked is protected, so
        ' it is invoked by reflection to follow one.
        Dim link As LinkLabel = MeImg.WebBrowser1.Controls.OfType(Of LinkLabel).First(Function(l) l.Text.Contains("安居乐业"))
        Dim before As Bitmap = BackImg
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        Assert.True(Pump(Function() BackImg IsNot before, 10))
        Assert.Equal(MeGame.DisplayRectangle.Width, BackImg.Width)
        Assert.True(File.Exists(BackImgBdPath))
        MeImg.mnuYhxx.PerformClick()
        ' The user field gets an ampersand, so reloading the saved scene must bring the text back
        ' unchanged.
        MeImg.TextBox1.Text = "张三&李四"   'an & in a field of the scene
        WhileModal(Sub() MeImg.ButtonWc.PerformClick(), Sub(f) f.Close())
        WhileModal(Sub() MeImg.mnuPzgx.PerformClick(), Sub(f) f.Close())   '保存
        ' Saving writes the scene to image/ under the word's ID with a .tif extension.
        Dim tif As String = DirPath & "image/" & Word.ID & ".tif"
        Assert.True(File.Exists(tif))
        Dim refused As String = Nothing
        ' While unregistered, uploading opens a box titled 提示 instead of the upload form. Its
        ' title is captured before it is closed.
        WhileModal(Sub() MeImg.mnuUp.PerformClick(), Sub(f)
                                                          refused = f.Text
                                                          f.Close()
                                                      End Sub)
        Assert.Equal("提示", refused)   '因故不能上传! (unregistered), not the upload window
        MeImg.mnuSy_zwjd.PerformClick()                                    '声音 → 中文歌典
        ' The song page must be fully loaded and show the link. A further Pump with a predicate
        ' that never holds follows before the link is read.
        Assert.True(Pump(Function() MeImg.WebBrowser1.ReadyState = WebBrowserReadyState.Complete AndAlso MeImg.WebBrowser1.Controls.OfType(Of LinkLabel).Any(Function(l) l.Text = "赛马.wma"), 10))
        Pump(Function() False, 0.2)
        Dim song As LinkLabel = MeImg.WebBrowser1.Controls.OfType(Of LinkLabel).First(Function(l) l.Text = "赛马.wma")
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(song, {New LinkLabelLinkClickedEventArgs(song.Links(0))})
        ' The click sets MyPlay.URL to the song's address, and mnuSyl clears it to Nothing.
        Assert.Equal("http://www.music-site.example/AutoMv\music\赛马.wma", MeNet.MyPlay.URL)
        WhileModal(Sub() MeImg.mnuSyl.PerformClick(), Sub(f) f.Close())    '删音乐
        Assert.Null(MeNet.MyPlay.URL)
        MeImg.Close()
        Assert.False(MeNet.mnuCqbj.Checked)
        Assert.Equal(0, MeNet.Top)
        ClickRow(1)
        ' Clicking another row and then this one reloads the word. Its saved scene restores the
        ' 1024-wide picture and the user field.
        ClickRow(0)                                                          'the saved scene comes back with the word
        Assert.True(MeNet.mnuDele.Enabled)
        Assert.Equal("安居乐业", Word.cm)
        Assert.Equal(1024, BackImg.Width)   'the picture taken above, read back from the scene
        Assert.Equal("张三&李四", Word.userName)
        PickNode("英语\词汇\综合单词\全部")
        Search("happy")
        ClickRow(0)
        WhileModal(Sub() MeNet.mnuCqbj.PerformClick(), Sub(f) f.Close())
        Dim picture As String = Path.Combine(Directory.GetCurrentDirectory, "myImage", "背景.png")
        Call New Bitmap(64, 64).Save(picture)
        WhileModal(Sub() MeImg.mnuBjt.PerformClick(), Sub(f) OpenAs(f, picture))   '其它图 → 本机图
        MeImg.mnuJs.PerformClick()
        ' The headword is edited to glad before saving, yet the file is named happy.tif after the
        ' looked-up word. On the next click BackImgBdPath points to tempImg\happy.png.
        MeImg.TextBox1.Text = MeImg.TextBox1.Text.Replace("【词目】:happy", "【词目】:glad")
        WhileModal(Sub() MeImg.ButtonWc.PerformClick(), Sub(f) f.Close())
        WhileModal(Sub() MeImg.mnuPzgx.PerformClick(), Sub(f) f.Close())   '保存 after a 词目 edit
        Assert.True(File.Exists(DirPath & "image/happy.tif"))   'under the name the word looks it up by
        MeImg.Close()
        ClickRow(0)
        Assert.Equal(DirPath & "tempImg\happy.png", BackImgBdPath)   'the English word's scene comes back with it
        ' The delete confirmation is answered with the dialog's first button. Deleting happy's
        ' scene leaves the Chinese word's .tif in place until its own delete.
        WhileModal(Sub() MeNet.mnuDele.PerformClick(), Sub(f) f.Controls.OfType(Of Button).First.PerformClick())
        Assert.False(File.Exists(DirPath & "image/happy.tif"))
        Assert.True(File.Exists(tif))   'and the Chinese word's scene stays
        PickNode("音码\A")
        ClickRow(0)
        WhileModal(Sub() MeNet.mnuDele.PerformClick(), Sub(f) f.Controls.OfType(Of Button).First.PerformClick())   '删除当前配置: 是
        Assert.False(File.Exists(tif))
    End Sub

    <Fact>
    Public Sub CategoryPageShowsTheCatalogueThumbnailsAndTakesOne()
        OpenMediaWindow()
        MeImg.mnuJgtk.PerformClick()                                        '景观 → 天空
        Dim thumb As LinkLabel = Nothing
        Assert.True(Pump(Function()
                             ' Thumbnails are found by their Tag's InnerHtml holding an
                             ' imageslt/BJJTK_ path. The closure assigns thumb, so the found link
                             ' is still available after the wait.
                             thumb = MeImg.WebBrowser1.Controls.OfType(Of LinkLabel).FirstOrDefault(Function(l) CStr(l.Tag.InnerHtml).Contains("imageslt/BJJTK_"))
                             Return thumb IsNot Nothing AndAlso MeImg.WebBrowser1.ReadyState = WebBrowserReadyState.Complete
                         End Function, 10))
        Dim before As Bitmap = BackImg
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(thumb, {New LinkLabelLinkClickedEventArgs(thumb.Links(0))})
        Assert.True(Pump(Function() BackImg IsNot before, 10))
        Assert.Equal(MeGame.DisplayRectangle.Width, BackImg.Width)
        MeImg.Close()
    End Sub

    <Fact>
    Public Sub EffectsTextAndForegroundTools()
        OpenMediaWindow()
        ' Setting a combo box's Text applies the choice: 淡入 sets BackMoveWay, 飞叶 fills PartImgSz
        ' with more than two distinct pictures, 飞球 must leave none disposed, and 下雪 sets PartName
        ' to snow.
        MeImg.mnuComb.Text = "淡入"
        Assert.Equal(BackMoveWayLb.淡入, BackMoveWay)
        MeImg.mnuComb2.Text = "飞叶"
        Assert.True(PartImgSz.Length >= 2)
        Assert.True(PartImgSz.Select(Function(p) p.img).Where(Function(i) i IsNot Nothing).Distinct.Count > 2, "leaf pictures")
        Assert.False(PartLockYN)
        MeImg.mnuComb2.Text = "飞球"
        Assert.True(PartImgSz.All(Function(p) p.img.Width > 0), "ball pictures")   'a disposed picture has no width
        MeImg.mnuComb2.Text = "下雪"
        Assert.Equal(PartWay.snow, PartName)
        MeImg.mnuJs.PerformClick()
        ' mnuJs loads cy into TextBox1, and ButtonWc writes the edited text back into cy; mnuYhxx
        ' does the same for userName.
        Assert.Equal(Word.cy, MeImg.TextBox1.Text)
        MeImg.TextBox1.Text = "安定地生活。"
        WhileModal(Sub() MeImg.ButtonWc.PerformClick(), Sub(f) f.Close())
        Assert.Equal("安定地生活。", Word.cy)
        MeImg.mnuYhxx.PerformClick()
        MeImg.TextBox1.Text = "用户：张三"
        WhileModal(Sub() MeImg.ButtonWc.PerformClick(), Sub(f) f.Close())
        Assert.Equal("用户：张三", Word.userName)
        ' With mnuBjQj on 前景, the chosen picture becomes ForeImg. mnuQjzbj moves it into BackImg
        ' and clears ForeImg, and mnuBjQj is set back to 背景 before closing.
        MeImg.mnuBjQj.Text = "前景"
        Dim picture As String = Path.Combine(Directory.GetCurrentDirectory, "myImage", "前景.png")
        Call New Bitmap(64, 64).Save(picture)
        WhileModal(Sub() MeImg.mnuBjt.PerformClick(), Sub(f) OpenAs(f, picture))   '其它图 → 本机图
        Assert.Equal(64, ForeImg.Width)
        MeImg.mnuQjzbj.PerformClick()                                     '前景转背景
        Assert.Null(ForeImg)
        Assert.Equal(64, BackImg.Width)
        MeImg.mnuBjQj.Text = "背景"
        MeImg.Close()
    End Sub

    ''' <summary>手工配置媒体 for the first word of 音码 → A: the notice about the pictures' use closed, the search page loaded.</summary>
    Private Shared Sub OpenMediaWindow()
        PickNode("音码\A")
        ClickRow(0)
        WhileModal(Sub() MeNet.mnuCqbj.PerformClick(), Sub(f) f.Close())
        ' The wait needs both the window visible and its page fully loaded.
        Assert.True(Pump(Function() MeImg.Visible AndAlso MeImg.WebBrowser1.ReadyState = WebBrowserReadyState.Complete, 10))
    End Sub

    ''' <summary>
    ''' The last editable combo box takes the path, then the button whose DialogResult is OK or
    ''' whose text contains "Open" is pressed.
    ''' </summary>
    Private Shared Sub OpenAs(ByVal dialog As Form, ByVal file As String)
        Dim all = Enumerate(dialog)
        all.OfType(Of ComboBox)().Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Last.Text = file
        all.OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK OrElse b.Text.Contains("Open")).PerformClick()
    End Sub

    Private Shared Function Enumerate(ByVal c As Control) As IEnumerable(Of Control)
        ' The dialog's control tree is flattened depth-first, each control followed by all its
        ' descendants.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Enumerate(x)))
    End Function
End Class
