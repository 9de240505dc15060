Imports System.IO
Imports System.Text
Imports System.Xml

''' <summary>
''' 公用函数：配置文件读写、字符与文件加密解密、图片与文字度量、文本读取等
''' </summary>
Module ModFunction
    ''' <summary>
    ''' Serializes the read and the save in ReadXml and ModifyXml within this process, so a read
    ''' cannot catch a half-written file and two updates do not overwrite each other.
    ''' </summary>
    Private ReadOnly XmlLock As New Object
    ''' <summary>
    ''' Caches the encode and decode tables per key, because GetCodeTable rebuilds 65536-entry
    ''' arrays and shuffles on every first use of a key.
    ''' </summary>
    Private ReadOnly CodeTables As New Dictionary(Of String, Char()())

    ''' <summary>
    ''' 读配置文件：返回键名为 key 的元素的属性 attr 的值，出错返回空串
    ''' </summary>
    Public Function ReadXml(ByVal xmlFile As String, ByVal key As String, ByVal attr As String) As String
        SyncLock XmlLock
            Try
                Dim doc As XmlDocument = LoadXml(xmlFile)
                ' The key is evaluated as an XPath relative to the root element, so a nested path
                ' such as "a/b" can be read, not only a direct child name.
                Dim node As XmlNode = doc.DocumentElement.SelectSingleNode(key)
                If node Is Nothing OrElse node.Attributes(attr) Is Nothing Then Return ""
                Return node.Attributes(attr).Value
            Catch ex As Exception
                Return ""
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' 写配置文件：设置键名为 key 的元素的属性 attr，没有就新建，成功返回 True
    ''' </summary>
    Public Function ModifyXml(ByVal xmlFile As String, ByVal key As String, ByVal attr As String, ByVal value As String) As Boolean
        SyncLock XmlLock
            Try
                Dim doc As XmlDocument = LoadXml(xmlFile)
                ' The matched node is implicitly converted to XmlElement, so a key that selects a
                ' non-element node throws here and the function returns False.
                Dim node As XmlElement = doc.DocumentElement.SelectSingleNode(key)
                If node Is Nothing Then
                    ' CreateElement needs a plain element name; a key containing XPath syntax
                    ' throws here when no existing node matched, and the function returns False.
                    node = doc.CreateElement(key)
                    doc.DocumentElement.AppendChild(node)
                End If
                node.SetAttribute(attr, If(value, ""))
                ' FileMode.Create truncates the existing file before the whole document is written
                ' back.
                Using fs As New FileStream(xmlFile, FileMode.Create, FileAccess.Write)
                    doc.Save(fs)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End SyncLock
    End Function

    Private Function LoadXml(ByVal xmlFile As String) As XmlDocument
        Dim doc As New XmlDocument
        ' FileShare.ReadWrite lets the file be read while another handle, such as one open for
        ' writing elsewhere, still holds it.
        Using fs As New FileStream(xmlFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            doc.Load(fs)
        End Using
        Return doc
    End Function

    ''' <summary>
    ''' "R,G,B" 转为颜色；highlight 为 True 时返回提亮的颜色（选中的方块）；格式不对返回白色
    ''' </summary>
    Public Function ColorStringToColor(ByVal s As String, ByVal highlight As Boolean) As Color
        Try
            Dim p() As String = s.Split(","c)
            Dim c As Color = Color.FromArgb(CInt(p(0)), CInt(p(1)), CInt(p(2)))
            ' Each channel is averaged with 255, halving its distance to white: "100,0,200"
            ' becomes (177,127,227).
            If highlight Then c = Color.FromArgb((c.R + 255) \ 2, (c.G + 255) \ 2, (c.B + 255) \ 2)
            Return c
        Catch ex As Exception
            Return Color.White
        End Try
    End Function

    ''' <summary>
    ''' 通过字节数组读入图片，不锁定文件；失败时返回一个空白图
    ''' </summary>
    Public Function GetImgForArray(ByVal path As String) As Bitmap
        Try
            Using ms As New MemoryStream(File.ReadAllBytes(path))
                Using img As Image = Image.FromStream(ms)
                    ' Copying into a new Bitmap detaches the image from the stream, so both usings
                    ' can dispose while the returned bitmap stays valid, and the file was never
                    ' held open.
                    Return New Bitmap(img)
                End Using
            End Using
        Catch ex As Exception
            Return New Bitmap(1, 1)
        End Try
    End Function

    ''' <summary>
    ''' 文字在指定字体下的尺寸
    ''' </summary>
    Public Function GetWordSize(ByVal text As String, ByVal font As Font) As SizeF
        If String.IsNullOrEmpty(text) Then Return SizeF.Empty
        Try
            ' A 1×1 bitmap exists only to obtain a Graphics for measuring.
            Using bmp As New Bitmap(1, 1)
                Using g As Graphics = Graphics.FromImage(bmp)
                    Return g.MeasureString(text, font)
                End Using
            End Using
        Catch ex As Exception
            ' If measuring fails, the estimate takes every character as a square one em wide.
            Return New SizeF(font.Size * text.Length, font.Size)
        End Try
    End Function

    ''' <summary>
    ''' 竖排的文字：每字一行，自上而下（libgdiplus 不画 StringFormatFlags.DirectionVertical 的文字）
    ''' </summary>
    Public Function VerticalText(ByVal text As String) As String
        ' Existing line breaks are removed first, so each remaining character becomes exactly one
        ' line.
        Return String.Join(vbCrLf, text.Replace(vbCrLf, "").Select(Function(c) c.ToString).ToArray)
    End Function

    ''' <summary>
    ''' 在中文标点后分行；maxLen 返回最长一行的字数，maxLine 返回换行的次数
    ''' </summary>
    Public Function WordToLine(ByVal text As String, ByRef maxLen As Short, ByRef maxLine As Short) As String
        maxLen = 0 : maxLine = 0
        If String.IsNullOrEmpty(text) Then Return text
        Dim sb As New StringBuilder, lineLen As Short = 0
        Dim chars() As Char = text.ToCharArray
        For i As Integer = 0 To chars.Length - 1
            sb.Append(chars(i))
            lineLen += 1
            ' A break after the last character is skipped, so the result never ends with an empty
            ' line. For "你好，世界" the result is "你好，" and "世界" on two lines, maxLen 3 and maxLine 1.
            If "，。；！？：、".IndexOf(chars(i)) >= 0 AndAlso i < chars.Length - 1 Then
                sb.Append(vbCrLf)
                If lineLen > maxLen Then maxLen = lineLen
                lineLen = 0 : maxLine += 1
            End If
        Next
        ' The final segment has no punctuation after it, so its length is checked here.
        If lineLen > maxLen Then maxLen = lineLen
        Return sb.ToString
    End Function

    ''' <summary>
    ''' 取 lo 到 hi 的不重复随机数，放在 arr 中
    ''' </summary>
    Public Function GetSjs(ByVal lo As Integer, ByVal hi As Integer, ByRef arr() As Short) As Boolean
        ' The array holds hi - lo + 1 values, filled in order as lo, lo+1, …, hi before shuffling.
        ReDim arr(hi - lo)
        For i As Integer = 0 To hi - lo
            arr(i) = lo + i
        Next
        Randomize()
        ' Fisher–Yates shuffle: position i swaps with a random j in 0..i, because Rnd() is below 1
        ' and Int(Rnd()*(i+1)) never reaches i+1.
        For i As Integer = hi - lo To 1 Step -1
            Dim j As Integer = Int(Rnd() * (i + 1))
            Dim t As Short = arr(i) : arr(i) = arr(j) : arr(j) = t
        Next
        Return True
    End Function

    ''' <summary>
    ''' 歌词时间表中不晚于 t 的最后一项，t 在第一项之前返回 -1
    ''' </summary>
    Public Function FindTimePoint(ByVal t As Single, ByVal times() As Single, ByVal start As Integer) As Integer
        If times Is Nothing Then Return -1
        ' The start index is only a hint from the previous lookup; if it is out of range or
        ' already later than t (after seeking backwards), the scan restarts from 0. Times
        ' {0,5,10}, t=7, start=2: times(2)=10>7, so the scan restarts and returns 1.
        If start < 0 OrElse start >= times.Length OrElse times(start) > t Then start = 0
        Dim found As Integer = -1
        For i As Integer = start To times.Length - 1
            ' The loop relies on the times being in ascending order and stops at the first entry
            ' later than t.
            If times(i) > t Then Exit For
            found = i
        Next
        Return found
    End Function

    ''' <summary>
    ''' 本地文本文件读到数组，每行一个元素，遇空行为止；文件不存在或为空返回 False
    ''' </summary>
    Public Function ReadFileToArray(ByVal path As String, ByRef lines() As String) As Boolean
        Try
            Dim list As New List(Of String)
            ' Passing True detects a byte order mark, and Encoding.Default is used only when there
            ' is none.
            Using sr As New StreamReader(path, Encoding.Default, True)
                Dim s As String = sr.ReadLine
                ' Reading stops at the first empty line or at the end of the file, so content
                ' after a blank line is never read.
                While Not String.IsNullOrEmpty(s)
                    list.Add(s)
                    s = sr.ReadLine
                End While
            End Using
            ' When False is returned, lines is left as the caller passed it.
            If list.Count = 0 Then Return False
            lines = list.ToArray
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 网络文本（歌词）读到数组，保留空行，按 GB2312 解码
    ''' </summary>
    Public Function NetTextReadToArray(ByVal url As String, ByRef lines() As String) As Boolean
        Try
            Dim wc As New System.Net.WebClient
            Dim text As String = Encoding.GetEncoding("gb2312").GetString(wc.DownloadData(url))
            ' Splitting on LF alone after turning CRLF into LF keeps empty lines as empty
            ' elements.
            lines = text.Replace(vbCrLf, vbLf).Split(vbLf)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 读网页源码，按网页的字符集解码（未注明时按 GB2312）；出错返回空串
    ''' </summary>
    Public Function ReadWebCode(ByVal url As String) As String
        Try
            Dim wc As New System.Net.WebClient
            Dim data() As Byte = wc.DownloadData(url)
            Dim charset As String = "gb2312"
            Dim ct As String = wc.ResponseHeaders("Content-Type")
            If ct IsNot Nothing AndAlso ct.ToLower.Contains("charset=") Then
                ' IndexOf is 0-based and Mid is 1-based, so +9 skips the 8 characters of
                ' "charset=". For "text/html; charset=utf-8" the match is at 11 and Mid starts at
                ' 20, which yields "utf-8".
                charset = Trim(Mid(ct, ct.ToLower.IndexOf("charset=") + 9).Split(";"c)(0))
            End If
            Return Encoding.GetEncoding(charset).GetString(data)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' 机器码：由机器名与系统信息算出的 12 位字母数字
    ''' </summary>
    Public Function GetMachineId() As String
        Dim src As String = Environment.MachineName & "|" & Environment.ProcessorCount & "|" & Environment.OSVersion.Platform
        ' Hex omits leading zeros, so padding gives exactly 8 + 4 = 12 hexadecimal characters; the
        ' second part keeps only the low 16 bits of the hash of the reversed string.
        Return Hex(Fnv(src)).PadLeft(8, "0"c) & Hex(Fnv(StrReverse(src)) And &HFFFF).PadLeft(4, "0"c)
    End Function

    ''' <summary>
    ''' 本机 IP 地址
    ''' </summary>
    Public Function GetIp() As String
        Try
            For Each ip As System.Net.IPAddress In System.Net.Dns.GetHostAddresses(System.Net.Dns.GetHostName)
                ' The first IPv4 address is returned; the loopback address is used when none is
                ' found or the lookup fails.
                If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then Return ip.ToString
            Next
        Catch ex As Exception
        End Try
        Return "127.0.0.1"
    End Function

    ''' <summary>
    ''' 词的类型：含汉字为 "Hz"，否则为 "Yw"
    ''' </summary>
    Public Function GetWordType(ByVal s As String) As String
        If s IsNot Nothing Then
            For Each c As Char In s
                If IsHz(c) Then Return "Hz"
            Next
        End If
        Return "Yw"
    End Function

    ''' <summary>
    ''' 子串在字符串中出现的次数
    ''' </summary>
    Public Function CountSonString(ByVal s As String, ByVal subStr As String) As Integer
        If String.IsNullOrEmpty(s) OrElse String.IsNullOrEmpty(subStr) Then Return 0
        ' Each removed occurrence shortens the string by subStr.Length. Replace works on
        ' non-overlapping matches, so "aa" in "aaa" counts once: (3 - 1) \ 2 = 1.
        Return (s.Length - s.Replace(subStr, "").Length) \ subStr.Length
    End Function

    ''' <summary>
    ''' 子串第 n 次出现的位置（从 1 起），不足 n 次返回 0
    ''' </summary>
    Public Function NthSonIndex(ByVal s As String, ByVal subStr As String, ByVal n As Integer) As Integer
        Dim p As Integer = 0
        For i As Integer = 1 To n
            ' InStr is 1-based, and searching from p + 1 lets matches overlap. An n of 0 or less
            ' skips the loop and returns 0.
            p = InStr(p + 1, s, subStr)
            If p = 0 Then Return 0
        Next
        Return p
    End Function

    ''' <summary>
    ''' 去掉词目中的分解符号 + ( )
    ''' </summary>
    Public Function CmFh(ByVal s As String) As String
        If s Is Nothing Then Return Nothing
        Return s.Replace("+", "").Replace("(", "").Replace(")", "")
    End Function

    ''' <summary>
    ''' 词典库联合查询：在 mdbFile 的表中执行 sql，有数据返回 True
    ''' </summary>
    Public Function DataJoin(ByVal sql As String, ByVal mdbFile As String, ByVal table As String, ByVal key As String, ByVal n As Integer, ByVal field As String) As Boolean
        Return DataSeek(mdbFile, table, sql)
    End Function

    ''' <summary>
    ''' 画一朵 size×size 的五瓣花，背景透明
    ''' </summary>
    Public Function Flower(ByVal size As Integer) As Bitmap
        Dim bmp As New Bitmap(size, size)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ' Each petal circle has radius r and its center lies r from the image center, so its
            ' outer edge reaches c + 2r = size and stays inside the bitmap.
            Dim c As Single = size / 2.0F, r As Single = size / 4.0F
            Using petal As New SolidBrush(Color.FromArgb(220, 255, 105, 180))
                For k As Integer = 0 To 4
                    ' Five petals 72 degrees apart, starting to the right of the center.
                    Dim a As Double = k * 2 * Math.PI / 5
                    g.FillEllipse(petal, CSng(c + Math.Cos(a) * r - r), CSng(c + Math.Sin(a) * r - r), 2 * r, 2 * r)
                Next
            End Using
            ' The gold center has diameter r.
            g.FillEllipse(Brushes.Gold, c - r / 2, c - r / 2, r, r)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' 加密解密字符：mode 1 加密，2 解密。每个常用汉字单独换成码字，其他字符不变，长度不变
    ''' </summary>
    Public Function DcJmJmZf(ByVal s As Object, ByVal mode As Integer, ByVal key As String) As String
        If s Is Nothing OrElse IsDBNull(s) Then Return ""
        Dim text As String = CStr(s)
        ' Any mode other than 2 uses the encode table.
        Dim table() As Char = GetCodeTable(key)(If(mode = 2, 1, 0))
        Dim chars() As Char = text.ToCharArray
        For i As Integer = 0 To chars.Length - 1
            ' Every UTF-16 code unit is looked up, and characters outside the table's mapped set
            ' map to themselves, so the length never changes.
            chars(i) = table(AscW(chars(i)) And &HFFFF)
        Next
        Return New String(chars)
    End Function

    ''' <summary>
    ''' 加密解密文件："in" 把 X.ext 加密为 Xmi.ext，"out" 把 X.ext 解密为 Xme.ext；输出写完返回 True
    ''' </summary>
    Public Function JmjmFile(ByVal fileName As String, ByVal key As String, ByVal direction As String) As Boolean
        Dim outFile As String = Nothing
        Try
            ' Both directions apply the same XOR keystream, so encrypting and decrypting are the
            ' same transform and differ only in the output suffix.
            Dim suffix As String = If(direction = "in", "mi", If(direction = "out", "me", Nothing))
            If suffix Is Nothing OrElse Not File.Exists(fileName) Then Return False
            Dim sep As Integer = Math.Max(fileName.LastIndexOf("\"c), fileName.LastIndexOf("/"c))
            Dim dot As Integer = fileName.LastIndexOf("."c)
            ' The suffix goes before the extension only when the last dot lies after the last
            ' separator: "d\a.txt" becomes "d\ami.txt", while "v1.0/readme" becomes
            ' "v1.0/readmemi".
            outFile = If(dot > sep, fileName.Substring(0, dot) & suffix & fileName.Substring(dot), fileName & suffix)
            ' Forcing the lowest bit on keeps the seed nonzero, because a xorshift state of 0
            ' would stay 0 and give a keystream of all zeros.
            Dim state As UInteger = Fnv("JmjmFile:" & key) Or 1UI
            Using inp As New FileStream(fileName, FileMode.Open, FileAccess.Read), outp As New FileStream(outFile, FileMode.Create, FileAccess.Write)
                Dim buf(65535) As Byte
                Dim n As Integer = inp.Read(buf, 0, buf.Length)
                While n > 0
                    For i As Integer = 0 To n - 1
                        state = NextState(state)
                        ' Each byte is XORed with the low 8 bits of the next state, so the
                        ' keystream depends only on the key and the byte position.
                        buf(i) = buf(i) Xor CByte(state And &HFFUI)
                    Next
                    outp.Write(buf, 0, n)
                    n = inp.Read(buf, 0, buf.Length)
                End While
            End Using
            Return True
        Catch ex As Exception
            Try
                ' A partly written output file is removed so it is not left behind as if it were
                ' complete.
                If outFile IsNot Nothing AndAlso File.Exists(outFile) Then File.Delete(outFile)
            Catch
            End Try
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 图像文件的路径：System.Drawing 把路径直接交给系统的图像库，在非 Windows 上先把 \ 换成 /，并按实际大小写找到各级目录和文件
    ''' </summary>
    Public Function NativePath(ByVal p As String) As String
        ' On Windows the path is returned unchanged.
        If p Is Nothing OrElse Path.DirectorySeparatorChar = "\"c Then Return p
        Dim parts() As String = p.Replace("\", "/").Split("/"c)
        Dim result As String = parts(0)
        For i As Integer = 1 To parts.Length - 1
            Dim name As String = parts(i)
            ' An absolute path splits with an empty first part, so the root "/" is listed for the
            ' first component.
            Dim parent As String = If(result = "", "/", result)
            If name <> "" AndAlso Directory.Exists(parent) Then
                Dim names() As String = Directory.GetFileSystemEntries(parent).Select(Function(e) Path.GetFileName(e)).ToArray
                ' An exact name is kept; otherwise the first entry that differs only in case is
                ' used, and the given name is kept if there is none.
                If Array.IndexOf(names, name) < 0 Then name = If(names.FirstOrDefault(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase)), name)
            End If
            result = result & "/" & name
        Next
        Return result
    End Function

    Private Function IsHz(ByVal c As Char) As Boolean
        ' Tests the CJK Unified Ideographs block, 4E00 to 9FFF.
        Return AscW(c) >= &H4E00 AndAlso AscW(c) <= &H9FFF
    End Function

    Private Function Fnv(ByVal s As String) As UInteger
        Dim h As UInteger = 2166136261UI
        For Each c As Char In If(s, "")
            ' This is 32-bit FNV-1a: XOR in the character, then multiply by the FNV prime. The
            ' product is formed in ULong and masked to 32 bits, because UInteger multiplication
            ' would raise an overflow error under Visual Basic's default checking.
            h = CUInt((CULng(h Xor CUInt(AscW(c) And &HFFFF)) * 16777619UL) And &HFFFFFFFFUL)
        Next
        Return h
    End Function

    Private Function NextState(ByVal x As UInteger) As UInteger
        ' One xorshift32 step with shifts 13, 17 and 5; the left shifts go through ULong and a
        ' mask so that bits pushed past 32 are dropped.
        x = x Xor CUInt((CULng(x) << 13) And &HFFFFFFFFUL)
        x = x Xor (x >> 17)
        x = x Xor CUInt((CULng(x) << 5) And &HFFFFFFFFUL)
        Return x
    End Function

    ''' <summary>
    ''' 按密码生成的码表：(0) 加密表，(1) 解密表，各 65536 项。
    ''' GB2312 中的汉字换成 GBK 中其余的汉字（4E00-9FA5 中不在 GB2312 的字），二者不相交，码字仍可按 GBK 写入文本文件
    ''' </summary>
    Private Function GetCodeTable(ByVal key As String) As Char()()
        If key Is Nothing Then key = ""
        SyncLock CodeTables
            Dim t As Char()() = Nothing
            If CodeTables.TryGetValue(key, t) Then Return t
            ' Both tables start as identity maps, so only the characters remapped below change.
            Dim enc(65535) As Char, dec(65535) As Char
            For i As Integer = 0 To 65535
                enc(i) = ChrW(i) : dec(i) = ChrW(i)
            Next
            Dim gb As Encoding = Encoding.GetEncoding("gb2312")
            Dim plain As New List(Of Char)
            ' Walks the two-byte GB2312 grid and keeps every code that decodes to an ideograph.
            For hi As Integer = &HB0 To &HF7
                For lo As Integer = &HA1 To &HFE
                    Dim c As Char = gb.GetChars(New Byte() {CByte(hi), CByte(lo)})(0)
                    If IsHz(c) Then plain.Add(c)
                Next
            Next
            Dim codes As New List(Of Integer)
            Dim inPlain As New HashSet(Of Char)(plain)
            For i As Integer = &H4E00 To &H9FA5
                If Not inPlain.Contains(ChrW(i)) Then codes.Add(i)
            Next
            Dim state As UInteger = Fnv(key) Or 1UI
            ' The candidate code characters are shuffled Fisher–Yates style with the xorshift
            ' stream seeded from the key, so the same key always gives the same tables.
            For i As Integer = codes.Count - 1 To 1 Step -1
                state = NextState(state)
                Dim j As Integer = CInt(state Mod CUInt(i + 1))
                Dim x As Integer = codes(i) : codes(i) = codes(j) : codes(j) = x
            Next
            For p As Integer = 0 To plain.Count - 1
                ' The p-th plain character maps to the p-th shuffled code and the decode table
                ' maps it back; codes beyond plain.Count stay identity in both tables.
                enc(AscW(plain(p))) = ChrW(codes(p)) : dec(codes(p)) = plain(p)
            Next
            t = New Char()() {enc, dec}
            CodeTables(key) = t
            Return t
        End SyncLock
    End Function
End Module
