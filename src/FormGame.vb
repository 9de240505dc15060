' Runs an animated display: a background thread, ShowDmt, composes every frame in an off-screen
' buffer, renders it to the form and sleeps 50 ms. Each frame holds background transitions, a
' moving foreground image, text for the current mode, particle effects, the active game's board
' and a draggable overlay. CxFs selects the mode. Shared flags and counters (BackLockYN,
' ForeLockYN, TextLockYN, ZjLockYN, PartLockYN, clickJs, yxjf) carry state between that thread and
' the UI-thread handlers. Load must allocate myBuffer before the thread starts. Mouse handlers
' drag the overlay or check the 4 × 4 board, and menu handlers save pictures, set the wallpaper or
' download an overlay.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports Microsoft.Win32

Public Class FormGame
    ''' <summary>
    ''' Drag state. MousePressPoint is where the button went down, and offset is the committed drag
    ''' position (xi, yi) at that moment. MouseMove adds the pointer's travel since the press to
    ''' offset.
    ''' </summary>
    Dim offset As Point
    Dim MousePressPoint As Point

    ''' <summary>
    ''' Overlay image drawn near the end of each frame while ZjLockYN is False: at (xMove, yMove) in
    ''' "音乐词展" and at (x0, y0) in "成语接龙". rnuSsYp_Click fills it with a downloaded GIF passed
    ''' through DrawTransImage2 with 200. Once it is set, a later click on that menu item only shows
    ''' it again.
    ''' </summary>
    Public Shared srcBitmap As Bitmap

    ''' <summary>
    ''' GetSongTime stores the text of the current lyric line here, and copies it only when it
    ''' differs from the stored one.
    ''' </summary>
    Public Shared LrcGch As String  '记录歌词FontIndex
    ''' <summary>
    ''' Width in pixels of the image most recently loaded by rnuSsYp_Click.
    ''' </summary>
    Public Shared mX As Integer
    ''' <summary>
    ''' Step of the "淡入" background fade. Each transition start sets it to 3 and each frame adds 7,
    ''' so frames blend with 3, 10, ..., 248 (36 frames). The next value, 255, fails the &lt; 255
    ''' test: the new image is drawn plain, clickJs becomes 1, and the value is pinned at 256 so the
    ''' branch keeps drawing the finished image.
    ''' </summary>
    Public Shared trbc As Double
    ''' <summary>
    ''' yxjf serves unrelated uses. In "音乐词展" it is a flag where 1 asks for the next word to be
    ''' downloaded, and GetSongTime also writes the time gap to the next lyric line into it. In the
    ''' games it holds the score of the round just finished.
    ''' </summary>
    Public Shared yxjf, wordY As Single
    ''' <summary>
    ''' x0 and y0 are the centre of the expanding background transitions and, in "成语接龙", the dragged
    ''' overlay position. xi and yi keep the drag position committed on MouseUp. dx and dy are the
    ''' live position while the left button is down.
    ''' </summary>
    Dim x0, xi, y0, yi, dx, dy As Integer
    ''' <summary>
    ''' In "音乐词展", xMove and yMove also hold the overlay's drag position. The English vocabulary
    ''' view subtracts them from the origin of its similar-words block.
    ''' </summary>
    Public Shared xMove, yMove, Ai As Single  '圆形运动的弧度和平面坐标
    ''' <summary>
    ''' Frame-loop signal with several meanings. A finished background transition sets it to 1,
    ''' which lets the "词展" modes count down to the next image change, and GetSongTime sets it at
    ''' the first second of play. "名句配对" multiplies it by 20000 in its score. In "衔尾相随", 888
    ''' switches to final scoring and ring rotation, and 20000 records -1 in ylCjb.
    ''' </summary>
    Public Shared clickJs As Short
    ''' <summary>
    ''' upText is the wrapped question shown in the middle of the "名句配对" ring. yxjb is the level
    ''' name that CjpdYxjb picks for a score.
    ''' </summary>
    Public Shared upText, yxjb As String
    ''' <summary>
    ''' The games subtract this from Now on each frame to show elapsed time, and "词句考场" resets it
    ''' when it moves to the next question.
    ''' </summary>
    Public Shared startTime As DateTime   '用于计算时间间隔
    ''' <summary>
    ''' In "音乐词展", GetSongTime sets this to the played part of the progress bar in pixels, and
    ''' ShowDmt divides it by 15 to choose which tempImg picture to try first. "五词魔方" displays it as
    ''' the step count.
    ''' </summary>
    Public Shared cymfBqs As Integer

    ''' <summary>
    ''' Each finished round appends one score. The side panels draw every entry as a row of mgh
    ''' images, a string of stars, or the redflower image scaled to that many pixels, and draw -1 as
    ''' the cry image.
    ''' </summary>
    Public Shared ylCjb As New ArrayList    '用于记录成績表



    ''' <summary>
    ''' Edge length of one "五词魔方" cell in pixels. The board frame spans 4 * mfR plus margins, so
    ''' with 50 its right edge sits at 136 + 200 = 336.
    ''' </summary>
    Private mfR As Short = 50
    ''' <summary>
    ''' Question table. GetGroupMj fills ten rows with the first half of a sentence, its second half
    ''' (both passed through DcJmJmZf) and the record ID. "词句考场" reads columns 0 to 5 of row MjpdNo,
    ''' and "衔尾相随" reads 15 rows.
    ''' </summary>
    Public Shared jlMj(,) As String
    ''' <summary>
    ''' Per-tile data for the ring games. Columns 0 and 1 are the tile's top-left corner, recomputed
    ''' on every frame, and column 2 is the jlMj row shown on the tile. Column 3 selects the face:
    ''' 100 or more shows the answer character, and less shows the cry image.
    ''' </summary>
    Public Shared ylWz(,) As Short
    Public Shared dcwz(,) As String
    Dim sxwz As String  '上下句位置
    Const BC As Short = 50
    Public Const HBWH As Short = 1200
    ''' <summary>
    ''' Set once the current round's score has been appended to ylCjb. The scoring branches run on
    ''' every frame, so without this guard one round would add a score per frame.
    ''' </summary>
    Dim cjRecod As Boolean
    ''' <summary>
    ''' Gates both the game board drawing after GameDraw and the forwarding of mouse presses to
    ''' GameClick.
    ''' </summary>
    Public Shared ylYN As Boolean
    ''' <summary>
    ''' In "词句考场" this selects the view: 0 is the question with choices and a running clock, 1 is
    ''' the answer from column 5, and -1 is a black screen with the cry image. The English
    ''' vocabulary view uses 0 to mean the current word still has to be split into parts, and sets 1
    ''' once that is done, so splitting happens once per word.
    ''' </summary>
    Public Shared zjcsSelect As Integer
    ''' <summary>
    ''' Both coordinates are x positions. An orange line runs from X to Y just under the large
    ''' English word and is then bent up to the Hxdm label.
    ''' </summary>
    Public Shared fsfjFW As Point  '反斜分解的位置

    ''' <summary>
    ''' Load allocates myBuffer once, at the display rectangle's size at that time. Every frame is
    ''' drawn into myBuffer.Graphics and then copied in one call to a fresh Graphics of displayObj,
    ''' so the form only ever receives whole frames.
    ''' </summary>
    Public Shared currentContext As BufferedGraphicsContext
    Public Shared myBuffer As BufferedGraphics    '考虑到速度问题使用缓进行动画显示
    Public Shared displayObj As Object

    ''' <summary>
    ''' MouseDown and MouseMove are attached here with AddHandler; MouseUp and the other handlers
    ''' use Handles clauses.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Me.MouseDown, AddressOf FormGame_MouseDown
        AddHandler Me.MouseMove, AddressOf FormGame_MouseMove
    End Sub

    ''' <summary>
    ''' In full-screen "词展" any click ends the program. DmtmsYN is set to False first, then Close
    ''' and End terminate the process. The UBound test keeps the treePath(1) read inside the array.
    ''' </summary>
    Private Sub FormGame_Click(sender As Object, e As EventArgs) Handles Me.Click
        If CxFs = "词展" Then
            If UBound(FormNet.treePath) >= 1 Then
                If FormNet.treePath(1) = "全屏词展" Then
                    DmtmsYN = False
                    Me.Close()
                    End
                End If
            End If
        End If
    End Sub
    Private Sub FormGame_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The width is picked per known screen size (1024 × 768 gives 730). The height chosen here
        ' is replaced just below by four fifths of MeNet's height, and the form is placed against
        ' MeNet's right edge.
        If SCREEN_W = 1024 And SCREEN_H = 768 Then     '适应不同的分辨率
            Me.Size = New Size(730, 580)
        ElseIf SCREEN_W = 1280 And SCREEN_H = 1024 Then
            Me.Size = New Size(850, 680)
        Else
            Me.Size = New Size(900, 680)
        End If
        With Me
            .ContextMenuStrip1.Enabled = True
            .rnuJlzm.Enabled = False
            .Height = 4 * MeNet.Height / 5
            .Location = New Point(MeNet.Left + MeNet.Width, MeNet.Top)
        End With
        ' The buffer and displayObj must exist before the drawing thread starts, because ShowDmt
        ' draws into myBuffer and renders to displayObj on its first pass.
        currentContext = BufferedGraphicsManager.Current
        myBuffer = currentContext.Allocate(Me.CreateGraphics(), Me.DisplayRectangle)
        displayObj = Me
        ' With the background unlocked, the first frames draw BackImg through its transition
        ' instead of the BackImg0 fallback.
        BackLockYN = False
        ' IsBackground lets the process exit while the drawing loop is still running. The loop's
        ' other exits are DmtmsYN no longer equalling "DMT" and the window being closed.
        Dim showthread As New Threading.Thread(AddressOf ShowDmt)
        showthread.IsBackground = True
        showthread.Start()
    End Sub
    ''' <summary>
    ''' Clearing SeekImgRun stops the search animation drawn after LaLa2 and lets rnuBjzm_Click run.
    ''' </summary>
    Friend Sub FormGame_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        SeekImgRun = False
    End Sub

    ''' <summary>
    ''' Fills jlMj and ylWz with ten random sentences for the pairing game. It queries the sentence
    ''' table for the length chosen in MeNet.ComBox, then draws random rows until it has kept ten
    ''' whose second halves begin with different characters, then spreads the rows over the tiles
    ''' through GetSjs. Progress is shown on MeNet.ProgressBar1, which is reset to 0 at the end.
    ''' </summary>
    Shared Sub GetGroupMj()
        Dim sjs() As Short
        Dim mj As Boolean

        Dim pc0 As String = "hzck"
        Dim pathfile As String = DirPath & "data\" + pc0 + ".mdb"
        Dim Szfh As String = "，"
        Dim strsql As String = Nothing

        ' Lengths count the comma between the halves: "八字句" asks for 9 characters (eight of text
        ' plus one separator), and "任意句" for 7 or more. Any other combo text leaves strsql as
        ' Nothing.
        Select Case MeNet.ComBox.Text
            Case "八字句"
                strsql = "select CM,ID from " + pc0 + " where(CX='句' and len(CM)=9 )"
            Case "10字句"
                strsql = "select CM,ID from " + pc0 + " where(CX='句' and len(CM)=11 )"
            Case "14字句"
                strsql = "select CM,ID from " + pc0 + " where(CX='句' and len(CM)=15 )"
            Case "任意句"
                strsql = "select CM,ID from " + pc0 + " where(CX='句' and len(CM)>=7 )"
        End Select
        ' A False result from DataSeek ends the program after the message; otherwise the rows are
        ' read from MdbTable.
        mj = DataSeek(pathfile, pc0, strsql)
        MeNet.ProgressBar1.Value = 30
        If mj = False Then
            MsgBox("数据库损坏，请重新启动或安装！", MsgBoxStyle.Information, "友情提示")
            End
        Else
            Dim rowcount As Short = MdbTable.Rows.Count
            If rowcount = 0 Then
                MsgBox("没有查到任何数据！", MsgBoxStyle.Information, "友情提示")
            Else
                Dim nodeWord As New Collection
                MeNet.ProgressBar1.Value = 35
                Randomize()
                ' Ten rows are kept. nodeWord is keyed by the first character of each kept second
                ' half and rejects repeats: if one kept row's second half starts with "春", any
                ' later row whose second half also starts with "春" is skipped and another row is
                ' drawn.
                For pc As Integer = 0 To 9
                    Do
                        ' The index runs from 0 to rowcount - 2; with 50 rows, from 0 to 48.
                        Dim rowSjs As Integer = CInt(Int(Rnd() * (rowcount - 1)))
                        MdbRow = MdbTable.Rows(rowSjs) '取出行
                        Word.cm = MdbRow(0)
                        ' The full-width comma is tried first, then the ASCII comma. A row with
                        ' neither aborts the whole fill, leaving jlMj partly written and ylWz
                        ' unchanged.
                        Dim myt As Short = InStr(Word.cm, Szfh)
                        If myt = 0 Then
                            myt = InStr(Word.cm, ",")
                        End If
                        If myt = 0 Then
                            MsgBox("出现意外错误，请重来！", MsgBoxStyle.Information, "友情提示")
                            MeNet.ProgressBar1.Value = 0
                            Exit Sub
                        Else
                            ' Example: for "ABCD，EFGH", myt is 5, so sxh1 is "ABCD", sxh2 is
                            ' "EFGH", and npc1, the character tested for uniqueness, is "E".
                            Dim sxh1 As String = Mid(Word.cm, 1, myt - 1)
                            Dim sxh2 As String = Mid(Word.cm, myt + 1)
                            Dim npc1 As String = Mid(sxh2, 1, 1)
                            If Not nodeWord.Contains(npc1) Then  '查找截取字不能一样
                                nodeWord.Add(npc1, npc1)
                                ' Both halves are stored after DcJmJmZf with mode 2 and YSMM;
                                ' column 2 keeps the record ID.
                                jlMj(pc, 0) = DcJmJmZf(sxh1, 2, YSMM)
                                jlMj(pc, 1) = DcJmJmZf(sxh2, 2, YSMM)
                                jlMj(pc, 2) = MdbRow(1)
                                Exit Do
                            End If
                        End If
                    Loop
                    ' From 35, the bar grows by 6 while it is under 90: 41, 47, ..., 89, then 95
                    ' after the tenth row.
                    If MeNet.ProgressBar1.Value < 90 Then MeNet.ProgressBar1.Value += 6
                Next
                nodeWord.Clear()
            End If
        End If
        ' ylWz(pc, 2) takes sjs(pc) from GetSjs(0, 9, ...) as the jlMj row for tile pc. ylWz(pc,
        ' 3) = 100 puts every tile in the state that shows its answer character.
        mj = GetSjs(0, 9, sjs)
        For pc As Integer = 0 To 9
            ylWz(pc, 2) = sjs(pc)
            ylWz(pc, 3) = 100
        Next
        MeNet.ProgressBar1.Value = 100
        MdbTable.Dispose()
        MdbRow.Delete()
        MeNet.ProgressBar1.Value = 0
    End Sub
    ''' <summary>
    ''' Turns a score into a level name in yxjb and replaces the score with a star count from 1 to
    ''' 9, in bands of 20. For example, 75 gives "高中生" and 4, and anything above 140 falls to Case
    ''' Else and gives 9. "名句配对" draws the stored count as that many stars.
    ''' </summary>
    Friend Sub CjpdYxjb(ByRef yxjf As Integer)
        Select Case yxjf
            Case 0 To 20
                yxjb = "幼儿园"
                yxjf = 1
            Case 21 To 40
                yxjb = "小学生"
                yxjf = 2
            Case 41 To 60
                yxjb = "初中生"
                yxjf = 3
            Case 61 To 80
                yxjb = "高中生"
                yxjf = 4
            Case 81 To 100
                yxjb = "大学生"
                yxjf = 5
            Case 101 To 120
                yxjb = "硕士"
                yxjf = 6
            Case 121 To 140
                yxjb = "博士"
                yxjf = 7
            Case 121 To 140
                yxjb = "专家"
                yxjf = 8
            Case Else
                yxjb = "大师"
                yxjf = 9
        End Select
    End Sub
    Private Sub rnuBjzm_Click(sender As Object, e As EventArgs) Handles rnuBjzm.Click
        '******************************
        '名称：rnuBjzm_Click
        '功能：把当前的背景图片保存然后 设置成桌面
        '参数：
        '全局：
        '返回：
        '描述：先读后写 保存原图片及原图片名，然后用TempImg中的图片设置成桌面，
        '******************************

        If SeekImgRun Then
            MeNet.mnuText.Text = "图片还在搜索中！"
            Exit Sub
        End If
        ' The current wallpaper path comes from HKCU\Control Panel\Desktop, value Wallpaper, with
        ' "nothing" when the value is absent. The file at that path is later overwritten and
        ' re-applied.
        Dim regkey As RegistryKey = Registry.CurrentUser
        regkey = regkey.OpenSubKey("Control Panel\Desktop\", True)
        Dim back As String = Nothing
        If Not regkey Is Nothing Then
            back = regkey.GetValue("Wallpaper", "nothing")
        End If
        regkey.Close()
        Dim bitmap As Bitmap = New Bitmap(SCREEN_W, SCREEN_H, Imaging.PixelFormat.Format24bppRgb)
        Dim cymfpath As String = DirPath & "tempImg\" & Word.ID & ".jpg"
        ' Image sources, in order: the cached tempImg\<Word.ID>.jpg, then a clone of the live
        ' background, and, if either of those throws, SjBackImg.
        Try
            If File.Exists(cymfpath) Then
                bitmap = New Bitmap(NativePath(cymfpath))
            Else
                ' BackLockYN makes the frame loop draw BackImg0 instead of touching BackImg while
                ' it is being cloned.
                BackLockYN = True
                Dim gaosp As Bitmap = BackImg.Clone
                BackLockYN = False
                bitmap = New Bitmap(gaosp)
                gaosp.Dispose()
            End If

        Catch ex As Exception
            Try
                bitmap = New Bitmap(SjBackImg)
            Catch ex2 As Exception
            End Try

        End Try
        ' The backup name inserts "_bak" before the last four characters, so C:\w\pic.bmp gives
        ' C:\w\pic_bak.bmp. a must exceed 1, so at least two characters must precede the first
        ' dot. A Nothing path gives a = -1 and no backup name.
        Dim a As Integer = InStr(back, ".") - 1
        Dim backpath As String = Nothing  '保存原来桌面背景图的名称
        If a > 1 Then backpath = Mid(back, 1, InStr(back, ".") - 1) + "_bak" + Strings.Right(back, 4)
        ' When a backup file already exists, it also receives the new image, so rnuSccj_Click,
        ' which draws its list on the backup, works on this picture.
        If File.Exists(backpath) Then
            Try
                bitmap.Save(NativePath(backpath))
            Catch
            End Try
        End If
        Try
            bitmap.Save(NativePath(back), Imaging.ImageFormat.Bmp)   '在改变桌面背景之前须保存为bmp后缀名
            ' SystemParametersInfo applies the file as wallpaper, writes the setting to the user
            ' profile and broadcasts the change.
            SystemParametersInfo(SPI_SETDESKWALLPAPER, 0, back, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE)
        Catch ex As Exception
            Beep()
            MeNet.mnuText.Text = "设置失败！"
        End Try
        bitmap.Dispose()
    End Sub
    Private Sub rnuScbjt_Click(sender As Object, e As EventArgs) Handles rnuScbjt.Click
        '******************************
        '名称：rnuScbjt_Click 
        '功能：用来把当前背景图保存到图片文件夹
        '参数：
        '全局：CxFs
        '返回：
        '描述：
        '******************************
        If CxFs = "成语接龙" Then Exit Sub
        ' Pictures go to myImage\<Word.cm>.jpg under DirPath. The folder is created on first use,
        ' and an empty word name stops the save.
        Dim bjtPath As String = DirPath + "myImage"
        Try
            If Not Directory.Exists(bjtPath) Then
                Directory.CreateDirectory(bjtPath)
            End If
            ' The lock is taken on the string object that Word.cm holds at this moment.
            SyncLock Word.cm
                bjtPath += "\" & Word.cm & ".jpg"
                If Word.cm = Nothing OrElse Word.cm = "" Then
                    Exit Sub
                End If
            End SyncLock
            ' An existing file is replaced only after the user answers Yes; either way the method
            ' returns here.
            If File.Exists(bjtPath) Then
                Dim my As MsgBoxResult = MsgBox("文件已存在，是否覆盖？", MsgBoxStyle.YesNo, "友情提示")
                If my = MsgBoxResult.Yes Then
                    File.Delete(bjtPath)
                    ' BackLockYN is raised around the clone so the frame loop draws BackImg0
                    ' meanwhile. The Catch clears it too, since a flag left True would keep the
                    ' background frozen on BackImg0.
                    BackLockYN = True
                    Dim cymfbit As Bitmap = BackImg.Clone
                    cymfbit.Save(NativePath(bjtPath), Imaging.ImageFormat.Jpeg)
                    MeNet.mnuText.Text = "图片收藏成功！"
                    Beep()
                    BackLockYN = False
                    cymfbit.Dispose()
                End If
                Exit Sub
            End If
            BackLockYN = True
            Dim cymfbitmap As Bitmap = BackImg.Clone
            cymfbitmap.Save(NativePath(bjtPath), Imaging.ImageFormat.Jpeg)
            MeNet.mnuText.Text = "图片收藏成功！"
            Beep()
            BackLockYN = False
            cymfbitmap.Dispose()
        Catch ex As Exception
            BackLockYN = False
            MeNet.mnuText.Text = "保存失败!"
        End Try
    End Sub

    Private Sub rnuSccj_Click(sender As Object, e As EventArgs) Handles rnuSccj.Click
        '******************************
        '名称：rnuSccj_Click 
        '功能：用来把当前的字条文字保存到桌面
        '参数：
        '全局：
        '返回：
        '描述：
        '******************************

        Dim pathfile As String = Nothing
        ' English entries use their own list file, and the list file is created empty if it is
        ' missing.
        If CxFs = "英语" Then
            pathfile = DirPath & "data\scbEng.txt"
        Else
            pathfile = DirPath & "data\scb.txt"
        End If
        If Not File.Exists(pathfile) Then
            Dim makefile As New FileStream(pathfile, FileMode.Create)
            makefile.Close()
        End If
        Dim cjj As New Collection
        Dim lineInfo, nodeText As String
        Dim bitmap As Bitmap
        Try
            TextLockYN = True
            nodeText = Word.cm
            TextLockYN = False
            ' The list is read as GB2312 and blank lines are dropped. An entry equal to the
            ' current word after trimming cancels the whole save.
            Dim scbtxt As New IO.StreamReader(pathfile, System.Text.Encoding.GetEncoding("gb2312"))
            Do
                lineInfo = scbtxt.ReadLine
                If lineInfo Is Nothing Then Exit Do
                If Trim(lineInfo) = nodeText Then
                    MeNet.mnuText.Text = "词目雷同！"
                    scbtxt.Close()
                    cjj.Clear()
                    Exit Sub
                End If
                If lineInfo <> "" Then cjj.Add(lineInfo, Nothing)
            Loop
            scbtxt.Close()
        Catch ex As Exception
            MeNet.mnuText.Text = "读文件失败！"
            Exit Sub
        End Try
        ' The current word is appended, the file is rewritten from the collection with the
        ' system's default encoding, and then SavePzwj runs.
        cjj.Add(Word.cm, Nothing)
        Dim scbwrite As New StreamWriter(pathfile, False, System.Text.Encoding.Default)
        For pc As Integer = 1 To cjj.Count
            scbwrite.WriteLine(cjj(pc))
        Next
        scbwrite.Close()
        SavePzwj()  '保存配置文件
        If CxFs = "英语" Then Exit Sub  '英语目前不保存到桌面
        ' Only the newest nine entries are painted: with 12 entries, the first 3 are removed.
        If cjj.Count >= 10 Then
            For pc As Integer = 1 To cjj.Count - 9
                cjj.Remove(1)
            Next
        End If
        Dim regkey As RegistryKey = Registry.CurrentUser
        regkey = regkey.OpenSubKey("Control Panel\Desktop\", True)
        Dim back As String = Nothing
        If Not regkey Is Nothing Then
            back = regkey.GetValue("Wallpaper", "nothing")
        End If
        regkey.Close()
        ' Without a wallpaper value, the list has nothing to be drawn on.
        If back = "nothing" Then
            Beep()
            MeNet.mnuText.Text = "请先设置好桌面背景图!"
            Exit Sub
        End If
        bitmap = New Bitmap(SCREEN_W, SCREEN_H, Imaging.PixelFormat.Format24bppRgb)
        Dim bakImg As Bitmap = Nothing
        Dim saveImg As String = back
        Dim nobj As String = Nothing
        Try
            ' Output alternates between two file names. For wallpaper pic.bmp, the base is copied
            ' to pic_bak.bmp and the result is written to pic_word.bmp. The next call sees
            ' "_word", reads pic_bak.bmp, and writes back to pic.bmp.
            If InStr(back, "_word") > 0 Then
                nobj = Mid(back, 1, InStr(back, "_word") - 1) + "_bak" + Strings.Right(back, 4)
                If File.Exists(nobj) Then
                    bakImg = New Bitmap(NativePath(nobj))
                Else
                    Beep()
                    MeNet.mnuText.Text = "设置出错!"
                    Exit Sub
                End If
                saveImg = Replace(back, "_word", "")
            Else
                ' A missing backup is created from the current wallpaper; an existing backup is
                ' used as the base instead.
                Dim a As Integer = InStr(back, ".") - 1
                If a > 1 Then nobj = Mid(back, 1, InStr(back, ".") - 1) + "_bak" + Strings.Right(back, 4)
                If File.Exists(nobj) = False Then
                    If File.Exists(back) Then
                        bakImg = New Bitmap(NativePath(back))
                        bakImg.Save(NativePath(nobj))
                    End If
                Else
                    If File.Exists(nobj) Then
                        bakImg = New Bitmap(NativePath(nobj))
                    End If
                End If
                If a > 1 Then saveImg = Mid(back, 1, InStr(back, ".") - 1) + "_word" + Strings.Right(back, 4)
            End If
        Catch ex As Exception
            Beep()
            MeNet.mnuText.Text = "操作失败!"
            Exit Sub
        End Try
        ' No wallpaper file to draw on (an empty value or a missing file).
        If bakImg Is Nothing Then Beep() : MeNet.mnuText.Text = "设置出错!" : Exit Sub
        ' The text colour comes from the "文字颜色" entry of config.xml.
        Dim sf As New StringFormat
        Dim pzwj As String = DirPath & "data\config.xml"
        Dim sColor As String = ReadXml(pzwj, "文字颜色", "title")
        Dim fColor As Color = ColorStringToColor(sColor, False)
        Dim ziTi As Font = New Font("宋体", 12, FontStyle.Bold)
        Dim tBrush As New SolidBrush(fColor)
        Dim bmagic As Graphics = Graphics.FromImage(bitmap)
        bmagic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        bmagic.DrawImage(bakImg, 0, 0, SCREEN_W, SCREEN_H)
        ' Entries are drawn as vertical columns from the right edge, each 20 pixels wide (font
        ' size 12 plus 8). On a 1024-wide screen, entry 1 is at x 1004 and entry 2 at 984. Each
        ' column carries its number, starting at 0, above the text.
        For pc As Integer = 1 To cjj.Count
            bmagic.DrawString((pc - 1).ToString, ziTi, tBrush, SCREEN_W - (ziTi.Size + 8) * pc, 0)
            bmagic.DrawString(VerticalText(cjj(pc)), ziTi, tBrush, SCREEN_W - (ziTi.Size + 8) * pc, ziTi.Size + 8, sf)
        Next
        Try
            bitmap.Save(NativePath(saveImg), Imaging.ImageFormat.Bmp)   '在改变桌面背景之前须保存为bmp后缀名
        Catch ex As Exception
            Beep()
            MeNet.mnuText.Text = "保存失败!"
            Exit Sub
        End Try
        Try
            SystemParametersInfo(SPI_SETDESKWALLPAPER, 0, saveImg, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE)
        Catch ex As Exception
            MeNet.mnuText.Text = "保存失败!"
        End Try

        bakImg.Dispose()
        bmagic.Dispose()
        cjj.Clear()
        bitmap.Dispose()
        ziTi.Dispose()
        tBrush.Dispose()
        sf.Dispose()
    End Sub
    ''' <summary>
    ''' Runs on the UI thread through Invoke from ShowDmt. It turns the player position into the
    ''' progress width cymfBqs, paints it on the player, and looks up the current lyric line. For
    ''' example, 30 s played of 240 s on a 410-pixel player gives 30 / 240 * 400 = 50 pixels. A zero
    ''' duration makes CInt throw, and the Try around the Invoke in ShowDmt swallows the exception.
    ''' </summary>
    Private Sub GetSongTime()
        Dim huoqudaoDvd As Single
        Dim totalTime As Integer
        Dim huoquweizhi0 As Integer
        Dim q As String
        Dim zjl As String

        huoqudaoDvd = MeNet.MyPlay.Ctlcontrols.currentPosition '获得已播放时间
        totalTime = MeNet.MyPlay.currentMedia.duration '获得总时间     
        cymfBqs = CInt(huoqudaoDvd / totalTime * (MeNet.MyPlay.Width - 10))
        Dim draw As Graphics = MeNet.MyPlay.CreateGraphics
        ' The bar is drawn straight onto the player control at y 24, 3 pixels high, not into the
        ' frame buffer.
        draw.FillRectangle(Brushes.OrangeRed, New Rectangle(6, 24, cymfBqs, 3))
        draw.Dispose()
        ' At the first second of playback clickJs is set, so the "词展" background countdown can
        ' start.
        If CInt(huoqudaoDvd) = 1 Then
            clickJs = 1
        End If
        If LrcHx IsNot Nothing Then   '读歌词时间表   
            ' FindTimePoint is given the played time, the LrcHx time table and a start index of 0;
            ' a result of -1 means no line applies.
            huoquweizhi0 = FindTimePoint(huoqudaoDvd, LrcHx, huoquweizhi0)
            If huoquweizhi0 > -1 Then
                zjl = LrcGc(huoquweizhi0)
                ' Lyric entries carry a prefix up to ">", and only the text after it is kept.
                zjl = Mid(zjl, InStr(zjl, ">") + 1)   '文字
                ' yxjf receives the time gap to the next line. The test passes only for indices
                ' below LrcGc.Length - 2, so with 10 lines, indices 0 to 7 read the next line, and
                ' 8 and 9 use "The End" and 30.
                If huoquweizhi0 + 1 < LrcGc.Length - 1 Then
                    q = LrcGc(huoquweizhi0 + 1)
                    q = Mid(q, InStr(q, ">") + 1)
                    yxjf = LrcHx(huoquweizhi0 + 1) - LrcHx(huoquweizhi0)
                Else
                    q = "The End"
                    yxjf = 30
                End If
                ' The line's LrcBj mark changes from "0" to "1" the first time the line is
                ' reached.
                If LrcBj(huoquweizhi0) = "0" Then LrcBj(huoquweizhi0) = "1"
                If zjl <> LrcGch Then
                    LrcGch = zjl
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Body of the drawing thread started by Load. Each pass draws into myBuffer, in order: the
    ''' background, a music-mode word request, the foreground image, the mode's text, particles, the
    ''' game board, the overlay and the search animation. It then renders the buffer and sleeps 50
    ''' ms. Labels shortcut this order: GameDraw jumps to the board, LaLa to the background drawing,
    ''' and LaLa2 to the search animation.
    ''' </summary>
    Private Sub ShowDmt()
        Dim moveX, moveY As Single
        Dim bFgm, fFgm, dhjs As Single
        Dim PEp1, edge2, PEp3 As PointF
        '下面计算各行或戌边的颜色！
        Dim mf9tsBr() As SolidBrush = {New SolidBrush(Color.Aqua), New SolidBrush(Color.Yellow), _
                               New SolidBrush(Color.Fuchsia), New SolidBrush(Color.Orange)}
        ' The index i of a word part in the English vocabulary view picks the matching brush and
        ' pen from these four colours.
        Dim mf9tsPen() As Pen = {New Pen(Brushes.Aqua), New Pen(Brushes.Yellow), New Pen(Brushes.Fuchsia), _
                                 New Pen(Brushes.Orange)}
        Dim hxPen As New Pen(Brushes.Aqua)
        ' Arrow-headed pen for the short leader lines. Its colour and width are changed for each
        ' drawing, and the width is set back to 1 afterwards.
        hxPen.EndCap = Drawing2D.LineCap.ArrowAnchor

        Dim zxpd As Integer

        Dim cx() As String = Nothing
        Dim cy() As String = Nothing

        ' boxWidth is the baseline y of the large English word; the parts' glosses and leader
        ' lines are placed relative to it.
        Dim boxWidth As Short = 150
        ' The display size is read once here. The "词展" fade later switches it to the full screen
        ' size for the rest of the loop.
        Dim showW As Integer = MeGame.DisplayRectangle.Width
        Dim showH As Integer = MeGame.DisplayRectangle.Height
        Dim max, uppy As Short
        Dim sz, upSize As SizeF
        Dim tb1, tb2, tb3, tb4 As Point

        Dim myRectf As Rectangle
        ' Cell pitch is mfR 50 plus a 2-pixel gap. Cell 5 sits in column 5 Mod 4 = 1 and row 5 \ 4
        ' = 1, so at (110 + 52, 140 + 52) = (162, 192).
        Dim trmf9 As Integer = 52     '透明每个三方的间距
        Dim wordNamefont, wordPinyin, wordCy, zjFont As Font
        Dim bfPen As Pen
        wordNamefont = New Font("隶书", 26, FontStyle.Bold)
        wordCy = New Font("宋体", 12, FontStyle.Bold)
        wordPinyin = New Font("Times New Roman", 16, FontStyle.Bold)
        zjFont = New Font("宋体", 14, FontStyle.Bold)
        bfPen = New Pen(Color.White, 2)
        Dim imgLim As RectangleF
        Dim cyTemp As String = Nothing, pyTemp As String = Nothing, zjTemp As String = Nothing
        Dim dmtzj As String
        dmtzj = DirPath & "pic\多彩线条.gif"
        Dim mftx As Bitmap
        ' Decorative strip drawn under the "词句考场" question. Without the file, a resource image is
        ' stretched to 700 × 10.
        If File.Exists(dmtzj) Then
            mftx = New Bitmap(NativePath(dmtzj))
        Else
            mftx = My.Resources.黄星
            mftx = New Bitmap(mftx, 700, 10)
        End If
        Dim ssbs As Font
        ssbs = New Font("Times New Roman", 12, FontStyle.Bold)

        myRectf = New Rectangle(0, 0, showW, 400)
        ' Vertical gradient from black to transparent, laid behind the text at the top of the
        ' frame. It is rebuilt each frame for the current text height.
        Dim littleImg As New Drawing2D.LinearGradientBrush(myRectf, Color.Black, Color.FromArgb(0, Color.Black), Drawing2D.LinearGradientMode.Vertical)
        ' A zero text height defaults to 300, so the text rectangle has room.
        If Word.cyheight = 0 Then Word.cyheight = 300
        imgLim = New RectangleF(20, 35, showW - 20, Word.cyheight)
        Dim msft As New StringFormat
        msft.Alignment = StringAlignment.Near
        Dim myStringFormat2 As New StringFormat
        myStringFormat2.Alignment = StringAlignment.Near

        currentContext = BufferedGraphicsManager.Current

        myBuffer.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        Dim gp As Drawing2D.GraphicsPath = Nothing
        Do
            ' In "音乐词展" the frame draws its background only while MjpdNo is 3. Any other value
            ' jumps to GameDraw, skipping background, foreground, text and particles. GetSongTime
            ' is invoked on the UI thread because it reads and paints the player control.
            If CxFs = "音乐词展" Then
                If MjpdNo = 3 Then
                    Try
                        Invoke(New getPlayTime(AddressOf GetSongTime))
                    Catch ex As Exception
                    End Try
                Else
                    GoTo GameDraw
                End If
            End If
            ' While BackLockYN is set, the frame draws only BackImg0, so other threads can replace
            ' or clone BackImg.
            If Not BackLockYN Then
                ' After a transition finishes (clickJs = 1), the "词展" modes count frames. On the
                ' 111th frame, at least 111 × 50 ms ≈ 5.6 s later, a new background is chosen.
                If clickJs = 1 Then
                    If Strings.Right(CxFs, 2) = "词展" Then
                        zxpd += 1
                        If zxpd > 110 Then   '更换图片处
                            zxpd = 0
                            clickJs = 0
                            ' Full-screen mode loads its image on a separate GetQpczWP thread and
                            ' only resets the fade step; BackMoveWay is left as it was.
                            If UBound(FormNet.treePath) >= 1 Then
                                If FormNet.treePath(1) = "全屏词展" Then
                                    Dim sjthread As New Threading.Thread(AddressOf GetQpczWP)
                                    sjthread.Start()
                                    trbc = 3
                                    GoTo LaLa
                                End If
                            End If
                            ' pyTemp serves as the found flag here. The search starts at picture
                            ' cymfBqs \ 15 and runs to 20, then wraps to 1: with cymfBqs 75 it
                            ' tries 5 to 20, then 1 to 4. If no picture is found, SjBackImg is
                            ' cloned.
                            pyTemp = Nothing
                            For cymfsc As Integer = cymfBqs \ 15 To 20
                                'cymfBqs 音乐词展的已走步距
                                ' cymfsc 文件序号
                                cyTemp = DirPath & "tempImg\" + cymfsc.ToString + ".jpg"
                                If File.Exists(cyTemp) Then
                                    pyTemp = "ok"
                                    Exit For
                                End If
                            Next
                            If pyTemp <> "ok" Then
                                For cymfsc As Integer = 1 To cymfBqs \ 15 - 1
                                    cyTemp = DirPath & "tempImg\" + cymfsc.ToString + ".jpg"  '没找到就从1找起
                                    If File.Exists(cyTemp) Then
                                        pyTemp = "ok"
                                        Exit For
                                    End If
                                Next
                            End If
                            If pyTemp = "ok" Then
                                BackImg = GetImgForArray(cyTemp)
                            Else
                                BackImg = SjBackImg.Clone
                            End If
                            ' Scaling to the display size lets the transitions below copy the same
                            ' pixel rectangle in source and destination.
                            BackImg = New Bitmap(BackImg, showW, showH)
                            Randomize()
                            ' 13 appears five times among the 18 entries, so it is picked with
                            ' probability 5/18, and each of 0 to 12 with 1/18.
                            Dim mfSjs() As Short = {13, 0, 1, 2, 3, 13, 4, 5, 6, 13, 7, 8, 9, 13, 10, 11, 12, 13}
                            Dim js As Integer = Int(Rnd() * mfSjs.Length)
                            BackMoveWay = mfSjs(js)
                            mfSjs = Nothing
                            ' Each case sets the starting state that its drawing branch below
                            ' advances: slides start at an edge, and the expanding effects start
                            ' at the centre (x0, y0).
                            Select Case BackMoveWay
                                Case BackMoveWayLb.自左向右
                                    moveX = 0
                                Case BackMoveWayLb.自右向左
                                    moveX = showW
                                Case BackMoveWayLb.自上向下
                                    moveY = 0
                                Case BackMoveWayLb.自下向上
                                    moveY = showH
                                Case BackMoveWayLb.淡入
                                    trbc = 3
                                Case BackMoveWayLb.圆形展开
                                    x0 = showW / 2
                                    moveX = 0
                                    y0 = showH / 2
                                Case BackMoveWayLb.方形展开
                                    x0 = showW / 2
                                    moveX = 0
                                    y0 = showH / 2
                                Case BackMoveWayLb.左右展开
                                    x0 = showW / 2
                                    moveX = 0
                                Case BackMoveWayLb.上下展开
                                    moveY = 0
                                    y0 = showH / 2
                                Case BackMoveWayLb.左右对接
                                    moveX = 0
                                ' 站立 keeps the lower-left corner at (0, showH) and starts the top
                                ' edge a full width to the right.
                                Case BackMoveWayLb.站立
                                    PEp3 = New PointF(0, showH)
                                    moveX = showW
                                    y0 = showH

                                ' 开门 pins the left edge at (0, 0) and (0, showH), and starts the
                                ' upper-right corner at (0, -showH).
                                Case BackMoveWayLb.开门
                                    moveX = 0
                                    y0 = -showH
                                    PEp1 = New PointF(0, 0)
                                    PEp3 = New PointF(0, showH)
                                Case BackMoveWayLb.上下翻转
                                    ' The flip works from a copy already rotated by 180, which is
                                    ' stored in PictureTextImg.
                                    PictureTextImg = RotateImage(BackImg.Clone, 180)
                                    moveX = 0
                            End Select
                        End If
                    End If
                End If
LaLa:

                '**********处理背景的动画显示！
                SyncLock BackImg '防止change backimg 
                    '在换背景 的过程中会出现错误的，最好加个锁使之照成功！
                    If BackDhzs > 1 Then
                        bFgm += 0.7
                        If CInt(bFgm) > BackDhzs - 1 Then bFgm = 0
                        Try
                            Dim Zb2 As New Imaging.FrameDimension(BackImg.FrameDimensionsList(0))
                            BackImg.SelectActiveFrame(Zb2, bFgm)
                        Catch ex As Exception
                            BackImg = BackImg0
                        End Try
                        BackMoveWay = BackMoveWayLb.原地不动
                    End If
                    Select Case BackMoveWay
                        Case BackMoveWayLb.原地不动
                            myBuffer.Graphics.DrawImage(BackImg, 0, 0, showW, showH)
                            ' A still background in "音乐词展" keeps clickJs at 1 on every frame.
                            If CxFs = "音乐词展" Then
                                clickJs = 1
                            End If
                        Case BackMoveWayLb.自左向右
                            ' Slide: moveX grows 1 pixel per frame. The new image's rightmost
                            ' moveX columns fill the left strip while the old image shifts right.
                            ' Past the image width the slide is done, and moveX returns to 0. The
                            ' branch keeps running, but BackImg0 is now the same picture, so the
                            ' repeat does not show.
                            If moveX > BackImg.Width Then
                                moveX = 0
                                clickJs = 1
                                BackImg0 = BackImg
                            Else
                                moveX += 1
                            End If
                            myBuffer.Graphics.DrawImage(BackImg, New Rectangle(0, 0, moveX, showH), _
                                                New Rectangle(BackImg.Width - moveX, 0, moveX, BackImg.Height), GraphicsUnit.Pixel)
                            myBuffer.Graphics.DrawImage(BackImg0, New Rectangle(moveX, 0, showW - moveX, showH), _
                                        New Rectangle(0, 0, showW - moveX, BackImg0.Height), GraphicsUnit.Pixel)
                        Case BackMoveWayLb.自右向左
                            ' Mirror of the slide above, moving leftwards from the full width.
                            If moveX < 0 Then
                                moveX = BackImg.Width
                                clickJs = 1
                                BackImg0 = BackImg
                            Else
                                moveX -= 1
                            End If
                            myBuffer.Graphics.DrawImage(BackImg0, New Rectangle(0, 0, moveX, showH), _
                                                New Rectangle(BackImg0.Width - moveX, 0, moveX, BackImg0.Height), GraphicsUnit.Pixel)
                            myBuffer.Graphics.DrawImage(BackImg, New Rectangle(moveX, 0, showW - moveX, showH), New Rectangle(0, 0, showW - moveX, BackImg.Height), GraphicsUnit.Pixel)

                        Case BackMoveWayLb.自上向下
                            ' The vertical slides work like the horizontal ones, 1 pixel per
                            ' frame, with rows instead of columns.
                            If moveY > BackImg.Height Then
                                moveY = 0
                                clickJs = 1   '为了方形展开 效果好
                                BackImg0 = BackImg
                            Else
                                moveY += 1
                            End If
                            myBuffer.Graphics.DrawImage(BackImg, New Rectangle(0, 0, showW, moveY), _
                                                New Rectangle(0, BackImg.Height - moveY, BackImg.Width, moveY), GraphicsUnit.Pixel)
                            myBuffer.Graphics.DrawImage(BackImg0, New Rectangle(0, moveY, showW, showH - moveY), _
                                                New Rectangle(0, 0, BackImg0.Width, showH - moveY), GraphicsUnit.Pixel)

                        Case BackMoveWayLb.自下向上
                            If moveY < 0 Then
                                moveY = BackImg.Height
                                clickJs = 1
                                BackImg0 = BackImg
                            Else
                                moveY -= 1
                            End If
                            myBuffer.Graphics.DrawImage(BackImg0, New Rectangle(0, 0, showW, moveY), _
                                        New Rectangle(0, BackImg0.Height - moveY, BackImg0.Width, moveY), GraphicsUnit.Pixel)
                            myBuffer.Graphics.DrawImage(BackImg, New Rectangle(0, moveY, showW, showH - moveY), _
                                        New Rectangle(0, 0, BackImg.Width, showH - moveY), GraphicsUnit.Pixel)

                        Case BackMoveWayLb.淡入

                            If CxFs = "词展" Then
                                showW = SCREEN_W
                                showH = SCREEN_H
                            End If
                            ' The old image is drawn first, then the new one through
                            ' DrawTransImage2 with the current step, so the new picture is laid
                            ' over the old one with a rising value.
                            If trbc < 255 Then
                                myBuffer.Graphics.DrawImage(BackImg0, 0, 0, showW, showH)
                                PictureTextImg = DrawTransImage2(BackImg, Math.Abs(trbc))
                                myBuffer.Graphics.DrawImage(PictureTextImg, 0, 0, showW, showH)
                                trbc += 7
                            Else
                                myBuffer.Graphics.DrawImage(BackImg, 0, 0, showW, showH)
                                clickJs = 1
                                BackImg0 = BackImg
                                trbc = 256
                            End If

                        Case BackMoveWayLb.圆形展开
                            ' Ellipse reveal, 2 pixels per frame, until moveX reaches showW / 2 +
                            ' showH / 4. The top edge moveY = y0 - moveX / x0 * y0 falls as the
                            ' width grows, so the ellipse keeps the window's proportions. On 730 ×
                            ' 580 (x0 365, y0 290), moveX 100 gives moveY ≈ 210.5 and a 200 × 159
                            ' ellipse at (265, 210). It ends with the full image drawn.
                            ' TextureBrush keeps the image aligned with the frame origin.
                            If moveX < showW / 2 + showH / 4 Then
                                moveX += 2
                                myBuffer.Graphics.DrawImageUnscaled(BackImg0, 0, 0)
                                moveY = y0 - (moveX / x0) * y0
                                Using tb As New TextureBrush(BackImg)
                                    myBuffer.Graphics.FillEllipse(tb, New Rectangle(x0 - moveX, moveY, moveX * 2, (y0 - moveY) * 2))
                                End Using
                            Else
                                myBuffer.Graphics.DrawImageUnscaled(BackImg, 0, 0)
                                clickJs = 1
                                BackImg0 = BackImg
                            End If

                        Case BackMoveWayLb.方形展开
                            ' Same geometry as the circle, but a rectangle copied from identical
                            ' source and destination rectangles. It completes when moveX reaches
                            ' x0, where moveY is 0 and the rectangle covers the whole image.
                            If moveX < x0 Then
                                moveX += 2
                                myBuffer.Graphics.DrawImageUnscaled(BackImg0, 0, 0)
                                moveY = y0 - (moveX / x0) * y0
                                myBuffer.Graphics.DrawImage(BackImg, New Rectangle(x0 - moveX, moveY, moveX * 2, (y0 - moveY) * 2), _
                                New Rectangle(x0 - moveX, moveY, moveX * 2, (y0 - moveY) * 2), GraphicsUnit.Pixel)
                            Else
                                myBuffer.Graphics.DrawImageUnscaled(BackImg, 0, 0)
                                clickJs = 1
                                BackImg0 = BackImg
                            End If

                        Case BackMoveWayLb.左右展开
                            ' A vertical band widens from the centre column by 2 pixels per side
                            ' per frame and is complete at x0.
                            If moveX < x0 Then
                                moveX += 2
                                myBuffer.Graphics.DrawImageUnscaled(BackImg0, 0, 0)
                                myBuffer.Graphics.DrawImage(BackImg, New Rectangle(x0 - moveX, 0, moveX * 2, showH), _
                                New Rectangle(x0 - moveX, 0, moveX * 2, showH), GraphicsUnit.Pixel)
                            Else
                                myBuffer.Graphics.DrawImageUnscaled(BackImg, 0, 0)
                                clickJs = 1
                                BackImg0 = BackImg
                            End If

                        Case BackMoveWayLb.上下展开
                            ' A horizontal band widens from the centre row by 2 pixels per side
                            ' per frame and is complete at y0.
                            If moveY < y0 Then
                                moveY += 2
                                myBuffer.Graphics.DrawImageUnscaled(BackImg0, 0, 0)
                                myBuffer.Graphics.DrawImage(BackImg, New Rectangle(0, y0 - moveY, showW, moveY * 2), _
                                New Rectangle(0, y0 - moveY, showW, moveY * 2), GraphicsUnit.Pixel)
                            Else
                                myBuffer.Graphics.DrawImageUnscaled(BackImg, 0, 0)
                                clickJs = 1
                                BackImg0 = BackImg
                            End If

                        Case BackMoveWayLb.左右对接
                            ' Two strips grow from both side edges, 2 pixels per frame, and meet
                            ' in the middle. The path is filled with a texture of the new image.
                            If moveX <= showW / 2 Then
                                moveX += 2
                                myBuffer.Graphics.DrawImageUnscaled(BackImg0, 0, 0)
                                gp = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Alternate)
                                gp.AddRectangle(New Rectangle(0, 0, moveX, showH))
                                gp.AddRectangle(New Rectangle(showW - moveX, 0, moveX, showH))
                                myBuffer.Graphics.FillPath(New TextureBrush(BackImg), gp)
                                gp.Dispose()
                            Else
                                myBuffer.Graphics.DrawImageUnscaled(BackImg, 0, 0)
                                clickJs = 1
                                BackImg0 = BackImg
                            End If

                        Case BackMoveWayLb.站立
                            ' Three-point DrawImage maps the image onto a parallelogram given by
                            ' its upper-left, upper-right and lower-left corners. The lower-left
                            ' corner stays at (0, showH). The upper-left corner starts at (showW,
                            ' showH) and moves 3 pixels per frame toward (0, 0), dragging the top
                            ' edge with it.
                            If moveX > 0 Then
                                moveX -= 3
                                moveY = (moveX / showW) * showH
                                PEp1 = New PointF(moveX, moveY)
                                edge2 = New PointF(showW + moveX, moveY)
                                Dim psf As PointF() = {PEp1, edge2, PEp3}
                                myBuffer.Graphics.DrawImageUnscaled(BackImg0, 0, 0)
                                myBuffer.Graphics.DrawImage(BackImg, psf)
                            Else
                                myBuffer.Graphics.DrawImageUnscaled(BackImg, 0, 0)
                                clickJs = 1
                                BackImg0 = BackImg
                            End If

                        Case BackMoveWayLb.开门
                            ' The upper-right corner moves from (0, -showH) to (showW, 0), 3
                            ' pixels per frame horizontally, while the left edge stays put.
                            If moveX < showW Then
                                moveX += 3
                                moveY = -showH + ((moveX / showW) * showH)
                                edge2 = New Point(moveX, moveY)
                                Dim psf As PointF() = {PEp1, edge2, PEp3}
                                myBuffer.Graphics.DrawImageUnscaled(BackImg0, 0, 0)
                                myBuffer.Graphics.DrawImage(BackImg, psf)
                            Else
                                myBuffer.Graphics.DrawImageUnscaled(BackImg, 0, 0)
                                clickJs = 1
                                BackImg0 = BackImg
                            End If
                        Case BackMoveWayLb.上下翻转
                            ' moveX is used as an angle, 2, 4, ... up to 182. Each frame
                            ' RotateImage is given a clone of the pre-rotated copy from
                            ' PictureTextImg and that angle.
                            If moveX <= 180 Then
                                moveX += 2
                                myBuffer.Graphics.DrawImageUnscaled(BackImg0, 0, 0)
                                myBuffer.Graphics.DrawImageUnscaled(RotateImage(PictureTextImg.Clone, moveX), 0, 0)
                            Else
                                myBuffer.Graphics.DrawImageUnscaled(BackImg, 0, 0)
                                clickJs = 1
                                BackImg0 = BackImg
                            End If
                        Case Else
                            ' Any other BackMoveWay draws BackImg without moving.
                            moveX = 0
                            moveY = 0
                            If BackImg IsNot Nothing Then
                                myBuffer.Graphics.DrawImage(BackImg, moveX, moveY, showW, showH)
                            End If
                    End Select
                End SyncLock
            Else
                ' With the background locked, errors while drawing the old picture are ignored.
                Try
                    myBuffer.Graphics.DrawImage(BackImg0, 0, 0, showW, showH)
                Catch ex As Exception
                End Try
            End If
            If CxFs = "音乐词展" Then
                ' A DownMusicForeImg thread fetches the next word once the current one has
                ' scrolled off (yxjf = 1) and the previous download has finished (CyjlStr is
                ' "downok"). Setting "downstart" keeps a second download from starting until
                ' CyjlStr changes again.
                If yxjf = 1 Then
                    If CyjlStr = "downok" Then  '如果要换新词否则继续原来的词
                        CyjlStr = "downstart"
                        yxjf = 0
                        Dim downThread As New Threading.Thread(AddressOf DownMusicForeImg)
                        downThread.Start()
                    End If
                End If
            End If
            'TextLockYN 非独立的锁定是因为考虑到多个临时性原因可能要同时锁定 如录制图片需要隐藏所有内容
            If Not ForeLockYN Then  '锁定状态将保留画面。
                If ForeImg IsNot Nothing Then
                    '***************************************************
                    Select Case ForeMoveWay
                        Case BackMoveWayLb.原地不动
                        Case BackMoveWayLb.自左向右
                            fx += 3
                            If fx > showW Then fx = -ForeImg.Width
                        Case BackMoveWayLb.自右向左
                            fx -= 2
                            ' In "音乐词展" a leftward foreground does not wrap. Once the image and
                            ' the word beside it are off screen, yxjf = 1 asks for the next word.
                            If CxFs = "音乐词展" Then
                                If fx < -ForeImg.Width - Word.size.Width Then
                                    yxjf = 1
                                End If
                            Else
                                If fx < -ForeImg.Width Then
                                    fx = showW
                                End If
                            End If
                        Case BackMoveWayLb.自上向下
                            fy += 3
                            If fy > showH Then fy = -ForeImg.Height
                        Case BackMoveWayLb.自下向上
                            fy -= 3
                            If fy < -ForeImg.Height Then fy = showH
                        Case BackMoveWayLb.缓入
                            fy -= 6
                            If fy < fy0 Then fy = fy0
                        Case BackMoveWayLb.缓降
                            fy += 20
                            If fy > fy0 Then fy = fy0
                    End Select
                    '*****************************************************
                    If ForeDhzs > 1 Then
                        If CxFs = "音乐词展" Then
                            fFgm += 0.3
                        Else
                            fFgm += 0.5
                        End If
                        If CInt(fFgm) > ForeDhzs - 1 Then fFgm = 0
                        Try
                            Dim Zb2 As New Imaging.FrameDimension(ForeImg.FrameDimensionsList(0))
                            ForeImg.SelectActiveFrame(Zb2, fFgm)
                            myBuffer.Graphics.DrawImage(ForeImg, fx, fy, fw, fh)
                        Catch ex As Exception
                            ForeLockYN = True
                        End Try

                    Else
                        myBuffer.Graphics.DrawImage(ForeImg, fx, fy, fw, fh)
                    End If
                    ' Word.zj is drawn to the right of the foreground image, with a black copy 2
                    ' pixels down and right as a shadow.
                    If CxFs = "音乐词展" Then
                        If AutoYycz = "zw" Then
                            myBuffer.Graphics.DrawString(Word.zj, New Font("宋体", 34, FontStyle.Bold), Brushes.Black, fx + ForeImg.Width, fy - Word.size.Height)
                            myBuffer.Graphics.DrawString(Word.zj, New Font("宋体", 34, FontStyle.Bold), Brushes.Aqua, fx + ForeImg.Width - 2, fy - Word.size.Height - 2)
                        ElseIf AutoYycz = "yw" Then
                            myBuffer.Graphics.DrawString(Word.zj, New Font("宋体", 34, FontStyle.Bold), Brushes.Black, fx + ForeImg.Width, fy - Word.size.Height)
                            myBuffer.Graphics.DrawString(Word.zj, New Font("宋体", 34, FontStyle.Bold), Brushes.Aqua, fx + ForeImg.Width - 2, fy - Word.size.Height - 2)
                        End If
                    End If
                    ' ForeCtrl is laid over the foreground only while a form named "ImgBrows" is
                    ' open.
                    If Application.OpenForms.Item("ImgBrows") IsNot Nothing Then
                        If ForeCtrl IsNot Nothing Then
                            myBuffer.Graphics.DrawImage(ForeCtrl, fx, fy, fw, fh)
                        End If
                    End If
                End If
            End If
            If TextLockYN = False Then   '不考虑TextLock的意义(就是不锁定状态)
                ' The gradient band is 100 pixels tall for "名句配对", and the text height plus 100
                ' otherwise.
                If CxFs = "名句配对" Then
                    myRectf = New Rectangle(0, 0, showW, 100)
                Else
                    myRectf = New Rectangle(0, 0, showW, Word.cyheight + 100)
                End If
                imgLim = New RectangleF(17, 35, showW - 20, Word.cyheight)
                littleImg = New Drawing2D.LinearGradientBrush(myRectf, Color.Black, Color.FromArgb(0, Color.Black), Drawing2D.LinearGradientMode.Vertical)
                msft.Alignment = StringAlignment.Near
                If CxFs = "词句竞猜" Then
                    ' With ZjLockYN clear, MjpdNo acts as a blink counter: 1 to 9 show "???????",
                    ' 11 to 19 show nothing, and above 20 it resets to 0. At 10 and 20 the text
                    ' keeps its previous value.
                    If ZjLockYN = False Then
                        MjpdNo += 1
                        If MjpdNo > 0 And MjpdNo < 10 Then
                            Word.cm = "???????"
                        ElseIf MjpdNo > 10 And MjpdNo < 20 Then
                            Word.cm = ""
                        ElseIf MjpdNo > 20 Then
                            MjpdNo = 0
                        End If

                        Word.py = ""
                    End If
                    myBuffer.Graphics.FillRectangle(littleImg, myRectf)
                    myBuffer.Graphics.DrawString(Word.cm, wordCy, Brushes.Yellow, 20, 10)
                    myBuffer.Graphics.DrawString(Word.py, ssbs, Brushes.White, 50 + Word.size.Width, 10)
                    myBuffer.Graphics.DrawString(Word.cy, wordCy, Brushes.Aqua, imgLim, msft)
                    myBuffer.Graphics.DrawString(Word.userName, ssbs, Brushes.Blue, showW / 2, showH - 20)
                ElseIf CxFs = "名句配对" Then
                    myBuffer.Graphics.DrawString(Word.cy, wordCy, Brushes.Aqua, New Rectangle(150, 20, showW - 300, 100), msft)
                Else
                    If CxFs = "音乐词展" Then
                    ElseIf CxFs = "词展" Then
                        ' The text is centred on the screen and drawn three times (black, white,
                        ' red), each copy 1 pixel up and left of the one before, giving a layered
                        ' shadow.
                        imgLim = New Rectangle((SCREEN_W - Word.size.Width) / 2 + 2, SCREEN_H / 2 - Word.size.Height + 2, Word.size.Width, Word.size.Height + 100)
                        myBuffer.Graphics.DrawString(Word.cy, New Font("黑体", 60, FontStyle.Regular, GraphicsUnit.Pixel), Brushes.Black, imgLim, msft)
                        imgLim.Offset(-1, -1)
                        myBuffer.Graphics.DrawString(Word.cy, New Font("黑体", 60, FontStyle.Regular, GraphicsUnit.Pixel), Brushes.White, imgLim, msft)
                        imgLim.Offset(-1, -1)
                        myBuffer.Graphics.DrawString(Word.cy, New Font("黑体", 60, FontStyle.Regular, GraphicsUnit.Pixel), Brushes.Red, imgLim, msft)

                    ElseIf CxFs = "英语" Then
                        ' Vocabulary view. Word.py holds the pronunciation before "|" and, for
                        ' words split by "+", the matching glosses after it; with no "|" pyTemp is
                        ' empty. For example, cm "un+do" with py "x|not+do" gives the parts "un"
                        ' and "do" and the glosses "not" and "do".
                        If UBound(FormNet.treePath) >= 1 AndAlso FormNet.treePath(1) = "词汇" Then
                            pyTemp = Mid(Word.py, 1, InStr(Word.py, "|"))
                            pyTemp = pyTemp.Replace("|", "")
                            myBuffer.Graphics.FillRectangle(littleImg, myRectf)
                            If InStr(Word.cm, "+") > 0 Then  '带音标的
                                If zjcsSelect = 0 Then
                                    Try
                                        cx = Word.cm.Split("+")
                                        zjTemp = Mid(Word.py, InStr(Word.py, "|") + 1)
                                        cy = zjTemp.Split("+")
                                        ' Missing glosses are padded with Nothing, so cy(i) exists
                                        ' for every part.
                                        If cy.Length < cx.Length Then
                                            ReDim Preserve cy(UBound(cx))
                                        End If
                                        zjcsSelect = 1
                                    Catch ex As Exception
                                        GoTo LaLa2
                                    End Try
                                End If

                                max = 0
                                cyTemp = Nothing
                                Word.size.Width = 0
                                ' Parts are drawn side by side in their own colours, with
                                ' Word.size.Width serving as the running x. After each part except
                                ' the last, it is set to the width of the text so far minus 30.
                                ' Each part gets a leader line up to its gloss at the top left.
                                ' Glosses are stacked 25 pixels apart and the lines are offset 6
                                ' pixels per part.
                                For i As Integer = 0 To UBound(cx)
                                    myBuffer.Graphics.DrawString(cx(i), New Font("Times New Roman", 50), Brushes.White, 20 + Word.size.Width + 1, boxWidth + 1)
                                    myBuffer.Graphics.DrawString(cx(i), New Font("Times New Roman", 50), mf9tsBr(i), 20 + Word.size.Width, boxWidth)
                                    sz = GetWordSize(cy(i), New Font("宋体", 12, FontStyle.Bold))
                                    If sz.Width > max Then max = CShort(sz.Width)
                                    tb1 = New Point(40 + Word.size.Width, boxWidth - 23 - i * 6)
                                    tb2 = New Point(10 + i * 6, boxWidth - 23 - i * 6)
                                    tb3 = New Point(10 + i * 6, 20 + i * 25)
                                    tb4 = New Point(20 + i * 10, 20 + i * 25)

                                    myBuffer.Graphics.DrawLines(mf9tsPen(i), {tb1, tb2, tb3, tb4})
                                    hxPen.Color = mf9tsPen(i).Color
                                    tb1 = New Point(40 + Word.size.Width, boxWidth - 23 - i * 6)
                                    tb2 = New Point(40 + Word.size.Width, boxWidth - 10 - i * 0)
                                    myBuffer.Graphics.DrawLine(hxPen, tb1, tb2)
                                    cyTemp = cyTemp & cx(i)
                                    If i < UBound(cx) Then
                                        Word.size = GetWordSize(cyTemp, New Font("Times New Roman", 50))
                                        Word.size.Width = Word.size.Width - 30
                                    End If
                                    myBuffer.Graphics.DrawString(cy(i), New Font("宋体", 12, FontStyle.Bold), mf9tsBr(i), 20 + i * 10, 8 + i * 25)
                                Next

                                ' After the loop, Word.size holds the size of the full word, and
                                ' the lines and texts below are placed against it.
                                Word.size = GetWordSize(cyTemp, New Font("Times New Roman", 50))

                                If fsfjFW.Y > 0 Then  '反斜分解
                                    hxPen.Width = 3
                                    hxPen.Color = Color.Orange
                                    tb1 = New Point(fsfjFW.Y, boxWidth - 5)
                                    myBuffer.Graphics.DrawLine(hxPen, New Point(fsfjFW.X, boxWidth - 5), tb1)
                                    tb2 = New Point(Word.size.Width + 10, boxWidth - 5)
                                    tb3 = New Point(Word.size.Width + 10, boxWidth - 25)
                                    tb4 = New Point(Word.size.Width + 20, boxWidth - 25)

                                    myBuffer.Graphics.DrawLines(Pens.YellowGreen, {tb1, tb2, tb3, tb4})
                                    myBuffer.Graphics.DrawString(Hxdm, New Font("宋体", 14), Brushes.White, tb4.X + 5, tb4.Y - 10)
                                    hxPen.Width = 1
                                End If
                                If FormTitle <> Nothing Then           '标题
                                    hxPen.Width = 3
                                    hxPen.Color = Color.OrangeRed
                                    tb1 = New Point(Word.size.Width, boxWidth + 7)
                                    myBuffer.Graphics.DrawLine(hxPen, New Point(30, boxWidth + 7), tb1)
                                    tb2 = New Point(Word.size.Width + 30, boxWidth + 7)
                                    myBuffer.Graphics.DrawLines(Pens.OrangeRed, {tb1, tb2})
                                    hxPen.Width = 1
                                    myBuffer.Graphics.DrawString(FormTitle, New Font("宋体", 14), Brushes.White, Word.size.Width + 35, boxWidth - 5)
                                End If

                                myBuffer.Graphics.DrawString(pyTemp, New Font("Times New Roman", 15), Brushes.Black, Word.size.Width + 10, boxWidth + 30)
                                myBuffer.Graphics.DrawString(pyTemp, New Font("Times New Roman", 15), Brushes.WhiteSmoke, Word.size.Width + 9, boxWidth + 29)

                                ' The explanation and example fill the left half below the word.
                                ' The similar-words block fills the right half and is shifted by
                                ' the overlay drag offset.
                                imgLim = New RectangleF(20, boxWidth + Word.size.Height, showW / 2 - 10, 400)
                                If Word.zj <> Nothing Then
                                    cyTemp = "【解释】" & Word.cy & vbCrLf & "【例句】" & Word.zj
                                Else
                                    cyTemp = "【解释】" & Word.cy
                                End If
                                myBuffer.Graphics.DrawString(cyTemp, New Font("宋体", 14), Brushes.Black, imgLim, msft)
                                imgLim.Offset(-1, -1)
                                myBuffer.Graphics.DrawString(cyTemp, New Font("宋体", 14), Brushes.Cyan, imgLim, msft)
                                If CyjlStr <> Nothing Then
                                    imgLim = New RectangleF(showW / 2 + 10 - xMove, boxWidth + Word.size.Height - 5 - yMove, showW / 2 - 10, showH - 200)
                                    myBuffer.Graphics.DrawString("【相似词比较】" & vbCrLf & CyjlStr, zjFont, Brushes.Blue, imgLim, msft)
                                    imgLim.Offset(-1, -1)
                                    myBuffer.Graphics.DrawString("【相似词比较】" & vbCrLf & CyjlStr, zjFont, Brushes.Lime, imgLim, msft)
                                End If
                            Else
                                ' A word without "+" is drawn in one colour, with the
                                ' pronunciation placed right after its measured width.
                                myBuffer.Graphics.DrawString(Word.cm, New Font("Times New Roman", 50), Brushes.White, 21, 41)
                                myBuffer.Graphics.DrawString(Word.cm, New Font("Times New Roman", 50), mf9tsBr(0), 20, 40)
                                sz = GetWordSize(Word.cm, New Font("Times New Roman", 50))
                                myBuffer.Graphics.DrawString(pyTemp, New Font("Times New Roman", 15), Brushes.Black, sz.Width + 20, 70)
                                myBuffer.Graphics.DrawString(pyTemp, New Font("Times New Roman", 15), Brushes.WhiteSmoke, sz.Width + 19, 69)
                                imgLim = New RectangleF(20, 40 + sz.Height, showW / 2 + 10, 400)
                                If Word.zj <> Nothing Then
                                    myBuffer.Graphics.DrawString("【解释】" & Word.cy & vbCrLf & "【例句】" & Word.zj, zjFont, Brushes.Aqua, imgLim, msft)
                                Else
                                    myBuffer.Graphics.DrawString("【解释】" & Word.cy, zjFont, Brushes.Aqua, imgLim, msft)
                                End If
                                If CyjlStr <> Nothing Then
                                    imgLim = New RectangleF(showW / 2 + 20 - xMove, 20 - yMove, showW / 2 - 20, showH - 200)
                                    myBuffer.Graphics.DrawString("【相似词比较】" & vbCrLf & CyjlStr, zjFont, Brushes.Blue, imgLim, msft)
                                    imgLim.Offset(-1, -1)
                                    myBuffer.Graphics.DrawString("【相似词比较】" & vbCrLf & CyjlStr, zjFont, Brushes.Lime, imgLim, msft)
                                End If
                            End If
                        Else
                            ' Other English views show the word, its meaning and the related-word
                            ' list Hxdm, and show Word.py in red only while ZjLockYN is clear.
                            myBuffer.Graphics.FillRectangle(littleImg, myRectf)
                            myBuffer.Graphics.DrawString(Word.cm, wordPinyin, Brushes.White, 20, 10)
                            myBuffer.Graphics.DrawString(Word.cy, zjFont, Brushes.Aqua, 20, 40)
                            If Hxdm <> "" Then  '相似名称
                                myBuffer.Graphics.DrawString("【同根词列表】" & vbCrLf & Hxdm, zjFont, Brushes.Black, 21, 81)
                                myBuffer.Graphics.DrawString("【同根词列表】" & vbCrLf & Hxdm, zjFont, Brushes.Yellow, 20, 80)
                            End If
                            If ZjLockYN = False Then
                                myBuffer.Graphics.DrawString(Word.py, New Font("宋体", 20), Brushes.Red, 20, 80)
                            End If
                        End If
                        myBuffer.Graphics.DrawString(Word.userName, ssbs, Brushes.Blue, showW / 2, showH - 20)

                    Else
                        ' Default text layout for the remaining modes.
                        myBuffer.Graphics.FillRectangle(littleImg, myRectf)
                        myBuffer.Graphics.DrawString(Word.cm, New Font("黑体", 14), Brushes.Yellow, 20, 10)
                        myBuffer.Graphics.DrawString(Word.py, ssbs, Brushes.White, 60 + Word.size.Width, 10)
                        myBuffer.Graphics.DrawString(Word.cy, New Font("宋体", 13, FontStyle.Bold), Brushes.Aqua, imgLim, msft)
                        myBuffer.Graphics.DrawString(Word.userName, ssbs, Brushes.Blue, showW / 2, showH - 20)
                    End If
                End If
            End If  'TextLockYN未锁

            ' Particle layer, used when at least two entries exist. Each entry carries a position
            ' (x, y), a velocity (vx, vy), sway limits dltL and dltR, and an image.
            If PartImgSz IsNot Nothing Then
                If PartImgSz.Length >= 2 Then
                    If Not PartLockYN AndAlso PartName <> PartWay.fire Then
                        Randomize()
                        Try
                            For pc As Integer = 0 To PartImgSz.Length - 1  '动画所用背景
                                ' Snow fades in the lower half: alpha falls from 255 at mid-height
                                ' to 0 at the bottom. On a 580-pixel display, y 435 gives 255 -
                                ' 145 / 290 × 255 = 127.5, stored as 128. DrawGradualImage builds
                                ' a flake with that alpha into entry 1's image, which is then
                                ' drawn.
                                If PartName = PartWay.snow Then
                                    If PartImgSz(pc).y > showH / 2 AndAlso PartImgSz(pc).y < showH Then
                                        Dim colorGl As Short = CShort(255 - (PartImgSz(pc).y - showH / 2) / (showH / 2) * 255)
                                        Dim colorRGB As Color = Color.FromArgb(colorGl, 255, 255, 255)
                                        Dim colorGradal() As Color = {colorRGB, Color.FromArgb(10, 200, 200, 200)}
                                        PartImgSz(1).img = DrawGradualImage(15, 15, colorGradal)
                                        myBuffer.Graphics.DrawImage(PartImgSz(1).img, PartImgSz(pc).x, PartImgSz(pc).y)
                                    Else
                                        Try
                                            myBuffer.Graphics.DrawImage(PartImgSz(0).img, PartImgSz(pc).x, PartImgSz(pc).y)
                                        Catch ex As Exception
                                        End Try
                                    End If
                                Else
                                    Try
                                        myBuffer.Graphics.DrawImageUnscaled(PartImgSz(pc).img, PartImgSz(pc).x, PartImgSz(pc).y)
                                    Catch ex As Exception
                                    End Try
                                End If
                                ' If another thread sets PartLockYN during the loop, the rest of
                                ' the frame up to LaLa2 is skipped, including the game board.
                                If PartLockYN Then GoTo LaLa2
                                PartImgSz(pc).x += PartImgSz(pc).vx

                                ' Snowflakes sway: vx reverses whenever x leaves the dltL to dltR
                                ' range set at respawn.
                                If PartName = PartWay.snow AndAlso PartName <> PartWay.lover Then
                                    If PartImgSz(pc).x > PartImgSz(pc).dltR OrElse PartImgSz(pc).x < PartImgSz(pc).dltL Then
                                        PartImgSz(pc).vx = -PartImgSz(pc).vx
                                    End If
                                End If
                                ' Falling particles respawn above the top once they pass the
                                ' bottom, with speeds set by kind: rain 20 to 40 pixels per frame,
                                ' leaves and flowers 2 to 12, and the others 2 to 10 with a random
                                ' drift.
                                If PartImgSz(pc).vy > 0 Then
                                    PartImgSz(pc).y += PartImgSz(pc).vy
                                    If PartImgSz(pc).y > showH Then
                                        If PartName = PartWay.rain Then
                                            PartImgSz(pc).x = Rnd() * showW
                                            PartImgSz(pc).y = -Rnd() * 30
                                            PartImgSz(pc).vx = 2
                                            PartImgSz(pc).vy = (Rnd() * 20) + 20
                                        ElseIf PartName = PartWay.leaf OrElse PartName = PartWay.flower Then
                                            PartImgSz(pc).x = -100 + Rnd() * (showW - 100)
                                            PartImgSz(pc).y = -100
                                            PartImgSz(pc).vx = 3
                                            PartImgSz(pc).vy = (Rnd() * 10) + 2
                                        Else
                                            PartImgSz(pc).x = Rnd() * showW
                                            PartImgSz(pc).y = -40
                                            ' Math.Sign(Rnd - 0.3) is negative for draws below
                                            ' 0.3, so about 30 percent of respawned particles
                                            ' drift left.
                                            PartImgSz(pc).vx = 2 * Rnd() * Math.Sign(Rnd - 0.3)
                                            PartImgSz(pc).vy = (Rnd() * 8) + 2
                                            PartImgSz(pc).dltR = PartImgSz(pc).x + Rnd() * 40
                                            PartImgSz(pc).dltL = PartImgSz(pc).x - Rnd() * 40
                                        End If
                                    End If
                                Else
                                    ' vy = 0 means horizontal drift, wrapping to x 0 at a random
                                    ' height once the particle is 40 pixels past the right edge. A
                                    ' negative vy rises and respawns at the bottom once above y
                                    ' -100.
                                    If PartImgSz(pc).vy = 0 Then
                                        If PartImgSz(pc).x > showW + 40 Then
                                            PartImgSz(pc).x = 0
                                            PartImgSz(pc).y = Int(Rnd() * showH + 20)
                                        End If
                                    Else
                                        PartImgSz(pc).y += PartImgSz(pc).vy
                                        If PartImgSz(pc).y < -100 Then
                                            PartImgSz(pc).x = Rnd() * showW
                                            PartImgSz(pc).y = showH
                                            PartImgSz(pc).vx = Rnd() * 2 * Math.Sign(Rnd - 0.3)
                                            PartImgSz(pc).vy = -((Rnd() * 4) + 2)
                                            PartImgSz(pc).dltR = PartImgSz(pc).x + Rnd() * 40
                                            PartImgSz(pc).dltL = PartImgSz(pc).x - Rnd() * 40
                                        End If
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    ElseIf Not PartLockYN AndAlso PartName = PartWay.fire Then
                        ' Firework: entry 0 holds the burst state, with vx as the radius (2 more
                        ' per frame) and dltL and dltR as the centre's x and y. Particles sit at
                        ' equal angles of 360 / (Length - 1) degrees; with 9 entries the step is
                        ' 45, and entries 0 and 8 land on the same point.
                        Randomize()
                        PartImgSz(0).vx += 2
                        PartImgSz(0).vy += 3
                        If PartImgSz(1).img Is Nothing Then
                            ' With no second image, entry 0's image goes through DrawTransImage2
                            ' with 255 - vx, and each frame works on the previous frame's result.
                            PartImgSz(0).img = DrawTransImage2(PartImgSz(0).img, CByte(255 - PartImgSz(0).vx))
                        End If
                        For pc As Integer = 0 To PartImgSz.Length - 1
                            PartImgSz(pc).x = PartImgSz(0).dltL + PartImgSz(0).vx * Math.Cos(pc * 360 / (PartImgSz.Length - 1) * (Math.PI / 180))
                            PartImgSz(pc).y = PartImgSz(0).dltR + PartImgSz(0).vx * Math.Sin(pc * 360 / (PartImgSz.Length - 1) * (Math.PI / 180))
                            If PartImgSz(1).img Is Nothing Then
                                myBuffer.Graphics.DrawImageUnscaled(PartImgSz(0).img, PartImgSz(pc).x, PartImgSz(pc).y)
                            Else
                                PartImgSz(pc).img = DrawTransImage2(PartImgSz(pc).img, CByte(255 - PartImgSz(0).vx))
                                myBuffer.Graphics.DrawImageUnscaled(PartImgSz(pc).img, PartImgSz(pc).x, PartImgSz(pc).y)
                            End If
                        Next
                        ' At radius 250 the burst restarts. "名句配对" uses the fixed centre (460,
                        ' 260) and radius 3; the other modes pick a random centre at least 10
                        ' pixels inside the display. Starting from 0, the radius reaches 250 after
                        ' 125 frames and is last drawn with the value 5.
                        If PartImgSz(0).vx >= 250 Then
                            If CxFs = "名句配对" Then
                                PartImgSz(0).vx = 3
                                PartImgSz(0).vy = 10
                                PartImgSz(0).dltL = 460
                                PartImgSz(0).dltR = 260
                            Else
                                PartImgSz(0).vx = 0
                                PartImgSz(0).vy = 7
                                PartImgSz(0).dltL = Int(Rnd() * (showW - 20) + 10)
                                PartImgSz(0).dltR = Int(Rnd() * (showH - 20) + 10)
                            End If
                            Dim cimr As Integer = CInt(Int(Rnd() * 4))
                            If PartImgSz(1).img Is Nothing Then
                                Select Case cimr
                                    Case 0
                                        PartImgSz(0).img = My.Resources.红星
                                    Case 1
                                        PartImgSz(0).img = My.Resources.黄星
                                    Case 2
                                        PartImgSz(0).img = My.Resources.绿星
                                    Case 3
                                        PartImgSz(0).img = My.Resources.青星
                                End Select
                            End If
                            PlaySx2(My.Resources.焰火爆炸, False)
                        End If
                    End If
                End If
            End If
GameDraw:
            If ylYN = True Then '这个变量标识是否处于游戏进行中
                If CxFs = "五词魔方" Then
                    If ZjLockYN Then
                        GoTo LaLa2
                    End If
                    ' The 五词魔方 board: white top and left lines and black bottom and right lines
                    ' form a raised frame, and grey bands fill the margin around the 4 × 4 cells.
                    bfPen.Color = Color.White
                    myBuffer.Graphics.DrawLine(bfPen, New Point(90, 120), New Point(135 + 4 * mfR, 120))
                    myBuffer.Graphics.DrawLine(bfPen, New Point(90, 120), New Point(90, 166 + 4 * mfR))
                    bfPen.Color = Color.Black
                    myBuffer.Graphics.DrawLine(bfPen, New Point(136 + 4 * mfR, 121), New Point(136 + 4 * mfR, 168 + 4 * mfR))
                    myBuffer.Graphics.DrawLine(bfPen, New Point(91, 168 + 4 * mfR), New Point(136 + 4 * mfR, 168 + 4 * mfR))
                    myBuffer.Graphics.FillRectangle(Brushes.Gainsboro, New Rectangle(91, 121, 44 + 4 * mfR, 20))
                    myBuffer.Graphics.FillRectangle(Brushes.Gainsboro, New Rectangle(91, 146 + 4 * mfR, 44 + 4 * mfR, 20))
                    myBuffer.Graphics.FillRectangle(Brushes.Gainsboro, New Rectangle(91, 141, 20, 6 + 4 * mfR))
                    myBuffer.Graphics.FillRectangle(Brushes.Gainsboro, New Rectangle(115 + 4 * mfR, 141, 20, 6 + 4 * mfR))

                    ' While the board is unlocked, fx cycles from 0 to 9 and fy = 5 sin(36 × fx
                    ' degrees) makes the letters bob up to 5 pixels. ForeImg rises 3 pixels per
                    ' frame until fh reaches 70, and plays frames 0 to 5. fx, fy and fh are the
                    ' same fields the foreground code uses.
                    If PartLockYN = False Then
                        fx += 1
                        If fx >= 10 Then fx = 0
                        fy = 5 * Math.Sin(fx * 36 * Math.PI / 180)
                        If ForeImg IsNot Nothing Then
                            dhjs += 0.8
                            If CInt(dhjs) > 5 Then dhjs = 0
                            If fh < 70 Then
                                fh += 3
                            Else
                                fh = 70
                            End If
                            Dim zb As New Imaging.FrameDimension(ForeImg.FrameDimensionsList(0))
                            ForeImg.SelectActiveFrame(zb, dhjs)
                            myBuffer.Graphics.DrawImage(ForeImg, CInt((showW - ForeImg.Width) / 2), showH - 50 - fh)
                        End If
                    End If
                    ' Row pc of WordInfor describes cell pc: column 0 is its character, column 2
                    ' its colour string, and column 3 is "h" to pass True to ColorStringToColor.
                    ' Cells with no colour are not drawn.
                    For pc As Integer = 0 To 15
                        If WordInfor(pc, 2) <> Nothing Then
                            Dim mfBrush As Brush
                            If WordInfor(pc, 3) = "h" Then
                                mfBrush = New SolidBrush(ColorStringToColor(WordInfor(pc, 2), True))
                            Else
                                mfBrush = New SolidBrush(ColorStringToColor(WordInfor(pc, 2), False))
                            End If
                            myBuffer.Graphics.FillRectangle(mfBrush, New Rectangle(110 + (pc Mod 4) * trmf9 + 1, 140 + (pc \ 4) * trmf9 + 1, mfR, mfR))
                            bfPen.Color = Color.White
                            myBuffer.Graphics.DrawLine(bfPen, New Point(110 + (pc Mod 4) * trmf9, 140 + (pc \ 4) * trmf9), New Point(110 + (pc Mod 4) * trmf9 + mfR, 140 + (pc \ 4) * trmf9))
                            myBuffer.Graphics.DrawLine(bfPen, New Point(110 + (pc Mod 4) * trmf9, 140 + (pc \ 4) * trmf9), New Point(110 + (pc Mod 4) * trmf9, 140 + (pc \ 4) * trmf9 + mfR))
                            bfPen.Color = Color.Black
                            myBuffer.Graphics.DrawLine(bfPen, New Point(110 + (pc Mod 4) * trmf9 + mfR, 140 + (pc \ 4) * trmf9), New Point(110 + (pc Mod 4) * trmf9 + mfR, 140 + (pc \ 4) * trmf9 + mfR))
                            myBuffer.Graphics.DrawLine(bfPen, New Point(110 + (pc Mod 4) * trmf9, 140 + (pc \ 4) * trmf9 + mfR), New Point(110 + (pc Mod 4) * trmf9 + mfR, 140 + (pc \ 4) * trmf9 + mfR))
                            If PartLockYN Then
                                myBuffer.Graphics.DrawString(WordInfor(pc, 0), wordNamefont, Brushes.White, 110 + (pc Mod 4) * mfR + 7, 140 + (pc \ 4) * mfR + 11)
                                myBuffer.Graphics.DrawString(WordInfor(pc, 0), wordNamefont, Brushes.Black, 110 + (pc Mod 4) * mfR + 5, 140 + (pc \ 4) * mfR + 9)
                            Else
                                myBuffer.Graphics.DrawString(WordInfor(pc, 0), wordNamefont, Brushes.White, 110 + (pc Mod 4) * mfR + 5 + fy, 140 + (pc \ 4) * mfR + 4 + (pc \ 4))
                                myBuffer.Graphics.DrawString(WordInfor(pc, 0), wordNamefont, Brushes.Black, 110 + (pc Mod 4) * mfR + 7 + fy, 140 + (pc \ 4) * mfR + 6 + (pc \ 4))
                            End If
                        End If
                    Next
                    ' The current Word.cm is shown on a translucent blue panel to the right of the
                    ' board.
                    If Word.cm <> "" Then
                        myBuffer.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, 0, 0, 255)), New Rectangle(136 + 4 * mfR, 0, showW - (136 + 4 * mfR), showH))
                        myBuffer.Graphics.DrawString(Word.cm, New Font("宋体", 11, FontStyle.Bold), Brushes.White, New Rectangle(136 + 4 * mfR + 10, 20, showW - (146 + 4 * mfR), showH - 30), myStringFormat2)
                    End If
                    myBuffer.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(80, 0, 0, 255)), New Rectangle(0, 0, 90, showH))
                    ' When PartLockYN is clear, as after a solve in MouseUp, the time shown is
                    ' frozen at the minutes and seconds last read while locked. The score is
                    ' recorded once as 3000 / (steps + seconds) / 7 + 1. For example, 40 steps in
                    ' 1:20 give 3000 / 120 / 7 + 1 ≈ 4.57.
                    If PartLockYN = False Then
                        myBuffer.Graphics.DrawString("当前步数", wordCy, Brushes.White, 5, 10)
                        myBuffer.Graphics.DrawString(cymfBqs.ToString, wordCy, Brushes.White, 25, 30)
                        myBuffer.Graphics.DrawString("已用时间", wordCy, Brushes.White, 5, 50)
                        myBuffer.Graphics.DrawString(cyTemp & ":" & pyTemp, wordCy, Brushes.White, 25, 70)
                        If cjRecod = False Then
                            yxjf = 3000 / (cymfBqs + CDbl(cyTemp) * 60 + CDbl(pyTemp)) / 7 + 1
                            ylCjb.Add(yxjf)
                            cjRecod = True
                        End If
                    Else
                        myBuffer.Graphics.DrawString("当前步数", wordCy, Brushes.White, 5, 10)
                        myBuffer.Graphics.DrawString(cymfBqs.ToString, wordCy, Brushes.White, 25, 30)
                        Dim ndate As Date = Now
                        Dim res As System.TimeSpan = ndate.Subtract(startTime)
                        cyTemp = res.Minutes
                        pyTemp = res.Seconds
                        myBuffer.Graphics.DrawString("已用时间", wordCy, Brushes.White, 5, 50)
                        myBuffer.Graphics.DrawString(cyTemp & ":" & pyTemp, wordCy, Brushes.White, 25, 70)
                    End If
                    myBuffer.Graphics.DrawImageUnscaled(My.Resources.start, 5, 90)
                    myBuffer.Graphics.DrawImageUnscaled(My.Resources.start, 5, 125)
                    myBuffer.Graphics.DrawString("重新开始", wordCy, Brushes.Black, 10, 97)
                    myBuffer.Graphics.DrawString("指点迷津", wordCy, Brushes.Black, 10, 132)
                    ' Each score is drawn as a row of mgh images, 12 pixels apart, one row per
                    ' round.
                    For i1 As Integer = 0 To ylCjb.Count - 1
                        For i2 As Integer = 0 To ylCjb(i1) - 1
                            myBuffer.Graphics.DrawImageUnscaled(My.Resources.mgh, i2 * 12 - 2, 150 + (i1 + 1) * 26)
                        Next
                    Next

                ElseIf CxFs = "名句配对" Then
                    myBuffer.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(80, 0, 0, 255)), New Rectangle(0, 0, 90, showH))
                    myBuffer.Graphics.DrawImageUnscaled(My.Resources.start, 5, 10)
                    myBuffer.Graphics.DrawImageUnscaled(My.Resources.start, 5, 45)
                    myBuffer.Graphics.DrawString("下一句", wordCy, Brushes.Black, 15, 15)
                    myBuffer.Graphics.DrawString("下一组", wordCy, Brushes.Black, 15, 50)
                    myBuffer.Graphics.DrawString("已用时间", wordCy, Brushes.White, 5, 80)
                    myBuffer.Graphics.DrawString("当前级别", wordCy, Brushes.White, 5, 120)
                    myBuffer.Graphics.DrawString("当前积分", wordCy, Brushes.White, 5, 160)

                    ' While ForeLockYN is set, minutes, seconds and milliseconds are read each
                    ' frame. Once it is cleared, the score 300000 / (clickJs × 20000 + elapsed ms)
                    ' + 2 is recorded once and replaced by a star count. For example, clickJs 0
                    ' and 10 s give 32, the level "小学生" and 2 stars.
                    If ForeLockYN Then
                        Dim nTime As Date = Now
                        Dim gd As TimeSpan = nTime.Subtract(startTime)
                        cyTemp = gd.Minutes
                        pyTemp = gd.Seconds
                        zjTemp = gd.Milliseconds
                    Else
                        If Not cjRecod Then
                            cjRecod = True
                            yxjf = 300000 / (clickJs * 20000 + CDbl(cyTemp) * 60 * 1000 + CDbl(pyTemp) * 1000 + CDbl(zjTemp)) + 2
                            CjpdYxjb(yxjf)
                            ylCjb.Add(yxjf)
                        End If

                    End If
                    myBuffer.Graphics.DrawString(cyTemp & ":" & pyTemp, wordCy, Brushes.White, 25, 100)
                    myBuffer.Graphics.DrawString(yxjb, wordCy, Brushes.White, 17, 140)
                    For pc As Integer = 0 To ylCjb.Count - 1
                        myBuffer.Graphics.DrawString(StrDup(CInt(ylCjb(pc)), "★"), wordCy, Brushes.Red, 0, 180 + pc * 20)
                    Next
                    If ForeLockYN Then
                        ' The ring: a translucent 400-pixel circle centred at (475, 280), with ten
                        ' tiles 36 apart on radius 200 and each tile's top-left corner 50 pixels
                        ' up and left of its point. Tile 0 sits at (625, 230), and tile 1 at -36
                        ' is near (587, 112). Negative angles run counterclockwise on screen
                        ' because y grows downwards.
                        myRectf = New Rectangle(275, 80, 400, 400)
                        Dim pc0 As New Point(475, 280)
                        myBuffer.Graphics.FillEllipse(New SolidBrush(Color.FromArgb(100, 0, 0, 255)), myRectf)
                        myRectf = New Rectangle(300, 80, 400, 400)
                        max = 0
                        uppy = 0
                        upText = CInt(MjpdNo) + 1 & "." & jlMj(MjpdNo, 0)
                        upText = WordToLine(upText, max, uppy)
                        upSize = GetWordSize(upText, New Font("隶书", 26, FontStyle.Bold))
                        msft.Alignment = StringAlignment.Center
                        myBuffer.Graphics.DrawString(upText, New Font("隶书", 26, FontStyle.Bold), New SolidBrush(Color.Yellow), New Rectangle(315, 240, 300, 100), msft)
                        For pc As Integer = 0 To 9
                            Ai = -36 * pc * Math.PI / 180
                            xMove = (myRectf.Width / 2) * Math.Cos(Ai)
                            yMove = (myRectf.Width / 2) * Math.Sin(Ai)
                            ylWz(pc, 0) = CShort(xMove - 50 + pc0.X)
                            ylWz(pc, 1) = CShort(yMove - 50 + pc0.Y)
                            myBuffer.Graphics.DrawImage(My.Resources.Word, ylWz(pc, 0), ylWz(pc, 1))
                            ' Tiles in the shown state display the first character of the second
                            ' half of their jlMj row, which is the character GetGroupMj kept
                            ' unique among the ten.
                            If ylWz(pc, 3) < 100 Then

                                myBuffer.Graphics.DrawImageUnscaled(My.Resources.cry, ylWz(pc, 0) + 25, ylWz(pc, 1) + 25)
                            Else  '表示已解开了
                                myBuffer.Graphics.DrawString(Mid(jlMj(ylWz(pc, 2), 1), 1, 1), wordNamefont, New SolidBrush(Color.FromArgb(150, 255, 255, 255)), ylWz(pc, 0) + 26, ylWz(pc, 1) + 26)
                                myBuffer.Graphics.DrawString(Mid(jlMj(ylWz(pc, 2), 1), 1, 1), wordNamefont, Brushes.Black, ylWz(pc, 0) + 25, ylWz(pc, 1) + 25)
                            End If
                        Next
                    End If

                ElseIf CxFs = "衔尾相随" Then
                    Dim nTime As Date
                    ' With clickJs 888, the score 2000000 / elapsed ms + 1 is recorded once; 50 s
                    ' gives 41, drawn as a 41-pixel redflower. Otherwise the clock runs, except
                    ' that 20000 records -1 once, which the list draws as the cry image followed
                    ' by a 45-pixel step.
                    If clickJs = 888 Then
                        If Not cjRecod Then
                            cjRecod = True
                            yxjf = 2000000 / (CDbl(cyTemp) * 60 * 1000 + CDbl(pyTemp) * 1000 + CDbl(zjTemp)) + 1
                            ylCjb.Add(yxjf)
                        End If
                    Else
                        If clickJs <> 20000 Then
                            nTime = Now
                            Dim gd As System.TimeSpan = nTime.Subtract(startTime)
                            cyTemp = gd.Minutes
                            pyTemp = gd.Seconds
                            zjTemp = gd.Milliseconds
                        Else
                            If Not cjRecod Then
                                cjRecod = True
                                yxjf = -1
                                ylCjb.Add(yxjf)
                            End If
                        End If
                    End If

                    myBuffer.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(80, 0, 0, 255)), New Rectangle(0, 0, 90, showH))
                    myBuffer.Graphics.DrawImageUnscaled(My.Resources.start, 5, 10)
                    myBuffer.Graphics.DrawImageUnscaled(My.Resources.start, 5, 45)
                    myBuffer.Graphics.DrawString("重来", wordCy, Brushes.Black, 25, 15)
                    myBuffer.Graphics.DrawString("查看", wordCy, Brushes.Black, 25, 50)
                    myBuffer.Graphics.DrawString("耗时", wordCy, Brushes.White, 25, 80)
                    myBuffer.Graphics.DrawString(cyTemp & ":" & pyTemp, wordCy, Brushes.White, 25, 100)
                    Dim dhwz As Integer = 0
                    For pc As Integer = 0 To ylCjb.Count - 1
                        If ylCjb(pc) = -1 Then
                            myBuffer.Graphics.DrawImage(My.Resources.cry, 5, 120 + dhwz)
                            dhwz += 45
                        Else
                            myBuffer.Graphics.DrawImage(My.Resources.redflower, 5, 120 + dhwz, ylCjb(pc), ylCjb(pc))
                            dhwz += ylCjb(pc) + 5
                        End If
                    Next

                    myRectf = New Rectangle(275, 80, 400, 400)
                    Dim pc0 As New Point(475, 280)
                    myRectf = New Rectangle(300, 80, 400, 400)
                    ' dhjs adds 0.04 per frame. While clickJs is 888, the 15 tiles, 24 apart, turn
                    ' by 24 every 25 frames.
                    dhjs = dhjs + 0.04
                    If dhjs > 360 Then dhjs = 0
                    For pc As Integer = 0 To 14
                        If clickJs = 888 Then
                            Ai = -24 * (pc + dhjs) * Math.PI / 180
                        Else
                            Ai = -24 * pc * Math.PI / 180
                        End If
                        xMove = (myRectf.Width / 2) * Math.Cos(Ai)
                        yMove = (myRectf.Width / 2) * Math.Sin(Ai)
                        ylWz(pc, 0) = CShort(xMove - 50 + pc0.X)
                        ylWz(pc, 1) = CShort(yMove - 50 + pc0.Y)
                        ' A jlMj(pc, 2) of 1 or more picks word2: for every such tile when MjpdNo
                        ' is 1, and otherwise for those whose index is not a multiple of 3.
                        If jlMj(pc, 2) >= 1 Then
                            If MjpdNo = 1 Then
                                myBuffer.Graphics.DrawImage(My.Resources.word2, ylWz(pc, 0), ylWz(pc, 1))
                            ElseIf pc Mod 3 = 0 Then
                                myBuffer.Graphics.DrawImage(My.Resources.Word, ylWz(pc, 0), ylWz(pc, 1))
                            Else
                                myBuffer.Graphics.DrawImage(My.Resources.word2, ylWz(pc, 0), ylWz(pc, 1))
                            End If
                        Else
                            myBuffer.Graphics.DrawImage(My.Resources.Word, ylWz(pc, 0), ylWz(pc, 1))
                        End If
                        myBuffer.Graphics.DrawString(jlMj(pc, 0), wordNamefont, New SolidBrush(Color.FromArgb(150, 255, 255, 255)), ylWz(pc, 0) + 26, ylWz(pc, 1) + 26)
                        myBuffer.Graphics.DrawString(jlMj(pc, 0), wordNamefont, Brushes.Black, ylWz(pc, 0) + 25, ylWz(pc, 1) + 25)
                    Next
                ElseIf CxFs = "词句考场" Then
                    myStringFormat2.Alignment = StringAlignment.Center

                    ' Question view: the four choices 甲, 乙, 丙 and 丁 sit at quarter steps of showW
                    ' - 140 from x 70. On a 730-wide display that is 70, 217.5, 365 and 512.5.
                    If zjcsSelect = 0 And jlMj IsNot Nothing Then
                        myBuffer.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(50, 0, 0, 255)), New Rectangle(0, 0, showW, showH))
                        '******************上方的题目***************************************
                        myBuffer.Graphics.DrawString(MjpdNo + 1 & "." & jlMj(MjpdNo, 0), New Font("黑体", 24, FontStyle.Bold), Brushes.Yellow, New Rectangle(30, 10, showW - 60, 180), myStringFormat2)
                        myBuffer.Graphics.DrawString(MjpdNo + 1 & "." & jlMj(MjpdNo, 0), New Font("黑体", 24, FontStyle.Bold), Brushes.Red, New Rectangle(32, 12, showW - 60, 180), myStringFormat2)
                        myBuffer.Graphics.DrawImageUnscaled(mftx, (showW - mftx.Width) / 2, 180)

                        '*******************************************************************
                        Dim sf As New StringFormat
                        myBuffer.Graphics.FillRectangle(Brushes.Black, New Rectangle(75, 220, 35, 40))
                        myBuffer.Graphics.FillRectangle(Brushes.Red, New Rectangle(73, 218, 35, 40))
                        myBuffer.Graphics.DrawString(VerticalText("甲" & vbCrLf & jlMj(MjpdNo, 1)), New Font("黑体", 22, FontStyle.Bold), Brushes.Blue, 70, 215, sf)
                        myBuffer.Graphics.DrawString(VerticalText("甲" & vbCrLf & jlMj(MjpdNo, 1)), New Font("黑体", 22, FontStyle.Bold), Brushes.White, 70 + 1, 215 + 1, sf)

                        myBuffer.Graphics.FillRectangle(Brushes.Black, New Rectangle(75 + (showW - 140) / 4, 220, 35, 40))
                        myBuffer.Graphics.FillRectangle(Brushes.Red, New Rectangle(73 + (showW - 140) / 4, 218, 35, 40))
                        myBuffer.Graphics.DrawString(VerticalText("乙" & vbCrLf & jlMj(MjpdNo, 2)), New Font("黑体", 22, FontStyle.Bold), Brushes.Blue, 70 + (showW - 140) / 4, 215, sf)
                        myBuffer.Graphics.DrawString(VerticalText("乙" & vbCrLf & jlMj(MjpdNo, 2)), New Font("黑体", 22, FontStyle.Bold), Brushes.White, 70 + (showW - 140) / 4 + 1, 215 + 1, sf)

                        myBuffer.Graphics.FillRectangle(Brushes.Black, New Rectangle(75 + (showW - 140) / 2, 220, 35, 40))
                        myBuffer.Graphics.FillRectangle(Brushes.Red, New Rectangle(73 + (showW - 140) / 2, 218, 35, 40))
                        myBuffer.Graphics.DrawString(VerticalText("丙" & vbCrLf & jlMj(MjpdNo, 3)), New Font("黑体", 22, FontStyle.Bold), Brushes.Blue, 70 + (showW - 140) / 2, 215, sf)
                        myBuffer.Graphics.DrawString(VerticalText("丙" & vbCrLf & jlMj(MjpdNo, 3)), New Font("黑体", 22, FontStyle.Bold), Brushes.White, 70 + (showW - 140) / 2 + 1, 215 + 1, sf)

                        myBuffer.Graphics.FillRectangle(Brushes.Black, New Rectangle(75 + 3 * (showW - 140) / 4, 220, 35, 40))
                        myBuffer.Graphics.FillRectangle(Brushes.Red, New Rectangle(73 + 3 * (showW - 140) / 4, 218, 35, 40))
                        myBuffer.Graphics.DrawString(VerticalText("丁" & vbCrLf & jlMj(MjpdNo, 4)), New Font("黑体", 22, FontStyle.Bold), Brushes.Blue, 70 + (3 * (showW - 140)) / 4, 215, sf)
                        myBuffer.Graphics.DrawString(VerticalText("丁" & vbCrLf & jlMj(MjpdNo, 4)), New Font("黑体", 22, FontStyle.Bold), Brushes.White, 70 + (3 * (showW - 140)) / 4 + 1, 215 + 1, sf)
                        ' The clock is read only in this view. In the answer and failure views
                        ' pyTemp keeps its last value, so the countdown holds.
                        Dim ndate As Date = Now
                        Dim res As System.TimeSpan = ndate.Subtract(startTime)
                        pyTemp = res.Seconds
                        cyTemp = res.Minutes
                    ElseIf zjcsSelect = 1 Then  '表示建议选择
                        myBuffer.Graphics.DrawString(jlMj(MjpdNo, 5), New Font("黑体", 50, FontStyle.Bold), Brushes.Red, New Rectangle(100, 200, showW - 200, 200), myStringFormat2)
                        myBuffer.Graphics.DrawString(jlMj(MjpdNo, 5), New Font("黑体", 50, FontStyle.Bold), Brushes.Yellow, New Rectangle(102, 202, showW - 200, 200), myStringFormat2)
                    ElseIf zjcsSelect = -1 Then
                        myBuffer.Graphics.FillRectangle(New SolidBrush(Color.Black), New Rectangle(0, 0, showW, showH))
                        myBuffer.Graphics.DrawImage(My.Resources.cry, CInt(showW / 2 - 50), CInt(showH / 2 - 20), 100, 80)
                    End If
                    myBuffer.Graphics.DrawImage(My.Resources.start, showW - 130, showH - 45, 120, 40)
                    myBuffer.Graphics.DrawString("下一题", New Font("黑体", 14, FontStyle.Bold), Brushes.Black, showW - 123, showH - 35)
                    ' The display shows 60 minus the seconds, in red below 10. At 1 or less, the
                    ' question view returns with the next question and the clock restarts. After
                    ' MjpdNo 28, the 29th question, it wraps to the first and yxjf is reset.
                    If 60 - CDbl(pyTemp) < 10 Then
                        myBuffer.Graphics.DrawString(60 - CDbl(pyTemp), New Font("黑体", 14, FontStyle.Bold), Brushes.Red, showW - 63, showH - 35)
                        If 60 - CDbl(pyTemp) <= 1 Then
                            If MjpdNo < 28 Then
                                MjpdNo += 1
                            Else
                                MjpdNo = 0
                                yxjf = 0
                            End If
                            zjcsSelect = 0
                            startTime = Now
                        End If
                    Else
                        myBuffer.Graphics.DrawString(60 - CDbl(pyTemp), New Font("黑体", 14, FontStyle.Bold), Brushes.White, showW - 63, showH - 35)
                    End If
                    myBuffer.Graphics.DrawString(yxjf.ToString, New Font("黑体", 14, FontStyle.Bold), Brushes.Fuchsia, showW - 35, showH - 35)
                End If
            End If   'ylYN结束
            ' The overlay srcBitmap is drawn at its drag position in "音乐词展" and "成语接龙" unless
            ' ZjLockYN hides it.
            If ZjLockYN = False Then
                If CxFs = "词句竞猜" Then
                Else
                    If CxFs = "音乐词展" Then
                        myBuffer.Graphics.DrawImageUnscaled(srcBitmap, xMove, yMove)
                    ElseIf CxFs = "成语接龙" Then
                        myBuffer.Graphics.DrawImageUnscaled(srcBitmap, x0, y0)
                    End If
                End If
            End If
LaLa2:
            ' While SeekImgRun and PartLockYN are both set in "五词魔方", ForeImg0 plays frames 0 to 8
            ' at 0.3 per frame over the board at x 90 + (200 - 32) / 2 = 174, and fw counts from 0
            ' to 79.
            If SeekImgRun Then    '正在搜索图片.............................................
                If CxFs = "五词魔方" Then
                    If PartLockYN Then
                        dhjs += 0.3
                        If CInt(dhjs) > 8 Then dhjs = 0
                        Dim zb As New Imaging.FrameDimension(ForeImg0.FrameDimensionsList(0))
                        ForeImg0.SelectActiveFrame(zb, dhjs)
                        myBuffer.Graphics.DrawImage(ForeImg0, CInt(90 + (4 * mfR - 32) / 2), 60)
                        fw += 1

                        If fw >= 80 Then
                            fw = 0
                        End If
                    End If
                End If
            End If
            myBuffer.Graphics.DrawString("作者QQ:123456789", New Font("宋体", 12), Brushes.Red, 5, showH - 20)

            ' The way out of the loop. Once DmtmsYN is not "DMT", or the window is closed, the thread
            ' ends and nothing more is painted.
            If DmtmsYN = "DMT" AndAlso Not IsDisposed Then
                Try
                    ' A new Graphics is taken from displayObj for each render and disposed right
                    ' away. A form disposed between the check above and this call raises
                    ' ObjectDisposedException, which ends the thread.
                    Using g As Graphics = displayObj.CreateGraphics()
                        myBuffer.Render(g)
                    End Using
                Catch ex As ObjectDisposedException
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If
            Threading.Thread.Sleep(50) '延时50毫秒
        Loop
    End Sub
    ''' <summary>
    ''' Starts a drag from the committed position (xi, yi) and, while a game is active, passes the
    ''' press point to GameClick.
    ''' </summary>
    Private Sub FormGame_MouseDown(sender As Object, e As MouseEventArgs)
        MousePressPoint = e.Location
        offset = New Point(xi, yi)
        If ylYN Then GameClick(e.Location)
    End Sub
    Private Sub FormGame_MouseMove(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' New position = committed offset + pointer travel. For example, offset (100, 40), a press
        ' at (300, 200) and the pointer at (320, 190) give (120, 30). The position moves the
        ' overlay through x0 and y0 in "成语接龙", or through xMove and yMove in "音乐词展".
        dx = offset.X + e.X - MousePressPoint.X
        dy = offset.Y + e.Y - MousePressPoint.Y
        If CxFs = "成语接龙" Then
            x0 = dx : y0 = dy
        ElseIf CxFs = "音乐词展" Then
            xMove = dx : yMove = dy
        End If
    End Sub
    ''' <summary>
    ''' In the two drag modes, this commits the drag so the next drag continues from here. The board
    ''' check below tests the form's caption, not CxFs.
    ''' </summary>
    Private Sub FormGame_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        If CxFs = "成语接龙" Then
            xi = dx
            yi = dy
            Exit Sub
        ElseIf CxFs = "音乐词展" Then
            xi = dx
            yi = dy
        End If
        If Text = "五词魔方" Then
            ' While the board is locked, each release checks it. Column 1 of WordInfor holds each
            ' cell's sequence number. A row r is complete when cells 4r to 4r + 3 count up by one,
            ' and a column r when cells r, r + 4, r + 8 and r + 12 do. WordInfor(16, r) marks that
            ' the chime for row or column r has played, so it plays once.
            If PartLockYN Then
                Dim cy0cm As String = ""
                If WordInfor(0, 1) + 1 = WordInfor(1, 1) AndAlso WordInfor(1, 1) + 1 = WordInfor(2, 1) AndAlso WordInfor(2, 1) + 1 = WordInfor(3, 1) Then
                    If WordInfor(16, 0) = 0 Then
                        WordInfor(16, 0) = 1
                        PlaySx(DirPath & "sound\鸟叫.wav")
                    End If
                ElseIf WordInfor(0, 1) + 1 = WordInfor(4, 1) AndAlso WordInfor(4, 1) + 1 = WordInfor(8, 1) AndAlso WordInfor(8, 1) + 1 = WordInfor(12, 1) AndAlso WordInfor(16, 0) = 0 Then
                    WordInfor(16, 0) = 1
                    PlaySx(DirPath & "sound\鸟叫.wav")
                End If
                If WordInfor(4, 1) + 1 = WordInfor(5, 1) AndAlso WordInfor(5, 1) + 1 = WordInfor(6, 1) AndAlso WordInfor(6, 1) + 1 = WordInfor(7, 1) Then
                    If WordInfor(16, 1) = 0 Then
                        WordInfor(16, 1) = 1
                        PlaySx(DirPath & "sound\鸟叫.wav")
                    End If
                ElseIf WordInfor(1, 1) + 1 = WordInfor(5, 1) AndAlso WordInfor(5, 1) + 1 = WordInfor(9, 1) AndAlso WordInfor(9, 1) + 1 = WordInfor(13, 1) AndAlso WordInfor(16, 1) = 0 Then
                    WordInfor(16, 1) = 1
                    PlaySx(DirPath & "sound\鸟叫.wav")
                End If

                If WordInfor(8, 1) + 1 = WordInfor(9, 1) AndAlso WordInfor(9, 1) + 1 = WordInfor(10, 1) AndAlso WordInfor(10, 1) + 1 = WordInfor(11, 1) Then
                    If WordInfor(16, 2) = 0 Then
                        WordInfor(16, 2) = 1
                        PlaySx(DirPath & "sound\鸟叫.wav")
                    End If
                ElseIf WordInfor(2, 1) + 1 = WordInfor(6, 1) AndAlso WordInfor(6, 1) + 1 = WordInfor(10, 1) AndAlso WordInfor(10, 1) + 1 = WordInfor(14, 1) AndAlso WordInfor(16, 2) = 0 Then
                    WordInfor(16, 2) = 1
                    PlaySx(DirPath & "sound\鸟叫.wav")
                End If

                If WordInfor(12, 1) + 1 = WordInfor(13, 1) AndAlso WordInfor(13, 1) + 1 = WordInfor(14, 1) AndAlso WordInfor(14, 1) + 1 = WordInfor(15, 1) Then
                    If WordInfor(16, 3) = 0 Then
                        WordInfor(16, 3) = 1
                        PlaySx(DirPath & "sound\鸟叫.wav")
                    End If
                ElseIf WordInfor(3, 1) + 1 = WordInfor(7, 1) AndAlso WordInfor(7, 1) + 1 = WordInfor(11, 1) AndAlso WordInfor(11, 1) + 1 = WordInfor(15, 1) AndAlso WordInfor(16, 3) = 0 Then
                    WordInfor(16, 3) = 1
                    PlaySx(DirPath & "sound\鸟叫.wav")
                End If
                Dim sjl As Boolean
                ' A full solve needs all four rows, or failing that all four columns, to count up.
                ' The four row (or column) strings are built, and character fy0 of each is taken:
                ' rows "ABCD", "EFGH", "IJKL" and "MNOP" with fy0 2 give "BFJN".
                If WordInfor(0, 1) + 1 = WordInfor(1, 1) AndAlso WordInfor(1, 1) + 1 = WordInfor(2, 1) AndAlso WordInfor(2, 1) + 1 = WordInfor(3, 1) AndAlso
                    WordInfor(4, 1) + 1 = WordInfor(5, 1) AndAlso WordInfor(5, 1) + 1 = WordInfor(6, 1) AndAlso WordInfor(6, 1) + 1 = WordInfor(7, 1) AndAlso
                    WordInfor(8, 1) + 1 = WordInfor(9, 1) AndAlso WordInfor(9, 1) + 1 = WordInfor(10, 1) AndAlso WordInfor(10, 1) + 1 = WordInfor(11, 1) AndAlso
                    WordInfor(12, 1) + 1 = WordInfor(13, 1) AndAlso WordInfor(13, 1) + 1 = WordInfor(14, 1) AndAlso WordInfor(14, 1) + 1 = WordInfor(15, 1) Then
                    Dim hp As String = WordInfor(0, 0) & WordInfor(1, 0) & WordInfor(2, 0) & WordInfor(3, 0)
                    Dim xg As String = WordInfor(4, 0) & WordInfor(5, 0) & WordInfor(6, 0) & WordInfor(7, 0)
                    Dim df As String = WordInfor(8, 0) & WordInfor(9, 0) & WordInfor(10, 0) & WordInfor(11, 0)
                    Dim xc As String = WordInfor(12, 0) & WordInfor(13, 0) & WordInfor(14, 0) & WordInfor(15, 0)
                    cy0cm = Mid(hp, CInt(fy0), 1) + Mid(xg, CInt(fy0), 1) + Mid(df, CInt(fy0), 1) + Mid(xc, CInt(fy0), 1)
                    sjl = True
                End If
                If sjl = False AndAlso WordInfor(0, 1) + 1 = WordInfor(4, 1) AndAlso WordInfor(4, 1) + 1 = WordInfor(8, 1) AndAlso WordInfor(8, 1) + 1 = WordInfor(12, 1) AndAlso
                    WordInfor(1, 1) + 1 = WordInfor(5, 1) AndAlso WordInfor(5, 1) + 1 = WordInfor(9, 1) AndAlso WordInfor(9, 1) + 1 = WordInfor(13, 1) AndAlso
                    WordInfor(2, 1) + 1 = WordInfor(6, 1) AndAlso WordInfor(6, 1) + 1 = WordInfor(10, 1) AndAlso WordInfor(10, 1) + 1 = WordInfor(14, 1) AndAlso
                    WordInfor(3, 1) + 1 = WordInfor(7, 1) AndAlso WordInfor(7, 1) + 1 = WordInfor(11, 1) AndAlso WordInfor(11, 1) + 1 = WordInfor(15, 1) Then
                    Dim hp As String = WordInfor(0, 0) & WordInfor(4, 0) & WordInfor(8, 0) & WordInfor(12, 0)
                    Dim xg As String = WordInfor(1, 0) & WordInfor(5, 0) & WordInfor(9, 0) & WordInfor(13, 0)
                    Dim df As String = WordInfor(2, 0) & WordInfor(6, 0) & WordInfor(10, 0) & WordInfor(14, 0)
                    Dim xc As String = WordInfor(3, 0) & WordInfor(7, 0) & WordInfor(11, 0) & WordInfor(15, 0)
                    cy0cm = Mid(hp, CInt(fy0), 1) + Mid(xg, CInt(fy0), 1) + Mid(df, CInt(fy0), 1) + Mid(xc, CInt(fy0), 1)
                    sjl = True
                End If
                If sjl Then
                    sjl = False
                    ' The candidate goes through DcJmJmZf with mode 1 and YSMM, and must match the
                    ' first four characters of some Szcy entry.
                    cy0cm = DcJmJmZf(cy0cm, 1, YSMM)  '密码1
                    For pc As Integer = 0 To UBound(Szcy)
                        Dim rcw As String = Szcy(pc)
                        If Mid(rcw, 1, 4) = cy0cm Then
                            sjl = True
                            Exit For
                        End If
                    Next
                    ' On a match, the player's URL is cleared and a DownPartImg given the form
                    ' size builds a flower particle set. A MIDI file plays with the 乐队 image as
                    ' foreground if auto music and the network flag are both on and the file
                    ' exists. Clearing PartLockYN lets the frame loop record the score, and
                    ' SeekImgRun is cleared.
                    If sjl = True Then
                        MeNet.MyPlay.URL = Nothing
                        PartName = PartWay.flower
                        Dim cl As New DownPartImg
                        cl.h0 = DisplayRectangle.Height
                        cl.w0 = DisplayRectangle.Width
                        cl.flowerWay = 0
                        cl.GetFlowerArr()
                        If AutoMusicYN = True AndAlso NetLinkYN = True Then
                            Dim music As String = DirPath & "tempimg\cymf.mid"
                            If File.Exists(music) Then
                                ForeImg = My.Resources.乐队.Clone
                                Try
                                    MeNet.MyPlay.URL = music
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                        PartLockYN = False
                        SeekImgRun = False
                    End If
                End If
            End If
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' An overlay that is already loaded is simply shown again. Otherwise a GIF named after the
    ''' selected grid cell is downloaded from a fixed web address with a 3-second timeout, passed
    ''' through DrawTransImage2 with 200, and stored as srcBitmap at position (0, 0).
    ''' </summary>
    Private Sub rnuSsYp_Click(sender As Object, e As EventArgs) Handles rnuSsYp.Click
        If srcBitmap IsNot Nothing Then
            ZjLockYN = False
            rnuGbYp.Enabled = True
            rnuSsYp.Enabled = False
            Exit Sub
        End If
        ' NetLinked is tried only when the network flag is down. If it fails, rnuGbYp is disabled
        ' and nothing is downloaded.
        If NetLinkYN = False Then
            NetLinkYN = NetLinked()
            If NetLinkYN = False Then
                MeNet.mnuText.Text = "网络不通无法找！"
                rnuGbYp.Enabled = False
                Exit Sub
            End If
        End If
        Application.DoEvents()
        MeGame.Cursor = New System.Windows.Forms.Cursor(DhGb)
        Dim xzy As String = CStr(MeNet.DataGridView1.CurrentCell.Value)
        Dim savedImg As String = DirPath & "tempImg\" & xzy & ".jpg"
        Dim nyc As String = "http://www.music-sheets.example/AutoMv/yp/" & xzy & ".gif"
        Dim b32Avg As Bitmap
        Try
            Dim getRequset As HttpWebRequest = WebRequest.Create(nyc)
            getRequset.Timeout = 3000
            Dim getResponse As HttpWebResponse = getRequset.GetResponse
            Dim getStream As Stream = getResponse.GetResponseStream
            b32Avg = New Bitmap(getStream)
            getRequset.Abort()
            getResponse.Close()
            getStream.Dispose()
        Catch ex As Exception
            MeNet.mnuText.Text = "找乐谱失败！"
            rnuGbYp.Enabled = False
            Exit Sub
        End Try
        b32Avg = DrawTransImage2(b32Avg, 200)
        ' ZjLockYN is raised around the swap, because the frame loop draws srcBitmap whenever the
        ' flag is clear.
        ZjLockYN = True
        xMove = 0
        yMove = 0
        mX = b32Avg.Width
        srcBitmap = b32Avg.Clone
        ZjLockYN = False
        rnuGbYp.Enabled = True
        rnuSsYp.Enabled = False
        b32Avg.Dispose()
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Hides the overlay by raising ZjLockYN, but only in "音乐词展"; the two menu items are swapped in
    ''' every mode.
    ''' </summary>
    Private Sub rnuGbYp_Click(sender As Object, e As EventArgs) Handles rnuGbYp.Click
        If CxFs = "音乐词展" Then
            ZjLockYN = True
        End If
        rnuGbYp.Enabled = False
        rnuSsYp.Enabled = True
    End Sub
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
        MeGame.Text = e.ProgressPercentage.ToString
    End Sub

    Private Sub rnuJlzm_Click(sender As System.Object, e As System.EventArgs) Handles rnuJlzm.Click

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        If WebBrowser1.ReadyState <> WebBrowserReadyState.Complete Then Exit Sub

    End Sub
    Private Sub WebBrowser1_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow

        e.Cancel = True ' 新弹出的窗口被取消

    End Sub
    ''' <summary>
    ''' Lets ShowDmt run GetSongTime on the UI thread through Invoke.
    ''' </summary>
    Private Delegate Sub getPlayTime()
End Class
