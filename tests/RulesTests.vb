Imports Mono.Data.Sqlite
Imports telvivik

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The rules that the searches and the data files rest on: the word and file codecs, config.xml, ZIP and DataSeek.</summary>
Public Class RulesTests
    ''' <summary>
    ''' Each test instance works in its own folder under the temp path, so files left by one test
    ''' never meet another's; the data subfolder is made in the constructor because most tests write
    ''' there.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "telvivik-rules-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(dir, "data"))
    End Sub

    <Fact>
    Public Sub WordCodecMapsEachIdeographAloneAndLeavesTheRest()
        ' The sample mixes idioms, a full-width comma and ASCII letters, a quote and a digit, so
        ' one string covers both the characters the codec maps and those it leaves alone.
        Const plain As String = "安安稳稳，一帆风顺,ab'1"
        Dim enc As String = DcJmJmZf(plain, 1, "FILE_PASSWORD")
        ' Equal length shows that each character maps to exactly one character; mode 1 encodes and
        ' mode 2 turns the result back into the plain text.
        Assert.Equal(plain.Length, enc.Length)
        Assert.Equal(plain, DcJmJmZf(enc, 2, "FILE_PASSWORD"))
        ' Encoding each character alone must match its place in the whole-string result, so the
        ' mapping does not depend on neighbours or position.
        For i As Integer = 0 To plain.Length - 1
            Assert.Equal(enc(i).ToString, DcJmJmZf(plain(i).ToString, 1, "FILE_PASSWORD"))
        Next
        ' Index 4 is the full-width comma and index 9 onward is ",ab'1"; both pass through
        ' unchanged.
        Assert.Equal("，,ab'1", enc.Substring(4, 1) & enc.Substring(9))
        Assert.NotEqual(plain(0), enc(0))
        ' Encoding encoded text again returns it unchanged, so every output character is one the
        ' codec leaves alone; a different key gives a different result.
        Assert.Equal(enc, DcJmJmZf(enc, 1, "FILE_PASSWORD"))
        Assert.NotEqual(enc, DcJmJmZf(plain, 1, "12345678"))
        Assert.Equal("", DcJmJmZf(DBNull.Value, 2, "FILE_PASSWORD"))
    End Sub

    <Fact>
    Public Sub FileCodecInThenOutGivesTheSameBytes()
        Dim f As String = Path.Combine(dir, "data", "x.rar")
        ' The array holds 100001 bytes of seeded random data, so the content is the same on every
        ' run.
        Dim bytes(100000) As Byte
        Call New Random(7).NextBytes(bytes)
        File.WriteAllBytes(f, bytes)
        ' "in" writes a copy with "mi" inserted before the extension; "out" on that copy appends
        ' "me", so x.rar becomes xmi.rar and then xmime.rar.
        Assert.True(JmjmFile(f, "FILE_PASSWORD", "in"))
        Dim mi As String = Path.Combine(dir, "data", "xmi.rar")
        Assert.NotEqual(bytes, File.ReadAllBytes(mi))
        Assert.True(JmjmFile(mi, "FILE_PASSWORD", "out"))
        Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(dir, "data", "xmime.rar")))
        Assert.False(JmjmFile(Path.Combine(dir, "nothing.db"), "FILE_PASSWORD", "out"))
    End Sub

    <Fact>
    Public Sub ConfigKeysAreReadWrittenAndAdded()
        Dim f As String = Path.Combine(dir, "data", "config.xml")
        File.WriteAllText(f, "<config><是否多媒体 title=""DMT""/></config>")
        Assert.Equal("DMT", ReadXml(f, "是否多媒体", "title"))
        Assert.Equal("", ReadXml(f, "版本号", "title"))
        Assert.True(ModifyXml(f, "是否多媒体", "title", "WB"))
        ' A key that is not yet in the file is added; written with Nothing, it then reads back as
        ' empty.
        Assert.True(ModifyXml(f, "背景图目录", "title", Nothing))
        Assert.Equal("WB", ReadXml(f, "是否多媒体", "title"))
        Assert.Equal("", ReadXml(f, "背景图目录", "title"))
        ' A missing file reads as empty for every key and cannot be written, so ModifyXml returns
        ' False.
        Assert.Equal("", ReadXml(Path.Combine(dir, "none.xml"), "是否多媒体", "title"))
        Assert.False(ModifyXml(Path.Combine(dir, "none.xml"), "是否多媒体", "title", "WB"))
    End Sub

    <Fact>
    Public Sub ZipRoundTripsAFileAndAFolder()
        Dim src As String = Path.Combine(dir, "abcd.mdb")
        File.WriteAllText(src, "词库")
        Assert.True(ClsZip.ZipFile(src, Path.Combine(dir, "abcd.rar")))
        ' The second argument is taken as a folder, even with an .xml name, and the entry is
        ' written inside it under its own name.
        Assert.True(ClsZip.UnZipFile(Path.Combine(dir, "abcd.rar"), Path.Combine(dir, "out.xml")))
        Assert.Equal("词库", File.ReadAllText(Path.Combine(dir, "out.xml", "abcd.mdb")))
        Directory.CreateDirectory(Path.Combine(dir, "kysb"))
        File.WriteAllText(Path.Combine(dir, "kysb", "hzck.rar"), "z")
        Assert.True(ClsZip.ZipDir(Path.Combine(dir, "kysb"), Path.Combine(dir, "kysb.rar")))
        ' The folder's files are stored relative to it, so hzck.rar lands directly in data and not
        ' under a kysb subfolder.
        Assert.True(ClsZip.UnZipFile(Path.Combine(dir, "kysb.rar"), Path.Combine(dir, "data") & "\"))
        Assert.Equal("z", File.ReadAllText(Path.Combine(dir, "data", "hzck.rar")))
        Assert.False(ClsZip.UnZipFile(Path.Combine(dir, "none.rar"), dir))
    End Sub

    <Fact>
    Public Sub DataSeekRunsTheJetShapesOnAnEncryptedCopy()
        ' The test database is built with SQLite under an .mdb name, and each CM value is stored
        ' already encoded, as the data files hold it.
        Dim plain As String = Path.Combine(dir, "data", "tseek.mdb")
        Using c As New SqliteConnection("Data Source=" & plain)
            c.Open()
            Using cmd As New SqliteCommand("create table hzck (ID integer, YM text, CM text, FL2 text)", c)
                cmd.ExecuteNonQuery()
            End Using
            Dim n As Integer = 1
            For Each w As String In {"安安稳稳", "一帆风顺", "顺水推舟"}
                Using cmd As New SqliteCommand("insert into hzck values (?,?,?,'C')", c)
                    cmd.Parameters.Add(New SqliteParameter With {.Value = n})
                    cmd.Parameters.Add(New SqliteParameter With {.Value = "ym" & n})
                    cmd.Parameters.Add(New SqliteParameter With {.Value = DcJmJmZf(w, 1, "FILE_PASSWORD")})
                    cmd.ExecuteNonQuery()
                End Using
                n += 1
            Next
        End Using
        ' The encrypted copy is renamed to tseek.db and the plain file deleted, so DataSeek must
        ' find the .db beside the .mdb name it is given and decode it itself.
        Assert.True(JmjmFile(plain, "FILE_PASSWORD", "in"))
        File.Move(Path.Combine(dir, "data", "tseekmi.mdb"), Path.Combine(dir, "data", "tseek.db"))
        File.Delete(plain)
        ' DataSeek reads these two shared fields; they are saved here and restored in Finally so
        ' later tests keep the app's values.
        Dim cache As String = SjkLsWjj, fs As String = CxFs
        SjkLsWjj = dir & "\"
        CxFs = "记录号"
        Try
        Dim db As String = dir & "\data\tseek.mdb"
        ' Keys are encoded like the stored words; because each ideograph maps alone, mid, right,
        ' len and instr give the same positions on encoded text as on plain text.
        Dim k As Func(Of String, String) = Function(s) DcJmJmZf(s, 1, "FILE_PASSWORD")
        ' Only the second word, 一帆风顺, has 帆 in position 2, so the first row found has ID 2.
        Assert.True(DataSeek(db, "hzck", "select ID,CM from hzck where ( mid(CM,2,1)= '" & k("帆") & "')"))
        Assert.Equal(2L, MdbRow(0))
        ' 顺水推舟 is the only four-character word ending in 舟, giving ID 3.
        Assert.True(DataSeek(db, "hzck", "select ID from hzck where ( right(CM,1)= '" & k("舟") & "' and len(CM)= 4)"))
        Assert.Equal(3L, MdbRow(0))
        ' The stored YM is lower-case ym1, so this match also shows that like ignores ASCII case.
        Assert.True(DataSeek(db, "hzck", "select ID from hzck where (instr(CM,'" & k("稳稳") & "') > 0 and YM like 'YM1%')"))
        Assert.Equal(1L, MdbRow(0))
        Assert.True(DataSeek(db, "hzck", "select ID from hzck where ( mid(CM,1,2)= '" & k("顺水") & "')"))
        ' No row has ID 9, and an empty result gives False.
        Assert.False(DataSeek(db, "hzck", "select ID from hzck where (ID = 9)"))
        ' The decoded copy is kept in SjkLsWjj under the database's base name with a .gif
        ' extension.
        Assert.True(File.Exists(dir & "/tseek.gif"))
        Finally
            SjkLsWjj = cache : CxFs = fs
        End Try
    End Sub
End Class
