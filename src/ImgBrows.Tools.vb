' Handles the ImgBrows form's menus and buttons, turning each click into a change of shared state
' or a call to helpers outside this file. The picture menus build one or two five-letter class
' codes from the texts of mnuBjQj and mnuDtJt and pass them to GetPicPage. The particle combo box
' rebuilds a particle array sized to MeGame's display area. The audio and online-resource items
' clear or swap ForeImg and BackImg, or load a remote list into GetMusicWebPage. mnuJs and mnuYhxx
' open TextBox1 as an inline editor with ButtonQx and ButtonWc, and the menu strip stays disabled
' until one of those buttons closes it. ButtonWc writes the edited text back into Word, FormTitle
' or CyjlStr while TextLockYN is raised, much as mnuComb2 raises PartLockYN and mnuQjzbj raises
' the image locks around their changes.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Web.HttpUtility
Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each picture menu handler from here down to mnuTaxt_Click makes the same choice and differs
    ''' only in the last three letters of its codes. The first letter is B when mnuBjQj reads 背景;
    ''' otherwise the handler builds a pair of codes starting with O and Q. The second letter is D
    ''' when mnuDtJt reads 动态, otherwise J. For example, with mnuBjQj not on 背景 and mnuDtJt on 动态,
    ''' this handler sends ODJQX and QDJQX.
    ''' </summary>
    Private Sub mnuJgqx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJgqx.Click
        Dim strClass1 As String, strClass2 As String
        ' In the 背景 branch strClass2 is never assigned, so GetPicPage receives Nothing as its
        ' second code; only the other branch passes a pair.
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDJQX"
            Else
                strClass1 = "BJJQX"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODJQX"
                strClass2 = "QDJQX"
            Else
                strClass1 = "OJJQX"
                strClass2 = "QJJQX"
            End If
        End If
        ' The codes are passed in a fixed order: in the paired case the O code is always first and
        ' the Q code second.
        GetPicPage(strClass1, strClass2)
    End Sub
    ''' <summary>
    ''' The same selection as mnuJgqx_Click, with the suffix WBQ; the following handlers down to
    ''' mnuWjqc_Click use W-prefixed suffixes in the same way.
    ''' </summary>
    Private Sub mnuWjbg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjbg.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWBQ"
            Else
                strClass1 = "BJWBQ"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWBQ"
                strClass2 = "QDWBQ"
            Else
                strClass1 = "OJWBQ"
                strClass2 = "QJWBQ"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjcy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjcy.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWCJ"
            Else
                strClass1 = "BJWCJ"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWCJ"
                strClass2 = "QDWCJ"
            Else
                strClass1 = "OJWCJ"
                strClass2 = "QJWCJ"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjsw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjsw.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWSW"
            Else
                strClass1 = "BJWSW"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWSW"
                strClass2 = "QDWSW"
            Else
                strClass1 = "OJWSW"
                strClass2 = "QJWSW"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjdq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjdq.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWDQ"
            Else
                strClass1 = "BJWDQ"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWDQ"
                strClass2 = "QDWDQ"
            Else
                strClass1 = "OJWDQ"
                strClass2 = "QJWDQ"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjfz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjfz.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWFS"
            Else
                strClass1 = "BJWFS"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWFS"
                strClass2 = "QDWFS"
            Else
                strClass1 = "OJWFS"
                strClass2 = "QJWFS"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjrh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjrh.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWXD"
            Else
                strClass1 = "BJWXD"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWXD"
                strClass2 = "QDWXD"
            Else
                strClass1 = "OJWXD"
                strClass2 = "QJWXD"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjwj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjwj.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWGJ"
            Else
                strClass1 = "BJWGJ"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWGJ"
                strClass2 = "QDWGJ"
            Else
                strClass1 = "OJWGJ"
                strClass2 = "QJWGJ"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjjz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjjz.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWJS"
            Else
                strClass1 = "BJWJS"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWJS"
                strClass2 = "QDWJS"
            Else
                strClass1 = "OJWJS"
                strClass2 = "QJWJS"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjjj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjjj.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWJJ"
            Else
                strClass1 = "BJWJJ"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWJJ"
                strClass2 = "QDWJJ"
            Else
                strClass1 = "OJWJJ"
                strClass2 = "QJWJJ"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjjt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjjt.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWJT"
            Else
                strClass1 = "BJWJT"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWJT"
                strClass2 = "QDWJT"
            Else
                strClass1 = "OJWJT"
                strClass2 = "QJWJT"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjwy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjwy.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWWJ"
            Else
                strClass1 = "BJWWJ"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWWJ"
                strClass2 = "QDWWJ"
            Else
                strClass1 = "OJWWJ"
                strClass2 = "QJWWJ"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjtw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjtw.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWTY"
            Else
                strClass1 = "BJWTY"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWTY"
                strClass2 = "QDWTY"
            Else
                strClass1 = "OJWTY"
                strClass2 = "QJWTY"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuWjqc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWjqc.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDWQC"
            Else
                strClass1 = "BJWQC"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODWQC"
                strClass2 = "QDWQC"
            Else
                strClass1 = "OJWQC"
                strClass2 = "QJWQC"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    ''' <summary>
    ''' From here the three-letter suffixes begin with T, but the B, O/Q and D/J prefixes are chosen
    ''' exactly as above.
    ''' </summary>
    Private Sub mnuTabz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTabz.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDTBZ"
            Else
                strClass1 = "BJTBZ"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODTBZ"
                strClass2 = "QDTBZ"
            Else
                strClass1 = "OJTBZ"
                strClass2 = "QJTBZ"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuTafh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTafh.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDTFH"
            Else
                strClass1 = "BJTFH"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODTFH"
                strClass2 = "QDTFH"
            Else
                strClass1 = "OJTFH"
                strClass2 = "QJTFH"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuTacz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTacz.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDTHW"
            Else
                strClass1 = "BJTHW"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODTHW"
                strClass2 = "QDTHW"
            Else
                strClass1 = "OJTHW"
                strClass2 = "QJTHW"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuTabk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTabk.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDTBK"
            Else
                strClass1 = "BJTBK"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODTBK"
                strClass2 = "QDTBK"
            Else
                strClass1 = "OJTBK"
                strClass2 = "QJTBK"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub
    Private Sub mnuTaxt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTaxt.Click
        Dim strClass1 As String, strClass2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                strClass1 = "BDTXT"
            Else
                strClass1 = "BJTXT"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                strClass1 = "ODTXT"
                strClass2 = "QDTXT"
            Else
                strClass1 = "OJTXT"
                strClass2 = "QJTXT"
            End If
        End If
        GetPicPage(strClass1, strClass2)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub
    Private Sub mnuPzgx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPzgx.Click
        ModSub.SavePzwj()
    End Sub
    ''' <summary>
    ''' Does nothing until blnImgBrowsStart is True, so text changes before that point build no
    ''' particle array and leave PartName and PartLockYN untouched.
    ''' </summary>
    Private Sub mnuComb2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuComb2.TextChanged
        If blnImgBrowsStart Then
            Dim w0 As Single, h0 As Single
            ' PartLockYN is raised before the new array is built. It is lowered only after a
            ' recognised effect has been set up.
            PartLockYN = True
            ' The size comes from MeGame's display rectangle and is read once; every builder below
            ' gets these same two values.
            w0 = MeGame.DisplayRectangle.Width
            h0 = MeGame.DisplayRectangle.Height
            Select Case mnuComb2.Text
                Case "飞花"
                    PartName = PartWay.flower
                    ' Flower and leaf particles are built through a fresh DownPartImg. Its h0 and
                    ' w0 fields must be set before GetFlowerArr or GetLeafArr is called, and
                    ' flowerWay is set to 0 in the flower case only.
                    Dim InfoPart As New DownPartImg
                    InfoPart.h0 = h0
                    InfoPart.w0 = w0
                    InfoPart.flowerWay = 0
                    InfoPart.GetFlowerArr()
                Case "下雪"
                    PartName = PartWay.snow
                    ' The ModImg builders take the width first and the height second.
                    ModImg.GetSnowArr(w0, h0)
                Case "下雨"
                    PartName = PartWay.rain
                    ModImg.GetRainArr(w0, h0)
                Case "飞叶"
                    PartName = PartWay.leaf
                    Dim LeIfo As New DownPartImg
                    LeIfo.h0 = h0
                    LeIfo.w0 = w0
                    LeIfo.GetLeafArr()
                Case "飞心"
                    PartName = PartWay.lover
                    ModImg.GetHeartArr(w0, h0)
                Case "气泡"
                    PartName = PartWay.ball
                    ModImg.GetBallArr(w0, h0)
                Case "焰花"
                    PartName = PartWay.fire
                    ModImg.GetFireArr(w0, h0)
                Case "飞球"
                    PartName = PartWay.circle
                    ModImg.GetHxBallArr(w0, h0)
                ' Any text not listed above selects 粒子, and no builder runs.
                Case Else
                    PartName = PartWay.粒子
            End Select
            ' For 粒子 the lock raised above stays True; every listed effect clears it once its
            ' array exists.
            If PartName <> PartWay.粒子 Then PartLockYN = False
        End If
    End Sub

    ''' <summary>
    ''' An upload needs RegYN and a file named after Word.ID with a .tif extension in the image
    ''' folder under DirPath. No separator is inserted before image, so DirPath must end with one;
    ''' with Word.ID 42 the file checked is image\42.tif under DirPath.
    ''' </summary>
    Private Sub mnuUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUp.Click
        If RegYN Then
            Dim strTif As String = DirPath & "image\" & Word.ID & ".tif"
            If File.Exists(strTif) Then
                ' FormMain is shown modally, so this handler returns only after that dialog
                ' closes; its caption is set before it is shown.
                Dim MeForm As New FormMain
                MeForm.Text = "当前词目配置上传"
                MeForm.ShowDialog()
            Else
                MsgBox("配置文件还未生成，请选保存！")
            End If
        Else
            ' Without RegYN no file check is made; the user only hears a beep and sees a notice.
            Beep()
            MsgBox("因故不能上传!", MsgBoxStyle.Information, "提示")
        End If
    End Sub

#Region "音视工具"
    Private Sub mnuSyl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSyl.Click
        ' Clears the source of MeNet's MyPlay and reports success without checking whether
        ' anything was loaded.
        MeNet.MyPlay.URL = Nothing
        MeNet.mnuText.Text = "删除成功！"
    End Sub
    Private Sub mnuSqj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSqj.Click
        ' Acts only when ForeImg holds something. It resets ForeImgBdPath to 0, drops the image
        ' and leaves ForeLockYN raised.
        If ForeImg IsNot Nothing Then
            ForeImgBdPath = 0
            ForeImg = Nothing
            ForeLockYN = True
            MeNet.mnuText.Text = "删除成功！"
        Else
            MeNet.mnuText.Text = "当前无音乐！"
        End If
    End Sub
    Private Sub mnuQjzbj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQjzbj.Click
        ' Both locks are raised before the references move. Only BackLockYN is lowered afterwards,
        ' so the now empty foreground stays locked, as mnuSqj_Click also leaves it. There is no
        ' Nothing check here, so with no foreground image the background is cleared as well.
        BackLockYN = True
        ForeLockYN = True
        BackImg = ForeImg
        ForeImg = Nothing
        BackImgBdPath = ForeImgBdPath
        ForeImgBdPath = Nothing
        BackLockYN = False
    End Sub
#End Region

    '在线资源
    Private Sub mnuSy_yx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_yx.Click
        ' Every online-resource handler below follows this pattern and differs only in the list
        ' file it names. strArr starts as Nothing, and NetFileReadToArray reports success through
        ' its return value. GetMusicWebPage runs only on success; on failure a beep and the status
        ' text are the only result.
        Dim blnYN As Boolean, strFilePath As String, strArr() As String = Nothing
        strFilePath = "http://media.example/AutoMv/data/声效.txt"
        blnYN = NetFileReadToArray(strFilePath, strArr)
        If blnYN Then
            GetMusicWebPage(strArr)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub
    Private Sub mnuSy_yq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_yq.Click
        Dim blnYN As Boolean, strFilePath As String, strArr() As String = Nothing
        strFilePath = "http://media.example/AutoMv/data/器乐.txt"
        blnYN = NetFileReadToArray(strFilePath, strArr)
        If blnYN Then
            GetMusicWebPage(strArr)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub
    Private Sub mnuSy_zwjd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_zwjd.Click
        Dim blnYN As Boolean, strFilePath As String, strArr() As String = Nothing
        strFilePath = "http://media.example/AutoMv/data/中文歌.txt"
        blnYN = NetFileReadToArray(strFilePath, strArr)
        If blnYN Then
            GetMusicWebPage(strArr)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub
    Private Sub mnuSy_wwgq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_wwgq.Click
        Dim blnYN As Boolean, strFilePath As String, strArr() As String = Nothing
        strFilePath = "http://media.example/AutoMv/data/外国歌.txt"
        blnYN = NetFileReadToArray(strFilePath, strArr)
        If blnYN Then
            GetMusicWebPage(strArr)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub
    Private Sub mnuSy_eg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_eg.Click
        Dim blnYN As Boolean, strFilePath As String, strArr() As String = Nothing
        strFilePath = "http://media.example/AutoMv/data/儿歌.txt"
        blnYN = NetFileReadToArray(strFilePath, strArr)
        If blnYN Then
            GetMusicWebPage(strArr)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub
    Private Sub mnuSy_bg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_bg.Click
        Dim blnYN As Boolean, strFilePath As String, strArr() As String = Nothing
        strFilePath = "http://media.example/AutoMv/data/悲歌.txt"
        blnYN = NetFileReadToArray(strFilePath, strArr)
        If blnYN Then
            GetMusicWebPage(strArr)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub
    Private Sub mnuSy_hg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_hg.Click
        Dim blnYN As Boolean, strFilePath As String, strArr() As String = Nothing
        strFilePath = "http://media.example/AutoMv/data/红歌.txt"
        blnYN = NetFileReadToArray(strFilePath, strArr)
        If blnYN Then
            GetMusicWebPage(strArr)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub
    Private Sub mnuSy_lz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_lz.Click
        Dim blnYN As Boolean, strFilePath As String, strArr() As String = Nothing
        strFilePath = "http://media.example/AutoMv/data/励志.txt"
        blnYN = NetFileReadToArray(strFilePath, strArr)
        If blnYN Then
            GetMusicWebPage(strArr)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub
    Private Sub mnuSy_sh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSy_sh.Click
        Dim blnYN As Boolean, strFilePath As String, strArr() As String = Nothing
        strFilePath = "http://media.example/AutoMv/data/生活.txt"
        blnYN = NetFileReadToArray(strFilePath, strArr)
        If blnYN Then
            GetMusicWebPage(strArr)
        Else
            Beep()
            MeNet.mnuText.Text = "读远程资源失败！"
        End If
    End Sub

    Private Sub mnuJs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJs.CheckedChanged
        ' ButtonWc_Click saves according to whichever of mnuJs and mnuYhxx is checked, so checking
        ' one here unchecks the other. sender is typed Object, so checked is read through late
        ' binding.
        If sender.checked Then mnuYhxx.Checked = False
    End Sub
    Private Sub mnuJs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJs.Click
        TextBox1.Visible = True
        If CxFs = "英语" Then
            ' In English mode the editor shows seven 【label】: fields, in the order ButtonWc_Click
            ' reads them back by position. Word.py must contain a |: the text before the first |
            ' fills 音标 and the rest fills 分解部分词意. For example, Word.py = ab|cd shows ab and cd.
            TextBox1.Text = "【词目】:" & Word.cm & vbCrLf & "【音标】:" & Mid(Word.py, 1, InStr(Word.py, "|") - 1) & vbCrLf & "【单词分解说明】:" & FormTitle & vbCrLf
            TextBox1.Text = TextBox1.Text & "【单词分解部分词意】:" & Mid(Word.py, InStr(Word.py, "|") + 1) & vbCrLf & "【词意】:" & Word.cy & vbCrLf
            TextBox1.Text = TextBox1.Text & "【例句】:" & Word.zj & vbCrLf & "【同根词列表】:" & CyjlStr
        Else
            ' Other modes edit only Word.cy, as plain text with no labels.
            TextBox1.Text = Word.cy
        End If
        ' ButtonQx and ButtonWc are brought in front of the editor and the menu strip is disabled,
        ' so no menu item can run while the editor is open.
        ButtonQx.Visible = True
        ButtonQx.BringToFront()
        ButtonWc.Visible = True
        ButtonWc.BringToFront()
        MenuStrip1.Enabled = False
    End Sub

    Private Sub mnuYhxx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYhxx.CheckedChanged
        If sender.checked Then mnuJs.Checked = False
    End Sub
    Private Sub mnuYhxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYhxx.Click
        TextBox1.Visible = True
        ' The same editor, holding only Word.userName.
        TextBox1.Text = Word.userName
        ButtonQx.Visible = True
        ButtonQx.BringToFront()
        ButtonWc.Visible = True
        ButtonWc.BringToFront()
        MenuStrip1.Enabled = False
    End Sub

    ''' <summary>
    ''' Cancel discards the edit: nothing is written back, and the check on mnuJs or mnuYhxx stays
    ''' as it was.
    ''' </summary>
    Private Sub ButtonQx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonQx.Click
        TextBox1.Visible = False
        ButtonWc.Visible = False
        ButtonQx.Visible = False
        MenuStrip1.Enabled = True
    End Sub
    Private Sub ButtonWc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWc.Click
        ' The saved text is the editor text with surrounding whitespace trimmed. Empty text beeps
        ' and returns with the editor still open and the menu still disabled.
        Dim strTmp As String = Trim(TextBox1.Text)
        If Len(strTmp) < 1 Then
            Beep()
            MsgBox("文本框中没有内容！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        ' MyFont is used only by the non-English branch, to measure the headword again.
        Dim MyFont As New Font("宋体", 12)
        ' TextLockYN stays True while the fields are rewritten and is set back to False on both
        ' exits after this point.
        TextLockYN = True
        If mnuJs.Checked Then
            If CxFs = "英语" Then
                ' Splitting on 【 leaves strarr(0) as the text before the first marker and fields 1
                ' to 7 after it. The text must keep all seven markers: with fewer the editor stays
                ' open, and a 【 typed inside a field shifts every later field.
                Dim strarr() As String = strTmp.Split(CChar("【"))
                If strarr.Length < 8 Then
                    TextLockYN = False
                    Beep()
                    MsgBox("文本框中的标签不全！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                Dim strTmpMe As String
                strTmpMe = strarr(1)
                strTmpMe = Mid(strTmpMe, InStr(strTmpMe, "】:") + 2)
                ' The headword itself stays: an English word's scene is saved, deleted and looked up under it.
                Word.cm = Word.cm.Replace(vbLf, "")
                strTmpMe = strarr(2)
                ' Each field drops everything up to and including its 】: marker, plus any trailing
                ' CR or LF. For example, 词意】:apple followed by a line break gives InStr 3, Mid
                ' from position 5, and apple.
                strTmpMe = Mid(strTmpMe, InStr(strTmpMe, "】:") + 2)
                strTmpMe = strTmpMe.TrimEnd(ControlChars.Cr, ControlChars.Lf)
                Word.py = strTmpMe
                strTmpMe = strarr(3)
                strTmpMe = Mid(strTmpMe, InStr(strTmpMe, "】:") + 2)
                strTmpMe = strTmpMe.TrimEnd(ControlChars.Cr, ControlChars.Lf)
                FormTitle = strTmpMe
                strTmpMe = strarr(4)
                strTmpMe = Mid(strTmpMe, InStr(strTmpMe, "】:") + 2)
                strTmpMe = strTmpMe.TrimEnd(ControlChars.Cr, ControlChars.Lf)
                ' Word.py is rebuilt as 音标|分解部分词意, the same split mnuJs_Click reverses when it
                ' fills the editor; ab and cd give ab|cd.
                Word.py = Word.py & "|" & strTmpMe
                strTmpMe = strarr(5)
                strTmpMe = Mid(strTmpMe, InStr(strTmpMe, "】:") + 2)
                strTmpMe = strTmpMe.TrimEnd(ControlChars.Cr, ControlChars.Lf)
                Word.cy = strTmpMe
                strTmpMe = strarr(6)
                strTmpMe = Mid(strTmpMe, InStr(strTmpMe, "】:") + 2)
                strTmpMe = strTmpMe.TrimEnd(ControlChars.Cr, ControlChars.Lf)
                ' The example field replaces Word.zj only when it is longer than 5 characters
                ' after its label is removed; shorter text keeps the old value.
                If strTmpMe.Length > 5 Then
                    Word.zj = strTmpMe
                End If
                ' No 】: is stripped from this last field, so its label stays in it. It replaces
                ' CyjlStr only when it is longer than 8 characters once trailing line breaks are
                ' removed.
                strTmpMe = strarr(7)
                strTmpMe = strTmpMe.TrimEnd(ControlChars.Cr, ControlChars.Lf)
                If strTmpMe.Length > 8 Then
                    CyjlStr = strTmpMe
                End If
            Else
                ' Non-English edits store the whole text as the meaning, and Word.size is
                ' recomputed from the headword in 宋体 12.
                Word.cy = strTmp
                Word.size = ModFunction.GetWordSize(Word.cm, MyFont)
            End If
            mnuJs.Checked = False
        ElseIf mnuYhxx.Checked Then
            Word.userName = strTmp
            mnuYhxx.Checked = False
        End If
        ' The editor closes and the status reads 信息已更改 even when neither menu item was checked and
        ' nothing was written back.
        TextBox1.Visible = False
        ButtonWc.Visible = False
        ButtonQx.Visible = False
        MeNet.mnuText.Text = "信息已更改！"
        MyFont.Dispose()
        TextLockYN = False
        MenuStrip1.Enabled = True
    End Sub
End Class
