Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' 文件压缩解压（ZIP 格式，扩展名可为 .rar、.tif）
''' </summary>
Public Class ClsZip
    ''' <summary>
    ''' 把一个文件压缩为 zipFile，包内名称为源文件名
    ''' </summary>
    Public Shared Function ZipFile(ByVal srcFile As String, ByVal zipName As String) As Boolean
        ' Any exception, such as a missing source file, turns into False, and a partly written zip
        ' can be left at zipName.
        Try
            ' The entry name is the text after the last backslash or slash, so either separator
            ' works; with neither, both LastIndexOf calls give -1 and the whole string becomes the
            ' name.
            Dim entryName As String = srcFile.Substring(Math.Max(srcFile.LastIndexOf("\"c), srcFile.LastIndexOf("/"c)) + 1)
            ' FileMode.Create replaces an existing archive of the same name.
            Using zs As New ZipOutputStream(New FileStream(zipName, FileMode.Create, FileAccess.Write))
                ' Compression level on SharpZipLib's 0–9 scale.
                zs.SetLevel(6)
                zs.PutNextEntry(New ZipEntry(entryName) With {.DateTime = DateTime.Now})
                Using fs As New FileStream(srcFile, FileMode.Open, FileAccess.Read)
                    fs.CopyTo(zs)
                End Using
                zs.CloseEntry()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 把 zipFile 解压到目录 destDir（没有就建），覆盖同名文件
    ''' </summary>
    Public Shared Function UnZipFile(ByVal zipFile As String, ByVal destDir As String) As Boolean
        Try
            ' A backslash is added so entry names can be appended directly; a destDir already
            ' ending in "/" is kept as it is.
            If Not (destDir.EndsWith("\") OrElse destDir.EndsWith("/")) Then destDir &= "\"
            Directory.CreateDirectory(destDir)
            Using zs As New ZipInputStream(New FileStream(zipFile, FileMode.Open, FileAccess.Read))
                Dim entry As ZipEntry = zs.GetNextEntry
                While entry IsNot Nothing
                    ' Archive names use "/", which is turned into backslashes so the LastIndexOf
                    ' below finds the folder part.
                    Dim target As String = destDir & entry.Name.Replace("/", "\")
                    If entry.IsDirectory Then
                        Directory.CreateDirectory(target)
                    Else
                        Dim sep As Integer = target.LastIndexOf("\"c)
                        ' Parent folders are made before the file, because an archive need not
                        ' hold separate directory entries.
                        If sep > 0 Then Directory.CreateDirectory(target.Substring(0, sep))
                        Using fs As New FileStream(target, FileMode.Create, FileAccess.Write)
                            zs.CopyTo(fs)
                        End Using
                    End If
                    entry = zs.GetNextEntry
                End While
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 把目录 srcDir 下的文件压缩为 zipFile，包内路径相对于 srcDir
    ''' </summary>
    Public Shared Function ZipDir(ByVal srcDir As String, ByVal zipName As String) As Boolean
        Try
            ' The root has no trailing separator, so Substring(root.Length + 1) below cuts the
            ' root and one separator: root "C:\w\kysb" and file "C:\w\kysb\a.rar" give entry
            ' "a.rar".
            Dim root As String = Path.GetFullPath(srcDir).TrimEnd("\"c, "/"c)
            Using zs As New ZipOutputStream(New FileStream(zipName, FileMode.Create, FileAccess.Write))
                zs.SetLevel(6)
                For Each f As String In Directory.GetFiles(root, "*", SearchOption.AllDirectories)
                    ' Subfolders are kept in the entry name with "/", which UnZipFile turns back
                    ' into backslashes.
                    zs.PutNextEntry(New ZipEntry(Path.GetFullPath(f).Substring(root.Length + 1).Replace("\", "/")) With {.DateTime = DateTime.Now})
                    Using fs As New FileStream(f, FileMode.Open, FileAccess.Read)
                        fs.CopyTo(zs)
                    End Using
                    zs.CloseEntry()
                Next
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
