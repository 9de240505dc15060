Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.IO

''' <summary>
''' Startup entry point and program-wide shared state. main refuses a second running instance,
''' records the screen size and working folders, checks the network and fetches missing helper
''' files. It then clears some cached files, loads the animated cursor and reads the multimedia mode
''' from config.xml before running FormMain. The module's public fields are shared by all the forms:
''' images, lock flags, word hit results, and the structures and enums for particles and motion.
''' main sets paths and network status first, because the downloads and file checks depend on them,
''' and sets mode-specific state last, just before the message loop starts.
''' </summary>
Module Sub_Main
    ' 引用：  Microsoft.Office.Interop.Excel ,12.0.0.0
    Public FormTitle As String
    ''' <summary>
    ''' Base address that main joins with relative names to form download links; it already ends
    ''' with a slash.
    ''' </summary>
    Public Const MYNET As String = "http://www.wordsite.example/"
    Public YSMM As String
    ''' <summary>
    ''' 当前版本
    ''' </summary>
    Public NetBbh As String
    ''' <summary>
    ''' 手机卡当前版本
    ''' </summary>
    Public NetSjkBbh As String
    ''' <summary>
    ''' 百度图片密码
    ''' </summary>
    Public BdBbh As String
    ''' <summary>
    ''' 是否支持多媒体播放
    ''' </summary>
    Public DmtmsYN As String
    ''' <summary>
    ''' 是否是注册用户
    ''' </summary>
    Public RegYN As Boolean
    Public NetLinkYN As Boolean
    ''' <summary>
    ''' 闯荡界面当前成绩
    ''' </summary>
    Public CyjlStr As String
    ''' <summary>
    ''' Set once in main from the primary screen, and SCREEN_H ends up as the working-area height
    ''' rather than the full bounds height.
    ''' </summary>
    Public SCREEN_W, SCREEN_H As Int16
    Public BAIDU_STEP As Int16
    Public DirPath As String
    ''' <summary>
    ''' 手机卡临时文件夹
    ''' </summary>
    Public SjkLsWjj As String
    Public CxFs As String 'M.图像查找方式
    ''' <summary>
    ''' All five lock flags start as True when the module loads.
    ''' </summary>
    Public TextLockYN As Boolean = True
    Public BackLockYN As Boolean = True
    Public ForeLockYN As Boolean = True
    Public PartLockYN As Boolean = True
    Public ZjLockYN As Boolean = True
    Public BackImgWebPath As String 'M.网络背景图片地址
    Public BackImgBdPath As String
    Public ForeImgWebPath As String '前景
    Public ForeImgBdPath As String
    ''' <summary>
    ''' These lists are created when the module is first touched, so they are never Nothing when
    ''' other code adds to them.
    ''' </summary>
    Public ImgGjcList As New ArrayList
    Public ImgPathList As New ArrayList
    Public ImgTpList As New ArrayList
    Public SjBackImgLb As New ArrayList
    Public BackImg, BackImg0, SjBackImg As Bitmap
    Public Bcfsz As Collection
    Public PictureTextImg As Bitmap '词句图像

    Public MdbRow As DataRow
    Public MdbTable As DataTable
    '---------------------------------

    Public DhGb As IntPtr
    Public Jqm As String 'Qq中转临时表主键
    Public Hxdm As String '核心代码码
    Public BAIDU_ID As String '百度图片ID
    Public BAIDU_ARR As String '百度图片串组
    Public Szcy() As String '串随机
    Public Dzlb() As String '当事人列表
    Public SzcySz() As String '词源设置
    Public AutoYycz As String
    ''' <summary>
    ''' Cmjg is a structure, so Word holds its own value; in DMT mode main sets its ID to -1 at
    ''' startup.
    ''' </summary>
    Public Word As Cmjg '通用词文命中级格
    Public WordInfor(,) As String '词文命中结果
    Public LrcGc() As String '歌词
    Public LrcBj() As String
    Public LrcHx() As Single
    Public fx, fy, fy0, fw, fh As Single
    Public MjpdNo As Int32
    Public BackDhzs, ForeDhzs As Int32
    ''' <summary>
    ''' 自动播放，自动寻找（图片），自动背景
    ''' </summary>
    Public AutoSaveYN, AutoPartYN, AutoMusicYN, AutoSeekYN, AutoSjYN As Boolean
    ''' <summary>
    ''' 词文操作窗体
    ''' </summary>
    Public Cznr As String
    Public Cjfw As CjfwLb
    ''' <summary>
    ''' 词句来源:照片图片目录1、软件收藏词句2、本站3、百度图片4，一般词句
    ''' </summary>
    Public BackImgType As BackImgSelectType
    ''' <summary>
    ''' 抠图寻找
    ''' </summary>
    Public PartImgDown, SeekImgRun As Boolean
    Public BackMoveWay, ForeMoveWay As BackMoveWayLb
    ''' <summary>
    ''' 词文操作
    ''' </summary>
    Public czYN As Boolean
    Public PartName As PartWay
    Public PartImgSz() As PartStruc 'M.分栏图片数组
    Public ForeImg0, ForeImg, ForeCtrl As Bitmap
    ''' <summary>
    ''' The three forms are created along with the module, which is why main can change MeNet's
    ''' player controls before FormMain runs.
    ''' </summary>
    Public MeNet As New FormNet
    Public MeGame As New FormGame
    Public MeImg As New ImgBrows

    Public Structure Cmjg
        Public ID As Int32
        Public cm As String
        Public py As String
        Public cy As String
        Public userName As String
        Public size As SizeF
        Public cyheight As Int32
        Public zj As String
    End Structure
    Public Structure PartStruc
        Public x, y, vx, vy, dltL, dltR As Single
        Public img As Bitmap
    End Structure
    ''' <summary>
    ''' 词句是否来源于网络
    ''' </summary>
    Public Enum BackImgSelectType
        照片图片目录 = 0
        软件收藏 = 1
        本站图片 = 2
        百度图片 = 3
    End Enum
    Public Enum PartWay
        fire = 0
        rain = 1
        snow = 2
        ball = 3
        circle = 4
        leaf = 5
        flower = 6
        lover = 7
        粒子 = 8
    End Enum
    Public Enum CjfwLb
        基本词句 = 0
        一般词句 = 1
        全部词句 = 2
    End Enum
    Public Enum BackMoveWayLb
        原地不动
        自左向右
        自右向左
        自上向下
        自下向上
        圆形展开
        方形展开
        左右展开
        上下展开
        上下翻转
        左右对接
        站立
        开门
        淡入
        缓入
        缓降
    End Enum
    Public Sub main()
        Dim LinkString, netLnk, netLib, TestStr As String
        ' A count above one means another process with the same name is already running, so the
        ' new instance shows an error and ends at once.
        Dim proCount As Int32 = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MessageBox.Show("不允许重复启动！", "禁止运行", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If
        SCREEN_W = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        SCREEN_H = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        SCREEN_H = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        If SCREEN_W = 800 AndAlso SCREEN_H = 600 Then
            MsgBox("您的屏幕分辨率设置过低，至少要设置为1024*768。", MsgBoxStyle.Information, "友情提示")
            End
        End If
        drawWzInZm()
        ' DirPath and SjkLsWjj end with a backslash, so every later path is built by plain
        ' concatenation.
        DirPath = Directory.GetCurrentDirectory & "\"
        SjkLsWjj = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\"
        BackMoveWay = BackMoveWayLb.原地不动
        ForeMoveWay = BackMoveWayLb.原地不动
        PartName = PartWay.粒子
        ' NetLinked is called only when a network is available; otherwise NetLinkYN keeps its
        ' default of False, and the user must choose whether to continue.
        If My.Computer.Network.IsAvailable = True Then
            NetLinkYN = NetLinked()
        End If
        If NetLinkYN = False Then
            If MsgBox("网络可能不通，若要运行词条将不能正常显示，是否继续？", MsgBoxStyle.YesNo, "友情提示") = MsgBoxResult.No Then
                End
            End If
        End If
        ' Each helper file is downloaded only when it is missing locally, and an exception from
        ' DownFile is swallowed so startup goes on without that file.
        If NetLinkYN = True Then
            netLib = DirPath & "AxInterop.WMPLib.dll"
            netLnk = MYNET & "telvivik/AxInterop.WMPLib.dll"
            If Not File.Exists(netLib) Then
                Try
                    Call DownFile(netLnk, netLib)
                Catch ex As Exception

                End Try
            End If
            netLib = DirPath & "Interop.MSXML2.dll"
            netLnk = MYNET & "telvivik/Interop.MSXML2.dll"
            If Not File.Exists(netLib) Then
                Try
                    Call DownFile(netLnk, netLib)
                Catch ex As Exception
                End Try
            End If
            netLib = DirPath & "telvivikGx.exe"
            netLnk = MYNET & "telvivik/telvivikGx.exe"
            ' This executable is fetched again only when a local copy exists and is shorter than
            ' 51508 bytes; a missing copy is not downloaded.
            If File.Exists(netLib) Then
                Dim fi As New FileInfo(netLib)
                If fi.Length < 51508 Then
                    Try
                        Call DownFile(netLnk, netLib)
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
        ' When this icon file exists, the cached gif and db files are deleted; because all
        ' deletions share one Try, the first failure skips the rest silently.
        netLib = DirPath & "tempImg\telvivik.ico"
        If File.Exists(netLib) Then
            Try
                netLib = SjkLsWjj & "hzck.gif"
                If File.Exists(netLib) Then File.Delete(netLib)
                netLib = SjkLsWjj & "hfck.gif"
                If File.Exists(netLib) Then File.Delete(netLib)
                netLib = SjkLsWjj & "hyzj.gif"
                If File.Exists(netLib) Then File.Delete(netLib)
                netLib = DirPath & "data\hyzj.db"
                If File.Exists(netLib) Then File.Delete(netLib)
                netLib = DirPath & "data\hzck.db"
                If File.Exists(netLib) Then File.Delete(netLib)
                netLib = DirPath & "data\hfck.db"
                If File.Exists(netLib) Then File.Delete(netLib)
                netLib = DirPath & "data\hzck-bak.db"
                If File.Exists(netLib) Then File.Delete(netLib)
            Catch ex As Exception
            End Try
        End If
        ' The animated cursor is required; if it is missing, the program shows a message and ends
        ' before any form is created.
        LinkString = DirPath & "pic\gb0.ani"
        If File.Exists(LinkString) Then
            DhGb = LoadCursorFromFile(LinkString)
        Else
            MsgBox("动画光标文件【gb0.ani】损坏，请重新安装！", MsgBoxStyle.Information, "友情提示")
            End
        End If
        LinkString = DirPath & "data\config.xml"
        If File.Exists(LinkString) Then
            TestStr = ReadXml(LinkString, "是否多媒体", "title")
            ' The mode string picks which state is set up; for example, an unrecognised value such
            ' as "abc" becomes WB and is written back to config.xml, so the next start reads WB
            ' directly.
            Select Case TestStr
                Case "DMT"

                    DmtmsYN = "DMT"
                    Word.ID = -1
                    SjBackImg = My.Resources.telvivikFm0
                    BackImg = My.Resources.telvivikFm0
                    ' BackImg0 refers to the same Bitmap object as BackImg, not a copy.
                    BackImg0 = BackImg
                    If NetLinkYN = True Then
                        ' The flag is raised only when the network check succeeded.
                        Sub_Main.PartImgDown = True
                    End If
                Case "WB"
                    DmtmsYN = "WB"
                Case "ZJS"
                    MeNet.MyPlay.Visible = False
                    MeNet.MyPlay.settings.autoStart = False
                    MeNet.LabelFgt.Visible = False
                    DmtmsYN = "ZJS"
                Case Else
                    DmtmsYN = "WB"
                    ModifyXml(DirPath & "data\config.xml", "是否多媒体", "title", "WB")
            End Select
            '------------------------------------------
            Application.Run(FormMain)
        Else
            MsgBox("配置文件【config.xml】损坏，请重新安装！", MsgBoxStyle.Information, "友情提示")
            End
        End If
    End Sub

End Module
