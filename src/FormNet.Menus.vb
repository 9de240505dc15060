' Handles the form's label and menu events: hover and press feedback for flat labels, an image
' search launcher, deletion of the current entry's media file, and tools that convert text files,
' compress and encrypt database files, list a remote FTP folder and upload a file. The label
' handlers follow one pattern: MouseDown shifts the control one pixel right and sets its top to 1,
' MouseUp moves it back, MouseEnter lightens its background, and MouseLeave restores the dark
' slate colour. The menu actions read and change form-level state such as Word, CxFs, DirPath and
' the lock flags, and several take their argument from the text in mnuText. FTP credentials are
' read from data\config.xml through ReadXml, and GetFTPFile returns an array ended by Nothing,
' which mnuTqwjm_Click writes out line by line.
Imports System.Security.Cryptography
Imports System.text.encoding
Imports System.Text
Imports System.IO
Imports System.Net
Imports System.Data.OleDb
Imports System.Xml
Imports System.Web
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' sender is typed Object, so BackColor, top and left are resolved at run time through late
    ''' binding. The colour is ARGB with alpha 255, which makes it fully opaque.
    ''' </summary>
    Private Sub LabelJy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub
    Private Sub LabelJy_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Top is set to 0 rather than reduced by 1, so the label lands at 0 whatever its top was
        ' before. Left is undone by the same 1 that MouseDown added.
        sender.top = 0 '设置了控件的位置更好点!
        sender.left = sender.left - 1
    End Sub

    Private Sub LabelSy_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.top = 1 '设置了控件的位置更好点!
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelSy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.BackColor = Color.White
    End Sub
    Private Sub LabelSy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub
    Private Sub LabelSy_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.top = 0 '设置了控件的位置更好点!
        sender.left = sender.left - 1
    End Sub

    Private Sub LabSeek_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabSeek.MouseDown
        sender.top = 1 '设置了控件的位置更好点!
        sender.left = sender.left + 1
    End Sub
    Private Sub LabSeek_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabSeek.MouseUp
        ' Unlike the other MouseUp handlers, this one subtracts 1 from top. Because MouseDown
        ' always sets top to 1, the result is still 0.
        sender.top = sender.top - 1 '设置了控件的位置更好点!
        sender.left = sender.left - 1
    End Sub
    Private Sub LabSeek_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabSeek.MouseEnter
        sender.BackColor = Color.SkyBlue
    End Sub
    Private Sub LabSeek_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabSeek.MouseLeave
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub
    Private Sub RadYk_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadYk.MouseEnter
        sender.BackColor = Color.SkyBlue
    End Sub
    Private Sub RadYk_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadYk.MouseLeave
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub
    Private Sub RadXk_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadXk.MouseEnter
        sender.BackColor = Color.SkyBlue
    End Sub
    Private Sub RadXk_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadXk.MouseLeave
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub
    Private Sub LabelGxjg_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelGxjg.MouseDown
        sender.top = 1 '设置了控件的位置更好点!
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelGxjg_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelGxjg.MouseUp
        sender.top = 0 '设置了控件的位置更好点!
        sender.left = sender.left - 1
    End Sub
    Private Sub LabelGxjg_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelGxjg.MouseEnter
        sender.BackColor = Color.SkyBlue
    End Sub
    Private Sub LabelGxjg_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelGxjg.MouseLeave
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub


    Private Sub LabelZj_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.top = 1 '设置了控件的位置更好点!
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelZj_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.top = 0 '设置了控件的位置更好点!
        sender.left = sender.left - 1
    End Sub
    Private Sub LabelZj_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.BackColor = Color.SkyBlue
    End Sub
    Private Sub LabelZj_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub


    '======================================================================================================================================
    Private Sub LabelWj_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelWj.MouseDown
        sender.top = 1 '设置了控件的位置更好点!
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelWj_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelWj.MouseEnter
        sender.BackColor = Color.SkyBlue
    End Sub
    Private Sub LabelWj_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelWj.MouseLeave
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub
    Private Sub LabelWj_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelWj.MouseUp
        sender.top = 0 '设置了控件的位置更好点!
        sender.left = sender.left - 1
    End Sub


    Private Sub LabelFy_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelFy.MouseDown
        sender.top = 1 '设置了控件的位置更好点!
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelFy_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelFy.MouseUp
        sender.top = 0 '设置了控件的位置更好点!
        sender.left = sender.left - 1
    End Sub
    Private Sub LabelFy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelFy.MouseEnter
        sender.BackColor = Color.SkyBlue
    End Sub
    Private Sub LabelFy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelFy.MouseLeave
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub
    Private Sub LabelJy_MouseDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelJy.MouseDown
        sender.top = 1 '设置了控件的位置更好点!
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelJy_MouseUp1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelJy.MouseUp
        sender.top = 0 '设置了控件的位置更好点!
        sender.left = sender.left - 1
    End Sub

    Private Sub LabelJy_MouseEnter1(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelJy.MouseEnter
        sender.BackColor = Color.SkyBlue
    End Sub
    Private Sub LabelJy_MouseLeave1(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelJy.MouseLeave
        sender.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub
    '=================================================================================================================
    Private Sub RadYk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadYk.CheckedChanged
        '没有显示就不运行
        If blnStart = False Then Exit Sub
        ' Checking RadYk disables LabelGxjg, but nothing in this handler enables it again when
        ' RadYk is unchecked.
        If RadYk.Checked = True Then LabelGxjg.Enabled = False
    End Sub

    Private Sub mnuCqbj_Click(sender As System.Object, e As System.EventArgs) Handles mnuCqbj.Click
        ' Nothing is searched unless a current word has been loaded.
        If Word.cm = Nothing Then Exit Sub
        Dim SeekKey As String
        If CxFs = "英语" Then
            Try
                ' If treePath has fewer than three items, this index throws, and the empty Catch
                ' leaves the handler without any message.
                If treePath(2) <> "综合单词" Then
                    mnuText.Text = "本项目不用手工配置!"
                    Exit Sub
                End If
            Catch ex As Exception

                Exit Sub
            End Try

        End If

        Try '把原来的主页面返回清空掉，如果是空白主页则出现异常。
            MeImg.WebBrowser1.Navigate("about:back")
        Catch ex As Exception
        End Try

        MjpdNo = 0 '单击"查词"按钮会强制读入一个有效的单词，不检查键盘和鼠标事件，因这就随机查词。

        ' The background lock is held only while the move mode is switched to 原地不动, and then
        ' released.
        BackLockYN = True
        BackMoveWay = BackMoveWayLb.原地不动
        BackLockYN = False
        SeekImgRun = False
        MsgBox("请注意：这里所提供的图片和音乐素材限用于教师和学生的教学活动，不得挪做它用！", MsgBoxStyle.Information, "提醒")
        If CxFs = "英语" Then
            ' In English mode the grid cell's value is put into the URL as is. Otherwise Word.cm
            ' is URL-encoded, so for example a space becomes "+".
            SeekKey = MeNet.DataGridView1.CurrentCell.Value
        Else
            SeekKey = HttpUtility.UrlEncode(Word.cm, Encoding.GetEncoding("GB2312")) '名称中文编码后发送出去
        End If

        ' The URL is stored on the ImgBrows type, not on the MeImg instance, so it is set before
        ' either branch below creates or navigates the image window.
        ImgBrows.curSeekUrl = "http://image.baidu.com/i?lm=3&tn=baiduimage&ct=201326592&cl=2&Word=" & SeekKey & "&s=0#pn=0"
        ' MeNet is placed at the screen's left edge, and MeGame directly to its right.
        MeNet.Left = 0
        MeGame.Left = MeNet.Width
        ForeCtrl = Nothing '光标参数和前景参数重新设定
        ' A disposed form cannot be shown again, so when the image window has been closed a new
        ' instance is created.
        If MeImg.IsDisposed = True Then
            MeImg = New ImgBrows
            MeImg.Show()
        Else
            '每次都重新加载网页，防止获取失败！
            MeImg.WebBrowser1.Navigate(ImgBrows.curSeekUrl)
            MeImg.Show()
        End If

    End Sub

    Private Sub mnuDele_Click(sender As System.Object, e As System.EventArgs) Handles mnuDele.Click
        Dim dr As Short = MsgBox("您真的要删除当前词目的媒体配置文件吗？", MsgBoxStyle.YesNo, "友情提示")
        ' MsgBox returns a MsgBoxResult, and 6 is Yes. Any other answer leaves the file untouched.
        If dr <> 6 Then Return
        Dim Filename As String = DirPath & "image\" & Word.ID.ToString & ".tif"
        ' In English mode the file is named after the word with "+", "(" and ")" removed: "make
        ' (up)" becomes "make up.tif". Otherwise it is named after the numeric Word.ID.
        If CxFs = "英语" Then Filename = DirPath & "image\" & Word.cm.Replace("+", "").Replace("(", "").Replace(")", "") & ".tif"
        If File.Exists(Filename) Then
            Try
                File.Delete(Filename)
                AutoSaveYN = False '在跳转到下一个时，不仅仅要把配置文件进行删除，而且还不能覆盖原来有的文件，分别加以防范。
                ' The in-memory flag is also written to config.xml, so auto-save stays off in the
                ' saved settings too.
                Dim abc As Boolean = ModifyXml(DirPath & "data\config.xml", "图片自动保存", "title", "False")
                BackLockYN = True '不允许背景图片改变！！！！
                ' The background goes back to a clone of SjBackImg while BackLockYN is set.
                BackImg = SjBackImg.Clone()
                MyPlay.URL = Nothing '还要停止播放音乐！！！

                BackLockYN = False
                ' The foreground and part locks are left on after a successful delete.
                ForeLockYN = True
                PartLockYN = True
                MeNet.mnuText.Text = "删除成功！"
                MeNet.mnuDele.Enabled = False
            Catch ex As Exception
                MeNet.mnuText.Text = "删除失败！"
            End Try
            ' The beep sounds after both a successful and a failed delete, but not when the file
            ' was missing.
            Beep()
        Else
            MeNet.mnuText.Text = "配置文件不存在！"
        End If
    End Sub
    Private Sub mnuSyxg_Click(sender As System.Object, e As System.EventArgs) Handles mnuSyxg.Click
        ' The text converts implicitly to Byte. Non-numeric text throws, and values above 255
        ' overflow. Fractions round to even, so "1.5" becomes 2 and "2.5" becomes 2.
        Dim X As Byte = mnuText.Text
        Select Case X
            Case 1, 2

            Case Else
                MsgBox("请在文本框中输入1或2")
                Exit Sub
        End Select
        Dim olekey As String = "d:\old.txt"
        Dim olelines() As String
        Dim chkread As Boolean = ReadFileToArray(olekey, olelines)
        Dim newfileWriter As New StreamWriter("d:\new.txt", False, Encoding.Default)
        ' The key is a setting of config.xml, not a literal of the program.
        Dim jmKey As String = ReadXml(DirPath & "data\config.xml", "转换密钥", "title")
        For i = 0 To olelines.Length - 1
            Dim linestr As String = olelines(i)
            ' For strings, comparing with Nothing also matches "", so both tests catch the same
            ' case. Conversion stops at the first blank line, and any lines after it are not
            ' written.
            If linestr = "" Or linestr = Nothing Then Exit For
            ' Each line is converted with the chosen mode X (1 or 2) and the key from config.xml,
            ' and is written to new.txt in the same order.
            Dim con As String = DcJmJmZf(linestr, X, jmKey)
            newfileWriter.WriteLine(con)
            ' The form caption shows the index of the last line processed, as progress.
            Text = i.ToString
        Next
        newfileWriter.Close()
        olelines = Nothing
        MsgBox("ok")
    End Sub
    Private Sub mnuYswj_Click(sender As System.Object, e As System.EventArgs) Handles mnuYswj.Click
        Dim objFile As String
        Dim webFile As String
        Dim chkun As Boolean
        Dim mdbName As String = MeNet.mnuText.Text
        ' Only a name of exactly four characters is accepted. Any other length returns without a
        ' message.
        If Len(mdbName) <> 4 Then Exit Sub
        objFile = DirPath & mdbName & ".mdb"
        webFile = DirPath & mdbName & ".rar"
        ' The output file's .rar extension does not decide its format; ClsZip.ZipFile does. Its
        ' Boolean result is not checked before "ok!" is shown.
        chkun = ClsZip.ZipFile(objFile, webFile)
        MsgBox("ok!")
    End Sub

    Private Sub mnuJmwj_Click(sender As System.Object, e As System.EventArgs) Handles mnuJmwj.Click
        Dim chkun As Boolean
        Dim mdbName As String = MeNet.mnuText.Text
        If Len(mdbName) <> 4 Then Exit Sub

        ' This works on the name.rar that mnuYswj_Click produces from the same four-character
        ' name, so that step must run first. YSMM and the mode "in" are passed through to
        ' JmjmFile.
        chkun = JmjmFile(DirPath & mdbName & ".rar", YSMM, "in")

        MsgBox("ok!")
    End Sub
    Private Sub mnuYswjj_Click(sender As System.Object, e As System.EventArgs) Handles mnuYswjj.Click
        ' The whole folder is packed into one archive next to it, and "ok!" is shown whatever
        ' ZipDir returns.
        Dim chkZip = ClsZip.ZipDir("E:\第二编程项目\telvivik-.Net3.0\数据库\处理的数据库\kysb", "E:\第二编程项目\telvivik-.Net3.0\数据库\处理的数据库\kysb.rar")
        MsgBox("ok!")
    End Sub

    Private Sub mnuTqwjm_Click(sender As System.Object, e As System.EventArgs) Handles mnuTqwjm.Click
        Dim SaveName As String = "g:\namelist.txt"
        ' Any previous list is removed first, so the file holds only this run's listing.
        If File.Exists(SaveName) = True Then File.Delete(SaveName)
        Dim MeIo As New StreamWriter(SaveName, False, Encoding.Default)
        Dim sFtpPath As String = "ftp://www.mysite.example/wwwroot/AutoMv/music"
        Dim sFtpUserID As String = ReadXml(DirPath & "data\config.xml", "FTP用户名", "title")
        Dim sFtpPassword As String = ReadXml(DirPath & "data\config.xml", "FTP密码", "title")
        ' 1800 is both the initial capacity and the growth step passed to GetFTPFile.
        Dim nLen As Integer = 1800
        Dim sFiles() As String = GetFTPFile(sFtpPath, sFtpUserID, sFtpPassword, nLen)
        ' The listing ends at the first slot that is Nothing.
        For i = 0 To UBound(sFiles, 1)
            If sFiles(i) Is Nothing Then Exit For
            MeIo.WriteLine(sFiles(i))
        Next
        MeIo.Close()
        MsgBox("ok!")
    End Sub
    Public Function GetFTPFile(ByVal sFtpPath As String, ByVal sFtpUserID As String, ByVal sFtpPassword As String, ByVal nLen As Integer) As String()
        Dim nCount As Integer = 0
        ' An array declared with upper bound nLen has nLen + 1 slots. The read loop needs one free
        ' slot for the Nothing that ends the listing; when the last slot is reached the array grows
        ' by nLen more, so a longer listing is read whole.
        Dim sList(nLen) As String
        Dim IoconFtp As System.Net.FtpWebRequest = CType(System.Net.WebRequest.Create(sFtpPath), System.Net.FtpWebRequest)
        ' ListDirectory returns bare names, one per line, and UseBinary False requests ASCII
        ' transfer mode for the listing.
        IoconFtp.Method = System.Net.WebRequestMethods.Ftp.ListDirectory
        IoconFtp.UseBinary = False
        IoconFtp.Credentials = New System.Net.NetworkCredential(sFtpUserID, sFtpPassword)
        Dim Ftpresponse As System.Net.FtpWebResponse = CType(IoconFtp.GetResponse(), System.Net.FtpWebResponse)
        Dim Ftpstream As System.IO.Stream = Ftpresponse.GetResponseStream
        Dim Ftpreader As New System.IO.StreamReader(Ftpstream, System.Text.Encoding.Default)
        ' Trace with nLen 2: the slots are 0 to 2. "a", "b" and "c" fill slots 0 to 2. At nCount 2
        ' the array grows to slots 0 to 4, and slot 3 receives Nothing, which ends the loop and
        ' leaves slots 3 and 4 empty.
        sList(nCount) = Ftpreader.ReadLine
        While Not IsNothing(sList(nCount))
            ' The array grows before nCount moves past the last slot, so the next ReadLine always
            ' has a slot to land in.
            If nCount = UBound(sList) Then ReDim Preserve sList(nCount + nLen)
            nCount += 1
            sList(nCount) = Ftpreader.ReadLine
        End While
        ' The reader, the response and the stream are each closed once the listing has been read.
        Ftpreader.Close()
        Ftpresponse.Close()
        Ftpstream.Close()
        Return sList
    End Function
    Private Sub UpXmlFile(ByVal bdFile As String, ByVal webFile As String)
        ' The remote file name is webFile appended to a fixed upload folder. The WebRequest
        ' returned by Create is narrowed to FtpWebRequest implicitly.
        Dim Ioconftp As FtpWebRequest = FtpWebRequest.Create("ftp://www.mysite.example/wwwroot/telvivik/up/" & webFile)
        Ioconftp.Method = WebRequestMethods.Ftp.UploadFile
        Ioconftp.Credentials = New NetworkCredential(ReadXml(DirPath & "data\config.xml", "FTP用户名", "title"), ReadXml(DirPath & "data\config.xml", "FTP密码", "title"))
        Dim readmes As New StreamReader(bdFile)
        ' The file is read as text and re-encoded as UTF-8, so the bytes sent are UTF-8 text
        ' rather than the file's raw bytes. A byte-order mark, if any, is not sent.
        Dim byText As Byte() = UTF8.GetBytes(readmes.ReadToEnd())
        readmes.Close()
        ' ContentLength is set to the exact byte count before the request stream is opened.
        Ioconftp.ContentLength = byText.Length
        Dim meStream As Stream = Ioconftp.GetRequestStream()
        meStream.Write(byText, 0, byText.Length)
        meStream.Close()
        ' Getting the response after closing the request stream completes the upload, and the
        ' response is closed straight away.
        Dim Ftpresponse As FtpWebResponse = Ioconftp.GetResponse()
        Ftpresponse.Close()
    End Sub
End Class
