' Stand-in for the browser engine that the WebBrowser control hosts (Internet Explorer; under Mono the control has no engine).
' Declared in System.Windows.Forms so that the designers' New System.Windows.Forms.WebBrowser() takes it. Only the members
' the program uses. It loads a page (http through the proxy setting, a local file, about:blank) and shows its text, links and
' pictures as a plain list; clicking one makes it the ActiveElement and raises the attached onclick handlers. No layout, no script.
Imports System.Text.RegularExpressions

Namespace Global.System.Windows.Forms
    Public Class WebBrowser
        Inherits Panel
        Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler
        Public Event ProgressChanged As WebBrowserProgressChangedEventHandler
        Public Event NewWindow As System.ComponentModel.CancelEventHandler
        Private mState As WebBrowserReadyState = WebBrowserReadyState.Uninitialized
        Private mDocument As HtmlDocument
        Private WithEvents done As New Timer With {.Interval = 1}

        Public Sub New()
            AutoScroll = True
            BackColor = Drawing.Color.White
        End Sub

        Public ReadOnly Property ReadyState() As WebBrowserReadyState
            Get
                Return mState
            End Get
        End Property

        Public ReadOnly Property Document() As HtmlDocument
            Get
                Return mDocument
            End Get
        End Property

        Public ReadOnly Property Url() As Uri
            Get
                Return If(mDocument Is Nothing, Nothing, mDocument.Url)
            End Get
        End Property

        ''' <summary>Loads the page now; DocumentCompleted follows from the message loop, as with a real browser.</summary>
        Public Sub Navigate(ByVal address As String)
            mState = WebBrowserReadyState.Loading
            Dim html As String = ""
            Dim uri As Uri = Nothing
            Try
                If address.StartsWith("about:") Then
                    uri = New Uri("about:blank")
                ElseIf address.StartsWith("http://") OrElse address.StartsWith("https://") Then
                    uri = New Uri(address)
                    Dim wc As New Net.WebClient
                    html = Decode(wc.DownloadData(uri), wc.ResponseHeaders("Content-Type"))
                Else
                    Dim file As String = If(address.StartsWith("file:"), New Uri(address).LocalPath, address)
                    uri = New Uri(IO.Path.GetFullPath(file.Replace("\", "/")))
                    html = Decode(IO.File.ReadAllBytes(file), Nothing)
                End If
            Catch ex As Exception
                ' Any failure gives this short page of the stub's own, where the real control
                ' shows its own error page; DocumentCompleted still follows. Such failures include
                ' a bad address, a missing file, a network error, or a charset name that
                ' GetEncoding does not know.
                html = "<html><body>无法找到该页 " & address & "</body></html>"
                If uri Is Nothing Then uri = New Uri("about:blank")
            End Try
            mDocument = New HtmlDocument(uri, html)
            RaiseEvent ProgressChanged(Me, New WebBrowserProgressChangedEventArgs(50, 100))
            ShowPage()
            done.Start()
        End Sub

        Private Sub done_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles done.Tick
            done.Stop()
            mState = WebBrowserReadyState.Complete
            RaiseEvent ProgressChanged(Me, New WebBrowserProgressChangedEventArgs(100, 100))
            RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(mDocument.Url))
        End Sub

        ''' <summary>The page's charset: a byte order mark first, as a browser takes it, then the header or the meta tag; UTF-8 when none is named.</summary>
        Private Shared Function Decode(ByVal data() As Byte, ByVal contentType As String) As String
            If data.Length >= 3 AndAlso data(0) = &HEF AndAlso data(1) = &HBB AndAlso data(2) = &HBF Then Return Global.System.Text.Encoding.UTF8.GetString(data, 3, data.Length - 3)
            Dim charset As String = Nothing
            If contentType IsNot Nothing AndAlso contentType.ToLower.Contains("charset=") Then charset = contentType.Substring(contentType.ToLower.IndexOf("charset=") + 8).Split(";"c)(0).Trim
            If charset Is Nothing Then
                Dim m As Match = Regex.Match(Global.System.Text.Encoding.ASCII.GetString(data, 0, Math.Min(data.Length, 1024)), "charset\s*=\s*""?([\w-]+)", RegexOptions.IgnoreCase)
                If m.Success Then charset = m.Groups(1).Value
            End If
            Return Global.System.Text.Encoding.GetEncoding(If(charset, "utf-8")).GetString(data)
        End Function

        Private Sub ShowPage()
            Controls.Clear()
            Dim y As Integer = 4
            Dim text As New Label With {.AutoSize = False, .Width = Math.Max(100, Width - 30), .Location = New Drawing.Point(4, y)}
            text.Text = Microsoft.VisualBasic.Left(mDocument.Title & vbCrLf & mDocument.Body.InnerText, 600)
            text.Height = Math.Min(200, (text.Text.Split(ControlChars.Lf).Length + 1) * 16)
            Controls.Add(text)
            y += text.Height + 4
            For Each el As HtmlElement In mDocument.Elements
                Dim link As New LinkLabel With {.AutoSize = True, .Location = New Drawing.Point(4, y), .Tag = el}
                link.Text = If(el.TagName = "IMG", "[图片] " & el.GetAttribute("src"), If(el.InnerText.Trim = "", el.GetAttribute("href"), el.InnerText.Trim))
                AddHandler link.LinkClicked, AddressOf ElementClicked
                Controls.Add(link)
                y += 20
            Next
        End Sub

        Private Sub ElementClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
            Dim el As HtmlElement = CType(CType(sender, LinkLabel).Tag, HtmlElement)
            mDocument.ActiveElement = el
            mDocument.RaiseClick()
            ' NewWindow comes after the click handlers, and its Cancel is never read: no window
            ' opens either way, unlike the real control, which opens one unless a handler cancels.
            If el.GetAttribute("target").ToLower = "_blank" Then RaiseEvent NewWindow(Me, New System.ComponentModel.CancelEventArgs)
        End Sub
    End Class

    Public Class HtmlDocument
        Public ReadOnly Url As Uri
        Public ReadOnly Body As HtmlElement
        Public ReadOnly Window As New HtmlWindow
        Public ReadOnly Title As String
        Public ActiveElement As HtmlElement
        Friend ReadOnly Elements As New List(Of HtmlElement)
        Private ReadOnly handlers As New List(Of EventHandler)

        Friend Sub New(ByVal address As Uri, ByVal html As String)
            Url = address
            Dim m As Match = Regex.Match(html, "<body[^>]*>(.*?)(</body>|$)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Body = New HtmlElement("BODY", "", If(m.Success, m.Groups(1).Value, html))
            Title = HtmlElement.ToText(Regex.Match(html, "<title>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline).Groups(1).Value)
            For Each a As Match In Regex.Matches(Body.InnerHtml, "<a\s([^>]*)>(.*?)</a>|<img\s([^>]*)>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If a.Groups(1).Success Then
                    Elements.Add(New HtmlElement("A", a.Groups(1).Value, a.Groups(2).Value))
                ElseIf Not Elements.Exists(Function(x) x.InnerHtml.Contains(a.Value)) Then
                    Elements.Add(New HtmlElement("IMG", a.Groups(3).Value, ""))
                End If
            Next
            ActiveElement = Body
        End Sub

        Public Sub AttachEventHandler(ByVal eventName As String, ByVal handler As EventHandler)
            ' Event names other than onclick are dropped without error, unlike the real control,
            ' which attaches a handler to any event the document has.
            If eventName.ToLower = "onclick" Then handlers.Add(handler)
        End Sub

        Friend Sub RaiseClick()
            For Each h As EventHandler In handlers.ToArray
                h(Me, EventArgs.Empty)
            Next
        End Sub
    End Class

    Public Class HtmlElement
        Public ReadOnly TagName As String
        Public ReadOnly InnerHtml As String
        Private ReadOnly attributes As String

        Friend Sub New(ByVal tag As String, ByVal attrs As String, ByVal inner As String)
            TagName = tag
            attributes = attrs
            InnerHtml = inner
        End Sub

        ''' <summary>An attribute's value; href and src come back as absolute addresses, as a browser gives them (a local path as file:///).</summary>
        Public Function GetAttribute(ByVal name As String) As String
            Dim m As Match = Regex.Match(attributes, "\b" & name & "\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
            If Not m.Success Then Return ""
            Dim v As String = m.Groups(2).Value & m.Groups(3).Value & m.Groups(4).Value
            If (name.ToLower = "href" OrElse name.ToLower = "src") AndAlso (v.StartsWith("/") OrElse v Like "?:\*") Then v = "file:///" & v.Replace("\", "/").TrimStart("/"c)
            Return v
        End Function

        Public ReadOnly Property InnerText() As String
            Get
                Return ToText(InnerHtml)
            End Get
        End Property

        Public ReadOnly Property OuterText() As String
            Get
                Return InnerText
            End Get
        End Property

        ''' <summary>Text as a browser shows it: source white space collapsed, a line break for br and block ends, no tags.</summary>
        Friend Shared Function ToText(ByVal html As String) As String
            Dim s As String = Regex.Replace(html, "<(script|style)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            s = Regex.Replace(s, "\s+", " ")
            s = Regex.Replace(s, "\s*(<br\s*/?>|</p>|</div>|</li>|</tr>|</h\d>)\s*", vbCrLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            Return Net.WebUtility.HtmlDecode(s).Trim
        End Function
    End Class

    Public Class HtmlWindow
        ''' <summary>
        ''' Does nothing, unlike the real HtmlWindow.ScrollTo, which scrolls the page.
        ''' </summary>
        Public Sub ScrollTo(ByVal p As Drawing.Point)
        End Sub
    End Class
End Namespace
