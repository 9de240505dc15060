Imports telvivik

''' <summary>Registration (注册, 注册方法) and the developer menus under 设置.</summary>
Public Class RegistrationTests
    Public Sub New()
        Start()
    End Sub

    ''' <summary>Opens the menu item; the message boxes it shows are dismissed.</summary>
    Private Shared Sub RunMenu(ByVal item As ToolStripMenuItem)
        WhileModal(Sub() item.PerformClick(), Sub(f) f.Close())
    End Sub

    <Fact>
    Public Sub RegisteringUploadsTheMachineRecordAndTheLicenceStillRefuses()
        Assert.True(MeNet.mnuReg.Available)
        Dim result As String = Nothing
        Dim ie As Form = Nothing
        ' The modal form is shown in two states. While its button reads 提交, the link is clicked by
        ' reflection to open the browser form, and the machine code Jqm plus a name is typed and
        ' submitted. On the next showing, the text box holds the result, which is captured before
        ' closing.
        WhileModal(Sub() MeNet.mnuReg.PerformClick(), Sub(f)
                                                           Dim m As FormMain = CType(f, FormMain)
                                                           If m.Button1.Text = "提交" Then
                                                               Dim link As New LinkLabelLinkClickedEventArgs(m.LinkLabel1.Links(0))
                                                               GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m.LinkLabel1, {link})
                                                               ie = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text.Contains("softreg"))
                                                               m.TextBox1.Text = "机器码：" & Jqm & " 张三"
                                                               m.Button1.PerformClick()
                                                           Else
                                                               result = m.TextBox1.Text
                                                               m.Close()
                                                           End If
                                                       End Sub)
        Assert.Equal("注册登记成功！", result)
        Assert.NotNull(ie)
        ie.Close()
        ' The upload is checked on the FTP server: the zcyh folder must list Jqm followed by
        ' dj.txt. RegCheck afterwards still leaves RegYN False.
        Dim ftp As New FTPAccess
        Assert.True(ftp.Login())
        Assert.True(ftp.ChangeDirectory("/wwwroot/telvivik/zcyh"))
        Assert.Contains(Jqm & "dj.txt", ftp.GetFileList(Nothing))
        ftp.QUIT()
        RegCheck()
        Assert.False(RegYN)
    End Sub

    <Fact>
    Public Sub DeveloperMenusConvertPackAndEncryptFiles()
        ' Drive-style paths are placed under DirPath. With mnuText set to 1, mnuSyxg turns old.txt
        ' into new.txt, whose second line must equal DcJmJmZf of 一心一意 with 1 and the key.
        File.WriteAllLines(DirPath & "d:/old.txt", {"安居乐业", "一心一意"}, Text.Encoding.Default)
        MeNet.mnuText.Text = "1"
        RunMenu(MeNet.mnuSyxg)
        Assert.Equal(DcJmJmZf("一心一意", 1, "<ENCRYPTION_KEY>"), File.ReadAllLines(DirPath & "d:/new.txt", Text.Encoding.Default)(1))
        ' mnuYswj packs abcd.mdb, named through mnuText, into abcd.rar, which ClsZip must unpack.
        ' mnuJmwj then writes abcdmi.rar, and decrypting it with YSMM must give abcdmime.rar,
        ' byte-equal to abcd.rar.
        File.WriteAllText(DirPath & "abcd.mdb", "词库")
        MeNet.mnuText.Text = "abcd"
        RunMenu(MeNet.mnuYswj)
        Assert.True(ClsZip.UnZipFile(DirPath & "abcd.rar", DirPath & "unzipped"))
        Assert.Equal("词库", File.ReadAllText(DirPath & "unzipped/abcd.mdb"))
        RunMenu(MeNet.mnuJmwj)
        Assert.True(JmjmFile(DirPath & "abcdmi.rar", YSMM, "out"))
        Assert.Equal(File.ReadAllBytes(DirPath & "abcd.rar"), File.ReadAllBytes(DirPath & "abcdmime.rar"))
        Dim kysb As String = DirPath & "E:/第二编程项目/telvivik-.Net3.0/数据库/处理的数据库/kysb"
        Directory.CreateDirectory(kysb)
        File.WriteAllText(kysb & "/hzck.rar", "z")
        ' mnuYswjj packs the kysb folder into kysb.rar beside it.
        RunMenu(MeNet.mnuYswjj)
        Assert.True(ClsZip.UnZipFile(kysb & ".rar", DirPath & "kysbout"))
        Assert.True(File.Exists(DirPath & "kysbout/hzck.rar"))
    End Sub

    <Fact>
    Public Sub DeveloperMenusListTheFtpFolders()
        RunMenu(MeNet.mnuTqwjm)
        Assert.Equal(4, File.ReadAllLines(DirPath & "g:/namelist.txt", Text.Encoding.Default).Count(Function(l) l.EndsWith(".wma")))   'the FTP server sends UTF-8 names; the tool reads them as ANSI
        MeNet.mnuText.Text = "AutoMv/music"
        ' The 临时用 item lists the folder named in mnuText into sourcelist.txt, written as Unicode.
        RunMenu(MeNet.临时用ToolStripMenuItem)
        Assert.Contains("春江花月.wma", File.ReadAllLines(DirPath & "d:/sourcelist.txt", Text.Encoding.Unicode))
    End Sub

    <Fact>
    Public Sub DeveloperMenusReadTheDictionaryPageAndCleanTheWorkbook()
        PickNode("音码\A")
        ClickRow(0)
        MeNet.从百度词典上取东西ToolStripMenuItem.PerformClick()
        ' Reading the dictionary page must put the word's meaning into RichTextBox1.
        Assert.Contains("安定地生活，愉快地从事自己的职业。", MeNet.RichTextBox1.Text)
        Dim book As String = DirPath & "E:/第二编程项目/telvivik-.Net3.0/数据库/原始数据文件/英语总单词库.xls"
        Directory.CreateDirectory(Path.GetDirectoryName(book))
        ' 19793 filler rows come first, so the three test rows land at indexes 19793 to 19795.
        ' After mnuUpFile, happy keeps only "ˈhæpi]", the text between the "[美] [" tag and the
        ' comma. A row without the tag is left as it was, and a tag with nothing after it leaves
        ' an empty second column.
        Dim rows As New List(Of String)(Enumerable.Repeat("w" & ControlChars.Tab & "x", 19793))
        rows.Add("happy" & ControlChars.Tab & "英[ˈhæpi] [美] [ˈhæpi],形容词")
        rows.Add("sad" & ControlChars.Tab & "no phonetics")
        rows.Add("odd" & ControlChars.Tab & "英 [美]")   'nothing after the tag
        File.WriteAllLines(book, rows)
        RunMenu(MeNet.mnuUpFile)
        Dim after() As String = File.ReadAllLines(book)
        Assert.Equal("happy" & ControlChars.Tab & "ˈhæpi]", after(19793))
        Assert.Equal("sad" & ControlChars.Tab & "no phonetics", after(19794))
        Assert.Equal("odd", after(19795).TrimEnd(ControlChars.Tab))
    End Sub
End Class
