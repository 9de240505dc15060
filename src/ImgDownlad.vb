' Downloads the resource at ImgUrl and writes it to the local path ImgName, creating or
' overwriting that file; both fields must be set before DownImg is called.
Imports System.Web
Friend Class ImgDownlad
    Friend ImgName As String
    Friend ImgUrl As String
    Sub New()
    End Sub
    Friend Sub DownImg()
        ' Any exception is caught and ignored, so the caller gets no sign that a download failed.
        Try
            Dim request As System.Net.HttpWebRequest
            request = System.Net.HttpWebRequest.Create(ImgUrl)
            Dim response As System.Net.HttpWebResponse
            response = request.GetResponse()
            Dim contentLen As Long
            contentLen = response.ContentLength

            Dim stream As System.IO.Stream
            Dim filestream As System.IO.FileStream
            Dim buffer As Byte()
            stream = response.GetResponseStream()
            filestream = New System.IO.FileStream(ImgName, System.IO.FileMode.Create)
            ' New Byte(1024) holds 1025 bytes; the loop copies chunk by chunk until Read returns
            ' 0.
            buffer = New Byte(1024) {}
            Dim num As Integer
            num = stream.Read(buffer, 0, buffer.Length)
            Do While num > 0
                filestream.Write(buffer, 0, num)
                num = stream.Read(buffer, 0, buffer.Length)
            Loop
            filestream.Close()
            stream.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
