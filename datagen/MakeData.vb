' Builds the program's databases from the text tables beside this file: each <name>.txt becomes the SQLite file
' src/data/<name>.db, encrypted as the program reads it (JmjmFile "in", key FILE_PASSWORD), and the site's update package
' kysb.rar (a zip of each database zipped and encrypted as <name>.rar) with the two extra databases fyzb.db and ckdz.db,
' and the picture catalogue data\imgb.rar from imgb.lst.
' A text table starts with a line "table <name> <column>[:TYPE][*|#] ...": * marks a column stored DcJmJmZf-encoded with
' FILE_PASSWORD, # one encoded with "12345678". The tab-separated rows follow; \N is NULL.
' Run: mono MakeData.exe <datagen folder> <src/data folder> <site telvivik folder>
Imports Mono.Data.Sqlite
Imports System.Linq
Imports telvivik

Module MakeData
    Const KEY As String = "FILE_PASSWORD"

    Sub Main(ByVal args() As String)
        Dim src As String = args(0), dataDir As String = args(1), siteDir As String = args(2)
        Dim work As String = Path.Combine(Path.GetTempPath(), "makedata-" & Guid.NewGuid.ToString("N"))
        Dim kysb As String = Path.Combine(work, "kysb")
        Directory.CreateDirectory(kysb)
        For Each txt As String In Directory.GetFiles(src, "*.txt")
            Dim name As String = Path.GetFileNameWithoutExtension(txt)
            Dim mdb As String = Path.Combine(work, name & ".mdb")
            Build(txt, mdb)
            Dim target As String = If(name = "fyzb" OrElse name = "ckdz", siteDir, dataDir)
            Encrypt(mdb, Path.Combine(work, name & "mi.mdb"), Path.Combine(target, name & ".db"))
            If target Is dataDir Then
                ClsZip.ZipFile(mdb, Path.Combine(work, name & ".rar"))
                Encrypt(Path.Combine(work, name & ".rar"), Path.Combine(work, name & "mi.rar"), Path.Combine(kysb, name & ".rar"))
            End If
            Console.WriteLine(name)
        Next
        ClsZip.ZipDir(kysb, Path.Combine(siteDir, "kysb.rar"))
        ' The picture catalogue: imgb.lst written as GB2312 text imgb.txt, zipped and encrypted as data\imgb.rar.
        Dim catalogue As String = Path.Combine(work, "imgb.txt")
        File.WriteAllText(catalogue, File.ReadAllText(Path.Combine(src, "imgb.lst")).TrimEnd().Replace(vbLf, vbCrLf), Text.Encoding.GetEncoding("gb2312"))
        ClsZip.ZipFile(catalogue, Path.Combine(work, "imgb.zip"))
        File.Move(Path.Combine(work, "imgb.zip"), Path.Combine(work, "imgb.rar"))
        Encrypt(Path.Combine(work, "imgb.rar"), Path.Combine(work, "imgbmi.rar"), Path.Combine(dataDir, "imgb.rar"))
        Directory.Delete(work, True)
    End Sub

    Private Sub Encrypt(ByVal plain As String, ByVal encrypted As String, ByVal target As String)
        If Not JmjmFile(plain, KEY, "in") Then Throw New IOException("JmjmFile " & plain)
        File.Copy(encrypted, target, True)
        File.Delete(encrypted)
    End Sub

    Private Sub Build(ByVal txt As String, ByVal mdb As String)
        Using c As New SqliteConnection("Data Source=" & mdb)
            c.Open()
            Dim table As String = Nothing, cols() As String = Nothing
            Using tr As SqliteTransaction = c.BeginTransaction()
                For Each line As String In File.ReadAllLines(txt)
                    If line.Trim = "" Then Continue For
                    If line.StartsWith("table ") Then
                        Dim f() As String = line.Split(" "c)
                        table = f(1)
                        cols = f.Skip(2).ToArray
                        Dim defs = cols.Select(Function(s) ColName(s) & " " & If(s.Contains(":"), s.Split(":"c)(1).TrimEnd("*"c, "#"c), "TEXT"))
                        Using cmd As New SqliteCommand("create table " & table & " (" & String.Join(", ", defs) & ")", c)
                            cmd.ExecuteNonQuery()
                        End Using
                        Continue For
                    End If
                    Dim values() As String = line.Split(ControlChars.Tab)
                    Using cmd As New SqliteCommand("insert into " & table & " values (" & String.Join(",", cols.Select(Function(s) "?")) & ")", c)
                        For i As Integer = 0 To cols.Length - 1
                            Dim v As Object = If(i < values.Length, values(i), "")
                            If v = "\N" Then
                                v = DBNull.Value
                            ElseIf cols(i).EndsWith("*") Then
                                v = DcJmJmZf(v, 1, KEY)
                            ElseIf cols(i).EndsWith("#") Then
                                v = DcJmJmZf(v, 1, "12345678")
                            ElseIf cols(i).Contains(":INTEGER") Then
                                v = If(v = "", DBNull.Value, CLng(v))
                            End If
                            cmd.Parameters.Add(New SqliteParameter With {.Value = v})
                        Next
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                tr.Commit()
            End Using
        End Using
    End Sub

    Private Function ColName(ByVal spec As String) As String
        Return spec.Split(":"c)(0).TrimEnd("*"c, "#"c)
    End Function

End Module
