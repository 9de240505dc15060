' A settings window that mirrors the keys of data\config.xml under the program folder.
' FormSet_Load reads each key with ModFunction.ReadXml and checks the matching radio button or
' check box. Each handler then writes the user's choice back with ModFunction.ModifyXml and copies
' it into a shared program-wide variable that other forms read. The formShow flag is set only once
' the form is shown, so handlers that test it ignore the Checked changes made while Load restores
' saved values. Choosing the multimedia mode also rebuilds the MeGame window and resets background
' and lock state on MeNet.
Imports System.IO
Imports System.Collections.ObjectModel
Public Class FormSet
    ''' <summary>
    ''' False until FormSet_Shown runs; guarded handlers return early while it is False, so
    ''' restoring values in Load does not write them straight back to the file.
    ''' </summary>
    Dim formShow As Boolean    '窗体是否显示了
    ''' <summary>
    ''' Takes the return value of each ModFunction.ModifyXml call and is overwritten by the next
    ''' one.
    ''' </summary>
    Dim bolOk As Boolean      'xml文件过程返回值
    Private Sub FormSet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Places the window at the top-left corner of the screen.
        Me.Left = 0
        Me.Top = 0
        Dim configFile As String
        ' DirPath is used as a prefix without a separator, so it is expected to end with a
        ' backslash. If the file is missing, the controls keep their designer defaults and nothing
        ' is read.
        configFile = Sub_Main.DirPath + "data\config.xml"
        If File.Exists(configFile) = True Then
            Dim s As String
            Dim MyColor As Color
            Dim strzwzsys As String
            Try
                ' Each key is read from the attribute named "title". A value matching no Case
                ' leaves that group of radio buttons as the designer set it.
                s = ModFunction.ReadXml(configFile, "是否多媒体", "title")
                Select Case s
                    Case "DMT" : RadioDmtms.Checked = True
                    Case "WB" : RadioXwbms.Checked = True
                    Case "ZJS" : RadioZjms.Checked = True
                End Select
                s = ModFunction.ReadXml(configFile, "词库范围", "title")
                Select Case s
                    Case "基本词句" : RadioJbcj.Checked = True
                    Case "一般词句" : RadioYbcj.Checked = True
                    Case "全部词句" : RadioQbcj.Checked = True
                End Select
                s = ModFunction.ReadXml(configFile, "图片自动保存", "title")
                ' CBool accepts "True" or "False", which is what CStr writes in the check-box
                ' handlers below. Any other text throws, and the Catch then skips all keys after
                ' this one.
                If CBool(s) Then CheckZdbc.Checked = True Else CheckZdbc.Checked = False
                '=============================================================
                s = ModFunction.ReadXml(configFile, "hfck", "title")
                If CBool(s) Then CheckZdlz.Checked = True Else CheckZdlz.Checked = False
                '=============================================================
                s = ModFunction.ReadXml(configFile, "hyzj", "title")
                If CBool(s) Then CheckZdsy.Checked = True Else CheckZdsy.Checked = False
                '=============================================================
                '是否自动搜索
                s = ModFunction.ReadXml(configFile, "ckdz", "title")
                If CBool(s) Then CheckZdwlt.Checked = True Else CheckZdwlt.Checked = False
                '=============================================================
                s = ModFunction.ReadXml(configFile, "阴影颜色", "title")
                If CBool(s) Then CheckZdsj.Checked = True Else CheckZdsj.Checked = False
                '=============================================================
                s = ModFunction.ReadXml(configFile, "音乐词展", "title")
                Select Case s
                    Case "zw" : RadioZwcz.Checked = True
                    Case "yw" : RadioYwcz.Checked = True
                    Case "no" : RadioWcz.Checked = True
                End Select
                '=============================================================
                s = ModFunction.ReadXml(configFile, "词展内容", "title")
                Select Case s
                    Case "dc" : RadioDccz.Checked = True
                    Case "jz" : RadioJzcz.Checked = True
                    Case "scb" : RadioScb.Checked = True
                End Select
                strzwzsys = ModFunction.ReadXml(configFile, "文字颜色", "title")
                ' The stored text has the "R,G,B" form written by ButWzys_Click. The button's text
                ' colour serves as the preview of the chosen colour.
                MyColor = ModFunction.ColorStringToColor(strzwzsys, False)
                ButWzys.ForeColor = MyColor
                s = ModFunction.ReadXml(configFile, "背景图来源", "title")
                Select Case s
                    ' Each case sets the shared BackImgType as well as the radio button, so the
                    ' rest of the program starts with the saved background source.
                    Case "照片图片目录" : BackImgType = BackImgSelectType.照片图片目录 : RadioZpml.Checked = True
                    Case "软件收藏" : BackImgType = BackImgSelectType.软件收藏 : RadioSctp.Checked = True
                    Case "本站图片" : BackImgType = BackImgSelectType.本站图片 : RadioBztp.Checked = True
                    Case "百度图片" : BackImgType = BackImgSelectType.百度图片 : RadioBdtp.Checked = True
                End Select
            Catch ex As Exception
                ' Any failure while reading or converting a key lands here. The user sees a
                ' message, and the 游戏积分 key is written as "False".
                Beep()
                MsgBox("读配置文件失败，请重试一次或重新安装！", MsgBoxStyle.Information, "提示")
                bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "游戏积分", "title", "False")
            End Try
        End If
    End Sub
    '===========================================================================
    '选择多媒体模式
    Private Sub RadioDmtms_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioDmtms.Click
        ' Setting Checked from code does not raise Click, so this runs only on a user click after
        ' the form is shown.
        If formShow = False Then Return
        If RadioDmtms.Checked = False Then Return
        ' Without a network link the choice is undone: the plain-text radio is checked and this
        ' one cleared before returning.
        If NetLinkYN = False Then
            RadioXwbms.Checked = True
            MsgBox("当前网络有问题，不能使用此模式！", MsgBoxStyle.Information, "提示")
            RadioDmtms.Checked = False : Return
        End If
        ' Shows a custom cursor built from DhGb while the slow switch runs. It is reset to the
        ' arrow at the end.
        Cursor = New Cursor(DhGb)
        ' With fewer than 10 collected image paths, the tree is locked while data is prepared. It
        ' is unlocked again at the end either way.
        If ImgPathList.Count < 10 Then
            MeNet.TreeView1.Enabled = False
            MeNet.mnuText.Text = "正在处理数据..."
        End If
        Dim Myurl As String
        Dim url As String
        Dim cctrl As Control
        Dim mycc As WebBrowser
        ' Looks for the browser named myWeb0 among the right panel's controls and removes it. Exit
        ' For stops at the first match, so at most one control is removed.
        For Each cctrl In MeNet.PanelRight.Controls
            If TypeOf cctrl Is WebBrowser Then
                mycc = CType(cctrl, WebBrowser)
                If mycc.Name = "myWeb0" Then
                    MeNet.PanelRight.Controls.Remove(cctrl)
                    Exit For
                End If
                mycc = Nothing
            End If
        Next
        If NetLinkYN = True Then
            ' Fetches background image names only when fewer than 10 are already held.
            If SjBackImgLb.Count < 10 Then GetSjBackImgName()
        Else
            SjBackImg = My.Resources.telvivikFm0
        End If
        ' Sets the shared state for multimedia mode: the background stays in place, the player's
        ' URL is cleared, the background is reset to the built-in image, and the foreground and
        ' part locks are set while the background is unlocked.
        TextLockYN = True
        BackMoveWay = BackMoveWayLb.原地不动
        MeNet.MyPlay.URL = Nothing
        MeNet.Panel_up.Height = 70   '控制面板增高
        BackImg = My.Resources.telvivikFm0      '背景设置原色
        BackImg0 = BackImg
        ForeLockYN = True
        PartLockYN = True
        BackLockYN = False
        DmtmsYN = "DMT"
        ' Saves the mode as "DMT", the value FormSet_Load maps back to RadioDmtms.
        bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "是否多媒体", "title", DmtmsYN)
        ' Same threshold as above. Only when few image paths exist does the image form start a
        ' search page on the program's site, with CxFs marking it as a fresh start.
        If ImgPathList.Count < 10 Then
            CxFs = "开始"
            url = MYNET & "telvivik/cst/imgb.htm"
            Try
                ' Navigation errors are swallowed, so a failed search page does not stop the mode
                ' switch.
                MeImg.WebBrowser1.Navigate(url)      '利用自己网站搜索词相关照片
            Catch ex As Exception
            End Try
        End If
        DrawSpaceGrid(30, False)
        MeNet.TreeView1.SelectedNode = Nothing
        ' MeGame is replaced here. The title, the menu item and the later Left and Navigate calls
        ' act on the new window.
        MeGame = New FormGame
        MeGame.Text = "多媒体窗口"
        MeGame.rnuScbjt.Enabled = True
        MeGame.Show()
        MeNet.Left = 0
        ' Puts the new game window directly to the right of MeNet, which is moved to the left
        ' edge.
        MeGame.Left = MeNet.Width
        Myurl = MYNET & "telvivik/main3.htm"
        MeGame.WebBrowser1.Navigate(Myurl)
        MeGame.WebBrowser1.Visible = True    '显示浏览器一格里面有原页面
        Cursor = Cursors.Arrow
        MeNet.TreeView1.Enabled = True
    End Sub
    '===========================================================================
    '选择纯文本模式
    Private Sub RadioXwbms_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioXwbms.Click
        If formShow = False Then Return
        If RadioXwbms.Checked = False Then Return
        ' All work for plain-text mode is done by ModSub.GetWbfs. RadioZjms_CheckedChanged calls
        ' the same routine with "ZJS".
        ModSub.GetWbfs("WB")
    End Sub
    '===========================================================================
    Private Sub RadioZpml_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioZpml.CheckedChanged
        If formShow = False Then Return
        ' sender is typed Object, so .checked is resolved by late binding at run time.
        If CBool(sender.checked) = True Then
            BackImgType = BackImgSelectType.照片图片目录
            Dim objFBD As New FolderBrowserDialog
            ' The dialog result is not checked. SelectedPath is used as is, and a backslash is
            ' appended so the saved directory ends with one.
            objFBD.ShowDialog()
            FormNet.sjbjDirectory = objFBD.SelectedPath + "\"
            If Directory.Exists(FormNet.sjbjDirectory) = True Then
                Dim MyUserList As ReadOnlyCollection(Of String)
                ' Counts only .jpg files directly in the folder, without subfolders.
                MyUserList = My.Computer.FileSystem.GetFiles(FormNet.sjbjDirectory, FileIO.SearchOption.SearchTopLevelOnly, New String() {"*.jpg"})
                ' A folder needs at least 3 pictures; for example, 2 .jpg files fall back to 本站图片.
                ' Checking RadioBztp raises its own CheckedChanged handler, which writes the same
                ' two keys.
                If MyUserList.Count < 3 Then
                    MsgBox("图片过少不宜选择！", MsgBoxStyle.Information, "提示")
                    sender.checked = False
                    FormNet.sjbjDirectory = Nothing
                    BackImgType = BackImgSelectType.本站图片     '点击没有成功就不可以设置为这样
                    RadioBztp.Checked = True
                    bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图来源", "title", "本站图片")
                    bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图目录", "title", Nothing)
                Else
                    ' On success both the source name and the chosen folder are saved, so the two
                    ' keys always change together.
                    bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图来源", "title", "照片图片目录")
                    bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图目录", "title", FormNet.sjbjDirectory)
                End If
            End If
        End If
    End Sub
    '===========================================================================
    Private Sub RadioBztp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioBztp.CheckedChanged
        If formShow = False Then Return
        If CBool(sender.checked) = True Then
            BackImgType = BackImgSelectType.本站图片
            ' Site pictures need no local folder, so the shared directory and the saved 背景图目录 are
            ' cleared.
            FormNet.sjbjDirectory = Nothing
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图来源", "title", "本站图片")
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图目录", "title", Nothing)
        End If
    End Sub
    '===========================================================================
    Private Sub RadioSctp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioSctp.CheckedChanged
        If formShow = False Then Return
        If CBool(sender.checked) = True Then
            BackImgType = BackImgSelectType.软件收藏
            ' Uses the fixed myimage folder under the program directory instead of asking the
            ' user.
            FormNet.sjbjDirectory = DirPath + "myimage\"
            If Directory.Exists(FormNet.sjbjDirectory) = True Then
                Dim MyUserList As ReadOnlyCollection(Of String)
                MyUserList = My.Computer.FileSystem.GetFiles(FormNet.sjbjDirectory, FileIO.SearchOption.SearchTopLevelOnly, New String() {"*.jpg"})
                ' Uses the same rule as the photo-folder choice: fewer than 3 top-level .jpg files
                ' falls back to site pictures and clears the directory.
                If MyUserList.Count < 3 Then
                    MsgBox("图片过少不宜选择！", MsgBoxStyle.Information, "提示")
                    sender.checked = False
                    BackImgType = BackImgSelectType.本站图片     '点击没有成功就不可以设置为这样
                    FormNet.sjbjDirectory = Nothing
                    RadioBztp.Checked = True
                    bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图来源", "title", "本站图片")
                    bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图目录", "title", Nothing)
                Else
                    bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图来源", "title", "软件收藏")
                    bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图目录", "title", FormNet.sjbjDirectory)
                End If
            End If
        End If
    End Sub
    '===========================================================================
    Private Sub RadioBdtp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioBdtp.CheckedChanged
        If formShow = False Then Return
        If CBool(sender.checked) = True Then
            Dim xz As MsgBoxResult
            ' The user must confirm with Yes. Any other answer reverts to site pictures and checks
            ' RadioBztp.
            xz = MsgBox("由于网络的不可控性，自动搜索可能出现不适图片，非成年人请选择【否】", MsgBoxStyle.YesNo, "提示")
            Dim MyBool As Boolean
            FormNet.sjbjDirectory = Nothing
            If xz = MsgBoxResult.Yes Then
                BackImgType = BackImgSelectType.百度图片
                MyBool = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图来源", "title", "百度图片")
            Else
                BackImgType = BackImgSelectType.本站图片
                RadioBztp.Checked = True
                MyBool = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图来源", "title", "本站图片")
            End If
            ' sjbjDirectory was cleared above, so the saved directory is emptied whichever answer
            ' was given.
            MyBool = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "背景图目录", "title", FormNet.sjbjDirectory)
        End If
    End Sub
    '===========================================================================
    Private Sub CheckZdbc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckZdbc.CheckedChanged
        If formShow = False Then Return
        ' CStr of the Boolean writes "True" or "False", which FormSet_Load turns back into the
        ' check state with CBool.
        AutoSaveYN = CBool(sender.Checked)
        bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "图片自动保存", "title", CStr(AutoSaveYN))
    End Sub
    '===========================================================================
    Private Sub CheckZdlz_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckZdlz.CheckedChanged
        If formShow = False Then Return
        AutoPartYN = CBool(sender.Checked)
        bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "hfck", "title", CStr(AutoPartYN))
    End Sub
    '===========================================================================
    Private Sub CheckZdsy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckZdsy.CheckedChanged
        If formShow = False Then Return
        AutoMusicYN = CBool(sender.Checked)
        bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "hyzj", "title", CStr(AutoMusicYN))
    End Sub
    '===========================================================================
    Private Sub CheckZdwlt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckZdwlt.CheckedChanged
        If formShow = False Then Return
        AutoSeekYN = CBool(sender.Checked)
        ' Turning this option on also disables MeNet.LabelSt.
        If AutoSeekYN = True Then MeNet.LabelSt.Enabled = False
        bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "ckdz", "title", CStr(AutoSeekYN))
    End Sub
    '===========================================================================
    Private Sub CheckZdsj_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckZdsj.CheckedChanged
        If formShow = False Then Return
        AutoSjYN = CBool(sender.Checked)
        ' Like CheckZdwlt, turning this on disables MeNet.LabelSt. The value is stored under the
        ' 阴影颜色 key.
        If AutoSjYN = True Then MeNet.LabelSt.Enabled = False
        bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "阴影颜色", "title", CStr(AutoSjYN))
    End Sub
    '===========================================================================
    Private Sub ButWzys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButWzys.Click
        Dim ColorDialog1 As New ColorDialog
        ' Without full open, the user picks from the basic palette and the 16 custom colours
        ' below.
        ColorDialog1.AllowFullOpen = False
        With ColorDialog1
            ' ColorDialog reads each custom colour as blue*65536 + green*256 + red. The first
            ' entry is therefore red 252, green 135, blue 105.
            .CustomColors = New Integer() {105 * 65536 + 135 * 256 + 252, _
                            231 * 65536 + 221 * 256 + 48, _
                            245 * 65536 + 200 * 256 + 137, _
                            28 * 65536 + 7 * 256 + 124, _
                            57 * 65536 + 90 * 256 + 134, _
                            191 * 65536 + 191 * 256 + 191, _
                            114 * 65536 + 214 * 256 + 191, _
                            113 * 65536 + 0 * 256 + 225, _
                            105 * 65536 + 252 * 256 + 182, _
                            3 * 65536 + 175 * 256 + 94, _
                            35 * 65536 + 10 * 256 + 156, _
                           78 * 65536 + 72 * 256 + 54, _
                           47 * 65536 + 85 * 256 + 65, _
                           111 * 65536 + 193 * 256 + 217, _
                           228 * 65536 + 200 * 256 + 99, _
                            179 * 65536 + 0 * 256 + 0}
            .ShowHelp = True
            ' A cancelled dialog keeps the colour saved before.
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
        End With
        Dim strfs As String
        ' Saves the colour as "R,G,B" text. For example, red 252, green 135, blue 105 becomes
        ' "252,135,105", which FormSet_Load reads back with ColorStringToColor.
        strfs = ColorDialog1.Color.R.ToString + "," + ColorDialog1.Color.G.ToString + "," + ColorDialog1.Color.B.ToString
        bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "文字颜色", "title", strfs)
        ButWzys.ForeColor = ColorDialog1.Color
    End Sub
    '===========================================================================
    Private Sub ButClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClose.Click
        Me.Close()
    End Sub
    '===========================================================================
    Private Sub FormSet_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown fires after Load has finished, so from here on the guarded handlers treat changes
        ' as user input.
        formShow = True
    End Sub
    '===========================================================================
    Private Sub RadioJbcj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioJbcj.Click
        ' These range handlers use Click with no formShow test. Load sets Checked from code, which
        ' raises no Click, so only user clicks save a value.
        If RadioJbcj.Checked = True Then
            Cjfw = CjfwLb.基本词句
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "词库范围", "title", "基本词句")
        End If
    End Sub
    '===========================================================================
    Private Sub RadioYbcj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioYbcj.Click
        If RadioYbcj.Checked = True Then
            Cjfw = CjfwLb.一般词句
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "词库范围", "title", "一般词句")
        End If
    End Sub
    '===========================================================================
    Private Sub RadioQbcj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioQbcj.Click
        If RadioQbcj.Checked = True Then
            Cjfw = CjfwLb.全部词句
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "词库范围", "title", "全部词句")
        End If
    End Sub
    '===========================================================================
    Private Sub RadioZwcz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioZwcz.Click
        ' The code stored here ("zw", "yw" or "no") is the same one FormSet_Load matches when it
        ' restores the radio buttons.
        If CBool(sender.checked) = True Then
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "音乐词展", "title", "zw")
            AutoYycz = "zw"
        End If
    End Sub
    '===========================================================================
    Private Sub RadioYwcz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioYwcz.Click
        If CBool(sender.checked) = True Then
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "音乐词展", "title", "yw")
            AutoYycz = "yw"
        End If
    End Sub
    '===========================================================================
    Private Sub RadioWcz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioWcz.Click
        If CBool(sender.checked) = True Then
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "音乐词展", "title", "no")
            AutoYycz = "no"
        End If
    End Sub
    '===========================================================================
    Private Sub RadioDccz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioDccz.Click
        ' Saves "dc" to 词展内容 and the shared Cznr; "jz" and "scb" are handled the same way below.
        If CBool(sender.checked) = True Then
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "词展内容", "title", "dc")
            Cznr = "dc"
        End If
    End Sub
    '===========================================================================
    Private Sub RadioJzcz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioJzcz.Click
        If CBool(sender.checked) = True Then
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "词展内容", "title", "jz")
            Cznr = "jz"
        End If
    End Sub
    '===========================================================================
    Private Sub RadioScb_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioScb.CheckedChanged
        ' This handler uses CheckedChanged with no formShow test, so it also runs when
        ' FormSet_Load restores "scb" and writes the same value back.
        If CBool(sender.checked) = True Then
            bolOk = ModFunction.ModifyXml(Sub_Main.DirPath + "data\config.xml", "词展内容", "title", "scb")
            Cznr = "scb"
        End If
    End Sub
    '===========================================================================
    Private Sub RadioZjms_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioZjms.CheckedChanged
        ' This handler has no formShow test and reacts in both directions. Checking it, including
        ' when Load restores "ZJS", hides the player and label, stops autostart and calls
        ' ModSub.GetWbfs("ZJS"). Choosing another mode shows them again with autostart on.
        If CBool(sender.checked) = True Then
            MeNet.MyPlay.Visible = False
            MeNet.MyPlay.settings.autoStart = False
            MeNet.LabelFgt.Visible = False
            MeNet.Panel_up.Refresh()
            ModSub.GetWbfs("ZJS")
        Else
            MeNet.MyPlay.Visible = True
            MeNet.MyPlay.settings.autoStart = True
            MeNet.LabelFgt.Visible = True
        End If
    End Sub
    '===========================================================================
    Private Sub RadioXwbms_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioXwbms.CheckedChanged

    End Sub
    Private Sub RadioDmtms_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioDmtms.CheckedChanged

    End Sub
End Class
