Imports System.IO
Imports System.Threading

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    Private Sub FormNet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '读系统配置
        Dim pzwj As String = DirPath & "data\config.xml"
        Select Case ReadXml(pzwj, "词库范围", "title")
            Case "基本词句" : Cjfw = CjfwLb.基本词句
            Case "一般词句" : Cjfw = CjfwLb.一般词句
            Case Else : Cjfw = CjfwLb.全部词句
        End Select
        AutoYycz = ReadXml(pzwj, "音乐词展", "title")
        Cznr = ReadXml(pzwj, "词展内容", "title")
        AutoSaveYN = ReadXml(pzwj, "图片自动保存", "title") = "True"
        AutoPartYN = ReadXml(pzwj, "hfck", "title") = "True"
        AutoMusicYN = ReadXml(pzwj, "hyzj", "title") = "True"
        AutoSeekYN = ReadXml(pzwj, "ckdz", "title") = "True"
        Select Case ReadXml(pzwj, "背景图来源", "title")
            Case "照片图片目录" : BackImgType = BackImgSelectType.照片图片目录
            Case "软件收藏" : BackImgType = BackImgSelectType.软件收藏
            Case "百度图片" : BackImgType = BackImgSelectType.百度图片
            Case Else : BackImgType = BackImgSelectType.本站图片
        End Select
        sjbjDirectory = ReadXml(pzwj, "背景图目录", "title")
        If sjbjDirectory = "" Then sjbjDirectory = Nothing
        '按显示模式布局
        If DmtmsYN = "DMT" Then
            Panel_up.Height = 70
            MeGame.rnuScbjt.Enabled = True
        Else
            Panel_up.Height = 180
            RichTextBox1.Text = "当前模式为纯文本模式"
        End If
        DrawSpaceGrid(30, False)
        '树的根节点
        fill_treeleaf(New String() {"音码", "记录号", "词目", "词义", "字数", "句子", "叠字", "结构", "词性", "分类", "趣味", "英语", "收藏本", "娱乐", "词展", "音乐词展"}, 0)
        treePath = New String() {""}
        '图片关键字索引
        ReadImgToArray()
        If DmtmsYN = "DMT" AndAlso ImgPathList.Count < 10 Then
            CxFs = "开始"
            MeImg.WebBrowser1.Navigate(MYNET & "telvivik/cst/imgb.htm")
        Else
            TreeView1.Enabled = True
            mnuText.Text = "就绪"
        End If
    End Sub

    Private Sub FormNet_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        blnStart = True
        Dim trd As New Thread(AddressOf RegCheck)
        trd.IsBackground = True
        trd.Start()
        If DmtmsYN = "DMT" Then
            If NetLinkYN AndAlso SjBackImgLb.Count < 10 Then GetSjBackImgName()
            Me.Left = 0
            MeGame.Show()
            MeGame.Left = Me.Width
            MeGame.WebBrowser1.Navigate(MYNET & "telvivik/main3.htm")
        End If
    End Sub

    Private Sub FormNet_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            AutoSaveCmpz()
            MyPlay.URL = Nothing
            DmtmsYN = "WB"
            czYN = False
            For Each db As String In New String() {"hzck", "hfck", "hyzj", "yycz", "zhck", "zhcz", "yyjz", "yyjf"}
                If File.Exists(SjkLsWjj & db & ".gif") Then File.Delete(SjkLsWjj & db & ".gif")
            Next
            ClearTempImg()
            DelYwWj()
        Catch ex As Exception
        End Try
        End
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim f As New FormMain
        f.Text = "关于清词丽句"
        f.ShowDialog()
    End Sub
End Class
