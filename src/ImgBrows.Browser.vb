' Reacts to each finished top-level page in the embedded browser according to the mode held in
' CxFs: it builds a sorted keyword-to-file index from a listing page, fills FormGame's question
' table from a quiz page, or gathers picture addresses from a search result page into ystUrl.
' After each load a click handler is attached to the page's DOM. Clicks on links are routed either
' to DownImgForUrl or to MeNet.MyPlay. DownImgForUrl streams the file into DirPath's tempImg
' folder while driving MeNet.ProgressBar1, then installs it as background or foreground according
' to the texts of mnuBjQj and mnuDtJt. A click carrying a "pn:'" number can only resolve after a
' search page load has filled ystUrl.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.IO
Imports System
Imports System.Web.Mail
Imports ICSharpCode.SharpZipLib.GZip
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Net

Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only raises blnImgBrowsStart once the form has been displayed.
    ''' </summary>
    Private Sub ImgBrows_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Me.blnImgBrowsStart = True

    End Sub
    ''' <summary>
    ''' Unchecks MeNet.mnuCqbj, empties the page list that the "开始" branch fills so the next load
    ''' starts from nothing, and moves MeNet and MeGame back to the top of the screen.
    ''' </summary>
    Friend Sub ImgBrows_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        MeNet.mnuCqbj.Checked = False
        ImgTpList.Clear()
        MeNet.Top = 0
        MeGame.Top = 0
    End Sub
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        '这个是一个网页加载完时会触发的事件。在里面加个判断就可以了。就像这样:
        If e.Url <> sender.Document.Url Then Exit Sub
        '只有当传入的地址与当前地址相同时才是网页加载完毕了。不然就是页面中有另一个框架的内容加载完毕了。

        Dim Sjz As String
        Dim pgUrl As String
        Dim a As Integer
        Dim aa As Integer
        Dim cc As Integer
        Dim i As Integer
        Dim k As IEnumerator(Of String)
        ' BAIDU_STEP comes from the text after the first "=" in the URL's last five characters; a
        ' URL ending "&pn=60" gives "pn=60", then "60", then 60. Without "=", InStr returns 0, Mid
        ' keeps all five characters and Val yields the leading number or 0, so "x.htm" gives 0.
        pgUrl = Microsoft.VisualBasic.Right(e.Url.ToString, 5)
        aa = InStr(pgUrl, "=")
        BAIDU_STEP = Val(Mid(pgUrl, aa + 1))

        ' Scrolls the page in MeImg's browser, not this form's, 150 pixels down.
        MeImg.WebBrowser1.Document.Window.ScrollTo(New System.Drawing.Point(0, 150))
        '以下将事件应用到 DOM Document 对象
        If WebBrowser1.ReadyState = WebBrowserReadyState.Complete Then WebBrowser1.Document.AttachEventHandler("onclick", AddressOf web_click)

        ' In "开始" mode the page body is plain text with one file name per line, each holding its
        ' keywords between the first "_" and the following ".".
        If CxFs = "开始" Then
            '生成问题菜单的内容。

            Dim strNrX As String
            Dim jp() As String
            Dim jp1() As String
            Dim j As Integer
            Dim ii As Integer

            strNrX = WebBrowser1.Document.Body.InnerText

            'strNrX中不能含有空行。如果有时可能会显示所有的
            '"文字内容"或“题目内容”。

            '以下生成数组====================================
            jp = (strNrX).Split(Microsoft.VisualBasic.vbCrLf)
            ' Each whole line goes into ImgTpList, then is cut to its keyword part and split on
            ' "-": "a_cat-dog.jpg" becomes "cat-dog.jpg", then "cat-dog", then the keywords "cat"
            ' and "dog".
            For ii = 0 To UBound(jp)
                strNrX = jp(ii)    '产生一页数据
                ImgTpList.Add(strNrX)
                j = InStr(strNrX, "_")
                strNrX = Mid(strNrX, j + 1)   '产生关键词汇总 到"_"前的所有字符.
                j = InStr(strNrX, ".")
                strNrX = Mid(strNrX, 1, j - 1) '产生关键词汇总 到"_"后的所有字符.

                Dim aa2000() As String
                aa2000 = (strNrX).Split(New Char() {"-"c})
                For i = 0 To UBound(aa2000)
                    ' ImgGjcList and ImgPathList are parallel, so index k of one belongs to index
                    ' k of the other. A known keyword gets the line appended after a comma. A new
                    ' keyword is added only when Val gives 0, so "12" is dropped while "cat" or
                    ' "a12" is kept.
                    j = ImgGjcList.IndexOf(aa2000(i))
                    If j >= 0 Then '关键字已存在
                        ImgPathList.Item(j) += ("," & jp(ii))
                    Else   '在imgGjcList 列表中没有发现字符gjc(H)中的内容。
                        If Val(aa2000(i)) = 0 Then
                            ImgGjcList.Add(aa2000(i))
                            ImgPathList.Add(jp(ii))
                        End If
                    End If
                Next
            Next


            '以下开始排序==============================
            Dim num As Integer
            num = ImgGjcList.Count
            Dim KeyS() As String    '关键词数组
            Dim value() As String   '相应序号
            ReDim KeyS(num - 1)
            ReDim value(num - 1)
            For i = 0 To num - 1
                KeyS(i) = ImgGjcList(i)
                value(i) = ImgPathList(i)
            Next
            ' Array.Sort with two arrays orders KeyS and moves each value entry in step, so the
            ' pairing survives; both lists are then refilled in sorted order.
            Array.Sort(KeyS, value)
            ImgGjcList.Clear()
            ImgPathList.Clear()
            For i = 0 To num - 1
                ImgGjcList.Add(KeyS(i))
                ImgPathList.Add(value(i))
            Next
            KeyS = Nothing
            value = Nothing

            ' The tree is re-enabled only once the sorted index is complete.
            MeNet.TreeView1.Enabled = True
            MeNet.mnuText.Text = "就绪"
        ElseIf CxFs = "试题" Then
            Dim i2, j2, jj As Integer
            Dim strNrX As String
            Dim jp() As String
            strNrX = WebBrowser1.Document.Body.InnerText
            jp = (strNrX).Split(New Char() {Microsoft.VisualBasic.vbCrLf})
            ' jj is capped at 49, so at most 50 rows are filled. Column 0 holds the title, columns
            ' 1 to 4 the options, and column 5 the answer.
            jj = jp.Length - 1
            If jj > 49 Then jj = 49
            ReDim FormGame.jlMj(0 To jj, 0 To 5)
            Dim jp1() As String
            Dim gym As String
            Dim jcM As String
            Dim ya As Boolean
            Dim ia As Integer
            Dim sjs() As Short
            Dim stList() As String
            '以下开始获取50个不重复的随机数===========================
            Dim bb As New Collection '使用集合创建一个没有重复条目的集合

            Randomize()
            Do
                ' This loop exits only after drawing an index not yet in bb. The outer loop asks for
                ' jj + 1 questions, at most 50 and never more than the page has lines.
                Do
                    a = Int(Rnd() * jp.Length)
                    If Not bb.Contains(a.ToString) Then    '检测 bb 中是否存在 a 的条目。
                        ' Collection.Contains looks up by key, so the drawn index is stored under
                        ' its string form to make later draws of the same index detectable.
                        bb.Add(a, a.ToString)
                        Exit Do
                    End If
                Loop

                jcM = jp(a)
                ' The title runs up to and including the first full-width colon. With no colon, a
                ' is 0, the title is empty and the whole line becomes option text.
                a = InStr(jcM, "：")   '此处为冒号格式。
                gym = Mid(jcM, 1, a)   '选项卡的标题行==================

                ' The title is padded by length. At 18 characters or fewer it gets a line break
                ' before and after, at 19 to 35 only a trailing one, and at 36 or more it is left
                ' unchanged.
                If gym.Length <= 18 Then '在两行中跨中间
                    gym = vbCrLf & gym & vbCrLf
                ElseIf gym.Length < 36 Then '在第一行最后跨上一行
                    gym = gym & vbCrLf
                End If
                FormGame.jlMj(i2, 0) = gym
                jcM = Mid(jcM, a + 1)
                ' Slot 5 takes the first "-" part as the answer letter. Slots 1 to 4 take the
                ' parts at the four shuffled indices from GetSjs, each passed through WordToLine.
                jp1 = jcM.Split(New Char() {"-"c})   '四个选项还有答案===========
                FormGame.jlMj(i2, 5) = jp1(0) '正确答案的字母
                ya = GetSjs(0, 3, sjs) '获取四个不重复的随机数
                jcM = jp1(sjs(0))

                FormGame.jlMj(i2, 1) = WordToLine(jcM, 2, 1000)
                jcM = jp1(sjs(1))
                FormGame.jlMj(i2, 2) = WordToLine(jcM, 2, 1000)
                jcM = jp1(sjs(2))
                FormGame.jlMj(i2, 3) = WordToLine(jcM, 2, 1000)
                jcM = jp1(sjs(3))
                FormGame.jlMj(i2, 4) = WordToLine(jcM, 2, 1000)

                i2 = i2 + 1
            Loop While i2 <= jj
            ' Sets up the ten quiz choices and resets the quiz counters and start time. CxFs is
            ' switched to "词句考场", so a later page load falls to the final branch unless the mode
            ' is set again.
            MeNet.ComBox.Items.Clear()
            stList = {"试题1", "试题2", "试题3", "试题4", "试题5", _
                    "试题6", "试题7", "试题8", "试题9", "试题10"}
            MeNet.ComBox.Items.AddRange(stList)
            MeNet.ComBox.Text = "试题1"
            stList = Nothing
            MeNet.ComBox.Visible = True
            MeNet.RichTextBox1.Text = "词句考场游戏规则：" & vbCrLf & _
                    "    每套试题50题，每题2分，每题限定时间一分钟，时间到自动进入下一题；鼠标只能在【甲乙丙丁】和【下一题】处可点击；换试题在主窗口底部的下拉列表框中选择。"
            '以上是为主窗口中的说明行设置内容。
            FormGame.zjcsSelect = 0   '当前试题编号。
            MjpdNo = 0 : FormGame.yxjf = 0
            FormGame.startTime = Now   '开始做试题的当前时间
            CxFs = "词句考场"
            FormGame.ylYN = True
            MeNet.Cursor = Cursors.Arrow
            MeNet.TreeView1.Enabled = True
        Else
            '================如果不是开始的那一次网页下载============ 
            If BAIDU_ARR = Nothing Then BAIDU_ARR = "{""thumbURL"":"""

            ' The HTML is cut to start right after the 11-character marker; if the marker is
            ' absent, InStr gives 0 and the first ten characters are dropped. When "相关搜索" lies
            ' past position 4, the text keeps only its first a-4 characters, which drops the
            ' marker and the three characters before it.
            Sjz = WebBrowser1.Document.Body.InnerHtml
            Sjz = Mid(Sjz, InStr(Sjz, "看看输入的文字是否有误") + 11)
            a = InStr(Sjz, "相关搜索")
            If a > 4 Then Sjz = Mid(Sjz, 1, InStr(Sjz, "相关搜索") - 4)
            If InStr(Sjz, "无法找到该页") > 0 Then Exit Sub


            Dim stjList() As String
            ' Splitting on double quotes makes each quoted attribute value its own element. Kept
            ' values end in ".jpg" or ".jpeg" (any case) or ".gif" (exact case), start with
            ' "http:" and lack "gp=0". After a hit, i += 13 plus the loop step skips 13 elements,
            ' so a hit at 20 means 34 is examined next.
            stjList = Sjz.Split(New Char() {""""c})
            Dim imgUrl As String
            Dim ptYyl As ArrayList
            Dim strList As String
            Dim strPath As String
            ptYyl = New ArrayList
            For i = 0 To UBound(stjList)
                imgUrl = Trim(stjList(i))
                If Microsoft.VisualBasic.Right(imgUrl, 4).ToLower = ".jpg" OrElse Microsoft.VisualBasic.Right(imgUrl, 5).ToLower = ".jpeg" Then
                    a = InStr(imgUrl, "gp=0")
                    If a < 1 And Mid(imgUrl, 1, 5) = "http:" Then
                        ptYyl.Add(imgUrl)
                        i = i + 13
                    End If
                ElseIf Microsoft.VisualBasic.Right(imgUrl, 4) = ".gif" And Mid(imgUrl, 1, 5) = "http:" Then
                    a = InStr(imgUrl, "gp=0")
                    If a < 1 Then
                        ptYyl.Add(imgUrl)
                        i = i + 13
                    End If
                End If
            Next
            ' The copy keeps the order of discovery, so the number after "pn:'" in a clicked link
            ' picks the matching entry. With nothing found, the bound of -1 gives an empty array.
            ystUrl = New String(ptYyl.Count - 1) {}
            For i = 0 To ptYyl.Count - 1
                ystUrl(i) = ptYyl.Item(i)
            Next

            ' Clears the folder before new downloads. Any deletion error leaves the loop, so the
            ' files after a locked one stay.
            strPath = DirPath & "picture\tempImg"
            If Directory.Exists(strPath) Then   '清空temp图片文件夹.
                Try
                    For Each strList In My.Computer.FileSystem.GetFiles(strPath)
                        File.Delete(strList)
                    Next
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Setting Cancel through the by-reference flag tells whoever raised the new-window request to
    ''' suppress it.
    ''' </summary>
    Private Sub NewWindow2(ByRef ppDisp As Object, ByRef Cancel As Boolean)
        Cancel = True
    End Sub
    ''' <summary>
    ''' Acts only when the focused element is an anchor. A remote link that does not end in ".wma"
    ''' is resolved with ModImg.getImgUrl and saved under Word.cm stripped of "+", "(" and ")". A
    ''' link with "pn:'" indexes ystUrl. A local link yields a picture from its src value or a music
    ''' address for MyPlay.
    ''' </summary>
    Sub web_click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tagName As String
        Dim imgUrl As String
        Dim pp1 As String
        Dim jp1 As Integer
        Dim imgNo As String
        Dim gifwjm As String
        Dim rwj As String
        tagName = WebBrowser1.Document.ActiveElement.TagName

        MeNet.mnuText.Text = ""
        If WebBrowser1.Document.ActiveElement.TagName = "A" Then

            Dim imgUrl_1 As String
            Dim p As String
            Dim a As String
            Dim i As Integer

            p = WebBrowser1.Document.ActiveElement.GetAttribute("href")  '本地路径
            a = WebBrowser1.Document.ActiveElement.InnerHtml         '获取原来源码

            imgUrl = Nothing
            If Mid(p, 1, 8) = "file:///" Then   '如果是本地路径
            Else
                ' For a remote link the method always exits inside this block, so the "pn:'"
                ' lookup below is reached only by local links and ".wma" links.
                If LCase(Microsoft.VisualBasic.Right(p, 4)) <> ".wma" Then
                    imgUrl_1 = ModImg.getImgUrl(p)
                    If imgUrl_1 Is Nothing Then Exit Sub
                    imgUrl = imgUrl_1.Replace("\", "")
                    Dim a1 As String
                    a1 = Word.cm
                    a1 = a1.Replace("+", "")
                    a1 = a1.Replace("(", "")
                    a1 = a1.Replace(")", "")
                    DownImgForUrl(imgUrl, a1)
                    Exit Sub
                End If
            End If
            ' For inner HTML "...pn:'7',..." the text after the match is "7',...", and Val gives
            ' 7. The download uses ystUrl(7) and is saved as "7" only when ystUrl has more than 7
            ' entries.
            i = InStr(a, "pn:'")
            If i > 0 Then   '查原图
                a = Mid(a, i + 4)
                Dim j As Integer
                j = Val(a) '获得下载下来的编号
                If ystUrl IsNot Nothing AndAlso ystUrl.Length > j Then
                    imgUrl = ystUrl(j)
                    imgUrl = Replace(imgUrl, "\", "")
                    DownImgForUrl(imgUrl, j.ToString)
                Else
                    MeNet.mnuText.Text = "图片下载失败！"
                    Exit Sub
                End If
            Else
                If Mid(p, 1, 8) = "file:///" Then
                    ' Mid(a, i + 5) skips the five characters `src="`. Cutting at three before
                    ' "width" drops the closing quote and the space: `src="x/imageslt/p.jpg"
                    ' width` gives "x/imageslt/p.jpg", which then becomes "x/imagezy/p.jpg".
                    i = InStr(a, "src")
                    If i > 0 Then
                        a = Mid(a, i + 5)
                        i = InStr(a, "width")
                        If i > 3 Then   '实际是宽大于三的是图片，是三的是音乐
                            a = Mid(a, 1, i - 3)
                            a = Replace(a, "imageslt", "imagezy")
                            If CxFs = "英语" Then
                                gifwjm = Word.cm
                                gifwjm = gifwjm.Replace("+", "")
                                gifwjm = gifwjm.Replace("(", "")
                                gifwjm = gifwjm.Replace(")", "")
                                ' The file name pairs the cleaned Word.cm in "英语" mode, or Word.ID
                                ' otherwise, with the hash code of the picture path.
                                imgNo = gifwjm & "-" & a.GetHashCode.ToString
                            Else
                                imgNo = Word.ID & "-" & a.GetHashCode.ToString
                            End If
                            DownImgForUrl(a, imgNo)

                        End If
                    Else
                        pp1 = "http://www.music-site.example/AutoMv\music\" & a
                        MeNet.MyPlay.URL = pp1
                    End If
                ElseIf imgUrl <> Nothing Then
                    MjpdNo = MjpdNo + 1
                    DownImgForUrl(imgUrl, MjpdNo.ToString)
                Else '                           如果音乐文件
                    If Microsoft.VisualBasic.LCase(Microsoft.VisualBasic.Right(p, 4)) = ".wma" Then
                        rwj = "http://www.music-site.example/AutoMv\music\" & a
                        MeNet.MyPlay.URL = rwj
                    End If
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' The local name is imgNo plus the URL's last four characters, so "…/a.gif" with imgNo "7"
    ''' becomes DirPath &amp; "tempImg\7.gif". Success is judged afterwards from the saved file, not
    ''' from the transfer.
    ''' </summary>
    Private Sub DownImgForUrl(ByVal imgUrl As String, ByVal imgNo As String)
        Dim tp As String

        MeNet.ProgressBar1.Visible = True
        Dim imgLxYhm As String
        imgLxYhm = Microsoft.VisualBasic.Right(imgUrl, 4)      '图片类型或音乐文件基本名称：包括类型
        tp = DirPath & "tempImg\" & imgNo & imgLxYhm    '新图片文件的完整的路径文件名：包括类型
        Try

            ' Copies through a 1025-byte buffer until Read returns 0. Any network or file error
            ' lands in the empty Catch, and the size check below then decides success or failure.
            Dim bFile(0 To 1024) As Byte
            Dim hRequest As System.Net.HttpWebRequest
            Dim hResponse As System.Net.HttpWebResponse
            Dim hStream As System.IO.Stream
            Dim iReadLen As Integer
            Dim iFileLen As Long
            Dim wStream As System.IO.Stream
            Dim i As Long


            hRequest = System.Net.WebRequest.Create(imgUrl)
            hResponse = hRequest.GetResponse()
            ' A response with no stated length gives -1, which ProgressBar.Maximum rejects, so the
            ' bar then shows no progress.
            iFileLen = hResponse.ContentLength

            If iFileLen > 0 Then MeNet.ProgressBar1.Maximum = iFileLen  '设置进度条的长度
            hStream = hResponse.GetResponseStream()
            wStream = New FileStream(tp, FileMode.Create)

            iReadLen = hStream.Read(bFile, 0, bFile.Length)
            i = 0
            While iReadLen > 0
                wStream.Write(bFile, 0, iReadLen)
                iReadLen = hStream.Read(bFile, 0, bFile.Length)
                i = iReadLen + i
                If iFileLen > 0 Then MeNet.ProgressBar1.Value = i   '进度条显示
            End While

            wStream.Close()
            hStream.Close()
        Catch ex As Exception


        End Try
        ' A missing file, or one of 3000 bytes or fewer, is treated as a failed download, reported
        ' and deleted.
        If File.Exists(tp) Then
            Dim m As New FileInfo(tp)
            Dim len As Long
            len = m.Length
            If len > 3000 Then
                ' In the background case the file is also copied to a path named by Word.ID. An
                ' animated file counts its frames along the first frame dimension; with more than
                ' one frame mnuComb is set to "原地不动", and a single frame narrower than MeGame's
                ' display area is stretched to that area. A still image is always stretched to
                ' fill it.
                If mnuBjQj.Text = "背景" Then   '是背景  ==============
                    Dim cpx As Integer  '产品 幅 
                    Dim tp22 As Bitmap
                    cpx = 1
                    BackImgBdPath = DirPath & "tempimg\" & Word.ID.ToString & imgLxYhm

                    If mnuDtJt.Text = "动态" Then  '是背景中的动态图片时：================

                        tp22 = New Bitmap(NativePath(tp))
                        Dim FrameDim As New FrameDimension(tp22.FrameDimensionsList(0))
                        cpx = tp22.GetFrameCount(FrameDim)
                        If cpx > 1 Then
                            mnuComb.Text = "原地不动"
                        ElseIf tp22.Width < MeGame.DisplayRectangle.Width Then
                            tp22 = New Bitmap(tp22, MeGame.DisplayRectangle.Width, MeGame.DisplayRectangle.Height) '自定义大小
                        End If
                    Else '是背景中的静态图片时：==================
                        cpx = 1
                        tp22 = ModFunction.GetImgForArray(tp)
                        tp22 = New Bitmap(tp22, MeGame.DisplayRectangle.Width, MeGame.DisplayRectangle.Height) '自定义大小===============
                    End If
                    Try
                        File.Copy(tp, BackImgBdPath, True)
                    Catch ex As Exception
                    End Try
                    ' BackLockYN stays True while BackImg and BackDhzs are swapped. Clone is taken
                    ' so that BackImg outlives the Dispose of tp22 below.
                    BackLockYN = True   '半透使用后需变为False，并将FGZeLoad = True 重新装载前景图片==================
                    BackImg = tp22.Clone
                    BackDhzs = cpx
                    BackLockYN = False
                    tp22.Dispose()
                Else  '前景时================前景时
                    ' The foreground keeps both its web address and its local path. GIFs get
                    ' MakeTransparent, and the image is centred: with MeGame 800 wide and the
                    ' image 300 wide, fx is 250. fy is centred on the display area's height.
                    ForeImgWebPath = imgUrl
                    ForeImgBdPath = tp
                    Dim cpx As Integer  '产品 幅 
                    Dim tp2 As Bitmap
                    cpx = 1
                    If mnuDtJt.Text = "动态" Then  '是前景中的动态图片时：================

                        tp2 = New Bitmap(NativePath(tp))
                        Dim FrameDim As New FrameDimension(tp2.FrameDimensionsList(0))
                        cpx = tp2.GetFrameCount(FrameDim)
                        If imgLxYhm.ToLower = ".gif" Then
                            tp2.MakeTransparent()
                        End If
                        ForeLockYN = True   '半透使用后需变为False，并将FGZeLoad = True 重新装载前景图片==================
                        ForeImg = tp2.Clone
                        ForeImg0 = ForeImg
                        fx = (MeGame.Width - ForeImg.Width) / 2
                        fy = (MeGame.DisplayRectangle.Height - ForeImg.Height) / 2
                        fw = ForeImg.Width
                        fh = ForeImg.Height
                        ForeDhzs = cpx
                        ForeLockYN = False
                    Else '是前景中的静态图片时：==================

                        tp2 = ModFunction.GetImgForArray(tp)
                        If imgLxYhm.ToLower = ".gif" Then
                            tp2.MakeTransparent()
                        End If
                        ForeLockYN = True   '半透使用后需变为False，并将FGZeLoad = True 重新装载前景图片==================
                        ForeImg = tp2.Clone
                        ForeImg0 = ForeImg
                        fx = (MeGame.Width - ForeImg.Width) / 2
                        fy = (MeGame.DisplayRectangle.Height - ForeImg.Height) / 2
                        fw = ForeImg.Width
                        fh = ForeImg.Height
                        ' A still foreground always counts as one frame, unlike the animated
                        ' branch, which stores the counted frames.
                        ForeDhzs = 1
                        ForeLockYN = False
                    End If
                    tp2.Dispose()
                End If
            Else
                Try
                    MeNet.mnuText.Text = "图片下载失败！"
                    File.Delete(tp)
                Catch ex As Exception
                End Try
            End If
        Else
            Try
                MeNet.mnuText.Text = "图片下载失败！"
                File.Delete(tp)
            Catch ex As Exception
            End Try
        End If

        ' Resets the bar after every attempt, since a successful download may have set Maximum to
        ' the file length.
        MeNet.ProgressBar1.Value = 0
        MeNet.ProgressBar1.Maximum = 100
    End Sub
End Class
