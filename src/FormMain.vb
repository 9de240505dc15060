Option Strict Off
Option Explicit On
Imports System.Security.Cryptography
Imports System.Management
Imports System.Text
Imports System.Net
Imports System.IO
Imports System.IO.Compression

Public Class FormMain
    ''' <summary>
    ''' Scratch holder for values read from the config file; reused for the auto-update flag and for
    ''' the data version stamp in Shown.
    ''' </summary>
    Dim xmlValue As String
    ''' <summary>
    ''' Reused path of whichever local file is being handled at the moment: marker file, updater,
    ''' downloaded archives, .tif copies and the registration record.
    ''' </summary>
    Dim bdFile As String
    ''' <summary>
    ''' Snapshot of BackImg sized to the form's display width and 70 pixels less than its height. It
    ''' is built once in Load for the "当前词目配置上传" title and drawn on every Paint.
    ''' </summary>
    Dim myPic As Bitmap
    ''' <summary>
    ''' Built once from DirPath when the form is constructed; every ReadXml and ModifyXml call in
    ''' this form uses this path.
    ''' </summary>
    Dim xtpzFile As String = DirPath & "data\config.xml"
    ''' <summary>
    ''' The process ends at once if the config file is missing. Otherwise the form is laid out in
    ''' one of two modes. If a form named "FormNet" is open, this form acts as a dialog whose
    ''' behaviour depends on its Text. If not, it is the startup splash screen.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not File.Exists(xtpzFile) Then
            MsgBox("系统配置文件【" & xtpzFile & "】损坏，请重新安装！", vbInformation, "友情提示")
            End
        End If
        ' Puts LinkLabel1 and Button1 directly above ProgressBar1; the title-specific branches
        ' below may move them again.
        LinkLabel1.Top = ProgressBar1.Top - LinkLabel1.Height
        Button1.Top = ProgressBar1.Top - Button1.Height
        If Application.OpenForms.Item("FormNet") IsNot Nothing Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            Me.Location = New Point(0, MeNet.Top)
            If Me.Text = "用户注册" Then
                ' Comparing with Nothing tests for the default value, so the machine id is
                ' computed only once and then kept in the shared Jqm.
                If Jqm = Nothing Then
                    Jqm = GetMachineId()
                End If
            ElseIf Me.Text = "英语单词分解" Then
                ProgressBar1.Visible = False
                ProgressBar2.Visible = False
                Me.ControlBox = True
                ' Built at run time and added to Controls, so it exists only on the "英语单词分解"
                ' dialog.
                Dim Label1 As New System.Windows.Forms.Label
                Label1.Font = New System.Drawing.Font("宋体", "10")
                Label1.Text = "单词分解格式：" & vbCrLf & _
                              "如 ""abed"" 须写成 a+bed ,而 ""shoolhouse"" 则可写成 shool+(ho+use) " & vbCrLf & _
                              "尊敬的用户，如果这项工作您做得较多，期望您能把【" & DirPath & "data\yyfj.txt】文件发给作者邮箱：oblalio@yahoo.com.cn"
                Label1.Location = New System.Drawing.Point(5, 50)
                ' The label fills the display area below y = 50 with a 5 pixel margin on each
                ' side.
                Label1.Size = New System.Drawing.Size(Me.DisplayRectangle.Width - 10, Me.DisplayRectangle.Height - 50)
                Label1.Visible = True
                Me.Controls.Add(Label1)
                Button1.Left = Me.DisplayRectangle.Width - Button1.Width - 5
            ElseIf Me.Text = "当前词目配置上传" Then
                ProgressBar1.Top = Me.DisplayRectangle.Height - ProgressBar1.Height - 5
                Button1.Top = ProgressBar1.Top - Button1.Height - 2
                Button1.Text = "提交"
                If Jqm = Nothing Then
                    Jqm = GetMachineId()
                End If
                Dim myW As Integer = Me.DisplayRectangle.Width
                Dim myH As Integer = Me.DisplayRectangle.Height - 70
                ' BackLockYN is held True only while BackImg is drawn into the snapshot and is
                ' reset right after. The Graphics is disposed, but the bitmap is kept for Paint.
                myPic = New System.Drawing.Bitmap(myW, myH)
                Dim myGraphics As Graphics = Graphics.FromImage(myPic)
                BackLockYN = True
                myGraphics.DrawImage(BackImg, 0, 0, myW, myH)
                BackLockYN = False
                myGraphics.Dispose()
                TextBox1.Visible = False
                ProgressBar1.Visible = False
            Else
                ProgressBar1.Visible = False
            End If
        Else
            ' Splash mode uses a borderless, stretched cover image. It also reads the local
            ' version into BdBbh, which Shown checks for emptiness.
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.BackgroundImageLayout = ImageLayout.Stretch
            Me.BackgroundImage = My.Resources.启动封面2
            BdBbh = ReadXml(xtpzFile, "版本号", "title")
        End If
    End Sub
    ''' <summary>
    ''' Draws straight onto the form on each repaint rather than through controls; only two titles
    ''' produce any output.
    ''' </summary>
    Private Sub FormMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim myStr As String
        Select Case Me.Text
            Case Is = "关于清词丽句"
                Dim v_date As String = ReadXml(xtpzFile, "更新日期", "title")
                myStr = "当前版本：" & BdBbh & vbCrLf & "版权所有：calbenex" & vbCrLf & "邮箱：oblalio@yahoo.com.cn" & vbCrLf & _
                                     "QQ：123456789" & vbCrLf & _
                                     "更新日期：" & v_date & vbCrLf & _
                                     "网站：http://www.torroren.cn"
                e.Graphics.DrawString(myStr, New Font("宋体", 12), Brushes.Black, 5, 5)
                ' The picture sits 10 pixels from the right edge and 50 pixels above the bottom.
                ' For example, a 400 wide area and a 120 wide image give x = 270.
                Dim myX As Int16 = Me.DisplayRectangle.Width - My.Resources.讲课男孩.Width - 10
                Dim myY As Int16 = Me.DisplayRectangle.Height - My.Resources.讲课男孩.Height - 50
                e.Graphics.DrawImage(My.Resources.讲课男孩, myX, myY)
            Case Is = "当前词目配置上传"
                ' myPic is set only by Load for this title, so it can still be Nothing here.
                If myPic IsNot Nothing Then
                    e.Graphics.DrawImage(myPic, 0, 0)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Runs after the form is first displayed, so the splash stays visible while the version and
    ''' data checks below run. In dialog mode it only finishes the layout.
    ''' </summary>
    Private Sub FormMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim sjkFile As String
        Dim Result As Boolean
        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
        ' When offline, Jqm is set to the fixed value 12345 instead of a computed machine id.
        If NetLinkYN Then
            If Jqm = Nothing Then
                Jqm = GetMachineId()
            End If
        Else
            Jqm = 12345
        End If
        Word.userName = "用户：" & Jqm.ToString
        If Application.OpenForms.Item("FormNet") IsNot Nothing Then
            Button1.Visible = True
            Me.Top = MeNet.Top
            If Me.Text = "用户注册" Then
                Me.Left = 0
                ProgressBar1.Visible = True
                TextBox1.Visible = True
                TextBox1.Text = "机器码：" & Jqm
                Me.ControlBox = True
                LinkLabel1.Top = Me.Height - 70
                LinkLabel1.Visible = True
                Button1.Text = "提交"
                Button1.Top = LinkLabel1.Top
            ElseIf Me.Text = "当前词目配置上传" Then
                Me.ControlBox = True
                ' Centres the form horizontally; for example, SCREEN_W 1024 and width 600 give a
                ' left of 212.
                Me.Left = (SCREEN_W - Me.DisplayRectangle.Width) / 2
                Me.Top = MeImg.Top
            ElseIf Me.Text = "英语单词分解" Then
                TextBox1.Visible = True
                TextBox1.Font = New System.Drawing.Font("Times New Roman", 14)
                TextBox1.Text = Word.cm
                TextBox1.Height = 30
                TextBox1.Multiline = True
                TextBox1.Focus()
                TextBox1.Top = 10
                Button1.Top = Me.DisplayRectangle.Height - Button1.Height - 10
                ' Leaving here skips the final ProgressBar1.Value = 100; Load already hid both
                ' bars for this title.
                Exit Sub
            Else
                Button1.Top = Me.Height - Button1.Height - 40
                TextBox1.Visible = False
                LinkLabel1.Visible = False
            End If
        Else
            ProgressBar1.Value = 1
            Dim d1Time As Date = System.DateTime.Now
            ProgressBar1.Value = 5
            If NetLinkYN Then
                ProgressBar1.Value = 5
                Dim netBbhFile As String = "http://www.torroren.cn/telvivik/bbh.txt"
                Dim netBbhArr() As String = Nothing
                Result = NetFileReadToArray(netBbhFile, netBbhArr)
                ProgressBar1.Value = 10
                ' If the read fails, the fixed password is used and any local archives are still
                ' processed. The app is then marked offline and control passes to MeNet, skipping
                ' every update check below.
                If Not Result Then
                    '如果没有网络，默认运行用户密码
                    YSMM = "<DATA_PASSWORD>"
                    Call sjkYcl()
                    NetLinkYN = False
                    MeNet.Show()
                    Me.Hide()
                    Exit Sub
                End If
                NetBbh = netBbhArr(0) : Hxdm = netBbhArr(1) : NetSjkBbh = netBbhArr(5) : _
                BAIDU_ID = netBbhArr(2)
                Dim baiduStr As String = netBbhArr(3)
                ' Splits a "step,rest" field. For example, "30,abc" gives InStr 3, BAIDU_STEP = 30
                ' and BAIDU_ARR = "abc". The field must contain a comma, because Mid with a length
                ' of -1 throws.
                Dim myP1 As Int16 = InStr(baiduStr, ",")
                BAIDU_STEP = Val(Mid(baiduStr, 1, myP1 - 1))
                BAIDU_ARR = Mid(baiduStr, myP1 + 1)
                YSMM = netBbhArr(6)
                netBbhArr = Nothing
            End If
            Call sjkYcl()
            Dim Msg As String
            ProgressBar1.Value = 15
            Msg = "配置文件【" & xtpzFile & "】损坏，请恢复或重新安装！"
            ' An empty BdBbh means Load could not read the version key, so the process ends.
            If BdBbh = "" Then
                MsgBox(Msg, vbInformation, "友情提示")
                End
            End If
            ' The marker file makes NetBbh the recorded local version. The marker is deleted only
            ' if the config write succeeded, so a failed write is retried at the next start.
            bdFile = DirPath & "telvivik.txt"
            If File.Exists(bdFile) Then
                Result = ModifyXml(xtpzFile, "版本号", "title", NetBbh)
                BdBbh = NetBbh
                If Result = False Then
                    MsgBox("写配置文件出错！", vbInformation, "友情提示")
                Else
                    File.Delete(bdFile)
                End If
            End If
            ProgressBar1.Value = 20
            ' AutoSjYN is used as a Boolean in the condition below, so the text stored under this
            ' key must convert to one.
            xmlValue = ReadXml(xtpzFile, "阴影颜色", "title") : AutoSjYN = xmlValue
            ' An update is offered only when online, when the local version is positive and
            ' numerically below the server's, and when auto-update is on. For example, local "2.1"
            ' and server "2.3" give 2.1 < 2.3.
            If NetLinkYN AndAlso Val(BdBbh) > 0 AndAlso Val(BdBbh) < Val(NetBbh) AndAlso AutoSjYN Then
                ' The server version is written under this key before the user answers.
                Result = ModifyXml(xtpzFile, "游戏级别", "title", NetBbh)
                Msg = "有新版本可升级，是否马上进行？" & vbCrLf
                Msg &= "若此次不升级或升级失败，你还可以选择手工升级！"
                Dim Style As Int16 = MsgBox(Msg, MsgBoxStyle.YesNo, "友情提示")
                If Style = vbYes Then
                    bdFile = DirPath & "telvivikGx.exe"
                    Dim myP As Process
                    If File.Exists(bdFile) Then
                        ' Starts the updater hidden, then ends this process at once with End.
                        myP = New Process()
                        myP.StartInfo.FileName = bdFile
                        myP.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        myP.StartInfo.CreateNoWindow = True
                        myP.Start()
                        End
                    Else
                        MsgBox("文件【telvivikGx.exe】丢失，不能更新！", vbInformation, "友情提示")
                    End If
                End If
            Else
                ' When no update is offered, NetBbh is reset to the local version, so later code
                ' sees the two as equal.
                NetBbh = BdBbh
            End If
            ProgressBar1.Value = 25
            LinkLabel1.Visible = False
            '读数据库标识
            xmlValue = ReadXml(xtpzFile, "数据库标签", "title")
            ProgressBar1.Value = 30
            ' Uses the same test as the program update, applied to the data stamp and NetSjkBbh.
            If NetLinkYN AndAlso Val(xmlValue) > 0 AndAlso Val(xmlValue) < Val(NetSjkBbh) AndAlso AutoSjYN Then
                Msg = "数据库有新数据，是否马上更新？" & vbCrLf
                Msg &= "若此次不升级或升级失败，你还可以选择手工升级！"
                Dim Style As Int16 = MsgBox(Msg, MsgBoxStyle.YesNo, "友情提示")
                If Style = vbYes Then
                    Dim url As String = "http://www.torroren.cn/telvivik/kysb.rar"
                    bdFile = DirPath & "data\kysb.rar"
                    ' An existing kysb.rar is reused instead of being downloaded again.
                    If Not File.Exists(bdFile) Then
                        Result = DownLoadData(url, bdFile)
                    Else
                        Result = True
                    End If
                    ProgressBar1.Value = 60
                    If Result = False Then
                        MsgBox("本次更新数据失败！", vbInformation, "友情提示")
                    Else
                        If File.Exists(bdFile) Then
                            Dim unFilePath As String = DirPath & "data\"
                            ' The package is unpacked into data\. sjkYcl then processes whichever
                            ' of its eight known .rar names are now present there. Errors from
                            ' that step are swallowed.
                            Result = ClsZip.UnZipFile(bdFile, unFilePath)
                            ProgressBar1.Value = 64
                            If Not Result Then
                                MsgBox("解压缩包失败！", vbInformation, "友情提示")
                            Else
                                Try
                                    File.Delete(DirPath & "data\kysb.rar")
                                    Call sjkYcl()
                                Catch ex As Exception
                                End Try
                            End If
                            ProgressBar1.Value = 74
                        Else
                            MsgBox("本次下载数据失败！", vbInformation, "友情提示")
                        End If
                    End If
                End If
                ' Once an update has been offered, the stamp advances whatever the answer or
                ' outcome, so the prompt is not repeated for this data version.
                Result = ModifyXml(xtpzFile, "数据库标签", "title", NetSjkBbh)
            End If
            ProgressBar1.Value = 50
            sjkFile = "http://www.torroren.cn/telvivik/fyzb.db"
            bdFile = DirPath & "data\fyzb.db"
            ' Download results are ignored here. A failed download leaves no file, so the download
            ' is tried again at the next start.
            If Not File.Exists(bdFile) Then DownLoadData(sjkFile, bdFile)
            ProgressBar1.Value = 70
            sjkFile = "http://www.torroren.cn/telvivik/ckdz.db"
            bdFile = DirPath & "data\ckdz.db"
            If Not File.Exists(bdFile) Then DownLoadData(sjkFile, bdFile)
            ProgressBar1.Value = 90
            ' Cleanup covers .xml files in every subfolder of image\, .mdb files in data\ and
            ' telvivik.bak. The first exception silently stops the rest of the cleanup.
            Try
                '删除用户上传数据
                Dim dircol, filecol As String
                dircol = DirPath & "image\"
                ' dircol doubles as the loop variable; GetDirectories is evaluated once with the
                ' image\ path before the loop starts.
                For Each dircol In Directory.GetDirectories(dircol)
                    If Directory.Exists(dircol) Then
                        For Each filecol In Directory.GetFiles(dircol, "*.xml")
                            File.Delete(filecol)
                        Next
                    End If
                Next
                ' 数据装载过程中可能产生的临时文件
                For Each filecol In Directory.GetFiles(DirPath & "data\", "*.mdb")
                    File.Delete(filecol)
                Next
                bdFile = DirPath & "telvivik.bak"
                If File.Exists(bdFile) Then
                    File.Delete(bdFile)
                End If
            Catch ex As Exception
            End Try
            ' The splash hands over to MeNet and hides itself; this form is not closed.
            MeNet.Show() : Me.Hide()
        End If
        ' Reached in dialog mode, except for the "英语单词分解" title, which exits earlier.
        ProgressBar1.Value = 100
    End Sub
    ''' <summary>
    ''' Streams the URL into saveFile, with ProgressBar2 counting bytes. It returns True when the
    ''' stream is exhausted. On any exception it shows a message and returns False.
    ''' </summary>
    Private Function DownLoadData(ByVal URL As String, _
                       ByVal saveFile As String) As Boolean
        ProgressBar2.Visible = True
        ProgressBar2.Value = 2
        Dim writeStream As FileStream = Nothing
        Try
            Dim myrq As HttpWebRequest = WebRequest.Create(URL)
            ' The 10000 ms timeout applies to obtaining the response.
            myrq.Timeout = 10000
            Dim httpRes As HttpWebResponse = myrq.GetResponse()
            Dim totalBytes As Long = httpRes.ContentLength()
            If totalBytes > 0 Then ProgressBar2.Maximum = totalBytes   'no stated length: no progress
            Dim resStream As Stream = httpRes.GetResponseStream()
            writeStream = New FileStream(saveFile, _
                      FileMode.Create)
            Dim totalDownloadedByte As Long = 0
            ' A VB array bound is the upper index, so this buffer holds 1025 bytes and each Read
            ' fetches at most that many.
            Dim by(1024) As Byte
            Dim osize As Int32 = resStream.Read(by, _
                                  0, _
                                  CType(by.Length, Int32))
            While (osize > 0)
                totalDownloadedByte = osize + totalDownloadedByte
                writeStream.Write(by, 0, osize)
                ' The value is the running byte count. With a stated length of 5000, the bar ends
                ' at 5000, which equals its Maximum.
                If totalBytes > 0 Then ProgressBar2.Value = CType(totalDownloadedByte, Integer)
                osize = resStream.Read(by, 0, _
                        CType(by.Length, Int32))
            End While
            writeStream.Close()
            resStream.Close()
            Return True
        Catch ex As Exception
            ' A partial file would be taken for a whole one at the next start.
            If writeStream IsNot Nothing Then writeStream.Close() : File.Delete(saveFile)
            MsgBox("下载文件【" & saveFile & "】失败！", vbInformation, "友情提示")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs for each of the eight base names that has a .rar in data\. It removes the old .gif in
    ''' SjkLsWjj and the old .db. It transforms the .rar with YSMM ("out") and unzips the result to
    ''' &lt;name&gt;.mdb. It transforms that ("in") into &lt;name&gt;mi.mdb and renames it to
    ''' &lt;name&gt;.db. Any failure ends the process. Names with no .rar are skipped, so calling it
    ''' again does nothing more.
    ''' </summary>
    Private Sub sjkYcl()
        Dim myFiles() As String = {"hzck", "hfck", "hyzj", "yycz", "zhck", "zhcz", "yyjz", "yyjf"}
        Dim Result As Boolean = False
        Try
            Dim filecol, rarFile, meFile, mdbFile As String
            Dim i As Integer
            For i = 0 To UBound(myFiles)
                rarFile = DirPath & "data\" & myFiles(i) & ".rar"
                If File.Exists(rarFile) Then
                    '删除旧数据在image的数据数据
                    filecol = SjkLsWjj & myFiles(i) & ".gif"
                    If File.Exists(filecol) Then File.Delete(filecol)
                    '删除旧数据在data的.db数据数据
                    meFile = Replace(rarFile, ".rar", ".db")
                    If File.Exists(meFile) Then File.Delete(meFile)
                    '加密文件前
                    Result = JmjmFile(rarFile, YSMM, "out")
                    If Not Result Then
                        mdbFile = Replace(rarFile, ".rar", "me.rar")
                        File.Delete(mdbFile)
                        MsgBox("数据处理失败，请重启或请重启或请重新安装！", vbInformation, "提示")
                        End
                    End If
                    meFile = Replace(rarFile, ".rar", "me.rar")
                    ' The unzip must produce <name>.mdb in data\; the steps after it rely on that
                    ' name.
                    Result = ClsZip.UnZipFile(meFile, DirPath & "data\")
                    If Result = False Then
                        mdbFile = Replace(rarFile, ".rar", ".mdb")
                        File.Delete(mdbFile)
                        MsgBox("数据处理失败，请重启或请重新安装！", vbInformation, "提示")
                        End
                    End If
                    '原始文件无用，删除之
                    File.Delete(rarFile) : File.Delete(meFile)
                    '解密已下载的加密文件
                    meFile = Replace(rarFile, ".rar", ".mdb")
                    ' The steps after this call expect it to have written <name>mi.mdb.
                    Result = JmjmFile(meFile, YSMM, "in")
                    If Not Result Then MsgBox("数据处理失败，请重启或请重新安装！", vbInformation, "提示") : End
                    File.Delete(meFile)
                    rarFile = Replace(meFile, ".mdb", "mi.mdb")
                    meFile = Replace(meFile, ".mdb", ".db")
                    ' The old .db was deleted earlier, so the rename target is free.
                    Rename(rarFile, meFile)
                End If
            Next
        Catch ex As Exception
            MsgBox("数据处理失败，请重启或重新安装！", vbInformation, "提示")
            End
        End Try
    End Sub
    ''' <summary>
    ''' Button1.Text is checked first, so "退出" closes the form under any title. Only then does the
    ''' form title choose the action.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim meStr, rFile As String
        Dim Result As Boolean
        meStr = Trim(TextBox1.Text)
        If Button1.Text = "退出" Then
            Me.Close() : Exit Sub
        End If
        If Me.Text = "关于清词丽句" Then
            Me.Close()
        ElseIf Me.Text = "当前词目配置上传" Then
            If Button1.Text = "提交" Then
                ' Uploads need RegYN to be True.
                If RegYN = False Then
                    MsgBox("你还没有注册，不能上传！", vbInformation, "友情提示")
                    Exit Sub
                End If
                ' The text switches to "退出" before uploading, so the next click closes the form
                ' whatever the outcome.
                Button1.Text = "退出"
                ProgressBar1.Value = 10
                Dim myW As Integer = MeGame.DisplayRectangle.Width
                Dim myH As Integer = MeGame.DisplayRectangle.Height
                Dim myX, myY As Integer
                myX = MeGame.Left : myY = MeGame.Top
                ' Copies a screen rectangle starting at MeGame's window corner, sized to MeGame's
                ' display area.
                Dim bm As Bitmap = New Bitmap(myW, myH)
                Dim gc As Graphics
                gc = Graphics.FromImage(bm)
                gc.CopyFromScreen(myX, myY, 0, 0, New Size(myW, myH))
                Dim im_thumb As Bitmap
                ' Makes a 150×108 thumbnail, saved as JPEG under tempImg\ with the name
                ' <Word.ID>-<Jqm>.jpg.
                im_thumb = bm.GetThumbnailImage(150, 108, Nothing, Nothing)
                Dim t As String = DirPath & "tempImg\" & Word.ID & "-" & Jqm & ".jpg"
                im_thumb.Save(NativePath(t), System.Drawing.Imaging.ImageFormat.Jpeg)
                gc.Dispose() : im_thumb.Dispose()
                MeNet.mnuText.Text = ""

                ProgressBar1.Value = 20
                Cursor = New Cursor(DhGb)
                ' DoEvents lets the wait cursor and the disabled state show before the blocking
                ' FTP calls.
                Application.DoEvents()
                Button1.Enabled = False
                Try
                    Dim fTP As New FTPAccess
                    Result = fTP.Login()
                    ProgressBar1.Value = 30
                    If Result Then
                        Result = fTP.ChangeDirectory("/wwwroot/telvivik/up")
                        ProgressBar1.Value = 40
                        If Result Then
                            ' The .tif is copied under a name that includes the machine id,
                            ' uploaded, and then the local copy is deleted.
                            bdFile = DirPath & "image\" & Word.ID & "-" & Jqm & ".tif"
                            File.Copy(DirPath & "image\" & Word.ID & ".tif", bdFile, True)
                            fTP.UploadFile(t, "true")
                            ProgressBar1.Value = 60
                            fTP.UploadFile(bdFile, "true")
                            ProgressBar1.Value = 85
                            File.Delete(bdFile)
                            TextBox1.Visible = True
                            TextBox1.Multiline = True
                            TextBox1.Height = 30
                            TextBox1.Text = "上传成功！审核通过后可以由信息页的【网友上传一览】链接查看。"
                        Else
                            TextBox1.Text = "上传失败！"
                        End If
                        ' The connection is closed and QUIT is sent whether or not the directory
                        ' change succeeded.
                        fTP.CloseConnection()
                        ProgressBar1.Value = 90
                        fTP.QUIT()
                        ProgressBar1.Value = 100
                    End If
                Catch ex As Exception
                    TextBox1.Text = "上传失败！"
                End Try
                Button1.Enabled = True
            Else
                Me.Close()
            End If
        ElseIf Me.Text = "英语单词分解" Then
            ' Each line of the file is "word:split"; the file is created empty if it is missing.
            rFile = DirPath & "data\yyfj.txt"
            If Not File.Exists(rFile) Then
                Dim myFile As New System.IO.FileStream(rFile, IO.FileMode.Create)
                myFile.Close()
            End If
            Try
                ' The word is taken from the current cell of MeNet's grid.
                Dim myV As String = MeNet.DataGridView1.CurrentCell.Value
                Dim myRead As StreamReader = New StreamReader(rFile, Encoding.Default)
                Dim myRowStr As String
                Do
                    myRowStr = myRead.ReadLine
                    ' ReadLine returns Nothing at end of file, and in VB an empty line also equals
                    ' Nothing, so the scan stops at the first blank line.
                    If myRowStr = Nothing Then Exit Do
                    ' The key is the text before the first colon; "abed:a+bed" gives "abed". A
                    ' line with no colon makes Mid throw, which ends in the read-failure message.
                    myRowStr = Mid(myRowStr, 1, InStr(myRowStr, ":") - 1)
                    If myRowStr = myV Then
                        MeNet.mnuText.Text = "词目雷同！"
                        myRead.Close()
                        Me.Close()
                        Exit Sub
                    End If
                Loop
                myRead.Close()
                Dim newStr As String = Trim(Me.TextBox1.Text)
                ' Only input containing "+" is appended, in the default encoding; anything else is
                ' reported as cancelled.
                If InStr(newStr, "+") > 0 Then
                    Dim myA As New System.IO.StreamWriter(rFile, True, Encoding.Default)
                    myA.WriteLine(myV & ":" & newStr)
                    myA.Close()
                    MeNet.mnuText.Text = "成功！"
                Else
                    MeNet.mnuText.Text = "取消！"
                End If
            Catch ex As Exception
                MeNet.mnuText.Text = "读文件失败！"
            End Try
            Me.Close()
        Else
            ' Every other title, including the registration dialog, writes a local record and
            ' uploads it by FTP.
            Cursor = New Cursor(DhGb)
            Button1.Enabled = False
            Dim sjcHd As String = Nothing
            ProgressBar1.Value = 10
            Dim meIp As String = GetIp()
            ProgressBar1.Value = 30
            bdFile = DirPath & Jqm & "dj.txt"
            Try
                Dim myFile As New StreamWriter(bdFile, False, Encoding.Unicode)
                ' The fields are separated by full-width colons. sjcHd is Nothing here, so the
                ' middle field is empty.
                myFile.Write(meIp & "：" & sjcHd & "：" & meStr)
                myFile.Close()
                Dim fTP As New FTPAccess
                ProgressBar1.Value = 40
                Result = fTP.Login()
                ProgressBar1.Value = 50
                If Result Then
                    Result = fTP.ChangeDirectory("/wwwroot/telvivik/zcyh")
                    If Result Then
                        fTP.UploadFile(bdFile, "true")
                        ProgressBar1.Value = 70
                        TextBox1.Text = "注册登记成功！"
                    End If
                    fTP.CloseConnection()
                    ProgressBar1.Value = 80
                    fTP.QUIT()
                End If
            Catch ex As Exception
                TextBox1.Text = "注册登记失败！"
            End Try
            ' The local record is removed whatever the upload outcome.
            Try
                File.Delete(bdFile)
            Catch ex As Exception

            End Try
            ProgressBar1.Value = 100
            Button1.Enabled = True
            Button1.Text = "退出"
        End If
        ' The early exits above return before this line and skip the cursor reset.
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Opens the registration page through late-bound Internet Explorer automation, which Option
    ''' Strict Off allows.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim IE As Object
        Dim url As String
        url = "http://www.softreg.com.cn/Detail/<SOFTREG_PRODUCT_ID>/index.html"
        IE = CreateObject("INTERNETEXPLORER.APPLICATION")
        IE.Navigate(url)
        IE.Visible = True
    End Sub

End Class
