Imports Mono.Data.Sqlite
Imports telvivik

''' <summary>Start-up: the splash, the site's version and key, the main window, the about box, exit, one copy only, updates.</summary>
Public Class StartTests
    <Fact>
    Public Sub StartReadsTheSiteAndShowsTheMainWindow()
        ' StartTitle is captured once, when start-up ended, so this holds whichever test started
        ' the app; YSMM must equal the key the file codec uses.
        Start()
        Assert.Equal("清词丽句 V3.0 - 试用版", StartTitle)
        Assert.Equal("FILE_PASSWORD", YSMM)
        Assert.Equal(16, MeNet.TreeView1.Nodes.Count)
        Assert.Equal("音码", MeNet.TreeView1.Nodes(0).Text)
        Assert.True(MeNet.TreeView1.Enabled)
        Assert.True(MeGame.Visible)
        ' Both files appear only after start-up has fetched them from the site.
        Assert.True(File.Exists(DirPath & "data/fyzb.db") AndAlso File.Exists(DirPath & "data/ckdz.db"))
    End Sub

    <Fact>
    Public Sub AboutOpensTheAboutBox()
        Start()
        Dim shown As String = Nothing
        ' The about box is modal; the timer records its title and closes it so the click returns.
        WhileModal(Sub() MeNet.mnuAbout.PerformClick(), Sub(f)
                                                             shown = f.Text
                                                             f.Close()
                                                         End Sub)
        Assert.Equal("关于清词丽句", shown)
        Assert.Equal("3.0", BdBbh)
    End Sub

    <Fact>
    Public Sub ASecondCopyIsRefusedAndExitEndsTheFirst()
        ' The program runs as a separate process here, because the one-copy rule and exit cannot
        ' be tried inside the test's own process.
        Using first As New AppProcess()
            Dim main As String = first.WaitWindow("清词丽句 V3.0", 90)
            Assert.NotNull(main)
            ' The second copy uses the first's folder; it must show the 禁止运行 notice, exit once
            ' answered and leave the first running.
            Using second As New AppProcess(first.Folder, first)
                Dim refusal As String = second.WaitWindow("禁止运行", 30)
                Assert.NotNull(refusal)
                second.Answer(refusal)
                Assert.True(second.Proc.WaitForExit(15000))
            End Using
            Assert.False(first.Proc.HasExited)
            ' The click opens the 文件 menu; Up from its first item wraps to the last, 退出, and
            ' Return chooses it.
            first.Xdotool("mousemove --window " & main & " 28 13 click 1")
            Threading.Thread.Sleep(1000)
            first.Xdotool("key Up Return")   '退出, the last item of 文件
            Assert.True(first.Proc.WaitForExit(15000))
        End Using
    End Sub

    <Fact>
    Public Sub OfflineTheMainWindowOpensWhenTheUserGoesOn()
        Dim proxy As String = Environment.GetEnvironmentVariable("http_proxy")
        ' Nothing listens on port 9, so every web request fails and the three notices come in
        ' turn.
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:9")   'a closed port: no site
        Try
            Using app As New AppProcess()
                app.AnswerNotices(3)   '网络可能不通…是否继续？是 → 下载文件【fyzb.db】失败！ → 【ckdz.db】
                Assert.NotNull(app.WaitWindow("清词丽句 V3.0", 90))
                ' The process must still run three seconds after the window shows, so failed
                ' downloads do not end the program.
                Threading.Thread.Sleep(3000)
                Assert.False(app.Proc.HasExited)
            End Using
        Finally
            Environment.SetEnvironmentVariable("http_proxy", proxy)
        End Try
    End Sub

    <Fact>
    Public Sub AnOlderDatabaseLabelTakesTheUpdatePackage()
        Dim folder As String = NewRunFolder()
        Dim config As String = Path.Combine(folder, "data", "config.xml")
        ' An older label and version, with hzck.db deleted, make start-up offer both the program
        ' and the database update.
        ModifyXml(config, "数据库标签", "title", "4")
        ModifyXml(config, "版本号", "title", "2.0")
        File.Delete(Path.Combine(folder, "data", "hzck.db"))
        Using app As New AppProcess(folder)
            app.AnswerNotices(3)   '升级程序？是 → 升级程序丢失 → 更新数据库？是
            Assert.NotNull(app.WaitWindow("清词丽句 V3.0", 90))
        End Using
        ' The update raises the label to 5, sets 游戏级别, removes kysb.rar once unpacked, and leaves
        ' an hzck.db that decodes to hzckme.db with over 100 rows.
        Assert.Equal("5", ReadXml(config, "数据库标签", "title"))
        Assert.Equal("3.0", ReadXml(config, "游戏级别", "title"))
        Assert.False(File.Exists(Path.Combine(folder, "data", "kysb.rar")))
        Assert.True(JmjmFile(Path.Combine(folder, "data", "hzck.db"), "FILE_PASSWORD", "out"))
        Using c As New SqliteConnection("Data Source=" & Path.Combine(folder, "data", "hzckme.db"))
            c.Open()
            Using cmd As New SqliteCommand("select count(*) from hzck", c)
                Assert.True(CLng(cmd.ExecuteScalar()) > 100)
            End Using
        End Using
    End Sub
End Class
