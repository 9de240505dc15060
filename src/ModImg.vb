' Builds, stores, reloads and downloads the pictures shown on the game surface: the background, a
' foreground picture and arrays of particle sprites. imgToXml encodes the current background and
' foreground as Base64 text inside an XML record with two pipe-separated parameter strings, zips
' it to a .tif through ClsZip and deletes the XML, and getBackImgForXml and getForeImgForXml
' decode those same nodes again. The Get*, Seek* and Down* routines fill module-level state such
' as BackImg, ForeImg, SjBackImg, PartImgSz and the files in DirPath\tempImg, many of them on
' worker threads. Writes to that shared state are wrapped in flags like BackLockYN, ForeLockYN and
' TextLockYN, while SeekImgRun, seekBackImg and seekForeImg are raised for the length of a
' download and checked by callers before starting another. The Draw* functions render text,
' hearts, bubbles, flowers, rain and gradients into new bitmaps that the caller then owns.
Imports System.Web
Imports System.Net
Imports System.IO
Imports System.Math
Imports System.Text
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging


Module ModImg
    ''' <summary>
    ''' True only while DownMusicForeImg is downloading a foreground GIF; that method checks it
    ''' first, so an overlapping call skips the download and falls back to the built-in picture.
    ''' </summary>
    Private seekForeImg As Boolean
    ''' <summary>
    ''' True while GetSjBackImg10 or Seek10BaiDuImg is filling tempImg; GetSjBackImgAll starts
    ''' neither worker while it is set, so two threads never number files in tempImg at once.
    ''' </summary>
    Private seekBackImg As Boolean

    '将本次创建的图片保存为xml格式文件
    Friend Sub imgToXml()
        ' Saves the current scene as DirPath\image\<name>.tif, a zip of an XML with pic as root
        ' and four children: imginfor, cminfor, foreimg and photo. The background file at
        ' BackImgBdPath is required; without it the sub reports failure and returns at once.
        ' getBackImgForXml and getForeImgForXml read "/pic/photo" and "/pic/foreimg" by these
        ' exact names, so renaming a node breaks reloading. Any exception clears TextLockYN and
        ' shows the failure text.
        Try
            Dim backImgBdPathExt As String     '背景图片文件扩展名
            Dim Myformat As Imaging.ImageFormat     '图像格式
            Dim imginfor As String      '图片信息
            Dim cminfor As String       '词汇信息
            Dim cmPath As String        '词汇保存路径
            Dim foreimgname As String      '摄影图片名
            Dim foreImgBdPathExt As String    '摄影图片扩展名
            Dim foreImgFileHex As String         '摄影图片文件十六进制
            Dim savePath As String       '要保存的路径
            Dim tifPath As String       '要保存的tif路径
            Dim backimg As Image        '背景图
            '得到背景图片
            backimg = Nothing
            backImgBdPathExt = Nothing
            If File.Exists(BackImgBdPath) = True Then
                backimg = System.Drawing.Bitmap.FromFile(NativePath(BackImgBdPath))
                ' The extension is the text after the last dot, lower-cased: "D:\a\pic.JPG" gives
                ' "jpg". With no dot, LastIndexOf returns -1 and the whole path is taken, which
                ' the Select below sends to PNG.
                backImgBdPathExt = BackImgBdPath.Substring(BackImgBdPath.LastIndexOf(".") + 1).ToLower
            Else
                MeNet.mnuText.Text = "保存失败!"
                Exit Sub
            End If

            ' The extension chooses the format the image is re-encoded in. Anything not listed,
            ' including "tif", uses PNG, since MemoryBmp has no encoder to save with.
            Select Case backImgBdPathExt   '为背景图片选择图片格式
                Case "jpg"
                    Myformat = Imaging.ImageFormat.Jpeg
                Case "jpeg"
                    Myformat = Imaging.ImageFormat.Jpeg
                Case "gif"
                    Myformat = Imaging.ImageFormat.Gif
                Case "png"
                    Myformat = Imaging.ImageFormat.Png
                Case "tiff"
                    Myformat = Imaging.ImageFormat.Tiff
                Case "icon"
                    Myformat = Imaging.ImageFormat.Icon
                Case "bmp"
                    Myformat = Imaging.ImageFormat.Bmp
                Case Else
                    Myformat = Imaging.ImageFormat.Png
            End Select

            Dim mstream As New MemoryStream            '将背景图片保从到Stream中
            Dim arr() As Byte                                  '通过取Stream的每字节的值以存入数组中
            ' The picture is re-encoded into memory in the chosen format, and the stream's bytes
            ' become the Base64 text written into the photo node.
            backimg.Save(mstream, Myformat)
            arr = mstream.GetBuffer
            Dim memx As String                            '定义转换和恢复的变量
            memx = Convert.ToBase64String(arr)        '将内存中的转换为String类型的变量
            mstream.Close()

            '提取摄影图片信息
            foreImgFileHex = Nothing            '摄影图片文件十六进制
            foreImgBdPathExt = Nothing        '摄影图片文件扩展名
            ' The foreground is optional. When its file is missing the foreimg node stays empty
            ' and the saved foreground frame count becomes 0.
            If File.Exists(ForeImgBdPath) = True Then
                foreImgFileHex = foreimgToXml()
                ' Unlike the background, this extension is the last three characters of
                ' ForeImgWebPath, not of the local path, so "x.jpeg" is stored as "peg".
                foreImgBdPathExt = Right(ForeImgWebPath, 3)
            Else
                ForeDhzs = "0"
            End If
            '记录下载的音频地址
            Dim yinPinMp3Url As String = Nothing
            ' In the "英语" mode the audio address is recorded only when it does not contain
            ' "wordwma" (InStr returns 0 when the text is absent); in every other mode it is
            ' always recorded.
            If CxFs = "英语" Then
                If InStr(MeNet.MyPlay.URL, "wordwma") < 1 Then yinPinMp3Url = MeNet.MyPlay.URL
            Else
                yinPinMp3Url = MeNet.MyPlay.URL
            End If

            '将生成图片所需的全部参数进行存为xml文件
            Dim pic As New XmlDocument
            ' imginfor holds eleven pipe-separated fields in a fixed order: background extension,
            ' background frame count, background move way, foreground extension, foreground frame
            ' count, "fx,fy", "fw,fh", foreground move way, PartName, audio address and user name.
            ' The fields are positional, so inserting or reordering one shifts every later field
            ' for whatever splits the record.
            imginfor = backImgBdPathExt
            imginfor = imginfor & "|" & BackDhzs.ToString
            imginfor = imginfor & "|" & BackMoveWay
            imginfor = imginfor & "|" & foreImgBdPathExt
            imginfor = imginfor & "|" & ForeDhzs.ToString
            imginfor = imginfor & "|" & fx.ToString & "," & fy.ToString
            imginfor = imginfor & "|" & fw.ToString & "," & fh.ToString
            imginfor = imginfor & "|" & ForeMoveWay
            imginfor = imginfor & "|" & PartName
            imginfor = imginfor & "|" & yinPinMp3Url
            imginfor = imginfor & "|" & Word.userName

            ' TextLockYN stays True while the Word fields are read and the file is written; it is
            ' cleared after the save, or in the Catch on failure.
            TextLockYN = True
            ' The "英语" mode record has eight fields ending with fsfjFW written as "X,Y" and Hxdm;
            ' other modes store only py, cm and cy in that order.
            If CxFs = "英语" Then
                cminfor = Word.cm & "|" & FormTitle & "|" & Word.py & "|" & Word.cy & "|" & Word.zj & "|" & CyjlStr & "|" & FormGame.fsfjFW.X & "," & FormGame.fsfjFW.Y & "|" & Hxdm
            Else
                cminfor = Word.py & "|" & Word.cm & "|" & Word.cy
            End If
            ' The record goes into the XML text parsed below. Angle brackets become parentheses,
            ' and both records are escaped there, so an "&" in a URL or a field keeps the text valid.
            cminfor = Replace(cminfor, "<", "(")  '处理掉转义符
            cminfor = Replace(cminfor, ">", ")")

            ' SecurityElement.Escape turns &, <, >, quotes and apostrophes into entities so both
            ' records parse as XML text. The two Base64 fields use only letters, digits, "+", "/"
            ' and "=", so they need no escaping, and a Nothing foreImgFileHex concatenates as an
            ' empty foreimg node.
            pic.LoadXml("<pic><imginfor>" & System.Security.SecurityElement.Escape(imginfor) & "</imginfor><cminfor>" & System.Security.SecurityElement.Escape(cminfor) & "</cminfor><foreimg>" & foreImgFileHex _
                            & "</foreimg><photo>" & memx & "</photo></pic>")
            '如果是词语展开  就按词语作为文件名保存，如果是成语展开，就按成语作为文件名保存  否则取ID号为文件名保存
            cmPath = Nothing
            ' In the "英语" mode the file is named after the word with "+", "(" and ")" removed, so
            ' "ice+cream" becomes "icecream.xml"; otherwise Word.ID names it, for example
            ' "123.xml".
            If CxFs = "英语" Then
                Dim strcm As String = Word.cm
                strcm = strcm.Replace("+", "")
                strcm = strcm.Replace("(", "")
                strcm = strcm.Replace(")", "")
                cmPath = DirPath & "image\" & strcm & ".xml"
            Else
                cmPath = DirPath & "image\" & Word.ID & ".xml"
            End If


            ' XmlDocument.Save overwrites an existing file of the same name, so saving the same
            ' word again replaces the earlier record.
            pic.Save(cmPath)  '将iamg节点存为cmPath所指定的xml文件

            BackLockYN = False
            TextLockYN = False
            '对将图片的全部参数进行保存的xml文件进行压缩成tif文件
            tifPath = Replace(cmPath, ".xml", ".tif")
            ' When zipping fails the failure text is shown, the background is released and the XML
            ' file is left on disk.
            Dim zipYN As Boolean = ClsZip.ZipFile(cmPath, tifPath)
            If zipYN = False Then MeNet.mnuText.Text = "保存失败!" : backimg.Dispose() : Exit Sub
            ' The XML is removed only after the zip succeeded, so from here on the .tif is the
            ' only stored copy.
            File.Delete(cmPath)       '删除XML文件

            MeNet.mnuText.Text = "保存成功!"
            ' Disposing releases the background file, which FromFile keeps open for as long as the
            ' image lives.
            backimg.Dispose()
        Catch ex As Exception
            TextLockYN = False
            MeNet.mnuText.Text = "保存失败!"
        End Try
    End Sub

    '摄影图片取十六进制文件（如果图片存在的话）
    Friend Function foreimgToXml() As String
        ' Returns the foreground at ForeImgBdPath as Base64 text, re-encoded by the same
        ' extension-to-format mapping the background uses, or Nothing on any failure, which
        ' imgToXml then writes as an empty foreimg node.
        Try
            Dim foreimg As Image           '摄影图片
            Dim foreImgBdPathExt As String        '摄影图片扩展名
            Dim Myformat As Imaging.ImageFormat     '图像格式
            Dim mstream As MemoryStream    '将摄影图片保从到Stream中
            Dim arr() As Byte                         '通过取Stream的每字节的值以存入数组中

            '要得到摄影图片的扩展名
            foreimg = System.Drawing.Bitmap.FromFile(NativePath(ForeImgBdPath))
            ' Taken from the local path, so "C:\f\girl.GIF" gives "gif"; unknown extensions fall
            ' to PNG below.
            foreImgBdPathExt = ForeImgBdPath.Substring(ForeImgBdPath.LastIndexOf(".") + 1).ToLower

            Select Case foreImgBdPathExt                    '为摄影图片选择图片格式
                Case "jpg"
                    Myformat = Imaging.ImageFormat.Jpeg
                Case "jpeg"
                    Myformat = Imaging.ImageFormat.Jpeg
                Case "gif"
                    Myformat = Imaging.ImageFormat.Gif
                Case "png"
                    Myformat = Imaging.ImageFormat.Png
                Case "tiff"
                    Myformat = Imaging.ImageFormat.Tiff
                Case "icon"
                    Myformat = Imaging.ImageFormat.Icon
                Case "bmp"
                    Myformat = Imaging.ImageFormat.Bmp
                Case Else
                    Myformat = Imaging.ImageFormat.Png
            End Select

            mstream = New MemoryStream
            foreimg.Save(mstream, Myformat)
            arr = mstream.GetBuffer
            Dim memx As String '定义的转换和恢复的变量
            memx = Convert.ToBase64String(arr)        '将内存中的转换为String类型的变量
            mstream.Close()
            ' The picture is disposed before returning so the foreground file is no longer held
            ' open.
            foreimg.Dispose()
            Return memx
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '将CMID取出一个图片作为背景图片
    Friend Function getBackImgForXml(ByVal xmlFile As String) As Bitmap
        ' Reads a saved, already unzipped XML record and returns its photo node as a Bitmap, or
        ' Nothing on any failure; a missing node makes InnerText throw, which lands in the Catch.
        ' As a side effect the picture is also written to BackImgBdPath, but only when that path
        ' ends in jpg, jpeg, gif or png; any other extension skips the write.
        Try
            Dim mstream As MemoryStream
            Dim pic As New XmlDocument
            pic.Load(xmlFile)  '加载xml格式文件
            Dim backimgNode As XmlNode = pic.SelectSingleNode("/pic/photo")  '取photo作为背景图片
            Dim memx As String = backimgNode.InnerText    '取出node的内容
            mstream = New MemoryStream(Convert.FromBase64String(memx))     '读取新的Stream
            ' A copy is taken while the stream is open, since the stream is closed before the
            ' picture is drawn.
            Dim backimg As Image = New Bitmap(New Bitmap(mstream))    '取出背景图片
            '要得到背景图片扩展名
            Dim backImgBdPathExt As String = Mid(BackImgBdPath, InStrRev(BackImgBdPath, ".") + 1).ToLower
            ' InStrRev is 1-based and returns 0 when no dot exists, so Mid then starts at 1 and
            ' takes the whole path; "a\b.PNG" gives "png".
            Select Case backImgBdPathExt
                Case "jpg"
                    backimg.Save(NativePath(BackImgBdPath), Imaging.ImageFormat.Jpeg)
                Case "jpeg"
                    backimg.Save(NativePath(BackImgBdPath), Imaging.ImageFormat.Jpeg)
                Case "gif"
                    backimg.Save(NativePath(BackImgBdPath), Imaging.ImageFormat.Gif)
                Case "png"
                    backimg.Save(NativePath(BackImgBdPath), Imaging.ImageFormat.Png)
            End Select

            ' The stream can be closed here because backimg is an independent copy made while the
            ' stream was still open.
            mstream.Close()
            memx = Nothing
            Return backimg
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '提取摄影图片（包括动摄影图片），并保存
    Friend Function getForeImgForXml(ByVal xmlFile As String) As Bitmap
        ' Decodes the foreimg node into a Bitmap, or returns Nothing on failure. An empty node, as
        ' imgToXml writes when there was no foreground, decodes to zero bytes and the Bitmap
        ' constructor throws, so the result is Nothing.
        Try
            Dim mstream As MemoryStream
            Dim pic As New XmlDocument
            pic.Load(xmlFile)  '加载xml格式文件
            Dim foreimgNode As XmlNode = pic.SelectSingleNode("/pic/foreimg")  '得fore节点
            Dim memx As String = foreimgNode.InnerText                     '取出node的内容
            mstream = New MemoryStream(Convert.FromBase64String(memx))          '新建新的Stream读取
            Dim foreimg As Image = New Bitmap(mstream)                              '取出摄影图片
            ' Only a picture with more than one frame is written back to ForeImgBdPath, always as
            ' GIF; single-frame pictures are just returned.
            If ForeDhzs > 1 Then foreimg.Save(NativePath(ForeImgBdPath), Imaging.ImageFormat.Gif)

            mstream.Close()
            Return foreimg
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Chooses a particle animation from the characters of the word in the current grid cell. The
    ''' sets are tested in order rain, leaf, snow, flower, heart, fire, HxBall, ball, and the first
    ''' one sharing any character with the word wins, so a word holding both 雨 and 花 gets rain. Leaf
    ''' and flower sprites are built on a new thread by DownPartImg and only when PartImgDown is
    ''' True; otherwise, or when nothing matches, PartLockYN is left as it was.
    ''' </summary>
    Friend Sub GetZwPart()
        Dim w0 As Single
        Dim h0 As Single
        Dim rain() As Char = {"雨"c, "苦"c, "悲"c, "泪"c, "忧"c, "水"c, "哭"c}
        Dim leaf() As Char = {"叶"c, "风"c, "飘"c, "吹"c, "思"c, "秋"c, "树"c, "林"c}
        Dim snow() As Char = {"雪"c, "寒"c, "冷"c, "冰"c, "霜"c, "冻"c, "死"c}
        Dim flower() As Char = {"花"c, "喜"c, "恋"c, "春"c, "笑"c, "瑰"c, "蕾"c}
        Dim heart() As Char = {"心"c, "爱"c, "飞"c, "希"c, "情"c}
        Dim fire() As Char = {"星"c, "火"c, "光"c}
        Dim HxBall() As Char = {"走"c, "奔"c, "跑"c, "步"c, "行"c, "舞"c}
        Dim ball() As Char = {"梦"c, "影"c, "幻"c, "消"c, "天"c}
        ' The surface size is passed on to every builder, which spreads particles across this
        ' area.
        w0 = MeGame.DisplayRectangle.Width
        h0 = MeGame.DisplayRectangle.Height
        Dim yesNo As Boolean = True
        ' The cell value is converted to String directly, so the cell must hold text for the
        ' IndexOfAny tests below.
        Dim wd As String = MeNet.DataGridView1.CurrentCell.Value
        If wd.IndexOfAny(rain) >= 0 Then
            PartName = PartWay.rain
            GetRainArr(w0, h0)
        ElseIf wd.IndexOfAny(leaf) >= 0 Then
            ' w0 and h0 are set on the DownPartImg object before Start, so the worker sees them
            ' when it begins.
            Dim downPart As New DownPartImg
            If PartImgDown = True Then
                PartName = PartWay.leaf
                downPart.w0 = w0
                downPart.h0 = h0
                Dim th As New System.Threading.Thread(AddressOf downPart.GetLeafArr)
                th.Start()
            Else
                yesNo = False
            End If
        ElseIf wd.IndexOfAny(snow) >= 0 Then
            PartName = PartWay.snow
            GetSnowArr(w0, h0)
        ElseIf wd.IndexOfAny(flower) >= 0 Then
            Dim downPart As New DownPartImg
            If PartImgDown = True Then
                PartName = PartWay.flower
                downPart.w0 = w0
                downPart.h0 = h0
                downPart.flowerWay = 0
                Dim th As New System.Threading.Thread(AddressOf downPart.GetFlowerArr)
                th.Start()
            Else
                yesNo = False
            End If
        ElseIf wd.IndexOfAny(heart) >= 0 Then
            PartName = PartWay.lover
            GetHeartArr(w0, h0)
        ElseIf wd.IndexOfAny(fire) >= 0 Then
            PartName = PartWay.fire
            GetFireArr(w0, h0)
        ElseIf wd.IndexOfAny(HxBall) >= 0 Then
            PartName = PartWay.circle
            GetHxBallArr(w0, h0)
        ElseIf wd.IndexOfAny(ball) >= 0 Then
            PartName = PartWay.ball
            GetBallArr(w0, h0)
        Else
            yesNo = False
        End If
        ' PartLockYN is cleared only when a set was applied; a miss leaves the previous animation
        ' state untouched.
        If yesNo = True Then PartLockYN = False
        rain = Nothing : leaf = Nothing : snow = Nothing : flower = Nothing
        heart = Nothing : fire = Nothing : HxBall = Nothing : ball = Nothing
    End Sub

    '显示英文部件动画
    Friend Sub GetYwPart()
        ' The English version compares the whole lower-cased word for equality rather than by
        ' characters, so "Rain" matches but "raining" does not. Lists are tried in order rain,
        ' leaf, snow, flower, heart, fire, and the first match ends the search; PartLockYN is not
        ' changed here.
        Dim w0 As Single
        Dim h0 As Single
        Dim rain() As String = {"rain", "pain", "sad", "tears", "sentimental", "water", "crying"}
        Dim leaf() As String = {"leaf", "wind", "flying", "blew", "autumn", "woods", "go"}
        Dim snow() As String = {"snow", "cold", "ice", "frost", "frozen", "death"}
        Dim flower() As String = {"flower", "feelings", "love", "think", "spring", "smile", "rose"}
        Dim heart() As String = {"heart", "happy", "fly", "hope", "sky", "dream", "lover"}
        Dim fire() As String = {"star", "fire", "light"}
        w0 = MeGame.DisplayRectangle.Width
        h0 = MeGame.DisplayRectangle.Height
        Dim wd As String = MeNet.DataGridView1.CurrentCell.Value
        ' Every list entry is lower-case, so lower-casing the word makes the match ignore case.
        wd = wd.ToLower
        Dim yesNo As Boolean = False
        For i As Integer = 0 To UBound(rain)
            If wd = rain(i) Then
                PartName = PartWay.rain
                GetRainArr(w0, h0)
                yesNo = True
                Exit For
            End If
        Next
        If yesNo = False Then
            ' yesNo is set only when PartImgDown is True. On a leaf word without it the search
            ' carries on, but no later list holds the same words, so nothing is shown.
            For j As Integer = 0 To UBound(leaf)
                If wd = leaf(j) Then
                    Dim downPart As New DownPartImg
                    If PartImgDown = True Then
                        PartName = PartWay.leaf
                        downPart.w0 = w0
                        downPart.h0 = h0
                        Dim th As New System.Threading.Thread(AddressOf downPart.GetLeafArr)
                        th.Start()
                        yesNo = True
                        Exit For
                    End If

                End If
            Next
        End If
        If yesNo = False Then
            For j As Integer = 0 To UBound(snow)
                If wd = snow(j) Then
                    PartName = PartWay.snow
                    GetSnowArr(w0, h0)
                    yesNo = True
                    Exit For
                End If
            Next
        End If
        If yesNo = False Then
            ' Unlike the leaf case, yesNo is set even when PartImgDown is False, so a flower word
            ' ends the search without any animation.
            For j As Integer = 0 To UBound(flower)
                If wd = flower(j) Then
                    Dim downPart As New DownPartImg
                    If PartImgDown = True Then
                        PartName = PartWay.flower
                        downPart.w0 = w0
                        downPart.h0 = h0
                        downPart.flowerWay = 0
                        Dim th As New System.Threading.Thread(AddressOf downPart.GetFlowerArr)
                        th.Start()
                    End If
                    yesNo = True
                    Exit For
                End If
            Next
        End If
        If yesNo = False Then
            For j As Integer = 0 To UBound(heart)
                If wd = heart(j) Then
                    ' Rnd returns a value in [0, 1); above 0.5 gives hearts, otherwise bubbles, so
                    ' each is chosen about half the time.
                    Randomize()
                    If Rnd() > 0.5 Then
                        PartName = PartWay.lover
                        GetHeartArr(w0, h0)
                    Else
                        PartName = PartWay.ball
                        GetBallArr(w0, h0)
                    End If
                    yesNo = True
                    Exit For
                End If
            Next
        End If
        If yesNo = False Then
            For j As Integer = 0 To UBound(fire)
                If wd = fire(j) Then
                    PartName = PartWay.fire
                    GetFireArr(w0, h0)
                    yesNo = True
                    Exit For
                End If
            Next
        End If
        rain = Nothing : leaf = Nothing : snow = Nothing
        flower = Nothing : heart = Nothing : fire = Nothing
    End Sub

    '直接对BackImg赋等待循环图片
    Friend Sub GetYlBackImg()
        ' Prepares a fade-in background change and starts the loader on its own thread, returning
        ' at once; the worker replaces BackImg later. For the 百度图片 type SeekImage starts only when
        ' no search is already running, while every other type always starts GetSjBackimgForMl.
        BackMoveWay = BackMoveWayLb.淡入
        FormGame.trbc = 0
        If BackImgType = BackImgSelectType.百度图片 Then
            If SeekImgRun = False Then
                Dim th As New Threading.Thread(AddressOf SeekImage)
                th.Start()
            End If
        Else
            Dim th As New Threading.Thread(AddressOf GetSjBackimgForMl)
            th.Start()
        End If
    End Sub

    ''' <summary>
    ''' Returns a copy of inputImage in which every pixel with alpha above zero gets alpha alp,
    ''' while fully transparent pixels stay transparent: with alp 128 a pixel of alpha 255 becomes
    ''' 128 and one of alpha 0 stays 0. When no copy can be made the result is Nothing.
    ''' </summary>
    Friend Function DrawTransImage2(ByVal inputImage As Image, ByVal alp As Byte) As Image
        Dim btm As Bitmap = Nothing
        Try
            btm = New Bitmap(inputImage)
        Catch ex As Exception
            Return Nothing
        End Try

        Dim w As Integer = btm.Width
        Dim h As Integer = btm.Height
        Dim rect As New Rectangle(0, 0, w, h)
        ' New Bitmap(image) produces a 32 bpp ARGB copy, so each pixel is four bytes in B, G, R, A
        ' order and byte a + 3 of each group is alpha.
        Dim btmData As BitmapData = btm.LockBits(rect, ImageLockMode.ReadWrite, btm.PixelFormat)
        Dim params As System.IntPtr = btmData.Scan0
        Dim btmBytes As Integer = btmData.Stride * h
        Dim bgRgbArry(btmBytes - 1) As Byte
        Marshal.Copy(params, bgRgbArry, 0, btmBytes)
        Dim a As Integer
        ' The bound Length - 4 keeps a + 3 inside the array: ten pixels give 40 bytes and the last
        ' group starts at 36.
        For a = 0 To bgRgbArry.Length - 4 Step 4

            If bgRgbArry(a + 3) > 0 Then
                bgRgbArry(a + 3) = alp
            End If
        Next

        ' The edited bytes must be copied back before UnlockBits, or the bitmap keeps its old
        ' alpha.
        Marshal.Copy(bgRgbArry, 0, params, btmBytes)
        btm.UnlockBits(btmData)
        Return btm
    End Function

    ''' <summary>
    ''' Fills SjBackImg with a random picture, trying three sources in order: a name list read by
    ''' NetFileReadToArray with one named picture downloaded within a 6 second timeout, then a
    ''' random .jpg from DirPath\myimage when it holds at least three, then the telvivikFm0
    ''' resource.
    ''' </summary>
    Friend Sub GetSjBackImg()
        Dim imgArray As String() = Nothing
        Dim GetImgInNetYN As Boolean = NetFileReadToArray("http://www.imagehost.example/telvivik/BackImg.txt", imgArray)

        If GetImgInNetYN = True Then
            Dim infolength As Integer = imgArray.Length
            Randomize()

            ' Int(Rnd() * n) gives 0 to n - 1; with five names the index is one of 0 to 4.
            Dim czj As Integer = Int(Rnd() * infolength)
            Dim webUrl As String = "http://www.imagehost.example/source/imagezy/" & imgArray(czj) & ".jpg"
            Dim bm As Bitmap
            Try

                Dim objRequest As WebRequest = WebRequest.Create(webUrl)
                objRequest.Timeout = 6000
                Dim objResponse As WebResponse = objRequest.GetResponse
                bm = New Bitmap(objResponse.GetResponseStream)
                ' The clone is a separate bitmap, so bm, the request and the response can all be
                ' released while SjBackImg stays usable.
                SjBackImg = bm.Clone
                objRequest.Abort()
                objResponse.Close()
                bm.Dispose()

            Catch ex As Exception
                GetImgInNetYN = False
            End Try

        Else
            GetImgInNetYN = False
        End If
        If GetImgInNetYN = False Then
            Dim fodr As String = DirPath & "myimage\"
            If Directory.Exists(fodr) Then
                Randomize()
                Dim fils As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = _
                My.Computer.FileSystem.GetFiles(fodr, FileIO.SearchOption.SearchTopLevelOnly, "*.jpg")
                If fils.Count >= 3 Then
                    ' Assigning to Integer rounds half to even, so the index spans 0 to Count - 1;
                    ' with five files, Rnd 0.9 gives 3.6 and index 4.
                    Dim czj As Integer = Rnd() * (fils.Count - 1)
                    Try
                        SjBackImg = New Bitmap(fils(czj).ToString)

                    Catch ex As Exception
                    End Try
                    ' Set whether or not the file loaded; on a load error SjBackImg keeps its
                    ' earlier value and the resource fallback below is skipped.
                    GetImgInNetYN = True
                End If
            End If
            If GetImgInNetYN = False Then SjBackImg = My.Resources.telvivikFm0
        End If

    End Sub

    '获取全部十张背景图片下载到tempImg中
    Friend Sub GetSjBackImgAll()
        ' Copies random pictures into DirPath\tempImg as 1.jpg, 2.jpg and so on from the source
        ' BackImgType selects. For the two folder types each pass picks a random file, skips one
        ' already copied, and stops once lngIndex reaches 20, that is after nineteen copies; a
        ' missing folder jumps to bgimg39 and takes the network route. The network types only
        ' start GetSjBackImg10 or Seek10BaiDuImg on a thread when seekBackImg is False.
        Dim imgPathNext As String = Nothing
        Dim imgPath As String = Nothing
        Dim llLb As New Collection
        Randomize()
        Dim lngIndex As Integer = 1
        If BackImgType = BackImgSelectType.照片图片目录 Then
            If Directory.Exists(FormNet.sjbjDirectory) = False Then GoTo bgimg39
            Dim fils As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = _
                    My.Computer.FileSystem.GetFiles(FormNet.sjbjDirectory, FileIO.SearchOption.SearchTopLevelOnly, "*.jpg")
            For i As Integer = 0 To fils.Count - 1
                Dim czj As Integer = Rnd() * (fils.Count - 1)
                imgPath = fils(czj)
                ' The Collection is keyed by path, and VB Collection keys compare without regard
                ' to case, so one file is copied at most once even if picked again.
                If llLb.Contains(imgPath) = False Then
                    llLb.Add(lngIndex, imgPath)
                    imgPathNext = DirPath & "tempImg\" & lngIndex.ToString & ".jpg"
                    Try
                        File.Copy(imgPath, imgPathNext, True)
                        lngIndex = lngIndex + 1
                    Catch ex As Exception

                    End Try

                End If
                ' lngIndex counts the next number to write, so reaching 20 means 1.jpg to 19.jpg
                ' exist.
                If lngIndex >= 20 Then Exit Sub
                MeNet.ProgressBar1.Value = MeNet.ProgressBar1.Value + 1
            Next
            Exit Sub
        End If
        If BackImgType = BackImgSelectType.软件收藏 Then
            Dim fodr As String = DirPath & "myimage\"
            If Directory.Exists(fodr) = False Then GoTo bgimg39
            Dim fils As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = _
               My.Computer.FileSystem.GetFiles(fodr, FileIO.SearchOption.SearchTopLevelOnly, "*.jpg")
            For k As Integer = 0 To fils.Count - 1
                Dim czj As Integer = Rnd() * (fils.Count - 1)
                imgPath = fils(czj)
                If llLb.Contains(imgPath) = False Then
                    llLb.Add(lngIndex, imgPath)
                    imgPathNext = DirPath & "tempImg\" & lngIndex.ToString & ".jpg"
                    Try
                        File.Copy(imgPath, imgPathNext, True)
                        lngIndex = lngIndex + 1
                    Catch ex As Exception
                    End Try
                End If
                If lngIndex >= 20 Then Exit Sub
                MeNet.ProgressBar1.Value = MeNet.ProgressBar1.Value + 1
            Next
            Exit Sub
        End If
        If BackImgType = BackImgSelectType.本站图片 Then
' Reached from the 本站图片 type or by GoTo when a folder is missing. NetLinked is called only while
' NetLinkYN is False, so a known connection is not tested again.
bgimg39:
            If NetLinkYN = False Then NetLinkYN = NetLinked()
            If NetLinkYN = True AndAlso seekBackImg = False Then
                Dim th6 As New System.Threading.Thread(AddressOf GetSjBackImg10)
                th6.Start()
            End If
            Exit Sub
        End If

        ' The 百度图片 type gathers its pictures through page search on a thread, again only when no
        ' other fill is running.
        If BackImgType = BackImgSelectType.百度图片 AndAlso seekBackImg = False Then
            Dim th6 As New System.Threading.Thread(AddressOf Seek10BaiDuImg)   '在一边读取10张通过百度搜索的图片
            th6.Start()
        End If
    End Sub

    '在网络上获取十张图片下载到tempImg文件夹
    Friend Sub GetSjBackImg10()
        ' Downloads up to ten pictures named in SjBackImgLb into tempImg\1.jpg to 10.jpg.
        ' seekBackImg stays True for the whole run. If fewer than ten arrive, or SeekImgRun is
        ' set, the gap is filled from DirPath\myimage; when SjBackImgLb is Nothing, lngIndex is 0
        ' and copying starts at 0.jpg.
        Dim CTimes As Integer
        Dim lngIndex As Integer
        seekBackImg = True
        Dim imgPath As String
        Dim czj As Integer
        Dim llLb As New Collection

        If Not SjBackImgLb Is Nothing Then
            Dim infolength As Integer = SjBackImgLb.Count
            Randomize()

            lngIndex = 1
            Dim wc As WebClient
            wc = New WebClient
            '加大循环次数，使20次能全部得到图片
mtp10:
            ' The GoTo loop allows 51 attempts: CTimes is 50 at the last test that still jumps
            ' back, and the 51st pass ends it.
            CTimes = CTimes + 1
            czj = Int(Rnd() * infolength)
            If llLb.Contains(czj.ToString) = False Then
                llLb.Add(czj, czj.ToString)
                Try
                    Dim webUrl As String = "http://www.imagehost.example/source/imagezy/" & SjBackImgLb(czj) & ".jpg"
                    imgPath = DirPath & "tempImg\" & lngIndex.ToString & ".jpg"
                    ' DownloadFile overwrites an existing file. A failed download leaves lngIndex
                    ' unchanged, so the next success reuses that number and the files stay
                    ' consecutive.
                    wc.DownloadFile(webUrl, imgPath)
                    lngIndex = lngIndex + 1
                Catch ex As Exception

                End Try

            End If
            ' Example: if the list has only six names, at most six files arrive and lngIndex ends
            ' at 7, so the loop runs out its 51 attempts and the folder fill below takes over.
            If CTimes <= 50 AndAlso lngIndex < 11 Then GoTo mtp10

            seekBackImg = False
        End If

        ' Picks up numbering where the downloads stopped, so with 7 downloaded files the copies
        ' start at 8.jpg.
        If SeekImgRun = True OrElse lngIndex < 11 Then
            Dim fodr As String = DirPath & "myimage\"
            If Directory.Exists(fodr) Then
                Randomize()
                ' The same Collection is reused, now keyed by file index text, so each folder file
                ' is copied at most once.
                llLb.Clear()
                Dim fils As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = _
                           My.Computer.FileSystem.GetFiles(fodr, FileIO.SearchOption.SearchTopLevelOnly, "*.jpg")

                For i As Integer = 0 To fils.Count - 1

                    czj = Rnd() * (fils.Count - 1)
                    If llLb.Contains(czj.ToString) = False Then
                        llLb.Add(czj, czj.ToString)
                        Dim fileName As String = fils(czj).ToString
                        imgPath = DirPath & "tempImg\" & lngIndex.ToString & ".jpg"
                        Try
                            File.Copy(fileName, imgPath, True)
                            lngIndex = lngIndex + 1
                        Catch ex As Exception
                        End Try

                    End If
                    ' Stops once 10.jpg has been written.
                    If lngIndex >= 11 Then Exit For

                Next

            End If
        End If
        seekBackImg = False

    End Sub

    '先在tempImg目录中取图片，目录中不能保存到十张图片时使用本程序
    Friend Sub GetSjBackimgForMl()

        ' Puts one random picture, stretched to the game surface, into BackImg, or shows the
        ' not-found text. Both folder types read FormNet.sjbjDirectory; for 本站图片 mldir is Nothing,
        ' Directory.Exists returns False for it, and the network branch is used instead.
        Dim mldir As String = Nothing

        Select Case BackImgType
            Case telvivik.BackImgSelectType.照片图片目录
                mldir = FormNet.sjbjDirectory
            Case telvivik.BackImgSelectType.软件收藏
                mldir = FormNet.sjbjDirectory
            Case telvivik.BackImgSelectType.本站图片
                mldir = Nothing
        End Select


        Dim reYN As Boolean
        Dim bitmp As Bitmap = Nothing
        Dim tempImgHeight As Integer
        Dim tempImgWidth As Integer = MeGame.DisplayRectangle.Width
        tempImgHeight = MeGame.DisplayRectangle.Height

        If Directory.Exists(mldir) Then
            Randomize()
            Dim fils As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = _
                My.Computer.FileSystem.GetFiles(mldir, FileIO.SearchOption.SearchTopLevelOnly, "*.jpg")
            If fils.Count >= 1 Then
                ' Int(Rnd() * Count) picks 0 to Count - 1, so every file can be chosen with equal
                ' odds.
                Dim czj As Integer = Int(Rnd() * fils.Count)
                Try
                    bitmp = New Bitmap(fils(czj).ToString)
                    ' Resizing to the exact surface width and height ignores the aspect ratio; a
                    ' 400×300 photo on a 960×540 surface is stretched to 960×540.
                    bitmp = New Bitmap(bitmp, tempImgWidth, tempImgHeight)
                    reYN = True
                Catch ex As Exception
                    reYN = False
                End Try
            Else
                reYN = False
            End If
        ElseIf NetLinkYN = True AndAlso Not SjBackImgLb Is Nothing Then
            MeNet.Cursor = New Cursor(DhGb)
            MeNet.ProgressBar1.Value = 10
            ' The network branch needs a connection, more than ten names and no running search; it
            ' downloads one random named picture within a 5 second timeout, moving the progress
            ' bar through 10, 20, 30, 60, 80 and 100.
            Dim labCount As Integer = SjBackImgLb.Count
            If labCount > 10 AndAlso SeekImgRun = False Then
                Randomize()
                ' SeekImgRun is raised for the download and cleared afterwards whether it
                ' succeeded or not.
                SeekImgRun = True
                Dim czj As Integer = Int(Rnd() * labCount)
                Dim webUrl As String = "http://www.imagehost.example/source/imagezy/" & SjBackImgLb(czj) & ".jpg"
                Try
                    MeNet.ProgressBar1.Value = 20
                    Dim objRequest As WebRequest = WebRequest.Create(webUrl)
                    MeNet.ProgressBar1.Value = 30
                    '设置连接时间最多 5 秒        
                    objRequest.Timeout = 5000
                    Dim objResponse As WebResponse = objRequest.GetResponse
                    MeNet.ProgressBar1.Value = 60
                    bitmp = New Bitmap(objResponse.GetResponseStream)
                    MeNet.ProgressBar1.Value = 80
                    bitmp = New Bitmap(bitmp, tempImgWidth, tempImgHeight)
                    objRequest.Abort()
                    objResponse.Close()
                    MeNet.ProgressBar1.Value = 100
                    reYN = True
                Catch ex As Exception
                    reYN = False
                End Try
                SeekImgRun = False
            Else
                reYN = False
            End If
        Else
            reYN = False
        End If
        ' The progress bar and cursor are reset on every path, including the ones that found
        ' nothing.
        MeNet.ProgressBar1.Value = 0
        MeNet.Cursor = Cursors.Arrow
        If reYN = False Then
            MeNet.mnuText.Text = "没找到图片！"
        Else
            Try
                ' BackLockYN is held while BackImg is replaced; the clone lets bitmp be disposed
                ' without affecting BackImg.
                BackLockYN = True
                BackImg = bitmp.Clone
                BackLockYN = False
                bitmp.Dispose()
            Catch ex As Exception

            End Try
        End If

    End Sub

    '获取摄影图片列表
    Friend Sub GetForeImgName()
        ' Rebuilds FormGame.jlMj so that column 0 of row k holds a GIF address made from the k-th
        ' name in the server list; ReDim discards the previous contents. Offline, or when the list
        ' cannot be read, jlMj becomes a single empty element, which DownMusicForeImg treats as
        ' too short to pick from.
        If NetLinkYN = True Then

            Dim fmText() As String = Nothing
            Dim getFmLbYN As Boolean = NetFileReadToArray("http://www.imagehost.example/telvivik/ForeImg.txt", fmText)
            If getFmLbYN = True Then
                ' ReDim with UBound of the list gives one row per name: twelve names give rows 0
                ' to 11.
                ReDim FormGame.jlMj(UBound(fmText), 0)
                For k As Integer = 0 To UBound(fmText)
                    FormGame.jlMj(k, 0) = "http://www.imagehost.example/source/imagezy/" & fmText(k) & ".gif"
                Next
            Else
                ReDim FormGame.jlMj(0, 0)

            End If
            fmText = Nothing
        Else
            ReDim FormGame.jlMj(0, 0)
        End If

    End Sub


    '绘制三维字体
    Friend Function Draw3DWord() As Bitmap
        ' Renders jlMj(MjpdNo, 0) and jlMj(MjpdNo, 1), joined by "，" and ended by "。", as layered
        ' text: six red copies stepped up and to the right, then a yellow copy on top at (10, 20).
        ' The two punctuation marks are always added, so the text has at least two characters and
        ' is drawn only when the cells add at least one more.
        Dim g As Graphics
        Dim strWid As Short
        Dim strHei As Short
        Dim sFont As Font = New Font("隶书", 50)
        Dim strWord As String
        Dim bs As Brush
        Dim sf As StringFormat
        Dim tsiz As SizeF
        Dim strP As Point
        Dim maxLen As Short = 0      '最大长度
        Dim maxLine As Short = 0      '最大行数
        Dim dx As Integer
        Dim dy As Integer
        strWord = FormGame.jlMj(MjpdNo, 0) & "，" & FormGame.jlMj(MjpdNo, 1) & "。"
        If strWord = Nothing Then Return Nothing
        If strWord.Length < 3 Then Return Nothing
        ' WordToLine receives maxLen and maxLine, and the bitmap size below is computed from their
        ' values after this call.
        strWord = WordToLine(strWord, maxLen, maxLine)
        Dim wfh As String
        ' The width is measured on a row of maxLen copies of 中 so the widest line fits, and the
        ' height is one line times maxLine + 1: maxLen 7 and maxLine 2 give seven glyph widths by
        ' three line heights.
        wfh = StrDup(maxLen, "中")
        tsiz = GetWordSize(wfh, sFont)
        strWid = tsiz.Width
        strHei = tsiz.Height * (maxLine + 1)
        sf = New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        ' Assigning to the function name sets its return value, so this bitmap is what the caller
        ' receives at End Function.
        Draw3DWord = New Bitmap(strWid, strHei)

        g = Graphics.FromImage(Draw3DWord)
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        strP = New Point(10, 20)
        dx = 1
        dy = -2
        For i As Integer = 1 To 6
            ' Shadow i is offset by (i, -2i) and shaded 250 - 10i: i = 1 gives red 240 at (11,
            ' 18), i = 6 gives red 190 at (16, 8).
            bs = New SolidBrush(Color.FromArgb(255, 250 - i * 10, 0, 0))
            g.DrawString(strWord, New Font("隶书", 50), bs, strP.X + i * dx, strP.Y + i * dy)
        Next
        bs = New SolidBrush(Color.Yellow)
        g.DrawString(strWord, New Font("隶书", 50), bs, strP.X, strP.Y)

        g.Dispose()
        sFont.Dispose()
        sf.Dispose()
        bs.Dispose()
    End Function

    '绘制3D音乐科目
    Friend Function Draw3DMusic() As Bitmap
        ' Picks a random CM value of at least four characters from table hzck in data\hzck.mdb
        ' through DataSeek and MdbTable, keeping the built-in line when the query fails or returns
        ' no rows, then draws it like Draw3DWord with the six red shadows stepping down, by (i,
        ' 2i), instead of up.
        Dim strWord As String
        Dim db As String = "hzck"
        Dim minLen As Short = 4
        Dim fullFilePath As String = DirPath & "data\hzck.mdb"
        ' The query is built only from the constants above, so no outside text enters the SQL.
        Dim strSQLText As String = "select CM from " & db & " where (len(CM) >= " & minLen & ")"
        Dim dbYesNo As Boolean = DataSeek(fullFilePath, db, strSQLText)
        strWord = "千江有水千江月，万里无云万里天"
        If dbYesNo = True Then
            Dim row As Integer = MdbTable.Rows.Count
            If row > 0 Then
                Randomize()
                ' Int(Rnd() * row) gives a row index from 0 to row - 1.
                Dim selRow As Integer = Int(Rnd() * row)
                MdbRow = MdbTable.Rows(selRow)
                strWord = MdbRow(0)
                MdbTable.Dispose()
                MdbRow.Delete()
            End If
        End If
        Dim sFont As Font = New Font("隶书", 50)
        Dim nsize As SizeF = GetWordSize(strWord, sFont)

        ' The bitmap is exactly the measured size of the text in 50 pt 隶书.
        Dim bmp As Bitmap = New Bitmap(CInt(nsize.Width), CInt(nsize.Height))
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Dim strP As Point = New Point(10, 20)
        Dim dx As Integer = 1
        Dim dy As Integer = 2
        Dim bs As Brush
        For i As Integer = 1 To 6
            bs = New SolidBrush(Color.FromArgb(255, 250 - i * 10, 0, 0))
            g.DrawString(strWord, sFont, bs, strP.X + i * dx, strP.Y + i * dy)
        Next
        bs = New SolidBrush(Color.Yellow)
        g.DrawString(strWord, sFont, bs, strP.X, strP.Y)
        g.Dispose()
        sFont.Dispose()
        bs.Dispose()
        Return bmp
    End Function


    Friend Sub ShowXcby()


    End Sub


    '根据URL取得一个图片数组
    Friend Sub GetImgForUrl()
        ' Downloads one picture and loads it. The background pair BackImgBdPath and BackImgWebPath
        ' is used when the local path is set, otherwise the foreground pair; a file that already
        ' exists is reused without downloading. Unless FormGame.ylYN is True the result goes into
        ' BackImg or ForeImg. SeekImgRun is True for the whole call.
        SeekImgRun = True
        Dim webUrl As String = Nothing
        Dim fileName As String = Nothing
        ' In VB comparing a String with Nothing treats Nothing as "", so an empty path counts as
        ' unset here.
        If BackImgBdPath <> Nothing Then
            fileName = BackImgBdPath : webUrl = BackImgWebPath
        ElseIf ForeImgBdPath <> Nothing Then
            fileName = ForeImgBdPath : webUrl = ForeImgWebPath
        End If

        If File.Exists(fileName) = False Then
            Dim fs As Stream = Nothing
            Try
                Dim fReq As HttpWebRequest = HttpWebRequest.Create(webUrl)
                Dim frep As HttpWebResponse = fReq.GetResponse()
                Dim fLen As Long = frep.ContentLength
                Dim rStream As Stream = frep.GetResponseStream()
                fs = New FileStream(fileName, FileMode.Create)
                Dim nSize As Integer
                ' btAry(1024) declares 1025 bytes; Read returns 0 at the end of the response,
                ' which ends the copy loop.
                Dim btAry(1024) As Byte
                nSize = rStream.Read(btAry, 0, btAry.Length)

                While nSize > 0
                    fs.Write(btAry, 0, nSize)
                    nSize = rStream.Read(btAry, 0, btAry.Length)
                End While
                fs.Close()
                rStream.Close()
            Catch ex As Exception
                ' A partial file would later be taken for a whole one.
                If fs IsNot Nothing Then fs.Close() : File.Delete(fileName)
            End Try

        End If
        If File.Exists(fileName) = True Then
            Dim image0 As Bitmap = Nothing
            Try

                If FormGame.ylYN = False Then
                    If BackImgBdPath <> Nothing Then
                        image0 = GetImgForArray(BackImgBdPath)
                        BackLockYN = True
                        BackImg = image0.Clone
                        BackLockYN = False

                        ' FrameDimensionsList(0) is the picture's first frame dimension;
                        ' GetFrameCount gives 1 for a still picture and the number of frames for
                        ' an animated GIF.
                        Dim frameDimension As FrameDimension = New FrameDimension(image0.FrameDimensionsList(0))
                        BackDhzs = image0.GetFrameCount(frameDimension)
                        BackLockYN = True
                        If BackDhzs > 1 Then
                            Dim fxx As FileInfo = New FileInfo(BackImgBdPath)
                            ' An animated background under 10480 bytes is replaced by SjBackImg
                            ' with a frame count of 1; a larger one is reloaded from file so every
                            ' frame is kept, and either way it stays still rather than fading in.
                            If fxx.Length < 10480 Then
                                BackImg = SjBackImg
                                BackDhzs = 1
                            Else
                                BackImg = Image.FromFile(NativePath(BackImgBdPath))
                            End If

                            BackMoveWay = BackMoveWayLb.原地不动

                        Else
                            ' A still background fades in, and trbc restarts at 0 for the new
                            ' picture.
                            BackMoveWay = BackMoveWayLb.淡入
                            FormGame.trbc = 0
                        End If
                        BackLockYN = False
                    ElseIf ForeImgBdPath <> Nothing Then
                        ForeLockYN = True
                        ForeImg = GetImgForArray(ForeImgBdPath)
                        ' ForeImg0 refers to the same image object as ForeImg, not to a copy.
                        ForeImg0 = ForeImg

                        Dim frameDimension As FrameDimension = New FrameDimension(ForeImg0.FrameDimensionsList(0))
                        ForeDhzs = ForeImg0.GetFrameCount(frameDimension)

                        ' The foreground is placed flush with the bottom-right corner: a 200×150
                        ' picture on an 800×600 surface gives fx 600 and fy 450.
                        fx = MeGame.DisplayRectangle.Width - ForeImg.Width
                        fy = MeGame.DisplayRectangle.Height - ForeImg.Height
                        fw = ForeImg.Width
                        fh = ForeImg.Height
                        ForeLockYN = False
                    End If
                End If

            Catch ex As Exception
            End Try
            ' image0 is released after BackImg received its own clone.
            If image0 IsNot Nothing Then image0.Dispose()

        End If
        SeekImgRun = False
    End Sub


    ''' <summary>
    ''' 根据某一汉字搜索3张jpg、png、gif等其中的一种图片存放到一个特定的目录，并随机取一张作为新底图
    ''' </summary>
    Public Sub SeekImage()
        ' Searches result pages for Word.cm, picks one picture whose listed size fits, downloads
        ' it and makes it the background, returning after the first success. The word loses "+",
        ' "(" and ")"; outside the "英语" mode a blocked-term match ends the search at once, and the
        ' word is URL-encoded in GB2312. SeekImgRun is True throughout and cleared on every exit.
        SeekImgRun = True
        Dim page As String
        Dim html As String
        Dim yscm As String       '待搜索的词语
        Dim maxSize As Long = 300     '最大普通图片大小
        Dim imgheight0 As Integer        '图片的高度
        Dim imgwidth0 As Integer       '图片的宽度
        ' The names are crossed: hight holds a third of the surface width and width a third of its
        ' height, and they act as minimum width and height. A 960×540 surface gives 320 and 180.
        Dim hight As Integer = MeGame.DisplayRectangle.Width / 3
        Dim width As Integer = MeGame.DisplayRectangle.Height / 3
        yscm = Word.cm
        yscm = Replace(yscm, "+", "")
        yscm = Replace(yscm, "(", "")
        yscm = Replace(yscm, ")", "")
        Dim yscmUnCode As String
        If CxFs = "英语" Then
            yscmUnCode = yscm
        Else
            Dim yj() As String = {"干柴烈火", "干柴遇烈火", "开膛破肚", "男欢女爱", "丰乳肥臀", "暧昧之情", "宽衣解带", "男盗女娼", "肉体", "糜烂", "欲望", "性", "色情", "色", "一丝不挂"}
            For ii As Integer = 0 To UBound(yj)
                If yscm = yj(ii) Then SeekImgRun = False : Exit Sub
            Next
            '如果是中文，进行编码
            yscmUnCode = UCase(HttpUtility.UrlEncode(yscm, Encoding.GetEncoding("GB2312")))
        End If

        ' The query is BAIDU_ID, the encoded word and "&s=0#", and each page then appends "pn="
        ' and its offset.
        Dim googleId As String = BAIDU_ID & yscmUnCode & "&s=0#"
        Dim Times As Integer = 1

        ' A Step of 0 would never advance the For loop, so 20 is used in its place. With 20 the
        ' pages are 0, 20 and 40.
        If BAIDU_STEP = 0 Then BAIDU_STEP = 20


        For WXS As Integer = 0 To 50 Step BAIDU_STEP
            page = googleId & "pn=" & WXS.ToString
            html = ReadWebCode(page)

            ' A page that cannot be read is skipped and the next offset tried.
            If html = Nothing Then Continue For

            Dim webXx As Integer
            ' The zero-results text ends the whole search. The hint text, eleven characters long,
            ' cuts away everything up to and including it, and the count text cuts the page before
            ' it, dropping it and the six characters ahead of it.
            webXx = InStr(html, "百度一下，找到相关图片0张")
            If webXx > 0 Then SeekImgRun = False : Exit Sub
            webXx = InStr(html, "看看输入的文字是否有误")
            If webXx > 0 Then html = Mid(html, webXx + 11)
            webXx = InStr(html, "找到相关图片")
            If webXx > 0 Then html = Mid(html, 1, webXx - 7)

            ' Splitting on double quotes makes the page's quoted values separate tokens. The scan
            ' builds urlLb in groups of four: picture address, width, height and file size. Tokens
            ' after "width" and "height" lose their first character, the file size is taken two
            ' tokens on, and the jumps of 13, 4 and 40 skip over the tokens between fields, so
            ' they depend on a fixed page layout.
            Dim resArry() As String = html.Split(""""c)
            Dim urlLb As ArrayList = New ArrayList
            Dim hdrl As String
            For i As Integer = 0 To UBound(resArry)
                hdrl = Trim(resArry(i))
                If Right(hdrl, 4).ToLower = ".jpg" OrElse Right(hdrl, 4).ToLower = "jpeg" Then
                    webXx = InStr(hdrl, "gp=0")
                    If webXx < 1 Then urlLb.Add(hdrl) : i = i + 13
                ElseIf Right(hdrl, 4).ToLower = ".gif" Then
                    webXx = InStr(hdrl, "gp=0")
                    If webXx < 1 Then urlLb.Add(hdrl) : i = i + 13
                ElseIf Right(hdrl, 4).ToLower = ".png" Then
                    webXx = InStr(hdrl, "gp=0")
                    If webXx < 1 Then urlLb.Add(hdrl) : i = i + 13
                End If
                If hdrl = "width" Then i = i + 1 : urlLb.Add(Mid(resArry(i), 2))
                If hdrl = "height" Then i = i + 1 : urlLb.Add(Mid(resArry(i), 2)) : i = i + 4
                If hdrl = "filesize" Then i = i + 2 : urlLb.Add(resArry(i)) : i = i + 40
            Next
            Dim urlImgLb As ArrayList = New ArrayList

            ' Stepping by four reads one group at a time, and the bound Count - 4 keeps jr + 3 in
            ' range: nine entries allow groups at 0 and 4 only.
            For jr As Integer = 0 To urlLb.Count - 4 Step 4

                imgwidth0 = Val(urlLb(jr + 1))
                imgheight0 = Val(urlLb(jr + 2))
                ' A candidate must be at least a third of the surface each way, at least as wide
                ' as tall, and have a listed size from 31 to 300; at most five are kept per page.
                If imgwidth0 >= hight AndAlso imgheight0 >= width AndAlso imgwidth0 >= imgheight0 Then
                    Dim minL As Long = Val(urlLb(jr + 3))
                    If minL <= maxSize AndAlso minL > 30 Then
                        urlImgLb.Add(urlLb(jr))
                        If urlImgLb.Count >= 5 Then Exit For
                    End If
                End If
            Next

            ' With no candidates the GoTo reaches the Continue For at nextmp and the next page is
            ' read.
            If urlImgLb.Count = 0 Then GoTo nextmp

            Randomize()
            ' 0 To Count makes Count + 1 tries, each at a random candidate, so one may be tried
            ' twice and another never.
            For ji As Integer = 0 To urlImgLb.Count
                Dim czjs As Integer = Int(Rnd() * urlImgLb.Count)
                BackImgWebPath = urlImgLb(czjs)
                ' Backslashes are stripped, which turns escaped slashes in the page text into a
                ' usable address.
                BackImgWebPath = Replace(BackImgWebPath, "\", "")
                Try
                    Dim objRequest As HttpWebRequest = WebRequest.Create(BackImgWebPath)
                    objRequest.Timeout = 5000
                    Dim objResponse As HttpWebResponse = objRequest.GetResponse
                    Dim html1 As Stream = objResponse.GetResponseStream
                    Dim objBitmap As Bitmap = New Bitmap(html1)
                    objRequest.Abort()
                    objResponse.Close()
                    ' The real downloaded size is checked again, since the listed size can differ;
                    ' a picture that is too small leads to another try.
                    If objBitmap.Width >= hight AndAlso objBitmap.Height >= width Then
                        ' The local name keeps the last three characters of the address, so
                        ' ".jpeg" is saved with "peg", which the JPEG branch below also accepts.
                        Dim yYM As String = Right(BackImgWebPath, 3)
                        If CxFs = "英语" Then
                            Dim cmName As String = Replace(Word.cm, "+", "")
                            BackImgBdPath = DirPath & "tempImg\" & cmName & "." & yYM
                        Else
                            BackImgBdPath = DirPath & "tempImg\" & Word.ID & "." & yYM
                        End If

                        ' With ylYN False the picture is written to BackImgBdPath in its own
                        ' format. A GIF is fetched again with WebClient and stored byte for byte
                        ' rather than re-encoded; an unknown suffix is saved as JPEG.
                        If FormGame.ylYN = False Then
                            If yYM.ToLower = "jpg" Or yYM.ToLower = "peg" Then
                                objBitmap.Save(NativePath(BackImgBdPath), Imaging.ImageFormat.Jpeg)
                            ElseIf yYM.ToLower = "gif" Then
                                Try
                                    Dim httpGet As New WebClient
                                    httpGet.DownloadFile(BackImgWebPath, BackImgBdPath)
                                Catch ex As Exception
                                End Try
                            ElseIf yYM.ToLower = "png" Then
                                objBitmap.Save(NativePath(BackImgBdPath), Imaging.ImageFormat.Png)
                            Else
                                objBitmap.Save(NativePath(BackImgBdPath), Imaging.ImageFormat.Jpeg)
                            End If
                            Dim frameDimension As FrameDimension = New FrameDimension(objBitmap.FrameDimensionsList(0))
                            ' The frame count is read before resizing, because the resized copy
                            ' made next holds a single frame.
                            Times = objBitmap.GetFrameCount(frameDimension)
                            objBitmap = New Bitmap(objBitmap, MeGame.DisplayRectangle.Width, MeGame.DisplayRectangle.Height)

                            BackLockYN = True
                            BackDhzs = Times
                            BackImg = objBitmap.Clone

                            ' An automatic search fades the new picture in; a manual one keeps it
                            ' still and also stores a copy in BackImg0.
                            If AutoSeekYN = True Then
                                BackMoveWay = BackMoveWayLb.淡入
                                FormGame.trbc = 0
                            Else
                                '如果是手动查找！用原地不动
                                BackMoveWay = BackMoveWayLb.原地不动
                                BackImg0 = objBitmap.Clone
                            End If
                            BackLockYN = False
                        Else
                            ' With ylYN True nothing is written to disk and the picture is not
                            ' resized; BackImg and BackImg0 each receive their own clone.
                            BackLockYN = True
                            BackImg = objBitmap.Clone
                            BackImg0 = objBitmap.Clone
                            BackLockYN = False
                        End If
                        ' Success clears SeekImgRun and leaves the sub; errors for a candidate are
                        ' swallowed and the next try follows.
                        SeekImgRun = False
                        objBitmap.Dispose()
                        Exit Sub
                    End If
                Catch ex As Exception

                End Try
            Next

nextmp:
            Continue For
        Next
        SeekImgRun = False
    End Sub


    '从页面中取出一个图片地址
    Friend Function getImgUrl(ByVal url As String) As String
        ' Returns the first image URL on the page that passes the same filter as the search, or
        ' Nothing, also when the page cannot be read.
        Dim html As String = ReadWebCode(url)
        If html Is Nothing Then Return Nothing
        Dim webXx As Integer
        Dim resArry() As String = html.Split(""""c)
        Dim urlLb As ArrayList = New ArrayList
        Dim hdrl As String
        ' Unlike the search routines, this scan ignores the width, height and file size tokens, so
        ' urlLb holds only addresses and the first is returned.
        For i As Integer = 0 To UBound(resArry)
            hdrl = Trim(resArry(i))
            If Right(hdrl, 4).ToLower = ".jpg" OrElse Right(hdrl, 4).ToLower = "jpeg" Then
                webXx = InStr(hdrl, "gp=0")
                If webXx < 1 Then urlLb.Add(hdrl) : i = i + 13
            ElseIf Right(hdrl, 4).ToLower = ".gif" Then
                webXx = InStr(hdrl, "gp=0")
                If webXx < 1 Then urlLb.Add(hdrl) : i = i + 13
            ElseIf Right(hdrl, 4).ToLower = ".png" Then
                webXx = InStr(hdrl, "gp=0")
                If webXx < 1 Then urlLb.Add(hdrl) : i = i + 13
            End If
        Next
        If urlLb.Count > 0 Then
            Return urlLb(0)
        Else
            Return Nothing
        End If

    End Function

    '搜索十张图片保存到tempImg文件夹
    Public Sub Seek10BaiDuImg()
        ' Runs the same page search as SeekImage but stores up to ten qualifying pictures as
        ' tempImg\1.jpg to 10.jpg, all re-encoded as JPEG, without touching BackImg; BackImgBdPath
        ' is left pointing at the last file saved. There is no blocked-term check and no removal
        ' of "+" or brackets, and every candidate on a page is tried rather than five. seekBackImg
        ' is cleared on every exit.
        seekBackImg = True
        If NetLinkYN = False Then seekBackImg = False : Exit Sub
        Dim page As String
        Dim html As String
        Dim yscm As String       '待搜索的词语
        Dim maxSize As Long = 300     '最大普通图片大小
        Dim imgheight0 As Integer        '图片的高度
        Dim imgwidth0 As Integer       '图片的宽度
        Dim hight As Integer = MeGame.DisplayRectangle.Width / 3
        Dim width As Integer = MeGame.DisplayRectangle.Height / 3


        yscm = ""
        ' TextLockYN is raised only if it was down and then restored; if another thread already
        ' holds it, Word.cm is read without changing the flag.
        If TextLockYN = False Then
            TextLockYN = True
            yscm = Word.cm
            TextLockYN = False
        Else
            yscm = Word.cm
        End If
        Dim yscmUnCode As String
        ' The word is URL-encoded in GB2312 and the escapes upper-cased, as in SeekImage.
        yscmUnCode = UCase(HttpUtility.UrlEncode(yscm, Encoding.GetEncoding("GB2312")))

        Dim googleId As String = BAIDU_ID & yscmUnCode & "&s=0#"
        Dim Times As Integer = 1

        If BAIDU_STEP = 0 Then BAIDU_STEP = 20

        For WXS As Integer = 0 To 50 Step BAIDU_STEP
            page = googleId & "pn=" & WXS.ToString
            html = ReadWebCode(page)

            If html = Nothing Then Continue For

            Dim webXx As Integer
            webXx = InStr(html, "百度一下，找到相关图片0张")
            If webXx > 0 Then seekBackImg = False : Exit Sub
            webXx = InStr(html, "看看输入的文字是否有误")
            If webXx > 0 Then html = Mid(html, webXx + 11)
            webXx = InStr(html, "找到相关图片")
            If webXx > 0 Then html = Mid(html, 1, webXx - 7)

            Dim resArry() As String = html.Split(""""c)
            Dim urlLb As ArrayList = New ArrayList
            Dim hdrl As String
            For i As Integer = 0 To UBound(resArry)
                hdrl = Trim(resArry(i))
                If Right(hdrl, 4).ToLower = ".jpg" OrElse Right(hdrl, 4).ToLower = "jpeg" Then
                    webXx = InStr(hdrl, "gp=0")
                    If webXx < 1 Then urlLb.Add(hdrl) : i = i + 13
                ElseIf Right(hdrl, 4).ToLower = ".gif" Then
                    webXx = InStr(hdrl, "gp=0")
                    If webXx < 1 Then urlLb.Add(hdrl) : i = i + 13
                ElseIf Right(hdrl, 4).ToLower = ".png" Then
                    webXx = InStr(hdrl, "gp=0")
                    If webXx < 1 Then urlLb.Add(hdrl) : i = i + 13
                End If
                If hdrl = "width" Then i = i + 1 : urlLb.Add(Mid(resArry(i), 2))
                If hdrl = "height" Then i = i + 1 : urlLb.Add(Mid(resArry(i), 2)) : i = i + 4
                If hdrl = "filesize" Then i = i + 2 : urlLb.Add(resArry(i)) : i = i + 40
            Next

            Dim photoCount As Integer = 0
            For jr As Integer = 0 To urlLb.Count - 4 Step 4
                ' Checked before every candidate: once ylYN turns False or CxFs leaves "音乐词展", the
                ' download run stops.
                If FormGame.ylYN = False Then seekBackImg = False : Exit Sub
                If CxFs <> "音乐词展" Then seekBackImg = False : Exit Sub

                ' Backslashes are stripped in place, so the address stored in urlLb is the cleaned
                ' one.
                urlLb(jr) = Replace(urlLb(jr), "\", "")
                imgwidth0 = Val(urlLb(jr + 1))
                imgheight0 = Val(urlLb(jr + 2))

                If imgwidth0 >= hight AndAlso imgheight0 >= width AndAlso imgwidth0 >= imgheight0 Then
                    Dim minL As Long = Val(urlLb(jr + 3))
                    If minL <= maxSize AndAlso minL > 30 Then
                        Try

                            Dim objRequest As HttpWebRequest = WebRequest.Create(urlLb(jr))
                            objRequest.Timeout = 5000

                            Dim objResponse As HttpWebResponse = objRequest.GetResponse
                            Dim html1 As Stream = objResponse.GetResponseStream

                            Dim objBitmap As Bitmap = New Bitmap(html1)
                            objRequest.Abort()
                            objResponse.Close()
                            If objBitmap.Width >= hight AndAlso objBitmap.Height >= width Then
                                photoCount = photoCount + 1
                                ' photoCount counts only pictures actually saved, so the numbering
                                ' stays 1, 2, 3 without gaps when a download fails.
                                BackImgBdPath = DirPath & "tempImg\" & photoCount.ToString & ".jpg"
                                objBitmap.Save(NativePath(BackImgBdPath), Imaging.ImageFormat.Jpeg)

                                objBitmap.Dispose()
                            End If
                        Catch ex As Exception

                        End Try
                        ' Ten saved pictures end the run, even in the middle of a page.
                        If photoCount >= 10 Then seekBackImg = False : Exit Sub
                    End If

                End If
            Next

        Next

        seekBackImg = False
    End Sub

    '取收藏图片作为背景图片
    Friend Sub GetSjBjT()
        ' Loads a random .jpg from DirPath\myimage into SjBackImg and copies it into BackImg under
        ' BackLockYN. Three files or fewer leave both untouched; a file that fails to load gives
        ' the telvivikFm0 resource instead.
        Dim fodr As String = DirPath & "myimage\"
        If Directory.Exists(fodr) = False Then Exit Sub
        Randomize()
        Dim fils As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = _
            My.Computer.FileSystem.GetFiles(fodr, FileIO.SearchOption.SearchTopLevelOnly, "*.jpg")
        If fils.Count <= 3 Then Exit Sub
        ' Rounding half to even spreads the index over 0 to Count - 1: with five files, Rnd 0.6
        ' gives 2.4 and index 2.
        Dim czj As Integer = Rnd() * (fils.Count - 1)
        Try
            SjBackImg = New Bitmap(fils(czj).ToString)
        Catch ex As Exception
            SjBackImg = My.Resources.telvivikFm0
        End Try

        BackLockYN = True
        BackImg = SjBackImg.Clone
        BackLockYN = False
    End Sub

    '下载自动音乐词展用的摄影图片，随机网络摄影图片
    Friend Sub DownMusicForeImg()
        ' Fetches the text for the current item through GetCzText, downloads a random GIF listed
        ' in FormGame.jlMj as the foreground and starts it at the right edge moving leftward.
        ' Without a good download the 讲课男孩 resource is used. The text, if any, is stored in
        ' Word.zj and measured into Word.size.
        Dim CzStr As String = Nothing
        GetCzText(CzStr)

        Dim fiPath As String = Nothing
        Dim jieguo As Boolean
        ' Finds the first free name from yycz1.gif upwards so earlier downloads are kept; if all
        ' 1000 exist, fiPath stays at yycz1000.gif and is overwritten.
        For i As Integer = 1 To 1000
            fiPath = DirPath & "tempImg\yycz" & i.ToString & ".gif"
            If File.Exists(fiPath) = False Then Exit For
        Next

        If NetLinkYN = True Then
            If FormGame.jlMj IsNot Nothing Then
                ' Length counts every element of the two-dimensional array, and more than eleven
                ' are needed before a download is tried; the random row is taken from 0 to czj -
                ' 1.
                Dim czj As Integer = FormGame.jlMj.Length - 1
                If czj > 10 AndAlso seekForeImg = False Then   '先判断是否正在获取网络摄影图片，seekForeImg在获得图片之前设置为True,获取完之后设为 False
                    seekForeImg = True
                    Randomize()
                    Dim czjs As Integer = Int(Rnd() * czj)
                    Dim webUrl As String = FormGame.jlMj(czjs, 0)
                    Try
                        Dim fReq As HttpWebRequest = HttpWebRequest.Create(webUrl)
                        Dim frep As HttpWebResponse = fReq.GetResponse()
                        Dim rStream As Stream = frep.GetResponseStream()

                        Dim fs As Stream = New FileStream(fiPath, FileMode.Create)
                        Dim nSize As Integer
                        Dim btAry(1024) As Byte
                        nSize = rStream.Read(btAry, 0, btAry.Length)
                        While nSize > 0
                            fs.Write(btAry, 0, nSize)
                            nSize = rStream.Read(btAry, 0, btAry.Length)
                        End While
                        fs.Close()
                        rStream.Close()
                        jieguo = True
                    Catch ex As Exception
                    End Try
                    seekForeImg = False

                End If

            End If
        End If

        ForeLockYN = True
        Dim frasim As Integer
        ' jieguo becomes True only after the whole response was written, so any exception during
        ' the download leads to the built-in picture.
        If jieguo = True Then
            If File.Exists(fiPath) = True Then
                Dim fxx As FileInfo = New FileInfo(fiPath)
                ' A file of 500 bytes or less is treated as a failed download and replaced by the
                ' resource.
                If fxx.Length > 500 Then
                    ForeImg = Image.FromFile(NativePath(fiPath))
                    ForeImg.MakeTransparent()
                    Try
                        Dim frameDimension As FrameDimension = New FrameDimension(ForeImg.FrameDimensionsList(0))
                        frasim = ForeImg.GetFrameCount(frameDimension)
                    Catch ex As Exception
                        frasim = 1
                    End Try

                Else
                    ForeImg = My.Resources.讲课男孩
                    frasim = 1
                End If
            Else
                ForeImg = My.Resources.讲课男孩
                frasim = 1
            End If
        Else
            ForeImg = My.Resources.讲课男孩
            frasim = 1
        End If
        FormGame.yxjf = 0
        ForeDhzs = frasim
        ForeMoveWay = BackMoveWayLb.自右向左
        ' fx equal to the surface width puts the picture just past the right edge, and fy aligns
        ' its bottom with the surface bottom.
        fx = MeGame.DisplayRectangle.Width
        fy = MeGame.DisplayRectangle.Height - ForeImg.Height
        fw = ForeImg.Width
        fh = ForeImg.Height
        ' CyjlStr becomes "downok" only after the foreground fields are set and ForeLockYN is
        ' about to be released.
        CyjlStr = "downok"
        ForeLockYN = False
        If CzStr <> Nothing Then
            TextLockYN = True
            If AutoYycz = "yw" Then Word.zj = CzStr
            If AutoYycz = "zw" Then
                ' In the "zw" mode the text is split on the full-width semicolon and each piece
                ' except the last keeps it plus a line break: "甲；乙；丙" becomes three lines.
                Dim strArray() As String = CzStr.Split("；"c)
                Word.zj = Nothing
                For i As Integer = 0 To strArray.Length - 1
                    If i < strArray.Length - 1 Then
                        Word.zj = Word.zj & strArray(i) & "；" & vbNewLine
                    Else
                        Word.zj = Word.zj & strArray(i)
                    End If
                Next
            End If
            ' The stored size is measured with the same text in 34 pt bold 宋体.
            Dim strSize As SizeF = GetWordSize(Word.zj, New Font("宋体", 34, FontStyle.Bold))
            Word.size = strSize
            TextLockYN = False
        End If

    End Sub

    '获取女孩子的摄影图片
    Friend Sub GetGirl()
        ' Sets ForeImg to one of thirteen fixed GIFs, downloaded each time to tempImg\xwxs.gif, or
        ' to the 讲课男孩 resource when offline, when a search is running or when the download fails,
        ' and places it still with its centre at (475, 280). fbit starts as a 1×1 bitmap so it can
        ' always be cloned and disposed.
        Dim fbit As Bitmap = New Bitmap(1, 1)

        If SeekImgRun = False AndAlso NetLinkYN = True Then
            SeekImgRun = True
            Dim webUrl As String()
            ' ReDim webUrl(12) gives thirteen entries, indices 0 to 12.
            ReDim webUrl(12)
            webUrl(0) = " http://www.imagehost.example/source/imagezy/QDRSE_女孩-牛仔裤.gif"
            webUrl(1) = "http://www.imagehost.example/source/imagezy/QDRSE_女孩-游戏.gif"
            webUrl(2) = "http://www.imagehost.example/source/imagezy/QDRSE_女生-逗猫.gif"
            webUrl(3) = "http://www.imagehost.example/source/imagezy/QDRSE_女生-兔子-长发.gif"
            webUrl(4) = "http://www.imagehost.example/source/imagezy/QDRSE_少年-英俊-孤傲-孤僻.gif"
            webUrl(5) = "http://www.imagehost.example/source/imagezy/QDRSE_少女-爱心.gif"
            webUrl(6) = "http://www.imagehost.example/source/imagezy/QDRSE_少女-扮鬼脸.gif"
            webUrl(7) = "http://www.imagehost.example/source/imagezy/QDRSE_少女-带猫.gif"
            webUrl(8) = "http://www.imagehost.example/source/imagezy/QDRSE_少女-戴伞.gif"
            webUrl(9) = "http://www.imagehost.example/source/imagezy/QDRSE_少女-端酒瓶.gif"
            webUrl(10) = "http://www.imagehost.example/source/imagezy/QDRSE_少女-围巾.gif"
            webUrl(11) = "http://www.imagehost.example/source/imagezy/QDRSE_少女-眨眼.gif"
            webUrl(12) = "http://www.imagehost.example/source/imagezy/QDRSE_少女-长袖善舞.gif"
            Dim czj As Integer
            Dim czjs As String
            Randomize()
            ' Rnd() * 12 is rounded half to even, so indices 0 and 12 are each half as likely as
            ' the others: Rnd 0.99 gives 11.88 and index 12.
            czj = Rnd() * 12
            czjs = webUrl(czj)
            Dim fiPath As String = DirPath & "tempImg\xwxs.gif"
            ' An xwxs.gif left by an earlier call is deleted and a new one downloaded. The old
            ' file is shown only if the delete fails.
            If File.Exists(fiPath) = True Then
                Try
                    File.Delete(fiPath)
                Catch ex As Exception
                    Try
                        fbit = Image.FromFile(NativePath(fiPath))
                    Catch ex2 As Exception

                    End Try

                End Try

            End If
            If File.Exists(fiPath) = False Then
                Try
                    Dim fReq As New WebClient
                    fReq.DownloadFile(czjs, fiPath)
                    ' Image.FromFile keeps xwxs.gif open until the image is disposed, which is why
                    ' fbit is released at the end, letting the next call delete the file.
                    fbit = Image.FromFile(NativePath(fiPath))
                    fReq.Dispose()
                Catch ex As Exception
                    fbit = My.Resources.讲课男孩
                End Try


            End If
            webUrl = Nothing
            SeekImgRun = False
        Else
            fbit = My.Resources.讲课男孩
        End If

        ForeLockYN = True
        ForeImg = fbit.Clone
        fw = ForeImg.Width
        fh = ForeImg.Height
        Dim fs As System.Drawing.Imaging.FrameDimension = New System.Drawing.Imaging.FrameDimension(ForeImg.FrameDimensionsList(0))
        ForeDhzs = ForeImg.GetFrameCount(fs)
        ForeMoveWay = BackMoveWayLb.原地不动
        ' Centring on (475, 280): a picture 200 wide and 160 high gives fx 375 and fy 200.
        fx = 475 - fw / 2
        fy = 280 - fh / 2
        ForeLockYN = False
        fbit.Dispose()
        SeekImgRun = False
    End Sub
    '绘制控件的方框
    Friend Function DrawCtrlRect(ByVal wi As Integer, ByVal hi As Integer) As Bitmap

        ' Draws a selection frame of size wi×hi: a black outline one pixel in from the right and
        ' bottom so it stays inside the bitmap, and eight red 10×10 handles at the corners and
        ' edge midpoints, all filled in one path.
        Dim newbmp As Bitmap = New Bitmap(wi, hi)
        Dim g As Graphics = Graphics.FromImage(newbmp)
        Dim rec As Rectangle = New Rectangle(0, 0, wi - 1, hi - 1)
        g.DrawRectangle(Pens.Black, rec)
        Dim edw As Integer = 10
        Dim gpath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        rec = New Rectangle(0, 0, edw, edw) : gpath.AddRectangle(rec)
        ' Midpoint handles are centred: for wi 100 the top-middle handle starts at x 45, and for
        ' hi 60 the side handles start at y 25.
        rec = New Rectangle((wi - edw) / 2, 0, edw, edw) : gpath.AddRectangle(rec)
        rec = New Rectangle(wi - edw, 0, edw, edw) : gpath.AddRectangle(rec)
        rec = New Rectangle(0, (hi - edw) / 2, edw, edw) : gpath.AddRectangle(rec)
        rec = New Rectangle(wi - edw, (hi - edw) / 2, edw, edw) : gpath.AddRectangle(rec)
        rec = New Rectangle(0, hi - edw, edw, edw) : gpath.AddRectangle(rec)
        rec = New Rectangle((wi - edw) / 2, hi - edw, edw, edw) : gpath.AddRectangle(rec)
        rec = New Rectangle(wi - edw, hi - edw, edw, edw) : gpath.AddRectangle(rec)
        g.FillPath(Brushes.Red, gpath)
        g.Dispose()
        gpath.Dispose()
        Return newbmp

    End Function

    ''' <summary>
    ''' Returns a shrW×shrH image holding an ellipse shaded from clrArray(0) at the centre to
    ''' clrArray(1) at the rim; pixels outside the ellipse stay transparent, and only the first two
    ''' colours are read. The clone is taken before the working bitmap is disposed.
    ''' </summary>
    Friend Function DrawGradualImage(ByVal shrW As Short, ByVal shrH As Short, ByVal clrArray() As Color) As Image
        Dim mgImg As Image
        Dim myBmp As Bitmap = New Bitmap(shrW, shrH)
        Dim g As Graphics = Graphics.FromImage(myBmp)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim rect As System.Drawing.Rectangle = New Rectangle(0, 0, shrW, shrH)
        Dim gpath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        gpath.AddEllipse(rect)
        Dim pbrush As Drawing2D.PathGradientBrush = New Drawing2D.PathGradientBrush(gpath)
        pbrush.CenterColor = clrArray(0)
        Dim sc() As Color = {clrArray(1)}
        pbrush.SurroundColors = sc
        g.FillPath(pbrush, gpath)
        mgImg = myBmp.Clone
        g.Dispose()
        myBmp.Dispose()
        gpath.Dispose()
        pbrush.Dispose()
        Return mgImg
    End Function

    ''' <summary>
    ''' Builds the rain array: sum0 = w0 / 15, and ReDim gives sum0 + 1 drops, so w0 900 gives 61.
    ''' Every drop refers to the same rotated Bitmap object, so disposing one drop's image affects
    ''' them all.
    ''' </summary>
    Friend Sub GetRainArr(ByVal w0 As Single, ByVal h0 As Single)
        Dim sum0 As Short = w0 / 15
        Randomize()
        ReDim PartImgSz(sum0)
        PartImgSz(0).img = DrawRain()
        ' RotateImage disposes the bitmap it is given, so only its return value may be kept.
        PartImgSz(0).img = RotateImage(PartImgSz(0).img, 5)
        For i As Integer = 0 To UBound(PartImgSz)
            PartImgSz(i).x = Rnd() * w0
            ' Drops start above the top edge, between 50 and 50 + h0 / 3 pixels up: h0 600 gives
            ' -50 to -250.
            PartImgSz(i).y = -50 - Rnd() * (h0 / 3)
            PartImgSz(i).vx = 2

            ' Falling speed ranges from 20 to just under 60, with a constant sideways drift of 2.
            PartImgSz(i).vy = Rnd() * 40 + 20

            ' dltL and dltR mark a band 100 pixels either side of each drop's start x.
            PartImgSz(i).dltR = PartImgSz(i).x + 100
            PartImgSz(i).dltL = PartImgSz(i).x - 100
            PartImgSz(i).img = PartImgSz(0).img
        Next
    End Sub

    ''' <summary>
    ''' Draws imgSource rotated by RotaAngle degrees about the centre of a square canvas whose side
    ''' is the larger of its width and height, returns a copy, and disposes imgSource, so callers
    ''' must not use the source afterwards. A Nothing source returns Nothing.
    ''' </summary>
    Friend Function RotateImage(ByVal imgSource As Drawing.Bitmap, _
                    ByVal RotaAngle As Single) As Drawing.Bitmap
        ' Mod keeps the angle within ±360: 365 becomes 5.
        RotaAngle = RotaAngle Mod 360
        If imgSource Is Nothing Then Exit Function
        Dim imgDest As Drawing.Bitmap = Nothing
        With imgSource
            Dim iW As Integer = .Width
            Dim iH As Integer = .Height
            ' A 3×50 drop gives a 50×50 canvas, rotated about (25, 25).
            Dim sSize As Short = IIf(iW > iH, iW, iH) '   new   a   bitmap   use   it   paint
            Dim bm As New Drawing.Bitmap(sSize, sSize)
            Dim g As Drawing.Graphics = Drawing.Graphics.FromImage(bm) ' translate   use graphics Translate coords   move   origin   to     rect   center  
            g.TranslateTransform(sSize / 2, sSize / 2) ' rotate  
            g.RotateTransform(RotaAngle) ' translate   back Translate coords move origin back to corner
            g.TranslateTransform(-sSize / 2, -sSize / 2)
            g.DrawImage(imgSource, 0, 0)
            imgDest = bm.Clone
            g.Dispose()
            bm.Dispose()
        End With
        imgSource.Dispose()
        Return imgDest
    End Function

    ''' <summary>
    ''' Returns a 3×50 bitmap holding a soft vertical streak whose centre has alpha 180 and whose
    ''' rim fades to alpha 10.
    ''' </summary>
    Friend Function DrawRain() As Bitmap
        Dim bmp As Bitmap = New Bitmap(3, 50)
        Dim colorArr() As Color
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim path As New Drawing2D.GraphicsPath()
        path.AddEllipse(0, 0, 4, 50)
        Dim brush As New Drawing2D.PathGradientBrush(path)
        Randomize()
        ' Int(Rnd() * 40) gives 0 to 39, eight values for each remainder mod 5: aqua, wheat and
        ' lime green come up one time in five each, and white two times in five, since remainders
        ' 3 and 4 both pick it.
        Dim czj As Integer = Int(Rnd() * 40)
        Dim clrx As Color
        If czj Mod 5 = 0 Then
            clrx = Color.Aqua
        ElseIf czj Mod 5 = 1 Then
            clrx = Color.Wheat
        ElseIf czj Mod 5 = 2 Then
            clrx = Color.LimeGreen
        Else
            clrx = Color.White
        End If
        brush.CenterColor = Color.FromArgb(180, clrx)
        colorArr = {Color.FromArgb(10, clrx)}
        brush.SurroundColors = colorArr
        g.FillEllipse(brush, 0, 0, 4, 50)
        g.Dispose()
        path.Dispose()
        brush.Dispose()

        Return bmp
    End Function

    ''' <summary>
    ''' Creates 21 particles; element 0 gets vx 0, vy 7, dltL from the width and dltR from the
    ''' height, and one of four star resources chosen once per call.
    ''' </summary>
    Friend Sub GetFireArr(ByVal w0 As Single, ByVal h0 As Single)
        Randomize()
        ReDim PartImgSz(20)
        PartImgSz(0).vx = 0
        PartImgSz(0).vy = 7
        ' Int(Rnd() * (w0 - 20) + 10) keeps the value 10 pixels from both edges: w0 800 gives 10
        ' to 789.
        PartImgSz(0).dltL = Int(Rnd() * (w0 - 20) + 10)
        PartImgSz(0).dltR = Int(Rnd() * (h0 - 20) + 10)
        Dim clrArray(1) As Color
        Dim czj As Integer = Int(Rnd() * 4)
        For i As Integer = 0 To UBound(PartImgSz)
            Select Case czj
                Case 0 : PartImgSz(0).img = My.Resources.红星
                Case 1 : PartImgSz(0).img = My.Resources.黄星
                Case 2 : PartImgSz(0).img = My.Resources.绿星
                Case 3 : PartImgSz(0).img = My.Resources.青星
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Builds 41 entries, with element 0 set to vx 3, vy 10, dltL 460, dltR 260 and one of four
    ''' star resources; the w0 and h0 arguments are not read.
    ''' </summary>
    Friend Sub GetCjpdFireArr(ByVal w0 As Single, ByVal h0 As Single)
        '画图线程在画 PartImgSz：新数组填好后再交给它
        Dim fireSz(40) As PartStruc
        Randomize()
        fireSz(0).vx = 3
        fireSz(0).vy = 10
        fireSz(0).dltL = 460
        fireSz(0).dltR = 260
        Dim czj As Integer = Int(Rnd() * 4)
        For i As Integer = 0 To UBound(fireSz)
            Select Case czj
                Case 0 : fireSz(0).img = My.Resources.红星
                Case 1 : fireSz(0).img = My.Resources.黄星
                Case 2 : fireSz(0).img = My.Resources.绿星
                Case 3 : fireSz(0).img = My.Resources.青星
            End Select
        Next
        PartImgSz = fireSz
    End Sub

    '生成下雪的
    Friend Sub GetSnowArr(ByVal w0 As Single, ByVal h0 As Single)
        ' Builds the snow array with one flake per ten pixels of width plus one, so w0 800 gives
        ' 81 flakes, each starting 40 pixels above the top at a random x.
        Dim sum0 As Short
        Dim clrArray As Color()
        Randomize()
        If Rnd() * 10 >= 0 Then
            sum0 = w0 / 10
            ReDim PartImgSz(sum0)
            Dim gradColor As Color() = New Color(1) {}
            gradColor(0) = Color.White
            gradColor(1) = Color.FromArgb(10, 200, 200, 200)
            clrArray = gradColor
            ' The flake picture is a 15×15 disk shading from white to grey at alpha 10, which
            ' blends into the background at its rim.
            PartImgSz(0).img = DrawGradualImage(15, 15, clrArray)
        Else
            sum0 = w0 / 30
            ReDim PartImgSz(sum0)
            Try
                Dim myr As WebRequest = Nothing
                Dim respD As WebResponse = Nothing
                Dim webUrl As String = " http://www.imagehost.example/source/imagezy/QJJWT_雪花.gif"
                myr = WebRequest.Create(webUrl)
                myr.Timeout = 3000
                respD = myr.GetResponse
                PartImgSz(0).img = New Bitmap(respD.GetResponseStream)
                myr.Abort()
                respD.Close()
            Catch ex As Exception
                Dim gradColor As Color() = New Color(1) {}
                gradColor(0) = Color.White
                gradColor(1) = Color.FromArgb(10, 200, 200, 200)
                clrArray = gradColor
                PartImgSz(0).img = DrawGradualImage(15, 15, clrArray)
            End Try
        End If

        For i As Integer = 0 To UBound(PartImgSz)
            PartImgSz(i).x = Rnd() * w0
            PartImgSz(i).y = -40
            ' Sign(Rnd() - 0.3) is positive when Rnd exceeds 0.3, so flakes drift right about
            ' seven times in ten, at up to 2 pixels per step.
            PartImgSz(i).vx = 2 * Rnd() * Sign(Rnd() - 0.3)

            ' Fall speed is from 2 to just under 10.
            PartImgSz(i).vy = Rnd() * 8 + 2

            ' Each flake's sway band reaches up to 50 pixels either side of its start x.
            PartImgSz(i).dltR = PartImgSz(i).x + Rnd() * 50
            PartImgSz(i).dltL = PartImgSz(i).x - Rnd() * 50
        Next
    End Sub

    ''' <summary>
    ''' Builds the streaming-ball array: sum0 = h0 / 15 plus one balls, so h0 600 gives 41, all
    ''' starting 40 pixels left of the surface at a random height and moving right only, at 2 to 22
    ''' per step.
    ''' </summary>
    Friend Sub GetHxBallArr(ByVal w0 As Single, ByVal h0 As Single)
        Dim bmp0 As Bitmap = New Bitmap(2, 2)
        Dim bmp1 As Bitmap = New Bitmap(2, 2)
        Dim bmp2 As Bitmap = New Bitmap(2, 2)
        Dim bmp3 As Bitmap = New Bitmap(2, 2)
        Dim bmp4 As Bitmap = New Bitmap(2, 2)
        Randomize()

        Dim sum0 As Short = h0 / 15
        ReDim PartImgSz(sum0)

        ' Int(Rnd() * 20) gives 0 to 19; mod 3 picks the contrasting-rim palette 7 times in 20,
        ' the fading same-colour palette 7 times in 20, and the white palette 6 times in 20.
        Dim czj As Integer = Int(Rnd() * 20)
        If czj Mod 3 = 0 Then
            Dim clr0(1) As Color : clr0(0) = Color.Red : clr0(1) = Color.White
            bmp0 = DrawGradualImage(3, 3, clr0)
            Dim clr1(1) As Color : clr1(0) = Color.Green : clr1(1) = Color.Yellow
            bmp1 = DrawGradualImage(5, 5, clr1)
            Dim clr2(1) As Color : clr2(0) = Color.Yellow : clr2(1) = Color.OrangeRed
            bmp2 = DrawGradualImage(10, 10, clr2)
            Dim clr3(1) As Color : clr3(0) = Color.LimeGreen : clr3(1) = Color.Orange
            bmp3 = DrawGradualImage(8, 8, clr3)
            Dim clr4(1) As Color : clr4(0) = Color.Blue : clr4(1) = Color.Wheat
            bmp4 = DrawGradualImage(5, 5, clr4)

            clr0 = Nothing : clr1 = Nothing : clr2 = Nothing : clr3 = Nothing : clr4 = Nothing
        ElseIf czj Mod 3 = 1 Then
            Dim clr0(1) As Color : clr0(0) = Color.Red : clr0(1) = Color.FromArgb(50, 255, 0, 0)
            bmp0 = DrawGradualImage(3, 3, clr0)
            Dim clr1(1) As Color : clr1(0) = Color.Green : clr1(1) = Color.FromArgb(50, 0, 255, 0)
            bmp1 = DrawGradualImage(5, 5, clr1)
            Dim clr2(1) As Color : clr2(0) = Color.Yellow : clr2(1) = Color.FromArgb(80, Color.Yellow)
            bmp2 = DrawGradualImage(10, 10, clr2)
            Dim clr3(1) As Color : clr3(0) = Color.LimeGreen : clr3(1) = Color.FromArgb(50, Color.LimeGreen)
            bmp3 = DrawGradualImage(8, 8, clr3)
            Dim clr4(1) As Color : clr4(0) = Color.Blue : clr4(1) = Color.FromArgb(50, Color.Blue)
            bmp4 = DrawGradualImage(5, 5, clr4)
            clr0 = Nothing : clr1 = Nothing : clr2 = Nothing : clr3 = Nothing : clr4 = Nothing
        ElseIf czj Mod 3 = 2 Then
            Dim clr0(1) As Color : clr0(0) = Color.White : clr0(1) = Color.FromArgb(10, Color.White)
            bmp0 = DrawGradualImage(3, 3, clr0)
            Dim clr1(1) As Color : clr1(0) = Color.White : clr1(1) = Color.FromArgb(10, Color.White)
            bmp1 = DrawGradualImage(5, 5, clr1)
            Dim clr2(1) As Color : clr2(0) = Color.White : clr2(1) = Color.FromArgb(10, Color.White)
            bmp2 = DrawGradualImage(10, 10, clr2)
            Dim clr3(1) As Color : clr3(0) = Color.White : clr3(1) = Color.FromArgb(10, Color.White)
            bmp3 = DrawGradualImage(8, 8, clr3)
            Dim clr4(1) As Color : clr4(0) = Color.White : clr4(1) = Color.FromArgb(10, Color.White)
            bmp4 = DrawGradualImage(5, 5, clr4)

            clr0 = Nothing : clr1 = Nothing : clr2 = Nothing : clr3 = Nothing : clr4 = Nothing
        End If
        Dim bmparr(4) As Bitmap
        bmparr(0) = bmp0 : bmparr(1) = bmp1 : bmparr(2) = bmp2 : bmparr(3) = bmp3 : bmparr(4) = bmp4

        ' Rnd() * h0 + 20 places balls from y 20 to h0 + 19.
        For i As Integer = 0 To sum0
            PartImgSz(i).x = -40
            PartImgSz(i).y = Int(Rnd() * h0 + 20)
            PartImgSz(i).vx = Rnd() * 20 + 2

            PartImgSz(i).vy = 0

            PartImgSz(i).dltR = 0
            PartImgSz(i).dltL = 0
            ' Rnd() * 4 is rounded half to even, so images 0 and 4 are each half as likely as 1, 2
            ' and 3.
            PartImgSz(i).img = bmparr(Rnd() * 4)
        Next
        bmparr = Nothing
    End Sub

    ''' <summary>
    ''' Draws a flower: one petal is built as a closed Bézier path from the left edge's midpoint,
    ''' filled from clrArray(0) near the petal base to clrArray(1), copied at eight angles around
    ''' the centre, and finished with a small centre disk shading from clrArray(1) to clrArray(2),
    ''' so three colours are needed.
    ''' </summary>
    Friend Function DrawFlower(ByVal shrW As Short, ByVal clrArray() As Color) As Image
        Dim tuY As Image
        Dim myBmp As Bitmap = New Bitmap(shrW, shrW)
        Dim g As Graphics = Graphics.FromImage(myBmp)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim imgl(7) As Image
        Dim p0, p1, p2, p3, p4, p5, p6 As PointF
        ' For shrW 120 the petal runs from (0, 60) out to its tip at (50, 60) and back.
        p0 = New PointF(0, shrW / 2)
        p1 = New PointF(shrW / 12, shrW * 9 / 12)
        p2 = New PointF(shrW / 4, shrW * 7 / 12)
        p3 = New PointF(shrW * 5 / 12, shrW / 2)
        p4 = New PointF(shrW / 4, shrW * 5 / 12)
        p5 = New PointF(shrW / 12, shrW / 4)
        p6 = p0
        Dim ponts() As PointF = {p0, p1, p2, p3, p4, p5, p6}

        Dim gpath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        ' AddBeziers needs 3n + 1 points; the seven points here make two curves that close at p0.
        gpath.AddBeziers(ponts)
        Dim fillBrush As Drawing2D.PathGradientBrush = New Drawing2D.PathGradientBrush(gpath)
        fillBrush.CenterColor = clrArray(0)
        fillBrush.CenterPoint = New Point(shrW \ 12, shrW \ 2)
        Dim sc() As Color = {clrArray(1)}
        fillBrush.SurroundColors = sc
        g.FillPath(fillBrush, gpath)

        imgl(0) = myBmp.Clone

        ' Each pass adds i × 45 degrees about the centre to the rotation already in place, so the
        ' totals are 45, 135, 270, 90, 315, 225 and 180; with the unrotated petal, all eight
        ' multiples of 45 are covered.
        For i As Byte = 1 To 7

            g.TranslateTransform(shrW / 2, shrW / 2)
            g.RotateTransform(CShort(i * 45))
            g.TranslateTransform(-shrW / 2, -shrW / 2)
            g.Clear(Color.FromArgb(0, 0, 0, 0))

            g.DrawImage(imgl(0), 0, 0)
            imgl(i) = myBmp.Clone
        Next
        g.Clear(Color.FromArgb(0, 0, 0, 0))
        ' This pass still draws under the accumulated 180-degree turn, which maps the set of eight
        ' petal angles onto itself.
        For i As Byte = 0 To 7
            g.DrawImage(imgl(i), 0, 0)
        Next
        Dim gpath2 As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        ' The centre disk is shrW / 6 across and centred, so the rotation left on g does not move
        ' it: for shrW 120 it spans 50 to 70 each way.
        gpath2.AddEllipse(New Rectangle(shrW * 5 / 12, shrW * 5 / 12, shrW / 6, shrW / 6))
        fillBrush = New Drawing2D.PathGradientBrush(gpath2)
        fillBrush.CenterColor = clrArray(1)
        sc = {clrArray(2)}
        fillBrush.SurroundColors = sc
        g.FillPath(fillBrush, gpath2)
        tuY = myBmp.Clone

        g.Dispose()
        myBmp.Dispose()
        gpath.Dispose()
        gpath2.Dispose()
        imgl = Nothing
        ponts = Nothing
        sc = Nothing
        Return tuY
    End Function

    '显示下箍草或箍
    Friend Sub GetHeartArr(ByVal w0 As Single, ByVal h0 As Single)
        Dim minSz As Short = 80
        Dim xgc As Short
        '这里设置的数组个数+1是设置稿子的个数
        xgc = w0 / 40
        ' ReDim with xgc = w0 / 40 gives xgc + 1 hearts: w0 800 gives 21.
        ReDim PartImgSz(xgc)
        Randomize()

        Dim clr0 As Color = Color.Red
        Dim clr1 As Color = Color.FromArgb(50, 255, 0, 0)

        For i As Integer = 0 To xgc
            PartImgSz(i).x = Rnd() * w0
            PartImgSz(i).y = h0
            ' Hearts drift sideways by up to 2 per step, to the right about seven times in ten.
            PartImgSz(i).vx = Rnd() * 2 * Sign(Rnd() - 0.3)
            ' A negative vy makes the hearts rise from the bottom edge, at 1 to 5 per step.
            PartImgSz(i).vy = -(Rnd() * 4 + 1)
            PartImgSz(i).dltR = PartImgSz(i).x + Rnd() * 50
            PartImgSz(i).dltL = PartImgSz(i).x - Rnd() * 50
            ' Heart height is from 20 to 20 + w0 / 10, and width is 1.5 times the height: minSz 40
            ' gives a 60×40 heart.
            minSz = Rnd() * w0 / 10 + 20
            PartImgSz(i).img = DrawHeart(minSz * 3 / 2, minSz, clr0, clr1)
        Next
    End Sub

    '显示小球,如果翻译的方式为语文就显示白色的小球，显示英语显示彩色的小球
    Friend Sub GetBallArr(ByVal w0 As Single, ByVal h0 As Single)

        ' Builds the bubble array: w0 / 40 plus one bubbles starting 80 pixels below the bottom,
        ' rising at 2 to 6 per step, each drawn by DrawBobble in one of seven colours.
        Dim clrCg As Short
        Dim minSz As Short = 80
        Dim xgc As Short
        Dim clrArray As Color()
        '这里设置的数组个数+1是设置稿子的个数
        xgc = w0 / 40
        ReDim PartImgSz(xgc)
        Randomize()


        Dim clrs(6) As Color
        clrs(0) = Color.Red : clrs(1) = Color.Green : clrs(2) = Color.Blue : clrs(3) = Color.Aqua
        clrs(4) = Color.Magenta : clrs(5) = Color.Lime : clrs(6) = Color.Yellow
        clrArray = clrs
        clrCg = 0

        For i As Integer = 0 To xgc
            PartImgSz(i).x = Rnd() * w0
            PartImgSz(i).y = h0 + 80
            ' Sideways speed is at most 1, to the right about seven times in ten.
            PartImgSz(i).vx = Rnd() * Sign(Rnd() - 0.3)
            PartImgSz(i).vy = -(Rnd() * 4 + 2)
            PartImgSz(i).dltR = PartImgSz(i).x + Rnd() * 50
            PartImgSz(i).dltL = PartImgSz(i).x - Rnd() * 50
            ' Rounding half to even makes colours 0 and 6 each half as likely as the other five.
            clrCg = Rnd() * 6
            ' Bubbles are square, from 30 to 30 + w0 / 10 pixels: w0 800 gives 30 to 110.
            minSz = CInt(Rnd() * w0 / 10) + 30
            PartImgSz(i).img = DrawBobble(minSz, minSz, clrArray(clrCg))
        Next
        clrArray = Nothing
    End Sub

    ''' <summary>
    ''' Draws a transparent bubble of size w×h: a rim tinted with clr that fades out toward the
    ''' centre, plus a white highlight near the top.
    ''' </summary>
    Friend Function DrawBobble(ByVal w As Short, ByVal h As Short, ByVal clr As Color) As Bitmap
        Dim bmp As Bitmap = New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim wclr As System.Drawing.Color = Color.FromArgb(100, 255, 255, 255)
        Dim cclr As System.Drawing.Color = Color.FromArgb(100, clr.R, clr.G, clr.B)
        Dim nclr As System.Drawing.Color = Color.FromArgb(40, clr.R, clr.G, clr.B)
        Dim nclr0 As System.Drawing.Color = Color.FromArgb(0, 255, 255, 255)   '颜色是白色但完全透明

        Dim colorArry() As Color = {wclr, cclr, nclr, nclr0, nclr0}
        ' For a PathGradientBrush, position 0 is the outer edge and 1 is the centre, so the colour
        ' sits in a thin band at the rim and is fully transparent from 15 percent of the way in.
        Dim positions() As Single = {0, 0.04, 0.1, 0.15, 1}
        Dim colorB As Drawing2D.ColorBlend = New Drawing2D.ColorBlend
        colorB.Positions = positions
        colorB.Colors = colorArry
        Dim gpath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        Dim rec As Rectangle = New Rectangle(0, 0, w, h)    '设定一个集中的半透明区域
        gpath.AddEllipse(rec)
        Dim gbrush As Drawing2D.PathGradientBrush = New Drawing2D.PathGradientBrush(gpath)
        gbrush.InterpolationColors = colorB
        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.FillPath(gbrush, gpath)

        '绘制主画面椭圆偏上边 不透明变透明
        Dim gpath2 As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        ' The highlight ellipse is w / 8 wide and w / 4 tall, starting 10 above the top: w 80
        ' gives (20, -10, 10, 20).
        Dim rec2 As Rectangle = New Rectangle(w / 4, -10, w / 8, w / 4)
        gpath2.AddEllipse(rec2)
        gbrush = New Drawing2D.PathGradientBrush(gpath2)

        wclr = Color.FromArgb(255, 255, 255, 255)
        nclr0 = Color.FromArgb(0, 255, 255, 255)
        colorArry = {nclr0, wclr, wclr, wclr}
        Dim positions2() As Single = {0, 0.3, 0.5, 1}
        Dim colorB2 As Drawing2D.ColorBlend = New Drawing2D.ColorBlend
        colorB2.Positions = positions2
        colorB2.Colors = colorArry
        gbrush = New Drawing2D.PathGradientBrush(gpath2)
        gbrush.InterpolationColors = colorB2
        ' The rotation turns the highlight 40 degrees about the bitmap's top-left corner, which
        ' moves it down and into the bubble.
        g.RotateTransform(40)
        g.FillPath(gbrush, gpath2)

        g.Dispose()
        gbrush.Dispose()
        gpath.Dispose()
        gpath2.Dispose()

        colorArry = Nothing : positions = Nothing
        colorArry = Nothing : positions2 = Nothing

        Return bmp
    End Function

    '画红心 w宽度 h高度 clr1显示颜色 clr2相对颜色
    Friend Function DrawHeart(ByVal w As Short, ByVal h As Short, ByVal clr1 As Color, ByVal clr2 As Color) As Bitmap
        ' Draws a heart filling w×h, shaded from clr1 at its centre to clr2 at its outline.
        Dim bmp As Bitmap = New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim gpath As Drawing2D.GraphicsPath
        ' For w 60 and h 40 the top dip is at (30, 8), the bottom tip at (30, 40), and the widest
        ' points at (0, 13.3) and (60, 13.3).
        Dim pjz0 As PointF = New PointF(w / 2, h / 5)
        Dim pjz1 As PointF = New PointF(w * 3 / 8, h / 10)
        Dim pjz2 As PointF = New PointF(w / 4, 0)
        Dim pjz3 As PointF = New PointF(w / 8, h / 5)
        Dim pjz4 As PointF = New PointF(0, h / 3)
        Dim pjz5 As PointF = New PointF(w / 4, h * 4 / 5)
        Dim pjz6 As PointF = New PointF(w / 2, h)

        Dim pjz7 As PointF = New PointF(w * 3 / 4, h * 4 / 5)
        Dim pjz8 As PointF = New PointF(w, h / 3)
        Dim pjz9 As PointF = New PointF(w * 7 / 8, h / 5)
        Dim pjz10 As PointF = New PointF(w * 3 / 4, 0)
        Dim pjz11 As PointF = New PointF(w * 5 / 8, h / 10)
        Dim pjz12 As PointF = pjz0
        gpath = New Drawing2D.GraphicsPath
        ' Thirteen points make four Bézier curves: the left lobe from the dip to the tip and the
        ' right lobe back up to the dip.
        Dim ponts() As PointF = {pjz0, pjz1, pjz2, pjz3, pjz4, pjz5, pjz6, pjz7, pjz8, pjz9, pjz10, pjz11, pjz12}
        gpath.AddBeziers(ponts)
        Dim gbrush As Drawing2D.PathGradientBrush = New Drawing2D.PathGradientBrush(gpath)
        gbrush.CenterColor = clr1
        Dim sc() As Color = {clr2}
        gbrush.SurroundColors = sc
        g.FillPath(gbrush, gpath)


        g.Dispose()
        gpath.Dispose()
        gbrush.Dispose()
        ponts = Nothing : sc = Nothing
        Return bmp
    End Function

    Public Function DrawLjWord(ByVal strWord As String) As Bitmap
        '接龙的词一行四个，用箭头相连
        Dim words() As String = strWord.Trim(","c).Split(","c)
        ' Commas are trimmed from both ends before splitting, so "a,b,c,d,e," gives five words
        ' drawn as "a→b→c→d→" on the first line and "e" on the second; an empty entry from ",,"
        ' still takes a slot.
        Dim sb As New StringBuilder
        For i As Integer = 0 To words.Length - 1
            sb.Append(words(i))
            If i < words.Length - 1 Then sb.Append(If(i Mod 4 = 3, "→" & vbCrLf, "→"))
        Next
        Dim wzFont As New Font("隶书", 24, FontStyle.Bold)
        Dim size As SizeF = GetWordSize(sb.ToString, wzFont)
        ' The bitmap is the measured text plus 20 pixels each way, leaving room for the 10 and 11
        ' pixel offsets below.
        Dim bmp As New Bitmap(CInt(size.Width) + 20, CInt(size.Height) + 20)
        Using g As Graphics = Graphics.FromImage(bmp)
            ' A translucent dark blue fill (alpha 120) sits behind a black shadow one pixel
            ' down-right of the yellow text.
            g.FillRectangle(New SolidBrush(Color.FromArgb(120, 0, 0, 80)), 0, 0, bmp.Width, bmp.Height)
            g.DrawString(sb.ToString, wzFont, Brushes.Black, 11, 11)
            g.DrawString(sb.ToString, wzFont, Brushes.Yellow, 10, 10)
        End Using
        Return bmp
    End Function

    '将中文字绘制成3维文字
    Public Function Draw3Wwz(ByVal strWord As String, ByVal wzFont As Font) As Bitmap
        ' Draws the text as an extruded outline: the glyph path is filled again and again while
        ' every point moves diagonally down-right, getting lighter red, and the last, most shifted
        ' copy is filled white as the face.
        strWord = CmFh(strWord)
        Dim fwd As SizeF
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim sb As SolidBrush
        Dim fontColor As Color
        Dim fontFamily As FontFamily
        Dim sFormat As StringFormat
        Dim gpath As Drawing2D.GraphicsPath
        Dim iPoints As PointF()
        Dim iTypes As Byte()
        fwd = GetWordSize(strWord, wzFont)
        ' Fifty extra pixels of width leave room for the extrusion.
        Dim fwdWidt As Single = fwd.Width + 50
        bmp = New Bitmap(CInt(fwdWidt), CInt(fwd.Height))
        g = Graphics.FromImage(bmp)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        sb = Nothing

        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        gpath = New Drawing2D.GraphicsPath()
        sFormat = New StringFormat()
        fontFamily = New FontFamily(wzFont.Name)
        ' The outline starts at (0, 0) in wzFont's family, style and size, and its points and
        ' point types are copied so they can be shifted and rebuilt.
        gpath.AddString(strWord, fontFamily, wzFont.Style, wzFont.Size, New Point(0, 0), sFormat)
        iPoints = gpath.PathPoints
        iTypes = gpath.PathTypes
        Dim gpath1 As Drawing2D.GraphicsPath = Nothing
        Dim ystr As Single
        Dim ymax As Single
        Dim xwz As Integer
        ' A 1024×768 screen gets a shallower extrusion: 0.1 instead of 0.14.
        If SCREEN_W = 1024 AndAlso SCREEN_H = 768 Then ymax = 0.1 Else ymax = 0.14
        ' Each pass adds ystr to every point, so the shifts add up: with ymax 0.1 the points move
        ' about 0.001 × (0 + 1 + … + 100), roughly 5 pixels, and with 0.14 roughly 10.
        For ystr = 0 To ymax Step 0.001
            For xwz = 0 To gpath.PointCount - 1
                iPoints(xwz).Y = iPoints(xwz).Y + ystr
                iPoints(xwz).X = iPoints(xwz).X + ystr
            Next
            gpath1 = New Drawing2D.GraphicsPath(iPoints, iTypes)
            ' Red runs from 105 upward by 1000 × ystr, reaching about 205 with ymax 0.1 and 245
            ' with 0.14.
            fontColor = Color.FromArgb(255, 105 + ystr * 1000, 0, 0)
            sb = New SolidBrush(fontColor)
            g.FillPath(sb, gpath1)
        Next
        ' gpath1 is the last, furthest shifted outline, so the white face sits on top of the red
        ' extrusion.
        g.FillPath(System.Drawing.Brushes.White, gpath1)
        g.Dispose()
        gpath1.Dispose()
        fontFamily.Dispose()
        sFormat.Dispose()
        gpath.Dispose()
        sb.Dispose()
        Return bmp
    End Function
    '显示解释
    Friend Sub drawWzInZm()
        ' GetDC(0) returns the device context of the whole screen, so the message is drawn over
        ' everything and stays until something repaints that area.
        Dim dcUi As IntPtr = API.GetDC(0)
        Dim g As Graphics = Graphics.FromHdc(dcUi)
        Dim hb As Drawing2D.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent30, Color.Red, Color.Black)
        Dim fSize As SizeF = GetWordSize("正在检测网络", New Font("宋体", 30))
        ' x centres the first line's width and y starts one line height above the middle so the
        ' two lines straddle it: on 1024×768 with a 200×40 line this gives (412, 344).
        g.DrawString("正在检测网络" & vbNewLine & "请稍等...", New Font("宋体", 30), hb, (SCREEN_W / 2 - fSize.Width / 2), (SCREEN_H / 2 - fSize.Height))
        g.Dispose()
        hb.Dispose()
    End Sub

    '取钱钞展示的文件
    Friend Sub GetQpczWP()
        ' Fetches the display text through GetCzText, derives the keyword Word.cm from it, starts
        ' a background fetch for that keyword by BackImgType, and stores the text, possibly split
        ' into lines, in Word.cy. TextLockYN is held from the keyword step to the end.
        Dim czKm As String = ""
        GetCzText(czKm)

        ' The size is measured with two extra characters in 60-pixel 黑体, leaving a margin around
        ' the text.
        Word.size = GetWordSize(czKm & "加加", New Font("黑体", 60, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel))
        TextLockYN = True
        If AutoYycz = "zw" Then
            ' In the "zw" mode a "dc" item uses the whole text; otherwise the text before the
            ' first full-width comma is used when that comma is past the first character, so
            ' "甲乙，丙丁" gives "甲乙", and the whole text otherwise.
            If Cznr = "dc" Then Word.cm = czKm Else If InStr(czKm, "，") > 1 Then Word.cm = Mid(czKm, 1, InStr(czKm, "，") - 1) Else Word.cm = czKm
        ElseIf AutoYycz = "yw" Then
            ' In the "yw" mode a non-"dc" item uses the text before the first line feed.
            If Cznr = "dc" Then Word.cm = czKm Else Word.cm = Mid(czKm, 1, InStr(czKm, vbLf) - 1)
        End If
        ' Cleared first so a web address left from an earlier item is not reused unless the 本站图片
        ' branch sets a new one.
        BackImgWebPath = Nothing
        Select Case BackImgType
            Case telvivik.BackImgSelectType.百度图片
                If SeekImgRun = False AndAlso NetLinkYN = True Then
                    Dim backGetImg As Threading.Thread = New Threading.Thread(AddressOf SeekImage)
                    backGetImg.IsBackground = True   '设置为后台线程  只要前台线程结束，后台线程就结束，再不用设置标记为终止
                    backGetImg.Start()         '开始启动
                End If
            Case telvivik.BackImgSelectType.本站图片
                Dim yscm As String = Word.cm
                ' BinarySearch needs ImgGjcList sorted in the same order; a negative result means
                ' the keyword is absent and no download starts.
                Dim indexs As Integer = ImgGjcList.BinarySearch(yscm)
                If indexs >= 0 Then
                    Dim imgPath As String = ImgPathList(indexs)
                    ' An entry may list several comma-separated addresses; one is picked by Rnd()
                    ' * (n - 1) rounded, so with three addresses the index is 0, 1 or 2, and the
                    ' end ones are half as likely as the middle one.
                    Dim czImgMx() As String = imgPath.Split(","c)
                    Dim czImgJs As Integer = czImgMx.Length
                    Dim ofdbj As String = Nothing
                    If czImgJs = 1 Then
                        ofdbj = imgPath
                    Else
                        Dim czId As Integer
                        Randomize()
                        czId = Rnd() * (czImgJs - 1)
                        ofdbj = czImgMx(czId)
                    End If

                    ofdbj = Replace(ofdbj, vbLf, "")
                    ' Only an entry whose 37th character is "B" sets BackImgWebPath and a local
                    ' name of Word.ID plus its last four characters, such as "123.jpg".
                    If Mid(ofdbj, 37, 1) = "B" Then
                        BackImgWebPath = ofdbj
                        BackImgBdPath = DirPath & "tempImg\" & Word.ID & Right(ofdbj, 4)
                    End If
                    ' The thread starts for any non-empty entry, and GetImgForUrl then uses
                    ' whichever of the background or foreground paths is set.
                    If ofdbj <> Nothing AndAlso SeekImgRun = False AndAlso NetLinkYN = True Then
                        Dim backGetImg As Threading.Thread = New Threading.Thread(AddressOf GetImgForUrl)
                        backGetImg.Start()
                    End If
                End If
            ' Both folder types load a random stretched picture through GetSjBackimgForMl on a new
            ' thread.
            Case telvivik.BackImgSelectType.软件收藏, telvivik.BackImgSelectType.照片图片目录
                Dim backGetImg As Threading.Thread = New Threading.Thread(AddressOf GetSjBackimgForMl)
                backGetImg.Start()
        End Select
        ' For "jz" items in the "zw" mode each full-width semicolon ends a line: "甲；乙" becomes
        ' "甲；" and "乙" on two lines.
        If AutoYycz = "zw" AndAlso Cznr = "jz" Then
            Dim czs() As String = czKm.Split("；"c)
            czKm = Nothing
            For i As Integer = 0 To czs.Length - 1
                If i < czs.Length - 1 Then
                    czKm = czKm & czs(i) & "；" & vbNewLine
                Else
                    czKm = czKm & czs(i)
                End If
            Next
        End If
        ' Word.cy receives the text only after the background fetch has been started, still under
        ' TextLockYN.
        Word.cy = czKm
        TextLockYN = False
    End Sub
End Module
