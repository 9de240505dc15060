' Stand-in for the web sites the program reads (its own update site, image hosts, Baidu pages, music and lyric hosts).
' An HTTP proxy on 127.0.0.1: a request for http://<host>/<path> is answered with the file www/<host>/<path> beside this
' program, 404 for anything else and always for the licence part (telvivik/zcyh/). Usage: Site.exe <port> [<www folder>]
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Site
    Private root As String

    Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8631)
        root = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "www"))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("site stand-in on 127.0.0.1:" & port & " serving " & root)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim request As String = ReadLine(stream)
                While ReadLine(stream) <> ""
                End While
                Dim parts() As String = request.Split(" "c)
                Dim body() As Byte = Nothing, type As String = "text/plain"
                If parts.Length >= 2 AndAlso (parts(0) = "GET" OrElse parts(0) = "HEAD") Then body = Answer(parts(1), type)
                Dim head As String
                If body Is Nothing Then
                    body = Encoding.UTF8.GetBytes("404 Not Found")
                    head = "HTTP/1.1 404 Not Found"
                Else
                    head = "HTTP/1.1 200 OK"
                End If
                head &= vbCrLf & "Content-Type: " & type & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & "Proxy-Connection: close" & vbCrLf & vbCrLf
                Dim h() As Byte = Encoding.ASCII.GetBytes(head)
                stream.Write(h, 0, h.Length)
                If parts(0) <> "HEAD" Then stream.Write(body, 0, body.Length)
                Console.WriteLine(head.Split(ControlChars.Cr)(0) & " " & request)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The bytes for an absolute http URL, or Nothing for 404.</summary>
    Private Function Answer(ByVal url As String, ByRef type As String) As Byte()
        Dim u As Uri = Nothing
        If Not Uri.TryCreate(url, UriKind.Absolute, u) OrElse u.Scheme <> "http" Then Return Nothing
        Dim p As String = Uri.UnescapeDataString(u.AbsolutePath).Replace("\", "/").TrimStart("/"c)
        If p.ToLower.StartsWith("telvivik/zcyh/") Then Return Nothing
        If p.Contains("..") Then Return Nothing
        If u.Host.ToLower = "image.baidu.com" AndAlso p = "i" Then
            type = "text/html; charset=gb2312"
            Return Encoding.GetEncoding("gb2312").GetBytes(ImageSearch(u))
        End If
        If u.Host.ToLower = "image.baidu.com" AndAlso p = "detail" Then   'a picture's page: the picture's address in quotes
            type = "text/html; charset=utf-8"
            Return Encoding.UTF8.GetBytes("<html><body><img src=""http://image.baidu.com/img/" & Uri.UnescapeDataString(u.Query.Substring(u.Query.IndexOf("img=") + 4)) & """></body></html>")
        End If
        If u.Host.ToLower = "dict.baidu.com" AndAlso p = "s" Then p = QueryWord(u, "wd") & ".htm"   'the dictionary page of the word
        Dim file As String = Path.Combine(Path.Combine(root, u.Host.ToLower), p)
        If p = "" OrElse Directory.Exists(file) Then file = Path.Combine(file, "index.htm")
        If Not IO.File.Exists(file) Then Return Nothing
        type = TypeOf_(file)
        Return IO.File.ReadAllBytes(file)
    End Function

    ''' <summary>
    ''' The picture search page for the query word (GB2312-encoded, as the program sends it): one entry per picture file of
    ''' www/image.baidu.com/img whose name holds the word, with the fields the program reads (url, width, height, size in KB).
    ''' </summary>
    Private Function ImageSearch(ByVal u As Uri) As String
        Dim word As String = QueryWord(u, "word")
        Dim dir As String = Path.Combine(root, "image.baidu.com", "img")
        Dim found = If(word = "" OrElse Not Directory.Exists(dir), New String() {}, Directory.GetFiles(dir).Where(Function(f) Path.GetFileName(f).Contains(word)).ToArray)
        Dim sb As New StringBuilder("<html><body>")
        If found.Length = 0 Then Return sb.Append("百度一下，找到相关图片0张</body></html>").ToString
        sb.Append("看看输入的文字是否有误")
        Dim links As New StringBuilder, n As Integer = 0
        For Each f As String In found
            Dim tokens As New List(Of String) From {"http://image.baidu.com/img/" & Path.GetFileName(f)}
            tokens.AddRange(Enumerable.Repeat(",", 13))
            Using img As Drawing.Image = Drawing.Image.FromFile(f)
                tokens.AddRange({"width", ":" & img.Width & ",", "height", ":" & img.Height & ","})
            End Using
            tokens.AddRange(Enumerable.Repeat(",", 4))
            tokens.AddRange({"filesize", ":", CStr(New FileInfo(f).Length \ 1024)})
            tokens.AddRange(Enumerable.Repeat(",", 40))
            sb.Append("""").Append(String.Join("""", tokens))
            links.Append("<a href=""http://image.baidu.com/detail?img=" & Uri.EscapeDataString(Path.GetFileName(f)) & """>pn:'" & n & "' " & Path.GetFileName(f) & "</a><br>")
            n += 1
        Next
        sb.Append("""，共为您找到相关图片" & found.Length & "张<br>")
        Return sb.Append(links.ToString).Append("相关搜索</body></html>").ToString
    End Function

    ''' <summary>The value of a query parameter, %-decoded as GB2312 (the program's encoding for Chinese words).</summary>
    Private Function QueryWord(ByVal u As Uri, ByVal name As String) As String
        For Each pair As String In u.Query.TrimStart("?"c).Split("&"c)
            If pair.ToLower.StartsWith(name & "=") Then Return Web.HttpUtility.UrlDecode(pair.Substring(name.Length + 1), Encoding.GetEncoding("gb2312"))
        Next
        Return ""
    End Function

    Private Function TypeOf_(ByVal file As String) As String
        Select Case Path.GetExtension(file).ToLower
            Case ".html" : Return "text/html; charset=utf-8"
            Case ".htm" : Return "text/html"
            Case ".jpg", ".jpeg" : Return "image/jpeg"
            Case ".gif" : Return "image/gif"
            Case ".png" : Return "image/png"
            Case ".txt" : Return "text/plain"
            Case Else : Return "application/octet-stream"
        End Select
    End Function

    Private Function ReadLine(ByVal s As Stream) As String
        Dim sb As New StringBuilder
        Do
            Dim b As Integer = s.ReadByte()
            If b < 0 OrElse b = 10 Then Exit Do
            If b <> 13 Then sb.Append(ChrW(b))
        Loop
        Return sb.ToString
    End Function
End Module
