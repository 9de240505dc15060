' Handles the ImgBrows form's menu actions. They choose how the background and foreground images
' move, load those images from disk, and build small HTML pages that WebBrowser1 displays. Every
' category handler at the end works the same way. It turns the current "背景"/"前景" and "动态" menu
' texts into one or two five-letter keys and passes them to GetPicPage. GetPicPage filters
' ImgTpList into picfilelist and then calls GetImgWebPage. GetImgWebPage and GetMusicWebPage both
' write to data\tphtm.htm under DirPath, overwriting each other's output, and then navigate the
' browser to that file. The image loaders also assign mnuComb.Text, which re-enters
' mnuComb_TextChanged.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Text
Imports System.IO
Imports System.Array
Imports System.Web

Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the chosen movement text to an index from 0 to 15 and stores it as the background or
    ''' foreground mode, depending on mnuBjQj. It runs both when the user picks an item and when
    ''' code assigns mnuComb.Text, as the image loaders below do.
    ''' </summary>
    Private Sub mnuComb_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuComb.TextChanged
        ' Changes made before blnImgBrowsStart is True are ignored, so text assigned during form
        ' setup does not overwrite BackMoveWay or ForeMoveWay.
        If blnImgBrowsStart = False Then Exit Sub
        ' An Int32 local starts at 0, so text that matches no case below leaves the index at 0,
        ' the same value as "原地不动".
        Dim movewayindex As Int32
        ' The position of each text in this list is the value that BackMoveWay and ForeMoveWay
        ' receive. For example, "淡入" gives 13. Inserting an entry in the middle shifts every later
        ' value.
        Select Case mnuComb.Text
            Case "原地不动"
                movewayindex = 0
            Case "自左向右"
                movewayindex = 1
            Case "自右向左"
                movewayindex = 2
            Case "自上向下"
                movewayindex = 3
            Case "自下向上"
                movewayindex = 4
            Case "圆形展开"
                movewayindex = 5
            Case "方形展开"
                movewayindex = 6
            Case "左右展开"
                movewayindex = 7
            Case "上下展开"
                movewayindex = 8
            Case "上下翻转"
                movewayindex = 9
            Case "左右对接"
                movewayindex = 10
            Case "站立"
                movewayindex = 11
            Case "开门"
                movewayindex = 12
            Case "淡入"
                movewayindex = 13
            Case "缓入"
                movewayindex = 14
            Case "缓降"
                movewayindex = 15
        End Select

        ' When mnuBjQj shows neither "背景" nor "前景", the computed index is dropped and neither
        ' field changes.
        If mnuBjQj.Text = "背景" Then
            BackMoveWay = movewayindex
        ElseIf mnuBjQj.Text = "前景" Then
            ForeMoveWay = movewayindex
        End If
    End Sub

    ''' <summary>
    ''' Builds an HTML page with one link per entry of musicList, writes it over data\tphtm.htm and
    ''' shows it in WebBrowser1. Each entry is used twice: appended to a fixed base address for the
    ''' href, and as the visible link text. Quotes or angle brackets in an entry go into the markup
    ''' unchanged.
    ''' </summary>
    Private Sub GetMusicWebPage(ByVal musicList As Array)
        Dim mhtFilePath As String
        Dim musicUrlStr As String
        Dim musicUrlStringBuilder As StringBuilder
        Dim musicUrl As String
        Dim fs As FileStream
        Dim sw As StreamWriter
        Dim i As Int32
        Dim perMusic As String

        ' The builder starts with room for 2048 characters and is capped at 102400. An append that
        ' would pass the cap throws ArgumentOutOfRangeException, which ends the method before the
        ' file is written.
        musicUrlStringBuilder = New StringBuilder(2048, 102400)
        musicUrlStringBuilder.Append("<html>" & vbNewLine)
        musicUrlStringBuilder.Append("<head>" & vbNewLine)
        musicUrlStringBuilder.Append("<meta http-equiv=""Content-Type"" content=""text/html; charset=gb2312"">" & vbNewLine)
        musicUrlStringBuilder.Append("<title>音乐浏览</title>" & vbNewLine)
        musicUrlStringBuilder.Append("</head>" & vbNewLine)
        musicUrlStringBuilder.Append("<p style=""line-height: 200%"">" & vbNewLine)
        musicUrl = "<a target=""_blank"" href=""http://www.music-site.example/telvivik/music_sx/"
        musicUrlStr = Nothing
        ' Elements are read by index from 0 and converted to String on assignment. An empty array
        ' yields a page whose paragraph is empty.
        For i = 0 To musicList.Length - 1
            perMusic = musicList(i)
            ' Links are separated by three non-breaking-space entities rather than line breaks, so
            ' the browser wraps them like words inside the 200% line-height paragraph.
            musicUrlStr = musicUrl & perMusic & """>" & perMusic & "</a>&nbsp&nbsp&nbsp"
            musicUrlStringBuilder.Append(musicUrlStr)
        Next
        musicUrlStringBuilder.Append("</p>" & vbNewLine)
        musicUrlStringBuilder.Append("</body>" & vbNewLine)
        musicUrlStringBuilder.Append("</html>" & vbNewLine)

        ' GetImgWebPage writes to this same path, so whichever method ran last decides what the
        ' browser shows.
        mhtFilePath = DirPath & "data\tphtm.htm"
        ' FileMode.Create truncates an existing file or creates a new one. A missing data folder
        ' makes this throw DirectoryNotFoundException, which nothing here catches.
        fs = New FileStream(mhtFilePath, FileMode.Create)
        sw = New StreamWriter(fs, System.Text.Encoding.UTF8)
        sw.Write(musicUrlStringBuilder.ToString())
        ' The writer is flushed and closed before navigation, so the whole page is on disk when
        ' the browser opens it.
        sw.Flush()
        sw.Close()
        fs.Close()
        ' Navigation happens only when the file exists after the write.
        If File.Exists(mhtFilePath) Then
            WebBrowser1.Navigate(mhtFilePath)
        End If


    End Sub

    ''' <summary>
    ''' Turns each path in picfilelist into a 70 by 52 image and writes the row of images over
    ''' data\tphtm.htm, then shows that file. Each image is wrapped in a link to data\tphtm.htm, the
    ''' very file this method writes, so clicking an image reloads the same page.
    ''' </summary>
    Private Sub GetImgWebPage()
        Dim mhtFilePath As String
        Dim imgUrlStr As String
        Dim imgUrlStringBuilder As StringBuilder
        Dim fs As FileStream
        Dim sw As StreamWriter
        Dim urlstr As String
        Dim urlstr2 As String
        Dim ex As Exception
        Dim j As Int32

        ' Same 2048 start and 102400 cap as in GetMusicWebPage; a list long enough to pass the cap
        ' throws inside the Try below and ends the method.
        imgUrlStringBuilder = New StringBuilder(2048, 102400)
        imgUrlStringBuilder.Append("<html>" & vbNewLine)
        imgUrlStringBuilder.Append("<head>" & vbNewLine)
        imgUrlStringBuilder.Append("<meta http-equiv=""Content-Type"" content=""text/html; charset=gb2312"">" & vbNewLine)
        imgUrlStringBuilder.Append("<title>图片浏览</title>" & vbNewLine)
        imgUrlStringBuilder.Append("</head>" & vbNewLine)
        imgUrlStringBuilder.Append("<p>" & vbNewLine)
        ' DirPath is joined by plain concatenation, here and for the file path below, so it has to
        ' end with a path separator for the result to be a valid path.
        urlstr = "<a href=""" & DirPath & "data\tphtm.htm""" & ">"
        urlstr2 = urlstr & "<img border=""0"" src="""
        ' If reading, converting or appending any entry throws, the method returns before touching
        ' the file, and the browser keeps showing the previous page.
        Try
            For j = 0 To picfilelist.Count - 1
                imgUrlStr = picfilelist.Item(j)
                ' Every occurrence of "imagezy" is replaced with "imageslt" before the path
                ' becomes the src. Paths without that text are used unchanged, and the default
                ' Replace comparison is case-sensitive.
                imgUrlStr = Replace(imgUrlStr, "imagezy", "imageslt")
                ' Each link is closed right after its image with no separator, so images sit side
                ' by side and wrap only at the paragraph width.
                imgUrlStr = urlstr2 & imgUrlStr & """ width=""70"" height=""52""></a>"
                imgUrlStringBuilder.Append(imgUrlStr)
            Next
        Catch ex
            Exit Sub
        End Try
        imgUrlStringBuilder.Append("</p>" & vbNewLine)
        imgUrlStringBuilder.Append("</body>" & vbNewLine)
        imgUrlStringBuilder.Append("</html>" & vbNewLine)
        ' Overwrites the page GetMusicWebPage may have written; FileMode.Create truncates it
        ' first.
        mhtFilePath = DirPath & "data\tphtm.htm"
        fs = New FileStream(mhtFilePath, FileMode.Create)
        sw = New StreamWriter(fs, System.Text.Encoding.UTF8)
        sw.Write(imgUrlStringBuilder.ToString())
        sw.Flush()
        sw.Close()
        fs.Close()
        ' The writer was flushed and closed above, so the browser loads the finished file.
        If File.Exists(mhtFilePath) Then
            WebBrowser1.Navigate(mhtFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the ImgTpList entries whose five characters starting at position 37 equal gjc1 or
    ''' gjc2, stores them in picfilelist and shows them through GetImgWebPage. picfilelist is
    ''' cleared first, so each call replaces the previous selection, and the list stays empty when
    ''' nothing matches.
    ''' </summary>
    Private Sub GetPicPage(ByVal gjc1 As String, ByVal gjc2 As String)
        Dim imgreplace As String
        Dim ibxlb As String
        Dim p As Int32
        ' In VB, a string compared with Nothing also equals the empty string, so passing "" for
        ' both keys shows this message too.
        If gjc1 = Nothing AndAlso gjc2 = Nothing Then
            Beep()
            MsgBox("资源找不到！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        ' Clearing happens only after the key check, so an early exit leaves the previous
        ' picfilelist intact.
        picfilelist.Clear()
        For p = 0 To ImgTpList.Count - 1
            imgreplace = ImgTpList.Item(p)
            ' Line feeds are removed everywhere in the entry, both for the key lookup and for the
            ' stored path. A line feed before position 37 would therefore shift the key window by
            ' one.
            imgreplace = Replace(imgreplace, vbLf, "")
            ' Mid is 1-based, so this reads characters 37 to 41. For a 50-character entry holding
            ' "BJZHC" at position 37, ibxlb is "BJZHC" and matches that key. A shorter entry
            ' returns fewer characters, or an empty string when it has fewer than 37.
            ibxlb = Mid(imgreplace, 37, 5)
            If ibxlb = gjc1 OrElse ibxlb = gjc2 Then
                picfilelist.Add(imgreplace)
            End If
        Next
        ' The page is rebuilt only when at least one entry matched; otherwise the browser keeps
        ' its current page and a message is shown.
        If picfilelist.Count > 0 Then
            GetImgWebPage()
        Else
            Beep()
            MsgBox("资源不存在！", MsgBoxStyle.Information, "提示")
        End If
    End Sub

    ''' <summary>
    ''' Searches an online image service for the text in Word.cm. The text is URL-encoded from its
    ''' GB2312 bytes, placed in the query string, kept in curSeekUrl and loaded into WebBrowser1.
    ''' </summary>
    Private Sub mnuRyt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRyt.Click
        Dim textUrl As String = System.Web.HttpUtility.UrlEncode(Word.cm, System.Text.Encoding.GetEncoding("GB2312"))
        curSeekUrl = "http://image.baidu.com/i?lm=3&tn=baiduimage&ct=201326592&cl=2&Word=" & textUrl & "&s=0#pn=0"
        WebBrowser1.Navigate(curSeekUrl)
    End Sub

    ''' <summary>
    ''' Lets the user pick an image file and installs it as the background or the foreground,
    ''' according to mnuBjQj. When mnuDtJt reads "动态", the file is loaded straight into a Bitmap and
    ''' its frame count is taken. Otherwise GetImgForArray supplies the image and the count is set
    ''' to 1.
    ''' </summary>
    Private Sub mnuBjt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBjt.Click
        Dim OpenFileDialog1 As New OpenFileDialog
        Dim pictype As String
        Dim fd As System.Drawing.Imaging.FrameDimension
        Dim fd2 As System.Drawing.Imaging.FrameDimension
        With OpenFileDialog1
            ' The filter covers bmp, png, gif, jpeg and jpg files; CheckFileExists makes the
            ' dialog reject a typed name that does not exist.
            .Filter = "Image Files | *.bmp;*.png;*.gif;*.jpeg;*.jpg"
            .Title = "打开图片"
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
            .Multiselect = False
            .CheckFileExists = True
        End With
        ' Only Cancel leaves early; closing the dialog from its title bar also returns Cancel.
        If OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If
        If mnuBjQj.Text = "背景" Then
            ' BackLockYN is set before and cleared after BackImg and BackDhzs are replaced,
            ' bracketing the whole swap. An exception while loading leaves it True.
            BackLockYN = True
            pictype = Microsoft.VisualBasic.Right(OpenFileDialog1.FileName, 4)
            BackImgBdPath = OpenFileDialog1.FileName
            If mnuDtJt.Text = "动态" Then
                BackImg = New Bitmap(OpenFileDialog1.FileName)
                ' Frames are counted along the first dimension the file reports. A multi-frame GIF
                ' gives a count above 1, and a still image gives 1.
                fd = New System.Drawing.Imaging.FrameDimension(BackImg.FrameDimensionsList(0))
                BackDhzs = BackImg.GetFrameCount(fd)
                ' A multi-frame background is forced to "原地不动". Assigning mnuComb.Text raises
                ' mnuComb_TextChanged, which sets BackMoveWay to 0 when blnImgBrowsStart is True,
                ' because mnuBjQj still reads "背景".
                If BackDhzs > 1 Then
                    mnuComb.Text = "原地不动"
                ElseIf BackImg.Width < MeGame.DisplayRectangle.Width Then
                    BackImg = New Bitmap(BackImg, MeGame.DisplayRectangle.Width, MeGame.DisplayRectangle.Height)
                End If
            Else
                ' In the non-动态 path the frame count is fixed at 1 without inspecting the file.
                BackDhzs = 1
                BackImg = GetImgForArray(OpenFileDialog1.FileName)
            End If
            BackLockYN = False
        Else
            ' ForeImgWebPath gets the local path too, so after a local pick both path fields name
            ' the same file.
            ForeImgBdPath = OpenFileDialog1.FileName
            ForeImgWebPath = ForeImgBdPath
            ForeLockYN = True
            If mnuDtJt.Text = "动态" Then
                ForeImg = New Bitmap(OpenFileDialog1.FileName)
                ' ForeImg0 refers to the same Bitmap object as ForeImg, not to a copy.
                ForeImg0 = ForeImg
                ' fx is half of MeGame.Width minus the image width, while fy below uses the
                ' display rectangle height. For example, MeGame.Width 800 and image width 200 give
                ' 300, and display height 600 with image height 100 gives 250. An image larger
                ' than the area gives negative values.
                fx = (MeGame.Width - ForeImg.Width) / 2
                fy = (MeGame.DisplayRectangle.Height - ForeImg.Height) / 2
                fw = ForeImg.Width
                fh = ForeImg.Height
                fd2 = New System.Drawing.Imaging.FrameDimension(ForeImg.FrameDimensionsList(0))
                ' Unlike the background path, a multi-frame foreground does not change mnuComb and
                ' is never resized.
                ForeDhzs = ForeImg.GetFrameCount(fd2)
            Else
                ' Same placement arithmetic as the 动态 branch, applied to the image GetImgForArray
                ' returns.
                ForeImg = GetImgForArray(OpenFileDialog1.FileName)
                ForeImg0 = ForeImg
                fx = (MeGame.Width - ForeImg.Width) / 2
                fy = (MeGame.DisplayRectangle.Height - ForeImg.Height) / 2
                fw = ForeImg.Width
                fh = ForeImg.Height
                ForeDhzs = 1
            End If
            ForeLockYN = False
        End If
    End Sub

    ''' <summary>
    ''' Loads a .jpg from the myimage folder under DirPath as the background. In foreground mode it
    ''' loads nothing and only writes a notice to MeNet.mnuText. The loading steps follow the
    ''' background branch of mnuBjt_Click, and the new image is also stored in BackImg0.
    ''' </summary>
    Private Sub mnuScdt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScdt.Click
        Dim OpenFileDialog2 As New OpenFileDialog
        Dim pictype As String
        Dim fd2 As System.Drawing.Imaging.FrameDimension
        With OpenFileDialog2
            .Filter = "Image Files | *.jpg"
            .Title = "打开图片"
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
            .Multiselect = False
            .CheckFileExists = True
            .InitialDirectory = DirPath & "myimage\"
        End With
        If OpenFileDialog2.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If
        If mnuBjQj.Text = "背景" Then
            pictype = Microsoft.VisualBasic.Right(OpenFileDialog2.FileName, 4)
            BackImgBdPath = OpenFileDialog2.FileName
            If mnuDtJt.Text = "动态" Then
                ' Here BackLockYN is raised only on the 动态 path, but it is cleared on both paths.
                BackLockYN = True
                BackImg = New Bitmap(OpenFileDialog2.FileName)
                fd2 = New System.Drawing.Imaging.FrameDimension(BackImg.FrameDimensionsList(0))
                BackDhzs = BackImg.GetFrameCount(fd2)
                ' A multi-frame background again forces "原地不动" through mnuComb, which sets
                ' BackMoveWay to 0 via mnuComb_TextChanged.
                If BackDhzs > 1 Then
                    mnuComb.Text = "原地不动"
                ElseIf BackImg.Width < MeGame.DisplayRectangle.Width Then
                    BackImg = New Bitmap(BackImg, MeGame.DisplayRectangle.Width, MeGame.DisplayRectangle.Height)
                End If
            Else
                BackDhzs = 1
                BackImg = GetImgForArray(OpenFileDialog2.FileName)
            End If
            BackLockYN = False
            ' BackImg0 refers to the same Bitmap as BackImg, including the stretched one when
            ' resizing happened.
            BackImg0 = BackImg
        Else
            MeNet.mnuText.Text = "当前图不宜做前景！"
        End If
    End Sub
    ''' <summary>
    ''' Builds category keys for GetPicPage. Background mode gives one key starting with "B";
    ''' foreground mode gives two keys, starting with "O" and "Q". The second letter is "D" when
    ''' mnuDtJt reads "动态" and "J" otherwise, and the last three letters are fixed for this item,
    ''' "ZHC". For example, a static foreground gives "OJZHC" and "QJZHC".
    ''' </summary>
    Private Sub mnuZwhc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZwhc.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDZHC"
            Else
                gjc1 = "BJZHC"
            End If
            ' Background mode passes a single key; GetPicPage shows its message only when both
            ' keys are empty.
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODZHC"
                gjc2 = "QDZHC"
            Else
                gjc1 = "OJZHC"
                gjc2 = "QJZHC"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme as mnuZwhc_Click with the fixed letters "ZSM", for example "BDZSM" for an
    ''' animated background.
    ''' </summary>
    Private Sub mnuZwsm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZwsm.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDZSM"
            Else
                gjc1 = "BJZSM"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODZSM"
                gjc2 = "QDZSM"
            Else
                gjc1 = "OJZSM"
                gjc2 = "QJZSM"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "ZSG"; the foreground keys are "ODZSG"/"QDZSG" or
    ''' "OJZSG"/"QJZSG".
    ''' </summary>
    Private Sub mnuZwgp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZwgp.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDZSG"
            Else
                gjc1 = "BJZSG"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODZSG"
                gjc2 = "QDZSG"
            Else
                gjc1 = "OJZSG"
                gjc2 = "QJZSG"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "ZSC".
    ''' </summary>
    Private Sub mnuZwsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZwsc.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDZSC"
            Else
                gjc1 = "BJZSC"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODZSC"
                gjc2 = "QDZSC"
            Else
                gjc1 = "OJZSC"
                gjc2 = "QJZSC"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "ZZW".
    ''' </summary>
    Private Sub mnuZwzw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZwzw.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDZZW"
            Else
                gjc1 = "BJZZW"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODZZW"
                gjc2 = "QDZZW"
            Else
                gjc1 = "OJZZW"
                gjc2 = "QJZZW"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "DCS".
    ''' </summary>
    Private Sub mnuDwcs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwcs.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDDCS"
            Else
                gjc1 = "BJDCS"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODDCS"
                gjc2 = "QDDCS"
            Else
                gjc1 = "OJDCS"
                gjc2 = "QJDCS"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "DKC".
    ''' </summary>
    Private Sub mnuDwkc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwkc.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDDKC"
            Else
                gjc1 = "BJDKC"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODDKC"
                gjc2 = "QDDKC"
            Else
                gjc1 = "OJDKC"
                gjc2 = "QJDKC"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "DQN".
    ''' </summary>
    Private Sub mnuDwqn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwqn.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDDQN"
            Else
                gjc1 = "BJDQN"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODDQN"
                gjc2 = "QDDQN"
            Else
                gjc1 = "OJDQN"
                gjc2 = "QJDQN"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "DPX".
    ''' </summary>
    Private Sub mnuDwpx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwpx.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDDPX"
            Else
                gjc1 = "BJDPX"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODDPX"
                gjc2 = "QDDPX"
            Else
                gjc1 = "OJDPX"
                gjc2 = "QJDPX"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "DSC".
    ''' </summary>
    Private Sub mnuDwsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwsc.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDDSC"
            Else
                gjc1 = "BJDSC"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODDSC"
                gjc2 = "QDDSC"
            Else
                gjc1 = "OJDSC"
                gjc2 = "QJDSC"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "DRS".
    ''' </summary>
    Private Sub mnuDwrs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwrs.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDDRS"
            Else
                gjc1 = "BJDRS"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODDRS"
                gjc2 = "QDDRS"
            Else
                gjc1 = "OJDRS"
                gjc2 = "QJDRS"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "DQG".
    ''' </summary>
    Private Sub mnuDwqg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwqg.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDDQG"
            Else
                gjc1 = "BJDQG"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODDQG"
                gjc2 = "QDDQG"
            Else
                gjc1 = "OJDQG"
                gjc2 = "QJDQG"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub

    ''' <summary>
    ''' Same key scheme with the fixed letters "RWR"; for a static background the single key is
    ''' "BJRWR".
    ''' </summary>
    Private Sub mnuRwwr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwwr.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDRWR"
            Else
                gjc1 = "BJRWR"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODRWR"
                gjc2 = "QDRWR"
            Else
                gjc1 = "OJRWR"
                gjc2 = "QJRWR"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "RMX".
    ''' </summary>
    Private Sub mnuRwmx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwmx.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDRMX"
            Else
                gjc1 = "BJRMX"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODRMX"
                gjc2 = "QDRMX"
            Else
                gjc1 = "OJRMX"
                gjc2 = "QJRMX"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "RZG".
    ''' </summary>
    Private Sub mnuRwzg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwzg.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDRZG"
            Else
                gjc1 = "BJRZG"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODRZG"
                gjc2 = "QDRZG"
            Else
                gjc1 = "OJRZG"
                gjc2 = "QJRZG"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "RLR".
    ''' </summary>
    Private Sub mnuRwlr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwlr.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDRLR"
            Else
                gjc1 = "BJRLR"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODRLR"
                gjc2 = "QDRLR"
            Else
                gjc1 = "OJRLR"
                gjc2 = "QJRLR"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "RSE".
    ''' </summary>
    Private Sub mnuRwse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwse.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDRSE"
            Else
                gjc1 = "BJRSE"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODRSE"
                gjc2 = "QDRSE"
            Else
                gjc1 = "OJRSE"
                gjc2 = "QJRSE"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "RZI".
    ''' </summary>
    Private Sub mnuRwzi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwzi.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDRZI"
            Else
                gjc1 = "BJRZI"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODRZI"
                gjc2 = "QDRZI"
            Else
                gjc1 = "OJRZI"
                gjc2 = "QJRZI"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "RZO".
    ''' </summary>
    Private Sub mnuRwzo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwzo.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDRZO"
            Else
                gjc1 = "BJRZO"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODRZO"
                gjc2 = "QDRZO"
            Else
                gjc1 = "OJRZO"
                gjc2 = "QJRZO"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "RZR".
    ''' </summary>
    Private Sub mnuRwzr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwzr.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDRZR"
            Else
                gjc1 = "BJRZR"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODRZR"
                gjc2 = "QDRZR"
            Else
                gjc1 = "OJRZR"
                gjc2 = "QJRZR"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "RQG".
    ''' </summary>
    Private Sub mnuRwqg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwqg.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDRQG"
            Else
                gjc1 = "BJRQG"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODRQG"
                gjc2 = "QDRQG"
            Else
                gjc1 = "OJRQG"
                gjc2 = "QJRQG"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
    ''' <summary>
    ''' Same key scheme with the fixed letters "RXR"; an animated foreground passes "ODRXR" and
    ''' "QDRXR".
    ''' </summary>
    Private Sub mnuRwxr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwxr.Click
        Dim gjc1 As String
        Dim gjc2 As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDRXR"
            Else
                gjc1 = "BJRXR"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODRXR"
                gjc2 = "QDRXR"
            Else
                gjc1 = "OJRXR"
                gjc2 = "QJRXR"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
End Class
