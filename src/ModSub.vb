Imports System.Runtime.InteropServices
Imports System.Web
Imports System.Text
Imports System.Data.OleDb
Imports System.Threading
Imports System.Xml
Imports System.IO
Imports System.Drawing.Imaging


''' <summary>
''' Supplies the shared routines of a word-study program: querying encrypted Access databases, FTP
''' and HTTP downloads, loading per-word image packages, lyrics, and a registration check. DataSeek
''' is the hub for data access. It decodes a database into a cache folder and leaves its result in
''' the module-level MdbTable and MdbRow, which callers read straight after the call; each later
''' query replaces them. A word package is a zip archive stored as image\&lt;key&gt;.tif.
''' GetCmdForXml unzips it and reads its text fields, then GetTpForXml reads its image settings and
''' deletes the unpacked folder. Most routines read and write shared state such as Word, CxFs and
''' DmtmsYN, and the controls of the MeNet and MeGame forms.
''' </summary>
Module ModSub
    ''' <summary>
    ''' The single WebClient used by DownBackImgForUrl; WithEvents connects its progress and
    ''' completion events to the two handlers further down.
    ''' </summary>
    Private WithEvents myWebclient As New System.Net.WebClient()
    ''' <summary>
    ''' 一次性将ftp文件名列表读入到txt文件中
    ''' </summary>
    ''' <param name="netPath">网络文件路径及目录名称</param>
    ''' <remarks></remarks>
    Friend Sub GetNetFileNameListForFTP(ByVal netPath As String)
        ' Progress values 5, 10, 20 and 80 mark login, the directory change, the listing and the
        ' file write; the bar returns to 0 only when login succeeded, because the reset sits
        ' inside that branch.
        MeNet.ProgressBar1.Value = 5
        Dim fc As FTPAccess = New FTPAccess()
        Dim success As Boolean = fc.Login()
        Dim directory As String = Nothing
        MeNet.ProgressBar1.Value = 10
        If success = True Then
            ' The directory is taken relative to the server's /wwwroot, so netPath names a
            ' subfolder under it.
            success = fc.ChangeDirectory("/wwwroot/" & netPath)
            If success = True Then
                ' directory is still Nothing here, so the listing covers the directory just
                ' changed into.
                Dim fileArray As String() = fc.GetFileList(directory)
                MeNet.ProgressBar1.Value = 20
                ' Any error while writing the file is swallowed; the bar then stays at 20, but the
                ' FTP session below is still closed.
                Try
                    ' The list always goes to the same fixed file on drive D, recreated on each
                    ' call, one name per line in UTF-16 (Encoding.Unicode).
                    Dim strPath As String = "d:\sourcelist.txt"
                    Dim fs As New System.IO.FileStream(strPath, IO.FileMode.Create)
                    Dim sw As New System.IO.StreamWriter(fs, Encoding.Unicode)
                    For i As Integer = 0 To UBound(fileArray)
                        sw.WriteLine(fileArray(i))
                    Next
                    sw.Flush()
                    sw.Close()
                    fs.Close()
                    MeNet.ProgressBar1.Value = 80
                Catch w As Exception
                End Try

            End If
            ' Both close calls run whether or not the directory change succeeded.
            fc.CloseConnection()
            fc.QUIT()
            MeNet.ProgressBar1.Value = 0
        End If

    End Sub
    ''' <summary>
    ''' 将手册图片保存到本地
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SavePzwj()
        ' Regenerates the current word's image package. The old .tif is removed first, and
        ' imgToXml is then asked to build a new one only when the background file at BackImgBdPath
        ' exists; otherwise the user sees the no-background message and the old package stays
        ' deleted.
        Try
            MeNet.ProgressBar1.Visible = True
            MeNet.ProgressBar1.Value = 10
            Dim tifFile As String = Nothing
            ' In 英语 mode packages are keyed by the text of the grid's current cell; in every other
            ' mode by the numeric Word.ID, so ID 42 gives image\42.tif.
            If CxFs = "英语" Then
                tifFile = DirPath & "image\" & MeNet.DataGridView1.CurrentCell.Value & ".tif"
            Else
                tifFile = DirPath & "image\" & Word.ID.ToString & ".tif"
            End If

            If IO.File.Exists(tifFile) Then
                IO.File.Delete(tifFile)
            End If
            MeNet.ProgressBar1.Value = 40

            If IO.File.Exists(BackImgBdPath) Then
                imgToXml()
                MeNet.ProgressBar1.Value = 100
            Else
                MeNet.mnuText.Text = "无新背景图，更新失败！"
            End If

        Catch ex As Exception
            MeNet.mnuText.Text = "更新失败！"
        End Try
        ' Runs after both success and failure, so the bar always ends at zero.
        MeNet.ProgressBar1.Value = 0
    End Sub

    ''' <summary>
    ''' 将压缩文件分解成xml,pic,music并载入词库
    ''' </summary>
    ''' <param name="str">压缩文件名</param>
    ''' <remarks></remarks>
    Friend Sub DownZipCl(ByVal str As String)
        ' Turns a downloaded str.zip into the str.tif name that the rest of the module loads; the
        ' content stays a zip archive, which GetCmdForXml later unzips.
        Dim tifFile As String = DirPath & "image\" & str & ".tif"
        Try
            If System.IO.File.Exists(tifFile) Then
                tifFile = DirPath & "image\" & str & ".zip"
                If System.IO.File.Exists(tifFile) Then
                    ' VB's Rename raises when the target exists, so an existing .tif is deleted
                    ' first, and only when a replacement .zip is really present.
                    System.IO.File.Delete(DirPath & "image\" & str & ".tif")
                    Rename(tifFile, DirPath & "image\" & str & ".tif")
                End If
            Else
                ' With neither a .tif nor a .zip nothing changes; any file error is swallowed by
                ' the empty Catch.
                tifFile = DirPath & "image\" & str & ".zip"
                If System.IO.File.Exists(tifFile) Then
                    Rename(tifFile, DirPath & "image\" & str & ".tif")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' 删除原图像文件
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub DelYwWj()
        ' Acts only in DMT mode; each subfolder of image\ is a package folder unpacked by
        ' GetCmdForXml.
        If DmtmsYN = "DMT" Then
            Dim dirName As String
            For Each dirName In My.Computer.FileSystem.GetDirectories(DirPath & "image\")
                If dirName <> Nothing Then
                    ' Only top-level .xml files are removed, and Directory.Delete below is
                    ' non-recursive, so it throws if anything else remains; no Catch here stops
                    ' that exception from reaching the caller.
                    Dim fileList As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(dirName, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.xml")
                    Dim s(fileList.Count - 1) As String
                    Dim i As Integer
                    For i = 0 To fileList.Count - 1
                        System.IO.File.Delete(fileList(i))
                    Next
                    IO.Directory.Delete(dirName)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' 自动存储默认词组编著
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub AutoSaveCmpz()
        ' Skipped while SeekImgRun is set. A package is built only for a word that has none yet
        ' and only when a background file exists, so an existing .tif is never overwritten here;
        ' SavePzwj does that.
        If DmtmsYN = "DMT" AndAlso Not SeekImgRun Then
            If DmtmsYN = "DMT" AndAlso AutoSaveYN Then
                If CxFs = "英语" Then
                    If Word.cm <> Nothing Then
                        Dim cm As String = Word.cm
                        ' "+" and brackets are stripped, so a compound code such as "un+(happy)"
                        ' maps to the file name unhappy.tif.
                        cm = cm.Replace("+", "")
                        cm = cm.Replace("(", "")
                        cm = cm.Replace(")", "")
                        ' Phrases containing a space, and words that GetWordType classifies as
                        ' "Hz", get no automatic package.
                        If InStr(cm, " ") <> 0 Then Exit Sub
                        Dim curType As String = GetWordType(cm)
                        If curType = "Hz" Then Exit Sub
                        Dim tifFile As String = DirPath & "image\" & cm & ".tif"
                        If IO.File.Exists(tifFile) = False AndAlso IO.File.Exists(BackImgBdPath) Then
                            imgToXml()
                        End If
                    End If
                Else
                    ' An ID of -1 is treated as meaning there is no current word.
                    If Word.ID <> -1 Then
                        Dim tifFile As String = DirPath & "image\" & Word.ID.ToString & ".tif"
                        If IO.File.Exists(tifFile) = False AndAlso IO.File.Exists(BackImgBdPath) Then
                            imgToXml()
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' 获取字的解释
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub GetCmfjZfYy(ByVal n As Integer)
        ' Splits Word.cm on "+" and appends to Word.py, after a "|" separator, the meaning of each
        ' part; "re+build" gives py & "|" & meaning(re) & "+" & meaning(build). The first part is
        ' looked up in FormNet.yyqzcm and the last in yyhzcm, then any part in yycgcm, each time
        ' taking the meaning at the same index of the matching cy array. When no list matches,
        ' zhck.mdb is queried.
        Dim cm As String = Word.cm
        Dim cmArr() As String = cm.Split("+")
        Dim i As Integer, m As Integer, str As String
        ' The "|" is appended even when cm has no "+"; in that case only Word.size is computed
        ' below.
        Word.py = Word.py & "|"
        If cmArr.Length > 1 Then
            Dim cmAl As Integer = UBound(cmArr)
            Try
                For i = 0 To cmAl
                    str = cmArr(i)
                    str = str.Replace("(", "")
                    str = str.Replace(")", "")
                    ' With at least two parts cmAl is 1 or more, so Case 0 and Case cmAl never
                    ' select the same index.
                    Select Case i
                        Case 0
                            m = Array.IndexOf(FormNet.yyqzcm, str)
                            If m >= 0 Then
                                Word.py = Word.py & FormNet.yyqzcy(m) & "+"
                            Else
                                m = Array.IndexOf(FormNet.yycgcm, str)
                                If m >= 0 Then
                                    Word.py = Word.py & FormNet.yycgcy(m) & "+"
                                Else
                                    ' Quotes are doubled so the code can sit inside the SQL
                                    ' literal; DataSeek may still insert a category filter before
                                    ' the closing bracket.
                                    Dim mdbSql As String = "select CY from zhck where (CM = '" & Replace(str, "'", "''") & "')"
                                    Dim sMrg As Boolean = DataSeek(DirPath & "data\" & "zhck.mdb", "zhck", mdbSql)
                                    If sMrg = True Then
                                        Dim dataCount As Int16 = MdbTable.Rows.Count
                                        ' A meaning is added only when exactly one row matches, so
                                        ' several rows add nothing. A failed query adds the 未知
                                        ' marker, and DataSeek also reports zero rows as a
                                        ' failure.
                                        If dataCount = 1 Then
                                            MdbRow = MdbTable.Rows(0)
                                            Word.py = Word.py & DcJmJmZf(MdbRow.Item(0), 2, YSMM) & "+"
                                        End If
                                        MdbTable.Dispose()
                                        MdbRow.Delete()
                                    Else
                                        Word.py = Word.py & "未知 +"
                                    End If
                                End If
                            End If

                        Case cmAl
                            m = Array.IndexOf(FormNet.yyhzcm, str)
                            If m >= 0 Then
                                Word.py = Word.py & FormNet.yyhzcy(m) & "+"
                            Else
                                m = Array.IndexOf(FormNet.yycgcm, str)
                                If m >= 0 Then
                                    Word.py = Word.py & FormNet.yycgcy(m) & "+"
                                Else
                                    Dim mdbSql As String = "select CY from zhck where (CM = '" & Replace(str, "'", "''") & "')"
                                    Dim sMrg As Boolean = DataSeek(DirPath & "data\" & "zhck.mdb", "zhck", mdbSql)
                                    If sMrg = True Then
                                        Dim dataCount As Int16 = MdbTable.Rows.Count
                                        If dataCount = 1 Then
                                            MdbRow = MdbTable.Rows(0)
                                            Word.py = Word.py & DcJmJmZf(MdbRow.Item(0), 2, YSMM) & "+"
                                        End If
                                        MdbTable.Dispose()
                                        MdbRow.Delete()
                                    Else
                                        Word.py = Word.py & "未知 +"
                                    End If
                                End If
                            End If

                        ' Middle parts skip the first-part and last-part lists and go straight to
                        ' the common list.
                        Case Else
                            m = Array.IndexOf(FormNet.yycgcm, str)
                            If m >= 0 Then
                                Word.py = Word.py & FormNet.yycgcy(m) & "+"
                            Else
                                Dim mdbSql As String = "select CY from zhck where (CM = '" & Replace(str, "'", "''") & "')"
                                Dim sMrg As Boolean = DataSeek(DirPath & "data\" & "zhck.mdb", "zhck", mdbSql)
                                If sMrg = True Then
                                    Dim dataCount As Int16 = MdbTable.Rows.Count
                                    If dataCount = 1 Then
                                        MdbRow = MdbTable.Rows(0)
                                        Word.py = Word.py & DcJmJmZf(MdbRow.Item(0), 2, YSMM) & "+"
                                    End If
                                    MdbTable.Dispose()
                                    MdbRow.Delete()
                                Else
                                    Word.py = Word.py & "未知 +"
                                End If
                            End If
                    End Select
                Next

                ' The final "+" separator is dropped, so "|a+b+" becomes "|a+b".
                If Word.py <> Nothing Then
                    If Right(Word.py, 1) = "+" Then
                        Word.py = Mid(Word.py, 1, Word.py.Length - 1)
                    End If
                    ' FormTitle takes column 3 of row n of WordInfor when column 4 of that row is
                    ' set.
                    If WordInfor(n, 4) <> Nothing Then FormTitle = WordInfor(n, 3)
                End If
            Catch w As Exception
            End Try
        Else
            ' Single-part codes are not decomposed; they are only measured in 50-point Times New
            ' Roman.
            Word.size = GetWordSize(Word.cm, New System.Drawing.Font("Times New Roman", 50))
        End If

    End Sub
    ''' <summary>
    ''' 根据需要读取英语例句
    ''' </summary>
    ''' <param name="cellValue">选中的单元格值-字或词</param>
    ''' <remarks></remarks>
    Friend Sub GetYyLj(ByVal cellValue As String)
        ' Picks a random example sentence that contains cellValue and stores the English line, a
        ' line break and the translation in Word.zj. Three patterns are tried in turn: the word
        ' between spaces, the word before a full stop, and the word followed by a space. The next
        ' pattern runs only when the previous query failed, which DataSeek also reports for zero
        ' rows; when all three fail, Word.zj keeps its old value.
        Dim sql As String, DataOK As Boolean, nums As Integer
        sql = "select YY,HY from yydj where (instr(YY, ' " & Replace(cellValue, "'", "''") & " ') > 0)"
        DataOK = DataSeek(DirPath & "data\" & "yyjz.mdb", "yydj", sql)
        If DataOK = True Then
            nums = MdbTable.Rows.Count
            If nums > 0 Then
                Randomize()
                ' Rnd returns a value in [0, 1), so with 7 rows n ranges from 0 to 6.
                Dim n As Integer = Int(Rnd() * nums)
                MdbRow = MdbTable.Rows(n)
                Word.zj = MdbRow.Item(0) & vbCrLf & MdbRow.Item(1)
                MdbTable.Dispose()
                MdbRow.Delete()
            End If
        Else
            sql = "select YY,HY from yydj where (instr(YY, ' " & Replace(cellValue, "'", "''") & ".') > 0)"
            DataOK = DataSeek(DirPath & "data\" & "yyjz.mdb", "yydj", sql)
            If DataOK = True Then
                nums = MdbTable.Rows.Count
                If nums > 0 Then
                    Randomize()
                    Dim n As Integer = Int(Rnd() * nums)
                    MdbRow = MdbTable.Rows(n)
                    Word.zj = MdbRow.Item(0) & vbCrLf & MdbRow.Item(1)
                    MdbTable.Dispose()
                    MdbRow.Delete()
                End If
            Else
                ' This pattern also matches the end of longer words ("cat " inside "concat "), so
                ' the row is kept only when the sentence's first word equals cellValue.
                sql = "select YY,HY from yydj where (instr(YY,'" & Replace(cellValue, "'", "''") & " ') > 0)"
                DataOK = DataSeek(DirPath & "data\" & "yyjz.mdb", "yydj", sql)
                If DataOK = True Then
                    nums = MdbTable.Rows.Count
                    If nums > 0 Then
                        Randomize()
                        Dim n As Integer = Int(Rnd() * nums)
                        MdbRow = MdbTable.Rows(n)
                        Dim lj As String = MdbRow.Item(0)
                        If Mid(lj, 1, InStr(lj, " ") - 1) = cellValue Then
                            Word.zj = MdbRow.Item(0) & vbCrLf & MdbRow.Item(1)
                        End If
                        MdbTable.Dispose()
                        MdbRow.Delete()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' 获取同根词
    ''' </summary>
    ''' <param name="cellValue">选中的单元格值-字或词</param>
    ''' <remarks></remarks>
    Friend Sub GetYyTgc(ByVal cellValue As String)
        ' Values shorter than three characters leave CyjlStr unchanged.
        If cellValue.Length >= 3 Then
            CyjlStr = Nothing
            Dim sql As String, DataOK As Boolean, nums As Integer
            ' instr finds cellValue anywhere in CM, and the loop then keeps entries that start or
            ' end with it; for "kind" it keeps "kindness" and "unkind" but drops "unkindly".
            sql = "select CM,CY from zhck where (instr(CM,'" & Replace(cellValue, "'", "''") & "') > 0)"
            DataOK = DataSeek(DirPath & "data\" & "zhck.mdb", "zhck", sql)
            If DataOK = True Then
                nums = MdbTable.Rows.Count
                For i As Integer = 0 To nums - 1
                    MdbRow = MdbTable.Rows(i)
                    Dim str1 As String = MdbRow.Item(0)
                    If Mid(str1, 1, cellValue.Length) = cellValue OrElse Right(str1, cellValue.Length) = cellValue Then
                        ' The word itself is excluded, and each kept entry adds a line of the form
                        ' "word :  meaning".
                        If str1 <> cellValue Then
                            Dim str2 As String = DcJmJmZf(MdbRow.Item(1), 2, YSMM)
                            CyjlStr = CyjlStr & str1 & " :  " & str2 & vbCrLf
                        End If

                    End If
                Next
            End If


        End If
    End Sub
    ''' <summary>
    ''' 获取英语词句
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub GetEngJz(ByVal n As Integer)
        ' Computes the horizontal position of each word of Word.cm into FormGame.dcwz: row i holds
        ' the left offset in column 0 and the word in column 1.
        Dim Font As Font = New Font("Times New Roman", 16, FontStyle.Bold)
        Dim j0, i As Integer
        Dim hzsize As SizeF
        Dim cm As String = Word.cm
        ' Punctuation and "'s" become spaces, and runs of spaces are squeezed twice, so up to four
        ' spaces collapse to one; longer runs still yield empty entries after Split.
        cm = Replace(cm, ";", " ")
        cm = Replace(cm, "/", " ")
        cm = Replace(cm, ",", " ")
        cm = Replace(cm, ":", " ")
        cm = Replace(cm, ".", " ")
        cm = Replace(cm, "(", " ")
        cm = Replace(cm, ")", " ")
        cm = Replace(cm, "'s", " ")
        cm = Replace(cm, Space(2), " ")
        cm = Replace(cm, Space(2), " ")
        Dim cmArr() As String = cm.Split(" ")
        ' Rows run from 0 to cmArr.Length: one per word plus a trailing row filled after the loop.
        ReDim FormGame.dcwz(cmArr.Length, 1)

        ' Every character is assumed to be as wide as "a" in 16-point bold Times New Roman.
        hzsize = GetWordSize("a", Font)

        For i = 0 To UBound(cmArr)
            j0 = 0
            For k As Integer = 0 To i - 1
                j0 = j0 + Len(cmArr(k))
            Next
            If SCREEN_W <= 1024 Then
                ' j0 counts the letters of the earlier words and i the spaces between them. For
                ' "take off", "off" starts at 30 + (4+1)*635*(charWidth/SCREEN_W). Screens up to
                ' 1024 pixels wide use the factor 635 and wider ones use 900.
                FormGame.dcwz(i, 0) = 30 + ((j0 + i) * 635) * (hzsize.Width / SCREEN_W)
            Else
                FormGame.dcwz(i, 0) = 30 + ((j0 + i) * 900) * (hzsize.Width / SCREEN_W)
            End If
            FormGame.dcwz(i, 1) = cmArr(i)
        Next
        ' After the loop i equals cmArr.Length and j0 still holds the letter count before the last
        ' word; this extra row always uses the factor 900.
        FormGame.dcwz(i, 0) = 30 + ((j0 + i) * 900) * (hzsize.Width / SCREEN_W)
    End Sub
    ''' <summary>
    ''' 查询相似的词
    ''' </summary>
    ''' <param name="Word">输入的待查词</param>
    ''' <remarks></remarks>
    Friend Sub SeekXsdc(ByVal Word As String, ByRef arrXsdc() As String)
        ' Fills arrXsdc with "word  meaning" entries spelled close to Word, taken from zhck rows
        ' whose length is within one of Word's. Same-length words differing in one position come
        ' first. If there are fewer than 7, words one letter longer that begin with Word or
        ' continue it after one leading letter are added. If there are still fewer than 7, words
        ' equal to Word minus its first or last letter follow. arrXsdc is left unchanged when
        ' nothing matches.
        If Word = Nothing Then Exit Sub
        Dim Word2, testWord As String
        Dim i, j As Integer
        Dim count As Integer = 0
        Dim lenWord As Integer

        Dim col As New Collection
        Dim sql As String = Nothing
        Dim DataOK As Boolean
        lenWord = Len(Word)
        ' All candidates are loaded once so the three passes below can work in memory; meanings
        ' are decoded with DcJmJmZf as they are copied.
        sql = "select CM,CY from zhck where (len(CM)>=" & lenWord - 1 & " and len(CM)<= " & lenWord + 1 & ")"
        DataOK = DataSeek(DirPath & "data\" & "zhck.mdb", "zhck", sql)
        Dim dataCount As Integer
        MeNet.ProgressBar1.Value = 20
        Dim dataArr() As String = {}   'no rows leave it empty, and no similar word is found
        Dim cyArr() As String = Nothing

        If DataOK = True Then
            dataCount = MdbTable.Rows.Count
            ReDim dataArr(dataCount - 1)
            ReDim cyArr(dataCount - 1)
            For i = 0 To dataCount - 1
                MdbRow = MdbTable.Rows(i)
                dataArr(i) = MdbRow.Item(0)
                cyArr(i) = DcJmJmZf(MdbRow.Item(1), 2, YSMM)
                If MeNet.ProgressBar1.Value < 60 Then MeNet.ProgressBar1.Value += 1
            Next
            MdbTable.Dispose()
            MdbRow.Delete()
        End If
        MeNet.ProgressBar1.Value = 60
        ' Removing letter i from both Word and a same-length candidate and comparing the rest
        ' finds one-letter substitutions; for "cat", i = 1 gives "at", which "bat" and "hat"
        ' match.
        For i = 1 To lenWord
            testWord = Mid(Word, 1, i - 1) & Mid(Word, i + 1)
            ' sql now holds the previous testWord, so a repeated deletion is scanned only once,
            ' such as the two "o" positions of "book" that both give "bok"; on the first pass it
            ' still holds the query text and never matches.
            If testWord <> sql Then

                sql = testWord
                For j = 0 To UBound(dataArr)
                    Word2 = dataArr(j)
                    ' Word itself is skipped, so an exact match is not listed.
                    If Len(Word2) = Len(testWord) + 1 AndAlso Word2 <> Word Then
                        Dim str1 As String = Mid(Word2, 1, i - 1) & Mid(Word2, i + 1)
                        If str1 = testWord Then
                            col.Add(Word2 & "  " & cyArr(j))
                            If MeNet.ProgressBar1.Value < 80 Then MeNet.ProgressBar1.Value += 1
                        End If
                    End If
                Next
            End If

        Next
        lenWord = col.Count
        If lenWord < 7 Then
            lenWord = Word.Length
            For i = 0 To UBound(dataArr)
                testWord = dataArr(i)
                If testWord.Length > lenWord Then
                    ' The query's length bound lets only candidates exactly one letter longer
                    ' reach this test, so for "cat" it adds "cats" or "scat".
                    If Mid(testWord, 1, lenWord) = Word Then
                        col.Add(testWord & "  " & cyArr(i))
                    ElseIf Mid(testWord, 2) = Word Then
                        col.Add(testWord & "  " & cyArr(i))
                    End If
                End If
            Next
            MeNet.ProgressBar1.Value = 80
        End If
        lenWord = col.Count
        If lenWord < 7 Then
            lenWord = Word.Length
            For i = 0 To UBound(dataArr)
                testWord = dataArr(i)
                If testWord.Length < lenWord Then
                    ' For "cat" this adds "ca" or "at" when the table holds them.
                    If Mid(Word, 1, lenWord - 1) = testWord Then
                        col.Add(testWord & "  " & cyArr(i))
                    ElseIf Mid(Word, 2) = testWord Then
                        col.Add(testWord & "  " & cyArr(i))
                    End If
                End If
            Next
        End If
        MeNet.ProgressBar1.Value = 90
        lenWord = col.Count
        If lenWord > 0 Then
            ReDim arrXsdc(lenWord - 1)
            For i = 0 To lenWord - 1
                ' Collection indexes start at 1.
                arrXsdc(i) = col.Item(i + 1)
            Next
        End If
        MeNet.ProgressBar1.Value = 95
    End Sub
    ''' <summary>
    ''' Enables and fills the status text box and the seek label, then moves input focus to the text
    ''' box; CloseFocus below disables both and clears the text.
    ''' </summary>
    Friend Sub GetFocus(ByVal str As String)
        MeNet.mnuText.Enabled = True
        MeNet.mnuText.Text = str
        MeNet.LabSeek.Enabled = True
        MeNet.mnuText.Focus()
    End Sub
    Friend Sub CloseFocus()
        MeNet.mnuText.Enabled = False
        MeNet.mnuText.Text = ""
        MeNet.LabSeek.Enabled = False
    End Sub
    ''' <summary>
    ''' 执行窗体模式转换
    ''' </summary>
    ''' <param name="wbfs">模式标示符</param>
    ''' <remarks></remarks>
    Friend Sub GetWbfs(ByVal wbfs As String)
        ' Stores the new mode and stops the media player. It then resets the upper panel, closes
        ' the game form and saves the mode under 是否多媒体 in config.xml so the choice persists, and
        ' finally rebuilds an empty grid with 31 rows (see DrawSpaceGrid).
        DmtmsYN = wbfs
        MeNet.MyPlay.URL = Nothing
        MeNet.Panel_up.Height = 180
        MeGame.rnuScbjt.Enabled = False
        MeGame.Close()
        Dim success As Boolean = ModifyXml(DirPath & "data\config.xml", "是否多媒体", "title", DmtmsYN)
        MeNet.RichTextBox1.Text = "当前模式为纯文本模式"
        DrawSpaceGrid(30, False)
    End Sub
    Private Sub myWebclient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles myWebclient.DownloadProgressChanged
        ' Mirrors the WebClient's percentage, 0 to 100, on the progress bar.
        MeNet.ProgressBar1.Value = e.ProgressPercentage
    End Sub
    Private Sub myWebclient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles myWebclient.DownloadFileCompleted
        ' An error's message goes to the status text; otherwise, including a cancelled download,
        ' the bar is reset.
        If e.Error Is Nothing Then
            MeNet.ProgressBar1.Value = 0
        Else
            MeNet.mnuText.Text = e.Error.Message
        End If
    End Sub
    ''' <summary>
    ''' 后台下载背景图片
    ''' </summary>
    ''' <param name="url">下载文件网址</param>
    ''' <param name="bdFile">保存本地文件路径</param>
    ''' <remarks></remarks>
    Friend Sub DownBackImgForUrl(ByVal url As String, ByVal bdFile As String)
        ' Starts an asynchronous download and returns at once; the two handlers above report
        ' progress and the result. The shared WebClient handles one transfer at a time, so a
        ' second call while one is running raises an exception.
        MeNet.ProgressBar1.Value = 0
        MeNet.ProgressBar1.Visible = True
        myWebclient.DownloadFileAsync(New Uri(url), bdFile)
    End Sub
    ''' <summary>
    ''' 将字符数组添加到TreeView节点
    ''' </summary>
    ''' <param name="arraylb">数组</param>
    ''' <param name="n">父节点级别</param>
    ''' <remarks></remarks>
    Friend Sub fill_treeleaf(ByVal arraylb As Array, ByVal n As Byte)
        ' With n = 0 each string becomes a root node; otherwise each becomes a child of the
        ' selected node. Tag is n + j, so for n = 2 the tags are 2, 3, 4 and so on.
        Dim lb As String
        Dim j As Integer
        Dim newNode As TreeNode
        Dim TreeNodeCount As Integer
        Try

            For j = 0 To arraylb.Length - 1
                newNode = New TreeNode()
                lb = arraylb(j)
                newNode.Tag = n + j
                If n = 0 Then
                    newNode.Text = lb
                    MeNet.TreeView1.Nodes.Add(newNode)
                Else
                    TreeNodeCount = MeNet.TreeView1.SelectedNode.Nodes.Count
                    ' Children are added only while the node has fewer than arraylb.Length of
                    ' them, so refilling a loaded node adds nothing. With no selected node the
                    ' access throws, and the Catch shows the load-error text.
                    If TreeNodeCount < arraylb.Length Then
                        newNode.Text = lb
                        MeNet.TreeView1.SelectedNode.Nodes.Add(newNode)
                    End If
                End If
            Next
        Catch ex As Exception
            MeNet.mnuText.Text = "节点载入错误！"
        End Try
    End Sub
    ''' <summary>
    ''' 获取节点级别
    ''' </summary>
    ''' <param name="n">节点</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function NodeLevel(ByVal n As TreeNode) As Byte
        ' Counts the node itself plus each ancestor, so a root is level 1 and its child level 2.
        NodeLevel = 1
        Do While n.Parent IsNot Nothing
            n = n.Parent
            NodeLevel = NodeLevel + 1
        Loop
    End Function
    ''' <summary>
    ''' 清除临时图片文件
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ClearTempImg()
        Dim filename As String

        ' Each delete has its own Try, so a file that is in use is skipped and the rest are still
        ' removed.
        For Each filename In My.Computer.FileSystem.GetFiles(DirPath & "tempImg")
            Try
                System.IO.File.Delete(filename)
            Catch ex As Exception
            End Try
        Next
    End Sub
    ''' <summary>
    ''' 清空数据表格
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ClearDataGrid()
        ' Blanks every cell but keeps the rows and columns, unlike DrawSpaceGrid, which rebuilds
        ' them.
        For m As Integer = 0 To MeNet.DataGridView1.RowCount - 1
            For p As Integer = 0 To MeNet.DataGridView1.ColumnCount - 1
                MeNet.DataGridView1.Rows(m).Cells(p).Value = ""
            Next
        Next
    End Sub
    ''' <summary>
    ''' 播放音乐文件
    ''' </summary>
    ''' <param name="strSoundName">音乐文件名</param>
    ''' <remarks></remarks>
    Friend Sub subSoundPlay(ByVal strSoundName As String)
        ' Plays the named file from the music folder under DirPath only when it exists; a missing
        ' file is ignored without notice.
        Dim soundPlayer As New Media.SoundPlayer()
        Dim str As String = DirPath & "\music\" & strSoundName
        If System.IO.File.Exists(str) Then
            soundPlayer.SoundLocation = str
            soundPlayer.LoadAsync()
            soundPlayer.Play()
        End If
        soundPlayer.Dispose()
    End Sub
    ''' <summary>
    ''' 从xml文件中获取词句信息
    ''' </summary>
    ''' <param name="xmlFile">xml文件路径</param>
    ''' <remarks></remarks>
    Friend Sub GetCmdForXml(ByVal xmlFile As String, ByRef cyhs As Integer)
        ' Unzips the word package, a .tif file holding a zip, into a folder named like it with
        ' .xml. The package's XML is then image\<key>.xml\<key>.xml, where key is the grid cell
        ' text in 英语 mode and Word.ID otherwise. The /pic/cminfor text is split on "|" and copied
        ' into Word, FormTitle, CyjlStr, FormGame.fsfjFW and Hxdm, and cyhs returns the number of
        ' meaning parts.
        Dim xmlFile2 As String = Replace(xmlFile, ".tif", ".xml")
        Dim success As Boolean = ClsZip.UnZipFile(xmlFile, xmlFile2)
        If success = True Then
            MeNet.mnuDele.Enabled = True
            Try
                Dim xmlDom As New System.Xml.XmlDocument()
                ' With no resolver set, loading fetches no external DTDs or entities.
                xmlDom.XmlResolver = Nothing
                Dim strCmd As String, pinyinYn As String, tpFile As String = Nothing
                If CxFs = "英语" Then
                    pinyinYn = MeNet.DataGridView1.CurrentCell.Value
                    tpFile = DirPath & "image\" & pinyinYn & ".xml\" & pinyinYn & ".xml"
                Else
                    tpFile = DirPath & "image\" & Word.ID & ".xml\" & Word.ID & ".xml"
                End If
                If IO.File.Exists(tpFile) Then
                    xmlDom.Load(tpFile)
                    Dim cminfor As System.Xml.XmlNode = xmlDom.SelectSingleNode("/pic/cminfor")
                    strCmd = cminfor.InnerText
                    Dim cminforArr() As String = strCmd.Split("|")
                    ' In 英语 mode nine fields are read: 0 code, 1 title, 2 and 3 joined by "|" as
                    ' py, 4 meaning, 5 example, 6 related words, 7 an "x,y" pair and 8 Hxdm. Fewer
                    ' fields raise an exception, and the empty Catch leaves the remaining values
                    ' unset.
                    If CxFs = "英语" Then
                        Word.cm = cminforArr(0)
                        FormTitle = cminforArr(1)
                        Word.py = cminforArr(2)
                        Word.py = Word.py & "|" & cminforArr(3)
                        Word.cy = cminforArr(4)
                        Word.zj = cminforArr(5)
                        CyjlStr = cminforArr(6)
                        Dim fsfjStr As String = cminforArr(7)
                        ' For "120,45", X receives 120 and Y receives 45; the string parts are
                        ' converted on assignment.
                        FormGame.fsfjFW.X = Mid(fsfjStr, 1, InStr(fsfjStr, ",") - 1)
                        FormGame.fsfjFW.Y = Mid(fsfjStr, InStr(fsfjStr, ",") + 1)
                        Hxdm = cminforArr(8)

                    Else
                        Word.py = cminforArr(0)
                        Word.cm = cminforArr(1)
                        Word.cy = cminforArr(2)
                        ' Meanings are marked with 【. Splitting drops the markers, so each
                        ' non-empty piece is trimmed and the marker restored. For "【a】x 【b】y" the
                        ' split gives "", "a】x " and "b】y", so cyhs is 3, because the empty
                        ' leading piece counts.
                        Dim cyArr() As String = Word.cy.Split("【")
                        Word.cy = ""
                        Dim strcy As String = Nothing
                        For i As Integer = 0 To UBound(cyArr)
                            If cyArr(i) <> "" Then
                                strcy = "【" & Trim(cyArr(i))
                                Word.cy = Word.cy & strcy
                            End If
                        Next
                        cyhs = cyArr.Length

                        ' Unregistered copies outside 娱乐词句竞猜 mode show a fixed notice instead of
                        ' the meaning and report 2 parts.
                        If RegYN = False AndAlso CxFs <> "娱乐词句竞猜" Then
                            Word.cy = "词意因故未能显示！"
                            cyhs = 2
                        End If
                    End If
                End If


            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' 从xml文件获取背景，前景，部件，音乐
    ''' </summary>
    ''' <param name="xmlFile">xml文件路径</param>
    ''' <remarks></remarks>
    Friend Sub GetTpForXml(ByVal xmlFile As String)
        ' Reads the /pic/imginfor line of the unpacked package and sets up the scene: background
        ' and foreground paths, counts and motions, the foreground position and size, the particle
        ' effect, music and Word.userName. It then loads the bitmaps and deletes the unpacked XML
        ' file and its folder. It needs GetCmdForXml to have unzipped the same package first; a
        ' failure keeps the values set so far and skips the cleanup.
        Dim pinyinYn As String, tpFile As String = Nothing
        If CxFs = "英语" Then
            pinyinYn = MeNet.DataGridView1.CurrentCell.Value
            tpFile = DirPath & "image\" & pinyinYn & ".xml\" & pinyinYn & ".xml"
        Else
            tpFile = DirPath & "image\" & Word.ID & ".xml\" & Word.ID & ".xml"
        End If
        Try
            Dim xmlDom As New System.Xml.XmlDocument()
            xmlDom.XmlResolver = Nothing
            xmlDom.Load(tpFile)
            Dim imginfor As System.Xml.XmlNode = xmlDom.SelectSingleNode("/pic/imginfor")

            ' Fields by index: 0 background extension, 1 BackDhzs, 2 background motion, 3
            ' foreground extension, 4 ForeDhzs, 5 "x,y", 6 "w,h", 7 foreground motion, 8 particle,
            ' 9 music, 10 user name.
            Dim strXx As String = imginfor.InnerText
            Dim strArr() As String = strXx.Split("|")
            If CxFs = "英语" Then
                BackImgBdPath = DirPath & "tempImg\" & MeNet.DataGridView1.CurrentCell.Value & "." & strArr(0)
            Else
                BackImgBdPath = DirPath & "tempImg\" & Word.ID.ToString & "." & strArr(0)
            End If
            ' Each group of shared values is written between raising and lowering its lock flag
            ' (BackLockYN, ForeLockYN or PartLockYN), so other code can see that the set is being
            ' replaced.
            BackLockYN = True
            BackDhzs = CInt(strArr(1))
            Try
                ' Motion is stored either as the enum number or as its Chinese name; CInt fails on
                ' a name, and the Catch maps the name, keeping the old value for an unknown one. A
                ' numeric 淡入 becomes 原地不动 here, while the named form stays 淡入.
                BackMoveWay = CInt(strArr(2))
                If BackMoveWay = BackMoveWayLb.淡入 Then
                    BackMoveWay = BackMoveWayLb.原地不动
                End If
            Catch
                Select Case strArr(2)
                    Case "原地不动"
                        BackMoveWay = BackMoveWayLb.原地不动
                    Case "自左向右"
                        BackMoveWay = BackMoveWayLb.自左向右
                    Case "自右向左"
                        BackMoveWay = BackMoveWayLb.自右向左
                    Case "自上向下"
                        BackMoveWay = BackMoveWayLb.自上向下
                    Case "自下向上"
                        BackMoveWay = BackMoveWayLb.自下向上
                    Case "圆形展开"
                        BackMoveWay = BackMoveWayLb.圆形展开
                    Case "方形展开"
                        BackMoveWay = BackMoveWayLb.方形展开
                    Case "左右展开"
                        BackMoveWay = BackMoveWayLb.左右展开
                    Case "上下展开"
                        BackMoveWay = BackMoveWayLb.上下展开
                    Case "上下翻转"
                        BackMoveWay = BackMoveWayLb.上下翻转
                    Case "左右对接"
                        BackMoveWay = BackMoveWayLb.左右对接
                    Case "站立"
                        BackMoveWay = BackMoveWayLb.站立
                    Case "开门"
                        BackMoveWay = BackMoveWayLb.开门
                    Case "淡入"
                        BackMoveWay = BackMoveWayLb.淡入
                    Case "缓入"
                        BackMoveWay = BackMoveWayLb.缓入
                    Case "缓降"
                        BackMoveWay = BackMoveWayLb.缓降
                End Select
            End Try
            BackLockYN = False

            If CxFs = "英语" Then
                ForeImgBdPath = DirPath & "tempImg\fore" & MeNet.DataGridView1.CurrentCell.Value & "." & strArr(3)
            Else
                ForeImgBdPath = DirPath & "tempImg\fore" & Word.ID.ToString & "." & strArr(3)
            End If
            ForeLockYN = True
            ForeDhzs = CInt(strArr(4))

            ' Val stops at the comma, so "120,45" gives fx 120 and fy 45; the "w,h" field fills fw
            ' and fh the same way.
            fx = Val(Mid$(strArr(5), 1, InStr(strArr(5), ",")))
            fy = Val(Mid$(strArr(5), InStr(strArr(5), ",") + 1))

            fw = Val(Mid$(strArr(6), 1, InStr(strArr(6), ",")))
            fh = Val(Mid$(strArr(6), InStr(strArr(6), ",") + 1))
            Try
                ForeMoveWay = CInt(strArr(7))
            Catch
                Select Case strArr(7)
                    Case "原地不动"
                        ForeMoveWay = BackMoveWayLb.原地不动
                    Case "自左向右"
                        ForeMoveWay = BackMoveWayLb.自左向右
                    Case "自右向左"
                        ForeMoveWay = BackMoveWayLb.自右向左
                    Case "自上向下"
                        ForeMoveWay = BackMoveWayLb.自上向下
                    Case "自下向上"
                        ForeMoveWay = BackMoveWayLb.自下向上
                    Case "圆形展开"
                        ForeMoveWay = BackMoveWayLb.圆形展开
                    Case "方形展开"
                        ForeMoveWay = BackMoveWayLb.方形展开
                    Case "左右展开"
                        ForeMoveWay = BackMoveWayLb.左右展开
                    Case "上下展开"
                        ForeMoveWay = BackMoveWayLb.上下展开
                    Case "上下翻转"
                        ForeMoveWay = BackMoveWayLb.上下翻转
                    Case "左右对接"
                        ForeMoveWay = BackMoveWayLb.左右对接
                    Case "站立"
                        ForeMoveWay = BackMoveWayLb.站立
                    Case "开门"
                        ForeMoveWay = BackMoveWayLb.开门
                    Case "淡入"
                        ForeMoveWay = BackMoveWayLb.淡入
                    Case "缓入"
                        ForeMoveWay = BackMoveWayLb.缓入
                    Case "缓降"
                        ForeMoveWay = BackMoveWayLb.缓降
                End Select
            End Try
            ForeLockYN = False

            PartLockYN = True
            Try
                ' Particle names map like the motions, and an unknown name keeps the previous
                ' PartName.
                PartName = CInt(strArr(8))
            Catch
                Select Case strArr(8)
                    Case "fire"
                        PartName = PartWay.fire
                    Case "rain"
                        PartName = PartWay.rain
                    Case "snow"
                        PartName = PartWay.snow
                    Case "ball"
                        PartName = PartWay.ball
                    Case "circle"
                        PartName = PartWay.circle
                    Case "leaf"
                        PartName = PartWay.leaf
                    Case "flower"
                        PartName = PartWay.flower
                    Case "lover"
                        PartName = PartWay.lover
                    Case "粒子"
                        PartName = PartWay.粒子
                End Select
            End Try
            PartLockYN = False
            Dim strMusic As String = strArr(9)
            Word.userName = strArr(10)
            ' Music plays only when the field looks like a file name (it contains ".") and
            ' automatic music is on.
            If InStr(strMusic, ".") > 0 AndAlso AutoMusicYN Then
                MeNet.MyPlay.URL = strMusic
            End If

            Dim w As Single = MeGame.DisplayRectangle.Width, h As Single = MeGame.DisplayRectangle.Height
            ' Particle arrays are built for the game form's current display size; 粒子 needs no
            ' array here.
            If PartName <> PartWay.粒子 Then
                PartLockYN = True
                Select Case PartName
                    Case PartWay.flower
                        Dim downFlower As New DownPartImg()
                        downFlower.h0 = h
                        downFlower.w0 = w
                        downFlower.flowerWay = 0
                        downFlower.GetFlowerArr()
                    Case PartWay.snow
                        GetSnowArr(w, h)
                    Case PartWay.rain
                        GetRainArr(w, h)
                    Case PartWay.leaf
                        Dim downLeaf As New DownPartImg()
                        downLeaf.h0 = h
                        downLeaf.w0 = w
                        downLeaf.GetLeafArr()
                    Case PartWay.lover
                        GetHeartArr(w, h)
                    Case PartWay.ball
                        GetBallArr(w, h)
                    Case PartWay.fire
                        GetFireArr(w, h)
                    Case PartWay.circle
                        GetHxBallArr(w, h)
                End Select

                PartLockYN = False
            End If
            ' The package's own background is used unless field 1 exceeds 1, in which case the
            ' file at BackImgBdPath is loaded instead.
            Dim bitmap As System.Drawing.Bitmap = getBackImgForXml(tpFile)
            If BackDhzs > 1 Then
                bitmap = New System.Drawing.Bitmap(NativePath(BackImgBdPath))
            End If
            BackLockYN = True
            ' BackImg receives a clone, so it does not share the bitmap object read here.
            BackImg = bitmap.Clone()
            BackLockYN = False
            ForeLockYN = True
            ' A ForeDhzs of 0 means no foreground. Above 1, the file at ForeImgBdPath replaces the
            ' package copy and is also kept as ForeImg0.
            If ForeDhzs > 0 Then
                ForeImg = getForeImgForXml(tpFile)
                If ForeDhzs > 1 Then
                    ForeImg = New System.Drawing.Bitmap(NativePath(ForeImgBdPath))
                    ForeImg0 = ForeImg
                End If
            End If
            ForeLockYN = False
            ' The unpacked folder is derived from xmlFile the same way GetCmdForXml did;
            ' Directory.Delete is non-recursive, so it succeeds only when tpFile was the folder's
            ' last file.
            Dim sourceFile As String = Replace(xmlFile, ".tif", ".xml")
            IO.File.Delete(tpFile)
            IO.Directory.Delete(sourceFile)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns the page at u, decoded as UTF-8 for "utf-8" or with the system ANSI code page for
    ''' "gb2312"; any other bm value, or a download error, returns an empty string.
    ''' </summary>
    Function gethtml(ByVal u As String, ByVal bm As String) As String
        Dim wc As System.Net.WebClient = New System.Net.WebClient()
        Dim rs As String = ""
        Try
            If bm = "utf-8" Then
                rs = Encoding.UTF8.GetString(wc.DownloadData(u))
            ElseIf bm = "gb2312" Then
                rs = Encoding.Default.GetString(wc.DownloadData(u))
            End If
            Return rs
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Moves souFile to desFile only when desFile is absent. When desFile exists, the source is
    ''' deleted and the existing target kept; a missing source does nothing.
    ''' </summary>
    Public Sub FileRename(ByVal souFile As String, ByVal desFile As String)
        If IO.File.Exists(souFile) Then
            If IO.File.Exists(desFile) = False Then
                Rename(souFile, desFile)
            Else
                IO.File.Delete(souFile)
            End If
        End If
    End Sub
    ''' <summary>
    ''' FTP文件下载
    ''' </summary>
    ''' <param name="bdFile">保存本地的文件路径及名称</param>
    ''' <param name="netFile">FTP的文件路径及名称</param>
    ''' <param name="fileSize">下载文件的大小(以字节为单位)</param>
    ''' <returns>是否下载成功</returns>
    ''' <remarks>用FTPAccess类下载</remarks>
    Friend Function FtpDownFile(ByVal bdFile As String, ByVal netFile As String, ByVal fileSize As Integer) As Boolean
        ' Downloads netFile from /wwwroot/qcmd into bdFile, keeping the previous bdFile as
        ' bdFile.bak until the result is checked. A file shorter than fileSize bytes is treated as
        ' broken: it is deleted and the backup restored, so with fileSize 500000 and 480000 bytes
        ' received the old copy returns. An exception returns False without restoring anything.
        Dim bak As String = Nothing
        Try

            Dim ftp As FTPAccess = New FTPAccess()
            Dim success As Boolean = ftp.Login()
            If success = False Then
                MsgBox("连接数据失败，不能下载，请另选时段进行！") : Return False
            End If
            success = ftp.ChangeDirectory("/wwwroot/qcmd")
            If success = False Then
                ftp.QUIT()
                MsgBox("查找目录失败，不能下载，请另选时段进行！") : Return False
            End If
            If IO.File.Exists(bdFile) Then
                bak = bdFile & ".bak"
                If IO.File.Exists(bak) = True Then
                    IO.File.Delete(bak)
                End If
                ' Any older .bak is removed first so the backup reflects the current file.
                IO.File.Copy(bdFile, bak, True)
            End If
            ftp.DownloadFile(netFile, bdFile, "true")
            ftp.CloseConnection()
            ftp.QUIT()

            Dim fileInfo As New IO.FileInfo(bdFile)
            Dim size As Long = fileInfo.Length
            ' Only a shortfall fails; a file larger than fileSize is accepted and the backup
            ' removed.
            If size < fileSize Then
                MsgBox("下载错误,请重新启动或另选时段使用！", MsgBoxStyle.Information, "友情提示")
                System.IO.File.Delete(bdFile)
                If bak <> Nothing Then
                    System.IO.File.Copy(bak, bdFile, True)
                    System.IO.File.Delete(bak)
                End If
                Return False
            Else
                If bak <> Nothing Then System.IO.File.Delete(bak)
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 文件网络下载
    ''' </summary>
    ''' <param name="URL"> 目标网络文件文件地址 </param>
    ''' <param name="Filename"> 本地文件名称 </param>
    Friend Sub DownFile(ByVal URL As String, ByVal Filename As String)

        ' Streams the HTTP response straight into Filename, overwriting any existing file; the
        ' request times out after 5000 ms.
        Dim myrq As System.Net.HttpWebRequest = System.Net.WebRequest.Create(URL)
        myrq.Timeout = 5000
        Dim myrp As System.Net.HttpWebResponse = myrq.GetResponse

        Dim totalBytes As Long = myrp.ContentLength   '总bytes 

        Dim downStream As System.IO.Stream = myrp.GetResponseStream()

        Dim downFileStream As New System.IO.FileStream(Filename, System.IO.FileMode.Create) '创建本地文件 

        Dim totalDownloadedByte As Long = 0

        ' by(1024) has 1025 elements, so each read takes up to 1025 bytes.
        Dim by(1024) As Byte     '  byte数组，暂时存储读取到的文件字节；数组长度即为每次读取的文件大小 

        Dim osize As Integer = downStream.Read(by, 0, by.Length)   '  第一次读取 

        ' Read returns 0 only at the end of the stream, which ends the loop.
        While (osize > 0)

            downFileStream.Write(by, 0, osize)

            osize = downStream.Read(by, 0, by.Length)
        End While

        downFileStream.Close()

        downStream.Close()

    End Sub
    ''' <summary>
    ''' 文件网络下载，一次性传送完所有文件
    ''' </summary>
    ''' <param name="URL"></param>
    ''' <param name="saveFile"></param>
    ''' <remarks></remarks>
    Friend Sub FileDown(ByVal URL As String, ByVal saveFile As String)
        ' Reads the whole response into one buffer and writes it to saveFile in a single call. The
        ' buffer holds 2,000,001 bytes (New Byte(2000000)), so a longer response stops filling
        ' when offset reaches 0 and only those bytes are saved.
        Dim myReq As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(URL)
        Dim myResp As System.Net.HttpWebResponse = myReq.GetResponse
        Dim str As System.IO.Stream = myResp.GetResponseStream() '返回网络文件

        myReq.Timeout = 60000
        Dim byt As Byte() = New Byte(2000000) {}

        Dim offset As Integer = byt.Length '2000000
        Dim pos As Integer = 0

        Dim ms As Integer

        ' Each Read may return fewer bytes than requested, so pos advances by ms and offset
        ' shrinks until the stream ends or the buffer is full.
        While offset > 0
            '返回值为本次读取的字节数，返回0代表已下载完成
            ms = str.Read(byt, pos, offset)
            If ms = 0 Then Exit While
            pos = pos + ms
            offset = offset - ms

        End While
        Dim fs As System.IO.FileStream = New System.IO.FileStream(saveFile, IO.FileMode.Create, IO.FileAccess.Write)
        fs.Write(byt, 0, pos) '创建本地文件
        str.Close()
        fs.Close()
    End Sub
    ''' <summary>
    ''' 网络连通检测
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function NetLinked() As Boolean
        ' Returns whether InternetCheckConnection succeeds for a fixed, well-known public host,
        ' serving as a simple online test.
        Dim strWebPath As String = "http://www.baidu.com"
        Return InternetCheckConnection(strWebPath, 1, 0)
    End Function
    Friend Sub DrawSpaceGrid(ByVal shrLineNum As Integer, ByVal blnFull As Boolean)
        ' Values below 30 are raised to 30, and the loop below adds shrLineNum + 1 rows of 18
        ' pixels, so a request for 10 lines gives 31 rows.
        If shrLineNum < 30 Then shrLineNum = 30
        MeNet.DataGridView1.Columns.Clear()
        MeNet.DataGridView1.Rows.Clear()
        MeNet.DataGridView1.AllowUserToResizeColumns = False
        MeNet.DataGridView1.AllowUserToResizeRows = False
        MeNet.DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = Color.PaleTurquoise
        MeNet.DataGridView1.Columns.Add("c1", "c1")
        ' The single column is 5 pixels narrower than the control.
        MeNet.DataGridView1.Columns(0).Width = MeNet.DataGridView1.Width - 5
        MeNet.DataGridView1.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        MeNet.DataGridView1.Font = New Font("宋体", 9)

        For m As Integer = 0 To shrLineNum
            MeNet.DataGridView1.Rows.Add()
            MeNet.DataGridView1.Rows(m).Height = 18
        Next
        MeNet.DataGridView1.CurrentCell = Nothing
        '没有当前行：读它的近义、反义和搜索乐谱等到再显示一个词
        MeNet.LabelJy.Enabled = False
        MeNet.LabelFy.Enabled = False
        MeGame.rnuSsYp.Enabled = False

    End Sub
    ''' <summary>
    ''' Replaces the grid with a single wrapped cell that fills the right panel's height minus 10
    ''' pixels and shows wz in white on a dark blue-grey (69, 77, 94).
    ''' </summary>
    Friend Sub DrawSpaceGrid11(ByVal wz As String)
        MeNet.DataGridView1.Columns.Clear()
        MeNet.DataGridView1.Rows.Clear()
        MeNet.DataGridView1.AllowUserToResizeColumns = False
        MeNet.DataGridView1.AllowUserToResizeRows = False
        MeNet.DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = Color.PaleTurquoise
        MeNet.DataGridView1.Columns.Add("c1", "c1")
        MeNet.DataGridView1.Width = 174
        MeNet.DataGridView1.Columns(0).Width = MeNet.DataGridView1.Width - 5
        MeNet.DataGridView1.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        MeNet.DataGridView1.Font = New Font("宋体", 11)

        MeNet.DataGridView1.Rows.Add()
        MeNet.DataGridView1.Rows(0).Cells(0).Style.BackColor = Color.FromArgb(255, 14 + 55, 11 + 66, 23 + 71)
        MeNet.DataGridView1.Rows(0).Cells(0).Style.ForeColor = Color.White
        MeNet.DataGridView1.Rows(0).Height = MeNet.PanelRight.Height - 10
        MeNet.DataGridView1.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        MeNet.DataGridView1.Rows(0).Cells(0).Value = wz
        MeNet.DataGridView1.CurrentCell = Nothing
    End Sub

    ''' <summary>
    ''' Restores a database from its encrypted archive. data\zhck.mdb maps to data\zhck.rar,
    ''' JmjmFile in "out" mode writes data\zhckme.rar, and that archive is unzipped into data\.
    ''' Returns False when either step fails; on an exception the intermediate archive is removed
    ''' first.
    ''' </summary>
    Friend Function FileJmJys(ByVal fileName As String) As Boolean
        Dim jm As Boolean, fileRar As String = Nothing
        Try
            Dim yaFile As String = Replace(fileName, ".mdb", ".rar")
            jm = JmjmFile(yaFile, "FILE_PASSWORD", "out")
            If jm = False Then Return False
            fileRar = Replace(yaFile, ".rar", "me.rar")
            jm = ClsZip.UnZipFile(fileRar, DirPath & "data\")
            If jm = False Then Return False
        Catch ex As Exception
            If IO.File.Exists(fileRar) Then
                IO.File.Delete(fileRar)
            End If
            Beep()
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Runs sql against an Access database and leaves the result in the module-level MdbTable, with
    ''' MdbRow set to its first row; the next call replaces both. Returns True only when the query
    ''' produced at least one row, because reading Rows(0) of an empty table raises and lands in the
    ''' Catch. The optional values are bound in order to the "?" placeholders of the OLE DB command.
    ''' </summary>
    Public Function DataSeek(ByVal dataName As String, ByVal strTable As String, ByVal sql As String, ByVal ParamArray values() As Object) As Boolean
        Dim jmFile As String, Fdataname As String = Nothing, Fjmfile As String = Nothing, jm As Boolean
        ' The working copy lives in the SjkLsWjj folder under the same name with .gif, so
        ' data\zhck.mdb is looked up as SjkLsWjj & "zhck.gif". When that is missing, data\zhck.db
        ' is copied there, decoded by JmjmFile into zhckme.db, copied to zhck.gif and the
        ' intermediate deleted, and later calls reuse the cache.
        jmFile = Mid(dataName, InStrRev(dataName, "\") + 1)
        jmFile = Replace(jmFile, ".mdb", ".gif")
        jmFile = SjkLsWjj & jmFile
        If IO.File.Exists(jmFile) Then
            dataName = jmFile
        Else
            dataName = Replace(dataName, ".mdb", ".db")
            If IO.File.Exists(dataName) Then
                Fdataname = Mid(dataName, InStrRev(dataName, "\") + 1)
                Fjmfile = SjkLsWjj & Fdataname
                IO.File.Copy(dataName, Fjmfile, True)
                If IO.File.Exists(Fjmfile) Then
                    jm = JmjmFile(Fjmfile, "FILE_PASSWORD", "out")
                    Fjmfile = Replace(Fjmfile, ".db", "me.db")
                    If jm = True Then
                        dataName = Replace(Fjmfile, "me.db", ".gif")
                        IO.File.Copy(Fjmfile, dataName, True)
                        Try
                            IO.File.Delete(Fjmfile)
                        Catch ex As Exception
                        End Try
                    Else
                        Try
                            If IO.File.Exists(Fjmfile) Then IO.File.Delete(Fjmfile)
                        Catch ex As Exception
                        End Try
                        ' A failed decode leaves no cache file, so the next call tries the decode
                        ' again.
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End If
        ' Outside 英语 mode and ylYN, a category filter chosen by Cjfw is inserted before the last
        ' ")". This applies only to queries without a JB condition, with AutoYycz not "yw", not
        ' naming hfck or hyzj, and not in 记录号 mode.
        If CxFs <> "英语" AndAlso FormGame.ylYN = False Then
            Dim inStrHzck As Integer = InStr(sql, " and JB=")
            If inStrHzck = 0 AndAlso AutoYycz <> "yw" Then
                Dim inStrHfck As Integer = InStr(sql, " hfck ")
                inStrHfck = inStrHfck + InStr(sql, " hyzj ")
                If inStrHfck < 1 AndAlso CxFs <> "记录号" Then
                    Dim strHfck As String = Nothing, inStr1 As Integer
                    ' When the query already asks for len(CM)= 1, the len(CM)>1 condition is left
                    ' out, since both cannot hold.
                    Dim inStr2 As Integer = InStr(sql, "len(CM)= 1")
                    Select Case Cjfw
                        Case CjfwLb.基本词句
                            If inStr2 > 2 Then
                                strHfck = " and FL2='C' "
                            Else
                                strHfck = " and FL2='C' and len(CM)>1 "
                            End If

                        Case CjfwLb.全部词句
                            strHfck = Nothing
                        Case CjfwLb.一般词句
                            If inStr2 > 2 Then
                                strHfck = " and FL2<>'H'"
                            Else
                                strHfck = " and FL2<>'H' and len(CM)>1 "
                            End If

                    End Select

                    ' With 基本词句, "select CY from zhck where (CM = 'x')" becomes "select CY from
                    ' zhck where (CM = 'x' and FL2='C' and len(CM)>1 )". With 全部词句 strHfck is
                    ' Nothing, so the query keeps its meaning.
                    inStr1 = InStrRev(sql, ")")
                    If inStr1 > 2 Then
                        sql = Mid(sql, 1, inStr1 - 1) & strHfck & ")"
                    End If
                End If
            End If
        End If

        Try
            Dim dsR As New DataSet
            Dim strSql As String = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password = DB_PASSWORD;Data Source = " & dataName
            Dim myConnectionString As New OleDbConnection(strSql)
            Dim dataSetCommand As New OleDbDataAdapter(sql, myConnectionString)
            For Each v As Object In values
                dataSetCommand.SelectCommand.Parameters.AddWithValue("?", v)
            Next
            ' Fill opens the connection itself when it is closed and closes it again afterwards.
            dataSetCommand.Fill(dsR, strTable)
            MdbTable = dsR.Tables(0)
            MdbRow = MdbTable.Rows(0)
            myConnectionString.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 获取数组数据
    ''' </summary>
    ''' <param name="arrData">输出数据</param>
    ''' <param name="strData">目数据库名称</param>
    ''' <param name="tableName"></param>
    ''' <param name="strSql"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetArrData(ByRef arrData() As String, ByVal strData As String, ByVal tableName As String, ByVal strSql As String) As Boolean
        ' Copies the rows of a DataSeek query into arrData, one string per row. For hzck in 趣味
        ' mode each element is column 2 and column 0, then columns 1, 3 and 4, joined by commas.
        ' Otherwise a query mentioning "ID" yields column 2 followed by column 0, and any other
        ' query just column 0.
        Dim dataOK As Boolean = DataSeek(strData, tableName, strSql)
        If dataOK = True Then
            Dim dataCount As Integer = MdbTable.Rows.Count
            If dataCount > 0 Then
                ReDim arrData(dataCount - 1)
                If CxFs = "趣味" And tableName = "hzck" Then
                    For m = 0 To dataCount - 1
                        MdbRow = MdbTable.Rows(m)
                        arrData(m) = MdbRow.Item(2) & MdbRow.Item(0) & "," & MdbRow.Item(1) & "," & MdbRow.Item(3) & "," & MdbRow.Item(4)
                    Next
                Else
                    For m = 0 To dataCount - 1
                        MdbRow = MdbTable.Rows(m)
                        ' This is a substring search on the whole SQL text, so any occurrence of
                        ' "ID" selects the two-column form.
                        If InStr(strSql, "ID") > 0 Then
                            arrData(m) = MdbRow.Item(2) & MdbRow.Item(0)
                        Else
                            arrData(m) = MdbRow.Item(0)
                        End If
                    Next
                End If
                MdbTable.Dispose()
                MdbRow.Delete()
            Else
                MeNet.mnuText.Text = "没有查到数据！"
                ReDim arrData(0)
                Return True
            End If
        Else
            MeNet.mnuText.Text = "基本数据查询失败！"
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' 将图片置为透明
    ''' </summary>
    ''' <param name="inputImage"></param>
    ''' <param name="alp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function DrawTransImage(ByVal inputImage As Image, ByVal alp As Byte) As System.Drawing.Image
        ' Sets the alpha of every non-transparent pixel of a copy to alp; with alp 128, a pixel
        ' with alpha 255 becomes 128 and one with alpha 0 stays 0. The byte loop assumes four
        ' bytes per pixel with alpha fourth, as in 32-bit ARGB. Any failure returns the original
        ' image unchanged.
        Try
            Dim bmp As Bitmap = New Bitmap(inputImage)
            Dim w As Integer = bmp.Width, h As Integer = bmp.Height
            Dim rect As Rectangle = New Rectangle(0, 0, w, h)
            Dim bmpData As BitmapData = bmp.LockBits(rect, Imaging.ImageLockMode.ReadWrite, bmp.PixelFormat)
            Dim prt As IntPtr = bmpData.Scan0
            Dim nbytes As Integer = bmpData.Stride * h
            Dim arrtp(nbytes - 1) As Byte
            ' Pixels are copied into a managed array, edited there, and copied back before
            ' UnlockBits commits them.
            Marshal.Copy(prt, arrtp, 0, nbytes)
            For i As Integer = 0 To arrtp.Length - 4 Step 4
                If arrtp(i + 3) > 0 Then arrtp(i + 3) = alp
            Next
            Marshal.Copy(arrtp, 0, prt, nbytes)
            bmp.UnlockBits(bmpData)
            arrtp = Nothing
            Return bmp
        Catch ex As Exception
            Return inputImage
        End Try
    End Function
    ''' <summary>
    ''' 网络文件一次性读取文本到数组中，每行一个元素
    ''' </summary>
    ''' <param name="netFile">要读取的文件</param>
    ''' <param name="textArray">输出的放文本的数组</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function NetFileReadToArray(ByVal netFile As String, ByRef textArray() As String) As Boolean
        ' Reads lines from netFile until the first empty line or the end of the stream and returns
        ' them in textArray, starting at index 0. Any error returns False and leaves textArray as
        ' it was.
        Dim reader As Stream, str As String
        Dim varMsg As New Collection
        Try
            Dim wc As System.Net.WebClient = New System.Net.WebClient()
            reader = wc.OpenRead(netFile)
            reader.ReadTimeout = 5000
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(reader)
            While True
                str = sr.ReadLine()
                ' In VB comparison Nothing equals "", so both the end of the stream and a blank
                ' line stop the reading; lines after a blank one are ignored.
                If str = "" Or str = Nothing Then Exit While
                varMsg.Add(str)
            End While
            reader.Close()
            sr.Close()

            Dim listcount As Integer = varMsg.Count
            ' With no lines this is ReDim textArray(-1), which gives an empty array.
            ReDim textArray(listcount - 1)
            For i As Integer = 1 To listcount
                textArray(i - 1) = varMsg(i)
            Next
            varMsg.Clear()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 注册检测
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub RegCheck()
        ' Sets RegYN and FormTitle. A shared remote text file is tried first: its first line is a
        ' year and its second a day number. The copy counts as registered when that year is later
        ' than the current one, or equal with the day number not below today's day of the month;
        ' the month is not compared. Otherwise a per-machine file named after Jqm is checked, and
        ' the 用户注册 flag in config.xml follows the result.
        Dim NowDate As Date = Now
        Dim reader As Stream
        Dim datArr() As String = Nothing
        Dim bmstr As String = "http://www.lexicon.example/telvivik/zcyh/mfq.txt "
        Dim netFileReadOK As Boolean = NetFileReadToArray(bmstr, datArr)
        If netFileReadOK Then
            If Val(datArr(0)) > NowDate.Year Then
                RegYN = True
            ElseIf Val(datArr(0)) = NowDate.Year Then
                If Val(datArr(1)) >= NowDate.Day Then
                    RegYN = True
                Else
                    RegYN = False
                End If
            Else
                RegYN = False
            End If
        Else
            RegYN = False
        End If
        If RegYN = True Then
            FormTitle = "清词丽句 V" & NetBbh
            Exit Sub
        End If

        Dim client As New System.Net.WebClient()
        ' Jqm is computed once from GetMachineId and then reused.
        If Jqm = Nothing Then Jqm = GetMachineId()
        Try
            Dim str1 As String = ReadXml(DirPath & "data\" & "config.xml", "用户注册", "title")
            Dim rd As String, url As String = "http://www.lexicon.example/telvivik/zcyh/" & Jqm & ".txt"
            ' With the flag set, only <Jqm>.txt is checked, and a failure clears the flag. With it
            ' clear, <Jqm>.txt and then <Jqm>dj.txt are tried, and either success sets the flag.
            ' Success means the file opened and one line was read; the content is not examined.
            If CBool(str1) Then
                Try
                    reader = client.OpenRead(url)
                    reader.ReadTimeout = 6000
                    Dim sr As System.IO.StreamReader = New System.IO.StreamReader(reader)
                    rd = sr.ReadLine()
                    reader.Close()
                    sr.Close()
                    RegYN = True
                Catch ex As Exception
                    RegYN = False
                    Dim reg As Boolean = ModifyXml(DirPath & "data\" & "config.xml", "用户注册", "title", CStr(False))
                End Try
            Else
                Try
                    reader = client.OpenRead(url)
                    reader.ReadTimeout = 5000
                    Dim sr As System.IO.StreamReader = New System.IO.StreamReader(reader)
                    rd = sr.ReadLine()
                    reader.Close()
                    sr.Close()
                    RegYN = True
                    Dim reg As Boolean = ModifyXml(DirPath & "data\" & "config.xml", "用户注册", "title", CStr(True))
                Catch ex As Exception
                    url = "http://www.lexicon.example/telvivik/zcyh/" & Jqm & "dj.txt"
                    Try
                        reader = client.OpenRead(url)
                        reader.ReadTimeout = 5000
                        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(reader)
                        rd = sr.ReadLine()
                        reader.Close()
                        sr.Close()
                        RegYN = True
                        Dim reg As Boolean = ModifyXml(DirPath & "data\" & "config.xml", "用户注册", "title", CStr(True))
                    Catch ex1 As Exception
                        RegYN = False
                    End Try
                End Try
            End If
        Catch ex As Exception
            RegYN = False
        End Try
        If RegYN = True Then
            FormTitle = "清词丽句 V" & NetBbh & " - 注册版"
        Else
            FormTitle = "清词丽句 V" & NetBbh & " - 试用版"
        End If
        Try
            ' Invoke runs DrawFormTitle on MeNet's UI thread, so this method can run on a worker
            ' thread; errors such as a form that does not exist yet are ignored.
            Dim d As New SetFormTitle(AddressOf DrawFormTitle)
            MeNet.Invoke(d, New Object() {FormTitle})
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' 设置窗体Text
    ''' </summary>
    ''' <param name="str"></param>
    ''' <remarks></remarks>
    Private Delegate Sub SetFormTitle(ByVal str As String)
    ''' <summary>
    ''' VB's relaxed delegate conversion lets this parameterless method bind to SetFormTitle; the
    ''' passed string is ignored and FormTitle is read directly. The registration menu stays visible
    ''' only for unregistered copies.
    ''' </summary>
    Private Sub DrawFormTitle()
        MeNet.Text = FormTitle
        MeNet.mnuReg.Visible = Not RegYN
    End Sub

    ''' <summary>
    ''' 读取背景，前景，部件图片名到数组中
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ReadImgToArray()
        ' Builds three shared lists from data\imgb.txt. ImgTpList gets every file name. ImgGjcList
        ' gets the sorted keywords, and ImgPathList holds at the same index the comma-joined names
        ' of the files carrying each keyword. When the text file is missing it is decoded from
        ' imgb.rar, and it is deleted after reading together with the intermediate imgbme.rar.
        Dim rarFile As String = DirPath & "data\imgb.rar"
        If IO.File.Exists(rarFile) = False Then Exit Sub
        Dim txtFile As String = DirPath & "data\imgb.txt"
        If IO.File.Exists(txtFile) = False Then
            Try
                Dim jm As Boolean = JmjmFile(rarFile, YSMM, "out")
                If jm = True Then
                    Dim jmFile As String = Replace(rarFile, ".rar", "me.rar")
                    jm = ClsZip.UnZipFile(jmFile, DirPath & "data\")
                    File.Delete(jmFile)
                End If
            Catch ex As Exception
            End Try
        End If
        Dim imgTpArr() As String = Nothing
        Dim readFileOK As Boolean = False
        If IO.File.Exists(txtFile) Then
            readFileOK = ReadFileToArray(txtFile, imgTpArr)
        End If
        Try
            Dim txtFile2 As String = Replace(txtFile, ".txt", "me.rar")
            IO.File.Delete(txtFile)
            IO.File.Delete(txtFile2)
        Catch ex As Exception
        End Try
        ImgTpList.Clear()
        ImgGjcList.Clear()
        ImgPathList.Clear()
        If readFileOK = True Then
            For m As Integer = 0 To UBound(imgTpArr)
                Dim imgTp As String = imgTpArr(m)
                ImgTpList.Add(imgTp)
                ' The keywords are the part between the first "_" and the next ".", split on "-",
                ' so "a_tree-sky.jpg" gives tree and sky.
                Dim inPos As Integer = InStr(imgTp, "_")
                imgTp = Mid(imgTp, inPos + 1)
                inPos = InStr(imgTp, ".")
                imgTp = Mid(imgTp, 1, inPos - 1)
                Dim imgArr() As String = imgTp.Split("-")
                For i As Integer = 0 To UBound(imgArr)
                    inPos = ImgGjcList.IndexOf(imgArr(i))
                    ' A keyword already listed gets the file appended; after "a_tree-sky.jpg" and
                    ' "b_sky-12.jpg", sky maps to "a_tree-sky.jpg,b_sky-12.jpg".
                    If inPos >= 0 Then
                        ImgPathList(inPos) += "," & imgTpArr(m)
                    Else
                        Dim vale As Double = Val(imgArr(i))
                        ' Keywords whose Val is not 0, such as "12" or "3d", are skipped.
                        If vale = 0 Then
                            ImgGjcList.Add(imgArr(i))
                            ImgPathList.Add(imgTpArr(m))
                        End If
                    End If
                Next
            Next
            Dim gjcCount As Integer = ImgGjcList.Count
            Dim gjcArr() As String = New String(gjcCount - 1) {}
            Dim pathArr() As String = New String(gjcCount - 1) {}
            For i As Integer = 0 To gjcCount - 1
                gjcArr(i) = ImgGjcList(i)
                pathArr(i) = ImgPathList(i)
            Next

            ' Array.Sort with two arrays reorders the paths along with the keywords, keeping each
            ' pair at the same index.
            Array.Sort(gjcArr, pathArr)
            ImgGjcList.Clear()
            ImgPathList.Clear()

            For j As Integer = 0 To gjcCount - 1
                ImgGjcList.Add(gjcArr(j))
                ImgPathList.Add(pathArr(j))
            Next
            gjcArr = Nothing : pathArr = Nothing
        End If


    End Sub
    ''' <summary>
    ''' 读取服务器图片文件名称
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub GetFtpImgName()
        ' Logs in to the FTP server, lists /wwwroot/source/imagezy and ends the session; the close
        ' calls run only when login succeeded.
        Dim fc As FTPAccess = New FTPAccess()
        Dim success As Boolean = fc.Login()

        If success = True Then
            success = fc.ChangeDirectory("/wwwroot/source/imagezy")
            If success = True Then
                Dim directory As String = Nothing
                Dim fileArray As String() = fc.GetFileList(directory)
            End If
            fc.CloseConnection()
            fc.QUIT()
        End If

    End Sub

    '''<summary>
    '''播放音乐文件
    '''</summary>
    '''<param name="musicFile">string 音乐文件路径</param>
    Friend Sub PlaySx(ByVal musicFile As String)
        ' Hands the path to the MyPlay media control; a missing file only beeps.
        If IO.File.Exists(musicFile) = True Then
            MeNet.MyPlay.URL = musicFile
        Else
            Beep()
        End If

    End Sub
    ''' <summary>
    ''' When tp is True the whole stream is loaded before playing; when it is False loading starts
    ''' in the background. Play then starts playback without waiting for it to end.
    ''' </summary>
    Friend Sub PlaySx2(ByVal sx As UnmanagedMemoryStream, ByVal tp As Boolean)
        Dim player As System.Media.SoundPlayer = New System.Media.SoundPlayer()
        player.Stream = sx
        If tp = True Then
            player.Load()
        Else
            player.LoadAsync()
        End If

        player.Play()
    End Sub
    ''' <summary>
    ''' Picks one of the twenty MIDI files at random and, when automatic music is on and NetLinkYN
    ''' is set, downloads it on a new thread to tempimg\cymf.mid, so each call overwrites the same
    ''' local file.
    ''' </summary>
    Friend Sub DownSjMusic()
        Dim music1 As String = "http://www.lexicon.example/telvivik/music/猪八戒背媳妇.mid"
        Dim music2 As String = "http://www.lexicon.example/telvivik/music/青青河边草.mid"
        Dim music3 As String = "http://www.lexicon.example/telvivik/music/青春舞曲.mid"
        Dim music4 As String = "http://www.lexicon.example/telvivik/music/竹马沙沙.mid"
        Dim music5 As String = "http://www.lexicon.example/telvivik/music/类斗牛士曲.mid"
        Dim music6 As String = "http://www.lexicon.example/telvivik/music/白毛女选曲窗花舞.mid"
        Dim music7 As String = "http://www.lexicon.example/telvivik/music/山明水秀.mid"
        Dim music8 As String = "http://www.lexicon.example/telvivik/music/鬼精灵.mid"
        Dim music9 As String = "http://www.lexicon.example/telvivik/music/紫竹调.mid"
        Dim music10 As String = "http://www.lexicon.example/telvivik/music/女孩四重奏.mid"
        Dim music11 As String = "http://www.lexicon.example/telvivik/music/重摇滚一.mid"
        Dim music12 As String = "http://www.lexicon.example/telvivik/music/西班牙斗牛士.mid"
        Dim music13 As String = "http://www.lexicon.example/telvivik/music/赛马.mid"
        Dim music14 As String = "http://www.lexicon.example/telvivik/music/响亮轻乐.mid"
        Dim music15 As String = "http://www.lexicon.example/telvivik/music/爵士乐一.mid"
        Dim music16 As String = "http://www.lexicon.example/telvivik/music/凤阳花鼓.mid"
        Dim music17 As String = "http://www.lexicon.example/telvivik/music/中国民歌.mid"
        Dim music18 As String = "http://www.lexicon.example/telvivik/music/春江花月.mid"
        Dim music19 As String = "http://www.lexicon.example/telvivik/music/采茶扑蝶.mid"
        Dim music20 As String = "http://www.lexicon.example/telvivik/music/笑傲江湖.mid"
        Dim musicArr() As String = {music1, music2, music3, music4, music5, music6, music7, music8, music9, music10, music11, music12, music13, music14, music15, music16, music17, music18, music19, music20}

        Dim musicIndex As Integer
        Dim musicFile, musicBd As String
        Randomize()
        ' Rnd returns a value in [0, 1), so the index ranges from 0 to 19.
        musicIndex = Int(Rnd() * musicArr.Length)
        musicBd = musicArr(musicIndex)
        musicArr = Nothing
        musicFile = DirPath & "tempimg\cymf.mid"
        If AutoMusicYN AndAlso NetLinkYN Then
            Dim downFile As DownFileThread = New DownFileThread()
            downFile.urlfile = musicBd
            downFile.bdfile = musicFile
            Dim trd As Thread = New Thread(AddressOf downFile.down)
            trd.Start()

        End If
    End Sub

    ''' <summary>
    ''' 显示音乐歌词
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ReaderGc()
        ' Finds lyrics for the song named in the current grid cell and shows them through GetLrc.
        ' A lyric text file on the program's server is tried first and saved as
        ' tempImg\<name>.lrc. Failing that, a public music search page is parsed for an LRC link.
        ' Each failure path shows the same search-failed text and shrinks the upper panel to 65.
        Dim bdFile As String = Nothing
        Dim gcWz As String = MeNet.DataGridView1.CurrentCell.Value
        If NetLinkYN = True Then
            Dim str1 As String = Nothing, str2 As String = Nothing
            Dim LrcUrlPathN As String, bmstr As String
            Dim LrcUrl As String = "http://www.lexicon.example/AutoMv/lrc/" & gcWz & ".txt"
            Dim pathAndFile As String = Nothing
            Dim lrcArray() As String = Nothing
            Dim readLrcOK As Boolean = False
            Try
                readLrcOK = NetTextReadToArray(LrcUrl, lrcArray)
                If readLrcOK Then
                    pathAndFile = DirPath & "tempImg\" & gcWz & ".lrc"
                    Dim sw As New IO.StreamWriter(pathAndFile, False, System.Text.Encoding.Default)
                    For i As Integer = 0 To UBound(lrcArray)
                        sw.WriteLine(lrcArray(i))
                    Next
                    sw.Close() : sw = Nothing
                    lrcArray = Nothing
                End If
            Catch ex As Exception
                readLrcOK = False
            End Try
            ' A .lrc file saved by an earlier run is also accepted; while pathAndFile is still
            ' Nothing, File.Exists returns False.
            If IO.File.Exists(pathAndFile) Then readLrcOK = True
            If readLrcOK = True Then
                GetLrc(pathAndFile)
                Exit Sub
            End If

            str2 = "" : str1 = Nothing : bmstr = Nothing
            ' The name is URL-encoded in GB2312 for the search page's query string.
            LrcUrlPathN = System.Web.HttpUtility.UrlEncode(gcWz, System.Text.Encoding.GetEncoding("GB2312"))

            LrcUrl = "http://mp3.baidu.com/m?Word="
            bmstr = LrcUrl & LrcUrlPathN & "&lm=-1&f=ms&tn=baidump3lyric&ct=150994944&lf=2&rn=10"
            str2 = ReadWebCode(bmstr)
            If str2 = "" Then
                MeNet.mnuText.Text = "歌词搜索失败！"
                MeNet.RichTextBox1.Text = "音乐名：" & Word.cm
                MeNet.Panel_up.Height = 65
                Exit Sub
            End If

            Dim lrcFile As String = Nothing
            Dim inStr1 As Integer = InStr(str2, "LRC歌词来自：")
            If inStr1 > 0 Then
                ' The marker is eight characters long, so +8 starts right after it; the link text
                ' runs up to the next "</a>".
                str2 = Mid(str2, inStr1 + 8)
                Dim inStr2 As Integer = InStr(str2, "</a>")
                lrcFile = Mid(str2, 1, inStr2 - 1)
            End If
            If lrcFile <> Nothing Then
                Dim str3 As String = Right(lrcFile, 3)
                ' Only links ending in "lrc" or "=dl" are fetched.
                If str3 = "lrc" Or str3 = "=dl" Then
                    Try
                        Dim myreq As Net.WebClient = New Net.WebClient()
                        Dim myStr As Stream = myreq.OpenRead(lrcFile)
                        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(myStr, System.Text.Encoding.GetEncoding("gb2312"))
                        Dim conStr As String = sr.ReadToEnd()
                        myStr.Close() : sr.Close()

                        ' When the site answers with its download-refusal text, the link is opened
                        ' in a hidden WebBrowser on MeImg and Web2_DocumentCompleted completes the
                        ' work. Exit Try jumps to the file check below, which finds nothing until
                        ' that handler writes the file.
                        Dim checkStr As Integer = InStr(conStr, "对不起!请通过本站页面下载LRC歌词!")
                        If checkStr > 1 Then
                            Dim myWeb As New System.Windows.Forms.WebBrowser()
                            myWeb.Name = "myWeb2"
                            myWeb.Visible = False
                            MeImg.Controls.Add(myWeb)
                            AddHandler myWeb.DocumentCompleted, AddressOf Web2_DocumentCompleted
                            myWeb.Navigate(lrcFile)
                            Exit Try
                        End If

                        pathAndFile = DirPath & "tempImg\" & gcWz & ".lrc"
                        Dim sw As New IO.StreamWriter(pathAndFile, False, System.Text.Encoding.Default)
                        sw.Write(conStr)
                        sw.Close() : myStr.Close() : sr.Close()
                    Catch ex As Exception
                        MeNet.mnuText.Text = "歌词搜索失败！"
                        MeNet.RichTextBox1.Text = ""
                        MeNet.Panel_up.Height = 65
                    End Try

                    pathAndFile = DirPath & "tempImg\" & gcWz & ".lrc"
                    If IO.File.Exists(pathAndFile) Then GetLrc(pathAndFile)
                Else
                    MeNet.mnuText.Text = "歌词搜索失败！"
                    MeNet.RichTextBox1.Text = "音乐名：" & Word.cm
                    MeNet.Panel_up.Height = 65
                End If
            Else
                MeNet.mnuText.Text = "歌词搜索失败！"
                MeNet.RichTextBox1.Text = "音乐名：" & Word.cm
                MeNet.Panel_up.Height = 65
            End If
        Else
            MeNet.mnuText.Text = "歌词搜索失败！"
            MeNet.RichTextBox1.Text = "音乐名：" & Word.cm
            MeNet.Panel_up.Height = 65
        End If
    End Sub
    Private Sub Web2_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        ' DocumentCompleted also fires for frames; only the event for the top-level document is
        ' handled.
        If e.Url <> CType(sender.Document.Url, Uri) Then Exit Sub
        Dim rst As String = sender.Document.Body.OuterText
        Dim inStr1 As Int16 = InStr(rst, "[0")
        ' Pages without "[0", the start of a timestamp such as [01:...], are ignored, and the
        ' browser stays for a later event.
        If inStr1 = Nothing Then Exit Sub
        ' Blanking the page and removing the browser named myWeb2 from MeImg means this handler
        ' completes only once per search.
        sender.Navigate("about:blank")
        Dim d As Control
        For Each d In MeImg.Controls
            If TypeOf d Is System.Windows.Forms.WebBrowser Then
                Dim w1 As System.Windows.Forms.WebBrowser = CType(d, System.Windows.Forms.WebBrowser)
                If w1.Name = "myWeb2" Then MeImg.Controls.Remove(d) : Exit For
                w1 = Nothing
            End If
        Next
        ' Splitting on "[" gives one piece per tag. The "[" is restored on pieces containing "]",
        ' the site's banner text is cut off, and reading stops at the save-link text.
        Dim gcArr() As String = rst.Split("[")
        Dim tempStr As String, lrcArr As New ArrayList
        For j As Int16 = 0 To gcArr.Length - 1
            tempStr = Trim(gcArr(j))
            If tempStr <> "" OrElse tempStr <> Nothing Then
                If InStr(tempStr, "下载保存歌词") > 0 Then Exit For
                If InStr(tempStr, "]") > 1 Then
                    inStr1 = InStr(tempStr, "lrc.bzmtv.com 欢迎您的光临")
                    If inStr1 > 1 Then
                        lrcArr.Add("[" & Mid(tempStr, 1, inStr1 - 1))
                    Else
                        lrcArr.Add("[" & tempStr)
                    End If
                End If
            End If

        Next
        ' The file name is read from the grid cell that is current when the page finishes; it
        ' matches ReaderGc's name while the selection is unchanged.
        Dim gcWz As String = MeNet.DataGridView1.CurrentCell.Value
        Dim pathAndFile As String = DirPath & "tempImg\" & gcWz & ".lrc"
        Dim sw As IO.StreamWriter
        Try
            sw = New IO.StreamWriter(pathAndFile, False, System.Text.Encoding.Default)

            For j As Int16 = 0 To lrcArr.Count - 1
                sw.WriteLine(lrcArr(j))
            Next
            sw.Close() : lrcArr.Clear() : rst = Nothing
        Catch ex As Exception
        End Try


        If IO.File.Exists(pathAndFile) Then
            GetLrc(pathAndFile)
        Else
            MeNet.mnuText.Text = "歌词搜索失败！"
            MeNet.RichTextBox1.Text = ""
            MeNet.Panel_up.Height = 65
        End If
    End Sub
    ''' <summary>
    ''' 获取歌词
    ''' </summary>
    ''' <param name="strFile">保存的文件名</param>
    ''' <remarks></remarks>
    Friend Sub GetLrc(ByVal strFile As String)
        ' Parses an LRC file into LrcHx (times in seconds), LrcGc (lyric lines) and LrcBj (all
        ' "0"), sorted by time, then writes the lyrics to RichTextBox1 and opens FormLrc. Lines
        ' whose first tag is not numeric, such as [ti:...], are skipped, and a line with several
        ' tags yields one entry per tag. i counts the entries and is an Int16, so more than 32767
        ' entries overflow.
        Dim i As Int16 = 0
        Dim lrcStr As New System.Net.WebClient()
        Dim reader1 As Stream
        ' WebClient.OpenRead also accepts a local file path.
        reader1 = lrcStr.OpenRead(strFile)
        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(reader1, System.Text.Encoding.GetEncoding("gb2312"))
        Dim conStr As String = sr.ReadToEnd()
        Dim conArr() As String = conStr.Split(Microsoft.VisualBasic.vbCr)

        Dim abc As Int16 = conArr.Length
        ' With five or fewer CR-separated pieces, the file is treated as lacking CR line ends and
        ' split on "[" instead.
        If abc <= 5 Then
            conArr = conStr.Split("["c)
        End If
        abc = conArr.Length
        reader1.Close() : sr.Close()
        ' The arrays allow an average of three tags per line; more entries raise an index error,
        ' which the Catch below handles by clearing LrcGc and jumping to LrcEnd.
        Dim stArr1() As Single = New Single(3 * abc) {}
        Dim stArr2() As String = New String(3 * abc) {}
        For j As Integer = 0 To abc - 1
            Dim str As String = Trim(conArr(j))
            str = Replace(str, vbLf, "")
            If Mid(str, 1, 1) <> "[" Then str = "[" & str

            Dim cds As Int16 = CountSonString(str, "[")
            Dim inStr1 As Int16 = InStrRev(str, "]")
            Dim gc As String = Mid(str, inStr1 + 1)
            ' ASCII colons in the lyric become full-width colons, and an empty lyric becomes
            ' "music".
            gc = Replace(gc, ":", "：") : If gc = "" Then gc = "music"
            Dim inStr2 As Int16 = InStr(str, "[")
            Dim str1 As String = Mid(str, inStr2 + 1, 2)
            Dim flag As Boolean = False
            ' The two characters after the first "[" must form a number above 0 or be "00".
            If Val(str1) > 0 Then
                flag = True
            ElseIf str1 = "00" Then
                flag = True
            End If
            If flag Then
                Try
                    For i1 As Int16 = 1 To cds
                        inStr1 = NthSonIndex(str, "[", i1)
                        inStr2 = NthSonIndex(str, "]", i1)
                        If inStr2 > inStr1 Then
                            Dim stStr As String = Mid(str, inStr1 + 1, inStr2 - inStr1 - 1)
                            If InStr(stStr, ":") > 0 Then
                                ' "[01:23.45]" gives 1 * 60 + 23.45 = 83.45 seconds; a tag without
                                ' ":" is read as plain seconds.
                                stArr1(i) = Val(Mid(stStr, 1, 2)) * 60 + Val(Mid(stStr, 4))  '分秒转换为秒
                            Else
                                stArr1(i) = Val(stStr)
                            End If

                            stArr2(i) = gc
                            i = i + 1
                        End If
                    Next
                Catch
                    stArr2 = Nothing : stArr1 = Nothing : LrcGc = Nothing : GoTo LrcEnd
                End Try
            End If
        Next

        '重新确定数组尺寸并将数组从小到大排列

        ReDim Preserve stArr1(i - 1) : ReDim Preserve stArr2(i - 1)
        LrcGc = Nothing
        LrcHx = New Single(i - 1) {}
        LrcGc = New String(i - 1) {}
        LrcBj = New String(i - 1) {}
        Array.Sort(stArr1, stArr2)

        Dim SB As New StringBuilder()

        ' The upper bound i - 1 is evaluated once before the loop reassigns i, so every collected
        ' entry is visited.
        For i = 0 To i - 1
            LrcHx(i) = stArr1(i)
            Dim str As String = stArr2(i)
            SB.Append(str & vbCrLf)
            Dim inStr3 As Int16 = InStr(str, "{")
            Dim inStr4 As Int16 = InStr(str, "}")
            LrcGc(i) = str
            LrcBj(i) = "0"
        Next
        stArr2 = Nothing : stArr1 = Nothing

        MeNet.RichTextBox1.Text = "音乐名：" & Word.cm & vbCrLf & SB.ToString

        Dim frmLrc As New FormLrc()
        frmLrc.Show()
LrcEnd:
        ' Reached on both the normal path and the error path through the LrcEnd label.
        SetProcessWorkingSetSize()
    End Sub
    ''' <summary>
    ''' 读取最新的背景归类名
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub GetSjBackImgName()
        ' A list that already holds ten or more names is treated as loaded and kept.
        If SjBackImgLb.Count >= 10 Then Exit Sub
        Dim reader As Stream, str As String
        Dim bmstr As String = "http://www.lexicon.example/telvivik/BackImg.txt"
        Try
            Dim wc As System.Net.WebClient = New System.Net.WebClient()
            reader = wc.OpenRead(bmstr)
            reader.ReadTimeout = 5000
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(reader)
            ' The list is cleared only after the file opened, so a failed connection keeps the old
            ' names; reading stops at the first blank line.
            SjBackImgLb.Clear()
            While True
                str = sr.ReadLine()
                If str = "" Or str = Nothing Then Exit While
                SjBackImgLb.Add(str)
            End While
            reader.Close()
            sr.Close()
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' 写提示信息
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub writTsxx()
        Dim z As System.Drawing.Graphics = MeGame.CreateGraphics()
        ' Paints Word.zj over a red bar at the top of the game form eleven times, once every 500
        ' ms, blocking the calling thread for about 5.5 seconds; the jump back stops once i
        ' reaches 11.
        Dim i As Integer = 0
1:      i = i + 1
        z.FillRectangle(Brushes.Red, New Rectangle(100, 1, 200, 20))
        z.DrawString(Word.zj, New Font("宋体", 12), Brushes.Black, 100, 2)
        Thread.Sleep(500)
        If i <= 10 Then GoTo 1
    End Sub



End Module
