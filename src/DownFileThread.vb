''' <summary>
''' 后台下载文件：把 urlfile 下载为 bdfile，出错不提示
''' </summary>
Public Class DownFileThread
    Public urlfile As String
    Public bdfile As String

    Public Sub down()
        ' Set urlfile and bdfile first; any download error, including a bad URL, is silently
        ' dropped.
        Try
            Dim wc As New System.Net.WebClient
            wc.DownloadFile(urlfile, bdfile)
        Catch ex As Exception
        End Try
    End Sub
End Class
