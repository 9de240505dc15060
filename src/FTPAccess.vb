Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' 网站的 FTP 访问：登录、换目录、列文件、上传下载
''' </summary>
Public Class FTPAccess
    ''' <summary>
    ''' The control connection goes to port 21 on this host.
    ''' </summary>
    Private Const FTP_HOST As String = "www.mysite.example"
    ' The account is a setting of config.xml, not a literal of the program.
    Private ReadOnly FTP_USER As String = ReadXml(DirPath & "data\config.xml", "FTP用户名", "title")
    Private ReadOnly FTP_PASSWORD As String = ReadXml(DirPath & "data\config.xml", "FTP密码", "title")
    ''' <summary>
    ''' There is one control connection per object, and reader and writer share its stream. Each
    ''' command writes one line and then reads exactly one reply, so the two stay in step.
    ''' </summary>
    Private client As TcpClient
    Private reader As StreamReader
    Private writer As StreamWriter

    ''' <summary>
    ''' 连接并登录，成功返回 True
    ''' </summary>
    Public Function Login() As Boolean
        Try
            client = New TcpClient(FTP_HOST, 21)
            ' A 10-second receive timeout makes a silent server raise an exception inside
            ' ReadReply instead of blocking, and the Catch turns that into False.
            client.ReceiveTimeout = 10000
            reader = New StreamReader(client.GetStream, Encoding.UTF8)
            ' UTF-8 without a byte order mark keeps the first command clean, and each line ends in
            ' CRLF.
            writer = New StreamWriter(client.GetStream, New UTF8Encoding(False)) With {.AutoFlush = True, .NewLine = vbCrLf}
            ' 220 is the server greeting; any other code ends the login.
            If ReadReply() <> 220 Then Return False
            Dim code As Integer = Command("USER " & FTP_USER)
            ' 331 asks for the password. If USER already answers 230, PASS is skipped.
            If code = 331 Then code = Command("PASS " & FTP_PASSWORD)
            If code <> 230 Then Return False
            ' The reply to OPTS UTF8 ON is read but not checked, so servers without it still log
            ' in.
            Command("OPTS UTF8 ON")
            ' Login succeeds only when image type is accepted with 200. Every later transfer on
            ' this connection runs in that type.
            Return Command("TYPE I") = 200
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ChangeDirectory(ByVal path As String) As Boolean
        Try
            ' Only reply 250 counts as success.
            Return Command("CWD " & path) = 250
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 当前目录下的文件名
    ''' </summary>
    Public Function GetFileList(ByVal mask As String) As String()
        Dim names As New List(Of String)
        ' The passive data connection is opened before NLST, because the listing is sent over it.
        Using data As TcpClient = OpenData()
            Dim code As Integer = Command("NLST" & If(String.IsNullOrEmpty(mask), "", " " & mask))
            ' 150 or 125 means data will flow. Any other code leaves the list empty and reads no
            ' further reply.
            If code = 150 OrElse code = 125 Then
                Using sr As New StreamReader(data.GetStream, Encoding.UTF8)
                    Dim s As String = sr.ReadLine
                    While s IsNot Nothing
                        If s <> "" Then names.Add(s)
                        s = sr.ReadLine
                    End While
                End Using
                ' The data connection is closed before the closing reply is read, so the next
                ' command gets its own reply.
                data.Close()
                ReadReply()
            End If
        End Using
        Return names.ToArray
    End Function

    ''' <summary>
    ''' 把当前目录下的 remote 下载为 local
    ''' </summary>
    Public Sub DownloadFile(ByVal remote As String, ByVal local As String, ByVal binary As Boolean)
        Using data As TcpClient = OpenData()
            Dim code As Integer = Command("RETR " & remote)
            If code <> 150 AndAlso code <> 125 Then Throw New IOException("RETR " & remote & ": " & code)
            Using fs As New FileStream(local, FileMode.Create, FileAccess.Write)
                ' Reading ends when the server closes the data connection, which marks the end of
                ' the file.
                data.GetStream.CopyTo(fs)
            End Using
            data.Close()
            ReadReply()
        End Using
    End Sub

    ''' <summary>
    ''' 把本地文件以同名上传到当前目录
    ''' </summary>
    Public Sub UploadFile(ByVal localPath As String, ByVal binary As Boolean)
        Dim name As String = localPath.Substring(Math.Max(localPath.LastIndexOf("\"c), localPath.LastIndexOf("/"c)) + 1)
        Using data As TcpClient = OpenData()
            Dim code As Integer = Command("STOR " & name)
            If code <> 150 AndAlso code <> 125 Then Throw New IOException("STOR " & name & ": " & code)
            Using fs As New FileStream(localPath, FileMode.Open, FileAccess.Read)
                ' Closing the data connection below tells the server the file has ended. Only
                ' after that does it send 226, which confirms the store.
                fs.CopyTo(data.GetStream)
            End Using
            data.Close()
            If ReadReply() <> 226 Then Throw New IOException("STOR " & name)
        End Using
    End Sub

    Public Sub CloseConnection()
        Try
            If client IsNot Nothing Then client.Close()
        Catch ex As Exception
        End Try
        ' reader and writer still refer to the old stream; Login creates new ones.
        client = Nothing
    End Sub

    Public Sub QUIT()
        Try
            ' The reply to QUIT is read but ignored, and errors on a dropped connection are
            ' swallowed before closing.
            If client IsNot Nothing Then Command("QUIT")
        Catch ex As Exception
        End Try
        CloseConnection()
    End Sub

    Private Function Command(ByVal line As String) As Integer
        writer.WriteLine(line)
        Return ReadReply()
    End Function

    ''' <summary>
    ''' 读一个应答（含多行应答），返回应答码
    ''' </summary>
    Private Function ReadReply() As Integer
        Dim s As String = reader.ReadLine
        ' A closed connection, or a line too short to hold a three-digit code, raises an
        ' exception.
        If s Is Nothing OrElse s.Length < 3 Then Throw New IOException("FTP connection closed")
        Dim code As String = s.Substring(0, 3)
        ' A line like "211-" opens a multi-line reply. It ends at a line with the same code
        ' followed by a space, or the code alone, so "211-Features" … "211 End" returns 211.
        If s.Length > 3 AndAlso s(3) = "-"c Then
            Do
                s = reader.ReadLine
            Loop Until s Is Nothing OrElse (s.StartsWith(code) AndAlso (s.Length = 3 OrElse s(3) = " "c))
        End If
        Return CInt(code)
    End Function

    ''' <summary>
    ''' 被动方式打开数据连接
    ''' </summary>
    Private Function OpenData() As TcpClient
        ' PASV is written directly rather than through Command, because the text of its reply is
        ' needed, not only the code.
        writer.WriteLine("PASV")
        Dim s As String = reader.ReadLine
        If s Is Nothing OrElse Not s.StartsWith("227") Then Throw New IOException("PASV: " & s)
        Dim p() As String = s.Substring(s.IndexOf("("c) + 1).Split(")"c)(0).Split(","c)
        Return New TcpClient(String.Join(".", p, 0, 4), CInt(p(4)) * 256 + CInt(p(5)))
    End Function
End Class
