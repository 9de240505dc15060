' Picks random sayings, sentences and saved lines for display, builds word-chain puzzles from a
' sorted list of four-character words, and runs dictionary searches whose rows end up in the
' shared WordInfor array and the MeNet grid. Query helpers fill the shared MdbTable and MdbRow
' through DataSeek, and each reader disposes the table once it has copied the values it needs.
' GetBcfCysz must run before any chain routine, because it sorts Szcy and builds the parallel
' first-character array SzcySz and the Bcfsz set that those routines search. SearchChAn and
' GetHyck build SQL from the current search mode CxFs and hand it to GetSeekData, which fills
' WordInfor, sizes the grid and calls WriteChToGrid. Chain results are handed back through CyjlStr
' or the jlMj and WordInfor arrays.
#Region "导入的命名空间"
Imports System.IO
#End Region

Module ModXzch

    '-------获取成语、诗词、对话、俗语、警句展示文本-------------
    '按搜索方式和爱好确定搜索目的
    Friend Sub GetCzText(ByRef strHyzj As String)
        ' Chooses the text source from AutoYycz ("zw" or "yw") and the content kind from Cznr
        ' ("dc", "jz" or "scb"), and writes the pick into strHyzj. strHyzj is ByRef, so it keeps
        ' whatever the caller passed when no branch matches or a query fails.
        Dim rowCount As Integer
        Dim Ret As Boolean
        Dim numRnd As Integer
        Dim strSql As String = Nothing

        Randomize()
        ' Gives a value from 0 to 9. Only the "zw"/"jz" branch reads it, sending the five even
        ' values to GetSjHyzj and the five odd values to the comma query.
        numRnd = Int(Rnd() * 10)

        If AutoYycz = "zw" Then '处理自我词
            Dim strDh As String = "，"
            If Cznr = "dc" Then '得出成语、谚语、警句等
                ' Keeps entries of three or more characters that contain no full-width comma.
                ' These are the short set phrases, as opposed to the comma-bearing sentences
                ' picked in the "jz" branch.
                strSql = "select CM from hzck where(instr(CM,'" & strDh & "') = 0 and len(CM) >= 3 )"
                Ret = DataSeek(DirPath & "data\hzck.mdb", "hzck", strSql)
                If Ret Then
                    rowCount = MdbTable.Rows.Count
                    Randomize()
                    ' Int(Rnd() * rowCount) gives an index from 0 to rowCount - 1. With 500 rows
                    ' it spans 0 to 499, so every row can be picked.
                    numRnd = Int(Rnd() * (rowCount))   '真正随机
                    MdbRow = MdbTable.Rows(numRnd)
                    strHyzj = MdbRow(0)
                    '解密明码
                    strHyzj = DcJmJmZf(strHyzj, 2, YSMM)
                    MdbTable.Dispose()
                    MdbRow.Delete()
                End If
            ElseIf Cznr = "jz" Then  '得出有趣句子、随机短语等
                ' Even draws (0, 2, 4, 6, 8) take a random reply from hyzj. Odd draws take a
                ' sentence from hzck.
                If numRnd Mod 2 = 0 Then
                    strHyzj = GetSjHyzj()
                Else
                    ' The filter is the reverse of the "dc" query: only entries that contain the
                    ' full-width comma qualify.
                    strSql = "select CM from hzck  where(instr(CM,'" & strDh & "') > 0 )"
                    Ret = DataSeek(DirPath & "data\hzck.mdb", "hzck", strSql)
                    If Ret Then
                        rowCount = MdbTable.Rows.Count
                        Randomize()
                        numRnd = Int(Rnd() * (rowCount))   '真正随机
                        MdbRow = MdbTable.Rows(numRnd)
                        strHyzj = MdbRow(0)
                        '解密明码
                        strHyzj = DcJmJmZf(strHyzj, 2, YSMM)
                        MdbTable.Dispose()
                        MdbRow.Delete()
                    End If
                End If
            ElseIf Cznr = "scb" Then    '收藏本数据
                ' Cleared first so that an absent, unreadable or short file leaves an empty result
                ' instead of the caller's old text.
                strHyzj = ""   '直接收藏本
                Dim strPath As String = DirPath & "data\scb.txt"
                Dim arrScb As String() = Nothing
                If File.Exists(strPath) Then
                    Ret = ReadFileToArray(strPath, arrScb)

                    '读取文件信息
                    If Ret Then
                        Dim intNum As Integer = arrScb.Length
                        ' A pick is made only when the file has more than five lines. Five or
                        ' fewer leaves strHyzj empty.
                        If intNum > 5 Then
                            Randomize()
                            numRnd = Int(Rnd() * (intNum))   '真正随机
                            strHyzj = arrScb(numRnd)
                        End If
                    End If
                Else
                    ' This message appears only when the file does not exist. A read failure or a
                    ' short file stays silent.
                    MsgBox("收藏本文件受损！", MsgBoxStyle.Information, "提示")
                End If
            End If

        ElseIf AutoYycz = "yw" Then '处理音乐词
            If Cznr = "dc" Then '音乐词-得出英语词
                ' Restricts to zhck rows whose JC codes contain "I", the same grade letter
                ' SearchChAn uses for "高考英语". The result is the CM text, a line break, and then CY
                ' passed through DcJmJmZf.
                strSql = "select CM,CY from zhck where (instr(JC,'I') > 0 )"
                Ret = DataSeek(DirPath & "data\zhck.mdb", "zhck", strSql)
                If Ret Then
                    rowCount = MdbTable.Rows.Count
                    Randomize()
                    numRnd = Int(Rnd() * (rowCount))   '真正随机
                    MdbRow = MdbTable.Rows(numRnd)
                    strHyzj = MdbRow(0) & vbCrLf & DcJmJmZf(MdbRow(1), 2, YSMM)
                    MdbTable.Dispose()
                    MdbRow.Delete()
                End If
            ElseIf Cznr = "jz" Then  '得出随机短语、对话、短句等
                ' Gives 0 to 29, so each remainder of 3 comes up for ten values. This means the
                ' three tables are chosen equally often.
                numRnd = Int(Rnd() * 30)
                Dim strTabName As String = "yydj"
                Select Case numRnd Mod 3
                    Case 0
                        strSql = "select YY,HY from yydj "
                        strTabName = "yydj"

                    Case 1
                        strSql = "select YY,HY from yycy "
                        strTabName = "yycy"

                    Case 2
                        ' This table selects HY before YY, the reverse of the other two. Because
                        ' of that, MdbRow(0) below holds HY here.
                        strSql = "select HY,YY from cyyy "
                        strTabName = "cyyy"

                End Select
                Ret = DataSeek(DirPath & "data\yyjz.mdb", strTabName, strSql)
                If Ret Then
                    rowCount = MdbTable.Rows.Count
                    Randomize()
                    numRnd = Int(Rnd() * rowCount)   '真正随机
                    MdbRow = MdbTable.Rows(numRnd)
                    ' Rows from yyjz are shown as stored, without DcJmJmZf.
                    strHyzj = MdbRow(0) & vbCrLf & MdbRow(1)
                    MdbTable.Dispose()
                    MdbRow.Delete()
                End If
            ElseIf Cznr = "scb" Then    '收藏本数据
                strHyzj = ""   '直接收藏本
                ' Same logic as the "zw" saved-lines branch, but it reads scbEng.txt.
                Dim strPath As String = DirPath & "data\scbEng.txt"
                Dim arrScb As String() = Nothing
                If File.Exists(strPath) Then
                    Ret = ReadFileToArray(strPath, arrScb)

                    '读取文件信息
                    If Ret Then
                        Dim intNum As Integer = arrScb.Length
                        If intNum > 5 Then
                            Randomize()
                            numRnd = Int(Rnd() * (intNum))   '真正随机
                            strHyzj = arrScb(numRnd)
                        End If
                    End If
                Else
                    MsgBox("收藏本文件受损！", MsgBoxStyle.Information, "提示")
                End If
            End If

        End If
    End Sub

    '---------加载音码查字名称列表------
    Friend Sub LoadChLb(ByVal arrLb() As String, ByVal n As Integer)
        ' Fills the tree through fill_treeleaf, then fits the tree height to the list. The height
        ' is (1 + min(count, 10)) * 16, so the 23-letter list gives (1 + 10) * 16 = 176 pixels.
        fill_treeleaf(arrLb, n)

        Dim Length As Integer = arrLb.Length
        If Length > 10 Then
            Length = 10
        End If
        MeNet.TreeView1.Height = (1 + Length) * 16
        ' Only clears this ByVal parameter, so the caller's array is left alone.
        arrLb = Nothing
    End Sub

    '------------加载音码排列序-------
    Friend Sub LoadPyList()
        Dim arrLb() As String
        ' The letter list has 23 entries and leaves out I, U and V.
        arrLb = New String() {"A", "B", "C", "D", "E", "F", "G", "H", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "W", "X", "Y", "Z"}
        LoadChLb(arrLb, 1)

        ' Enables and focuses the input box so the user can type a code straight after the list
        ' loads.
        With MeNet
            .mnuText.Enabled = True
            .LabSeek.Enabled = True
            .mnuText.Text = "可在此输入音码搜索！"
            .mnuText.Focus()
        End With
    End Sub

    '--------取自创接龙文字数组---20080928-------
    Private Function GetJlwzSz(ByVal arrFind As ArrayList, ByVal collBcf As Collection, ByVal zjh As String, ByRef arrJlzl() As String) As Boolean
        ' Flattens a chain of four-character words into one entry per character, each written as
        ' zjh & flag & character. Flag "1" marks a word's first character, "0" an inner character,
        ' and "2" a branch point. CyjlSx reads the flag at position 3 and the character at
        ' position 4, so zjh must be exactly two characters long.
        Randomize()

        Dim arrSz As New ArrayList
        Dim collCy As New Collection

        Dim strCy As String
        Dim numL As Short = CType(arrFind.Count, Short)

        Dim flagGd As Boolean

        Dim numSl As Short

        ' Only characters 0 to Length - 2 of each word are emitted, because a word's last
        ' character is the next word's first. For a chain "ABCD","DEFG" the entries are A B C, D E
        ' F, and then the final G added after the loop.
        For x As Integer = 0 To numL - 1
            strCy = arrFind(x)

            flagGd = False
            Dim numJs As Short = CShort(strCy.Length - 2)

            For y As Integer = 0 To numJs

                ' Only words away from both ends can get a branch point. With six words, only
                ' indexes 2 and 3 qualify.
                If x >= 2 And x < numL - 2 Then
                    ' numA runs from 0 to numL - 1, and a branch is tried when numA Mod 5 < 3.
                    ' With ten words that is 6 of the 10 values (0, 1, 2, 5, 6, 7).
                    Dim numA As Short = Int(Rnd() * numL)

                    ' y > 0 keeps a word's first character as an ordinary "1" entry, and flagGd
                    ' allows at most one branch point per word.
                    If numA Mod 5 < 3 And y > 0 And flagGd = False Then
                        If collBcf.Contains(strCy(y)) Then
                            ' collCy records characters already used as branch points, so one
                            ' character never starts two branches. A repeat is written as a plain
                            ' "0" entry.
                            If Not collCy.Contains(strCy(y)) Then

                                arrSz.Add(zjh & "2" & strCy(y))
                                flagGd = True
                                collCy.Add(strCy(y), strCy(y))

                            Else
                                arrSz.Add(zjh & "0" & strCy(y))
                            End If
                        Else
                            arrSz.Add(zjh & "0" & strCy(y))
                        End If
                    Else
                        If y = 0 Then
                            arrSz.Add(zjh & "1" & strCy(0))
                        Else
                            arrSz.Add(zjh & "0" & strCy(y))
                        End If
                    End If
                Else
                    If y = 0 Then
                        arrSz.Add(zjh & "1" & strCy(0))
                    Else
                        arrSz.Add(zjh & "0" & strCy(y))
                    End If
                End If
                numSl += 1
            Next

            ' After the last word, its final character is added with flag "1" to close the chain.
            If x = numL - 1 Then
                strCy = strCy(strCy.Length - 1)
                arrSz.Add(zjh & "1" & strCy)
                numSl += 1
            End If
        Next

        ' The output is sized from numSl, which counts every loop step; each step adds one entry.
        ReDim arrJlzl(numSl - 1)
        arrSz.CopyTo(arrJlzl)
        arrSz.Clear()
        collCy.Clear()

        ' This function returns True whenever it finishes, so callers cannot use the result to
        ' detect an empty chain.
        Return True
    End Function

    '--------自创接龙的辖属--20080928-------
    Private Sub CyjlXx(ByVal strK As String)

        '取自创文件词汇
        Dim arrFind As ArrayList
        Dim Ret As Boolean = False
        ' Val returns 0 for non-numeric text, so an empty or invalid depth falls back to the
        ' second item of the depth list, and the box is updated to show it.
        Dim numSd As Short = CShort(Val(MeNet.ComBox.Text))
        If numSd <= 0 Then
            numSd = MeNet.ComBox.Items(1)
            MeNet.ComBox.Text = CStr(numSd)
        End If
        arrFind = New ArrayList
        ' GetJlcl fills arrFind with stored-form words starting from strK. Each word is converted
        ' with DcJmJmZf mode 2 and followed by a comma, which leaves a trailing comma.
        Ret = GetJlcl(numSd, strK, arrFind)
        MeNet.ProgressBar1.Value = 20

        If Ret Then
            Dim sb As New System.Text.StringBuilder

            For x As Integer = 0 To arrFind.Count - 1
                sb.Append(DcJmJmZf(arrFind.Item(x), 2, YSMM) & ",")
            Next
            CyjlStr = sb.ToString
            sb = Nothing
            MeNet.ProgressBar1.Value = 30

            '----------------
            MeNet.RichTextBox1.Text = CyjlStr
            '---
        Else
            ' On failure the grid is re-enabled and both cursors go back to the arrow, undoing the
            ' busy state SearchChAn set.
            MeNet.mnuText.Text = "搜索失败，请另选字！"
            MeNet.DataGridView1.Enabled = True
            MeNet.Cursor = Cursors.Arrow
            MeGame.Cursor = Cursors.Arrow
        End If
    End Sub

    '-------------自创接龙双向---20080928--------
    Private Sub CyjlSx(ByVal strK As String)

        '取自创文件词汇
        Dim flagSb As Boolean
        Dim arrFind As ArrayList
        Dim Ret As Boolean
        Dim numSd As Short = CShort(Val(MeNet.ComBox.Text))
        If numSd <= 0 Then
            numSd = MeNet.ComBox.Items(1)
            MeNet.ComBox.Text = CStr(numSd)
        End If
        arrFind = New ArrayList
        Dim sb As New System.Text.StringBuilder
        Dim strK2 As String = ""

        ' GetJlcl can return True with a chain shorter than asked for, so the chain is requested
        ' again with new random picks until it reaches numSd words. A False return, or 100 tries
        ' that all stop short (no chain that deep starts here), leaves the loop without a chain.
        Dim numCs As Integer = 0
        Do
            Ret = GetJlcl(numSd, strK, arrFind)
            numCs += 1
            If Ret = False OrElse (numCs >= 100 AndAlso arrFind.Count < numSd) Then
                flagSb = True
                Exit Do
            End If
            If arrFind.Count >= numSd Then
                Exit Do
            Else
                arrFind.Clear()
            End If
        Loop

        ' The main chain is flattened with prefix "00". Each 4-character record keeps its "00"
        ' plus flag prefix, and only the character itself is converted with DcJmJmZf.
        If Not flagSb Then
            '获取字姓续组
            Dim arrJlzl() As String = Nothing
            Ret = GetJlwzSz(arrFind, Bcfsz, "00", arrJlzl)
            For Each strZjcy As String In arrJlzl
                strK2 = DcJmJmZf(Mid(strZjcy, 4, 1), 2, YSMM)
                sb.Append(Mid(strZjcy, 1, 3) & strK2)
            Next
            MeNet.ProgressBar1.Value = 50

            Dim numQz As Short = 0
            Dim arrQzcy() As String = Nothing
            Dim arrQz() As String = Nothing
            ' Every character flagged "2" starts a side chain of half the depth. CShort rounds
            ' half to even, so depth 5 gives 2 and depth 7 gives 4.
            For Each strZjcy As String In arrJlzl
                If Mid(strZjcy, 3, 1) = "2" Then    '后缀
                    ' arrFind is reused for each branch, so it must be emptied before GetJlcl
                    ' appends the new chain.
                    arrFind.Clear()
                    strK = Mid(strZjcy, 4, 1)
                    Ret = GetJlcl(CShort(numSd / 2), strK, arrFind)
                    If Ret Then
                        ' Branch records use prefix "1" plus the branch number, which stays two
                        ' characters only for branch numbers 0 to 9. The loop starts at index 1 to
                        ' skip the branch's first character, because that character is already in
                        ' the main chain.
                        Ret = GetJlwzSz(arrFind, Bcfsz, "1" & CStr(numQz), arrQzcy)
                        For y As Integer = 1 To UBound(arrQzcy)
                            strK2 = DcJmJmZf(Mid(arrQzcy(y), 4, 1), 2, YSMM)
                            sb.Append(Mid(arrQzcy(y), 1, 3) & strK2)
                        Next
                    End If
                    ' The count advances for every branch point, even when its chain lookup fails,
                    ' so branch numbers follow the order of the "2" flags.
                    numQz += 1
                End If
            Next

            MeNet.ProgressBar1.Value = 90

            CyjlStr = sb.ToString
            sb = Nothing

            MeNet.RichTextBox1.Text = CyjlStr
        End If

        If flagSb Then
            MeNet.mnuText.Text = "搜索失败！"
            MeNet.DataGridView1.Enabled = True
            MeNet.Cursor = Cursors.Arrow
            MeGame.Cursor = Cursors.Arrow
        End If

        MeNet.ProgressBar1.Value = 100
    End Sub

    '------------自创接龙横向---20080928--------
    Private Sub CyjlHx(ByVal strK As String)

        ' The depth is kept between 1 and 30. An empty or zero entry takes the first depth item
        ' instead.
        Dim numSd As Short = CShort(Val(MeNet.ComBox.Text))
        If numSd <= 0 Then
            numSd = MeNet.ComBox.Items(0)
            MeNet.ComBox.Text = CStr(numSd)
        ElseIf numSd > 30 Then  '横向最长30字
            numSd = 30
        End If

        Dim Ret As Boolean
        '取备存字集合
        If Bcfsz.Count = 0 Then
            Dim collBcfHx As Collection
            collBcfHx = New Collection
            Ret = GetBcfCysz(collBcfHx, True)
            '显示进度
            MeNet.ProgressBar1.Value = 30
        End If

        Dim collK As Collection
        '每轮保存的字集
        Dim collSz As Collection
        Dim collJl As Collection
        Dim collQt As Collection    '可以取代’Hashtable'集合

        ' collK is the frontier of partial chains, each a string of concatenated four-character
        ' words. It starts as the lone start character.
        collK = New Collection
        collK.Add(strK, strK)
        collSz = New Collection
        collJl = New Collection
        collQt = New Collection

        Dim strCy As String
        Dim strSz As String
        Dim strHz As String
        '
        For x As Integer = 0 To Szcy.Length - 1
            strCy = Szcy(x)
            strHz = Mid(strCy, 4, 1)
            strSz = Mid(strCy, 1, 1)
            If strHz = strK AndAlso Bcfsz.Contains(strSz) AndAlso Not collQt.Contains(strSz) Then
                collQt.Add(strCy, strSz)
            End If
        Next
        MeNet.ProgressBar1.Value = 40

        ' A breadth-first expansion over numSd rounds, where each round extends every frontier
        ' chain by one word. collSz is keyed by the new last character, so within a round only the
        ' first chain reaching a given character survives. This caps the frontier at one chain per
        ' character.
        For o As Integer = 1 To numSd
            collJl.Clear()
            collSz.Clear()
            For y As Integer = 1 To collK.Count
                Dim strX As String = CStr(collK(y))
                strSz = Right(strX, 1)  '取末位字

                ' The lone start character is dropped so that a chain string contains whole words
                ' only. Concatenating Nothing with a word gives just the word.
                If strX.Length = 1 Then strX = Nothing
                Dim numKs As Integer = Array.IndexOf(SzcySz, strSz)
                ' A chain whose last character starts no word goes no further.
                If numKs = -1 Then Continue For
                ' Szcy is sorted, so words sharing a first character are contiguous from the index
                ' found in SzcySz. The scan stops at the first different character or after 301
                ' entries.
                Dim numJs As Integer = numKs + 300
                If numJs > SzcySz.Length - 1 Then numJs = SzcySz.Length - 1

                For x As Integer = numKs To numJs
                    strCy = Szcy(x)
                    If Mid(strCy, 1, 1) <> strSz Then Exit For
                    strK = Mid(strCy, 4, 1)
                    If Bcfsz.Contains(strK) Then
                        If Not collSz.Contains(strK) Then
                            collSz.Add(strX & strCy, strK)
                            collJl.Add(strX & strCy)
                        End If
                    End If
                Next
            Next
            ' The survivors of this round become the next frontier. If a round finds nothing, the
            ' frontier empties and collSz stays empty, so no ring can be reported.
            collK.Clear()
            For x As Integer = 1 To collJl.Count
                collK.Add(collJl.Item(x))
            Next
        Next
        MeNet.ProgressBar1.Value = 60

        '含有备存字
        Ret = False
        Dim numSwz As Short
        numSwz = collSz.Count
        Dim numSjHw As Short
        '
        Randomize()
        Dim rndjl As New Collection
        Dim strJgjl As String = Nothing
        ' Visits the final-round chains in random order without repeats. A drawn index already in
        ' rndjl restarts the inner Do to draw again. Each outer pass therefore checks one new
        ' chain, until a closing word matches its last character.
        For x As Integer = 1 To numSwz
            Do
                numSjHw = CShort(Int(Rnd() * numSwz) + 1)
                If Not rndjl.Contains(CStr(numSjHw)) Then
                    rndjl.Add(numSjHw, CStr(numSjHw))
                Else
                    Continue Do
                End If
                strK = Right(CStr(collSz.Item(numSjHw)), 1)
                For y As Integer = 1 To collQt.Count
                    strCy = CStr(collQt.Item(y))
                    If strK = Mid(strCy, 1, 1) Then
                        Ret = True
                        strJgjl = collSz.Item(numSjHw) & strCy
                        Exit For
                    End If
                Next
                Exit Do
            Loop

            If Ret Then Exit For
        Next
        MeNet.ProgressBar1.Value = 80

        If Ret = True Then
            '逆序加工搜索到的接龙
            '----------------
            CyjlStr = Nothing
            ' strJgjl is a run of four-character words, so dividing its length by 4 gives the word
            ' count. Five words make 20 characters, giving 5 pieces, each converted and followed
            ' by a comma.
            For x As Integer = 1 To strJgjl.Length / 4
                strCy = Mid(strJgjl, (x - 1) * 4 + 1, 4)
                strCy = DcJmJmZf(strCy, 2, YSMM)
                CyjlStr &= strCy & ","
            Next
            '----------------
            MeNet.RichTextBox1.Text = CyjlStr
            '---
        Else
            ' The hint depends on which tree node is selected: the ring-chain node suggests a
            ' larger depth.
            If MeNet.TreeView1.SelectedNode.Text = "环形接龙" Then
                MeNet.mnuText.Text = "请另选字或增大接龙深度！"
            Else
                MeNet.mnuText.Text = "没有找到，请另选字！"
            End If
            MeNet.DataGridView1.Enabled = True
            MeNet.Cursor = Cursors.Arrow
            MeGame.Cursor = Cursors.Arrow
        End If

        '清除备集合
        Bcfsz.Clear()
        collQt.Clear()
        rndjl.Clear()
    End Sub

    '20031105用于自创接龙横向测试
    '------------自创接龙横向---20080928--------
    Public Function CyjlHx2() As String

        ' Fixed depth 4. The result is a ring of five four-character words (four expansion rounds
        ' plus one closing word), which GetXwxsC relies on for its 15 characters.
        Dim numSd As Short = 4

        '取备存字集合
        If Bcfsz.Count = 0 Then
            Dim collBcfHx As Collection
            collBcfHx = New Collection
            ' The function returns String, so this False reaches the caller as the text "False".
            If GetBcfCysz(collBcfHx, True) = False Then
                Return False
            End If
            '显示进度
            MeNet.ProgressBar1.Value = 30
        End If

        Dim Ret As Boolean
        Dim collK As Collection
        Dim numSjZ As Integer

        '每轮保存的字集
        Dim collSz As Collection
        Dim collJl As Collection
        Dim collQt As Collection
        Dim rndjl As Collection
        Dim strJgjl As String

        Dim strCy As String
        Dim strSz As String
        Dim strQz As String
        Dim strK As String

' The label marks the start of a whole attempt. A dead-end character during expansion jumps back
' here to pick a new random start character.
Line1:
        '****************
        '获取随机字
        Do
            Randomize()
            ' Rnd() * (Count - 1) + 1 lies in [1, Count), and CInt rounds it into the Collection's
            ' 1-based range 1 to Count.
            numSjZ = CInt(Rnd() * (Bcfsz.Count - 1) + 1)
            strK = Bcfsz.Item(numSjZ)
            strK = DcJmJmZf(strK, 1, YSMM)

            collK = New Collection
            collK.Add(strK, strK)

            collSz = New Collection
            collJl = New Collection
            collQt = New Collection

            For x As Integer = 0 To Szcy.Length - 1
                strCy = Szcy(x)
                strSz = Mid(strCy, 4, 1) '后字
                strQz = Mid(strCy, 1, 1) '前字
                If strSz = strK AndAlso Bcfsz.Contains(strQz) AndAlso Not collQt.Contains(strQz) Then
                    collQt.Add(strCy, strQz)
                End If
            Next

            For o As Integer = 1 To numSd
                collJl.Clear()
                collSz.Clear()
                For y As Integer = 1 To collK.Count
                    Dim strX As String = CStr(collK(y))
                    strSz = Right(strX, 1)  '取末位字

                    If strX.Length = 1 Then strX = Nothing
                    Dim numKs As Integer = Array.IndexOf(SzcySz, strSz)
                    ' Unlike CyjlHx, which skips a dead-end chain, this variant abandons the
                    ' attempt and restarts with another random start character.
                    If numKs = -1 Then GoTo Line1
                    Dim numJs As Integer = numKs + 300
                    If numJs > SzcySz.Length - 1 Then numJs = SzcySz.Length - 1

                    For x As Integer = numKs To numJs
                        strCy = Szcy(x)
                        If Mid(strCy, 1, 1) <> strSz Then Exit For
                        strK = Mid(strCy, 4, 1)
                        If Bcfsz.Contains(strK) Then
                            If Not collSz.Contains(strK) Then
                                collSz.Add(strX & strCy, strK)
                                collJl.Add(strX & strCy)
                            End If
                        End If
                    Next
                Next

                collK.Clear()
                For x As Integer = 1 To collJl.Count
                    collK.Add(collJl.Item(x))
                Next
            Next

            '**************
            Ret = False
            Dim numSwz As Short
            numSwz = collSz.Count
            Dim numSjHw As Short
            '
            Randomize()
            rndjl = New Collection
            strJgjl = Nothing
            For x As Integer = 1 To numSwz
                Do
                    ' Rounding Rnd() * (numSwz - 1) + 1 gives 1 to numSwz. When numSwz is 0 the
                    ' For loop never runs and the outer loop retries with a new start character.
                    numSjHw = CShort((Rnd() * (numSwz - 1)) + 1)

                    If Not rndjl.Contains(CStr(numSjHw)) Then
                        rndjl.Add(numSjHw, CStr(numSjHw))
                    Else
                        Continue Do
                    End If
                    strK = Right(CStr(collSz.Item(numSjHw)), 1)
                    For y As Integer = 1 To collQt.Count
                        strCy = CStr(collQt.Item(y))
                        If strK = Mid(strCy, 1, 1) Then
                            Ret = True
                            strJgjl = collSz.Item(numSjHw) & strCy
                            Exit For
                        End If
                    Next
                    Exit Do
                Loop

                If Ret Then Exit For
            Next

            MeNet.ProgressBar1.Value = 80

        Loop Until Ret = True

        '逆序加工搜索到的接龙
        '----------------
        CyjlStr = Nothing
        ' No separators are added here: the caller splits the 20 characters by position. Each
        ' four-character piece is converted with DcJmJmZf mode 2.
        For x As Integer = 1 To strJgjl.Length / 4
            strCy = Mid(strJgjl, (x - 1) * 4 + 1, 4)
            strCy = DcJmJmZf(strCy, 2, YSMM)
            CyjlStr &= strCy
        Next
        '----------------

        '清除备集合
        Bcfsz.Clear()
        collQt.Clear()
        rndjl.Clear()

        Return CyjlStr
    End Function

    '--------取接龙词汇--------
    Private Function GetJlcl(ByVal jlsd As Short, ByVal strK As String, ByRef arrFind As ArrayList) As Boolean
        ' Builds one chain into arrFind: a first word starting with strK, then up to jlsd further
        ' words, each starting with the previous word's last character. It returns False only when
        ' strK or a later end character starts no word, or when GetBcfCysz fails. A chain cut
        ' short by a failed pick still returns True, which is why CyjlSx checks the count.
        Dim strSz As String
        Dim numJs As Integer
        Dim numKs As Integer
        Dim strJlsj As String
        Dim Ret As Boolean
        Dim numSj As Short
        Dim strCy As String = Nothing

        Randomize()
        ' SzcySz holds the first character of each sorted Szcy entry, so IndexOf finds the first
        ' word with this start character and the others follow it.
        numKs = Array.IndexOf(SzcySz, strK)
        If numKs = -1 Then
            MeNet.mnuText.Text = "没有找到，请另选字！"
            Return False
        End If

        Dim strHz As String
        Dim numZs As Short
        '取备存字集合
        If Bcfsz.Count = 0 Then
            Dim collBcfJl As New Collection
            Ret = GetBcfCysz(collBcfJl, True)
            If Ret = False Then
                MeNet.mnuText.Text = "没有找到，请另选字！"
                Return False
            End If
        End If

        numJs = numKs + 300
        If numJs > SzcySz.Length - 1 Then numJs = SzcySz.Length - 1

        '统计同首字的词数
        strSz = Nothing
        ' Counts how many consecutive words share the start character, up to 301. That count is
        ' both the random range and the number of tries below.
        numZs = 0
        For x As Integer = numKs To numJs
            strSz = SzcySz(x)
            If strSz <> strK Then Exit For
            numZs += 1
        Next

        '随机取首个词
        For x As Integer = 1 To numZs
            numSj = CShort(numKs + Int(Rnd() * numZs))
            strCy = Szcy(numSj)
            strHz = Mid(strCy, 4, 1)
            If Bcfsz.Contains(strHz) Then Exit For
        Next
        arrFind.Add(strCy)

        ' The second character of the input text, lowercased, selects the failure message: "h" is
        ' the horizontal mode, as in SearchChAn.
        strJlsj = LCase(Mid(Trim(MeNet.mnuText.Text), 2, 1))
        For x As Integer = 1 To jlsd
            Ret = False
            strHz = Mid(strCy, 4, 1)
            numKs = Array.IndexOf(SzcySz, strHz)
            If numKs = -1 Then
                If strJlsj = "h" Then
                    MeNet.mnuText.Text = "请另选字或增大接龙深度！"
                Else
                    MeNet.mnuText.Text = "没有找到，请另选字！"
                End If
                MeNet.Cursor = Cursors.Arrow
                Return False
            End If

            numJs = numKs + 300
            numZs = 0
            If numJs > SzcySz.Length - 1 Then numJs = SzcySz.Length - 1

            For y As Integer = numKs To numJs
                strSz = SzcySz(y)
                If strSz <> strHz Then Exit For
                numZs += 1
            Next

            ' Allows numZs * 3 + 1 random tries per step. If none ends in a Bcfsz character, the
            ' last pick is still added and the chain stops there.
            For y As Integer = 0 To numZs * 3
                numSj = CShort(numKs + Int(Rnd() * numZs))
                strCy = Szcy(numSj)
                strHz = Mid(strCy, 4, 1)
                If Bcfsz.Contains(strHz) Then
                    Ret = True
                    Exit For
                End If
            Next

            ' A word already in the chain is not added again, but the walk still continues from
            ' its last character.
            If Not arrFind.Contains(strCy) Then
                arrFind.Add(strCy)
            End If

            If Ret = False Then Exit For
        Next

        Return True
    End Function

    '----------仿游气象台（月历）象形文字--20080924--------
    Friend Sub GetCymf()
        Dim strGjz As String
        Dim rowCount As Integer
        Dim strYxc As String = ""
        ' WordInfor becomes 17 rows by 5 columns: 16 puzzle cells plus an end-marker row.
        WordInfor = New String(16, 4) {}    '第一、二列为1、2字，第三列为色，第四列最大数，第五列为字词

        Randomize()
        rowCount = Szcy.Length  '总行数

        '挑选颜色
        Dim arrColor() As String = New String() {"255,0,0", "0,255,0", "61,114,235", "255,255,0", "0,255,255", "255,0,255", "19,180,177"}
        Dim arrKK(4) As String
        Dim numIndex As Integer
        Dim tempClr As String = Nothing
        Dim J As Integer = 0
        ' Chooses five different colours from the seven. Indexes are single digits, so InStr on
        ' the string of used digits detects repeats, and InStr on Nothing returns 0 for the first
        ' draw.
        Do
            numIndex = Int(Rnd() * arrColor.Length)
            If InStr(tempClr, numIndex.ToString) Then
                Continue Do
            Else
                tempClr = tempClr & numIndex.ToString
            End If

            arrKK(J) = arrColor(numIndex)
            J += 1
            If J > 4 Then Exit Do
        Loop

        MeNet.ProgressBar1.Value = 15
        '挑选接龙，横竖连接各4字组成词
        Dim arrXxC As New ArrayList
        Dim numK As Integer
        Dim numfy As Integer
        ' Picks a random key word and a random position numfy from 1 to 4. Then, for each of the
        ' key word's four characters, it takes the first unused word that has that character at
        ' numfy and shares no character with the words already taken. Without four such words, it
        ' starts over with a new key word.
        Do
            numK = Int(Rnd() * rowCount)
            strGjz = Mid(Szcy(numK), 1, 4)
            Dim cyc, cym As String
            '随机横坚轮换
            numfy = Int(Rnd() * 4 + 1)
            J = 0

            Do
                For x As Integer = 0 To UBound(Szcy)    '获取符合的条件字集
                    cym = Mid(Szcy(x), 1, 4)
                    cyc = Mid(Szcy(x), 5)
                    If Mid(cym, numfy, 1) = strGjz(J) AndAlso arrXxC.IndexOf(cym & cyc) = -1 Then
                        Dim arrCh() As Char = cym.ToCharArray()
                        If strYxc.IndexOfAny(arrCh) = -1 Then
                            strYxc = strYxc & cym
                            arrXxC.Add(cym & cyc)
                            Exit For
                        End If
                    End If
                Next
                J += 1
            Loop While J <= 3   '获取该字符串四字或不足4字，循环终止

            ' fy0 keeps the crossing position for later use outside this method.
            If arrXxC.Count >= 4 Then fy0 = numfy : Exit Do
            arrXxC.Clear() : strYxc = ""
        Loop

        MeNet.ProgressBar1.Value = 25
        Dim J0 As Integer = 0
        Dim j1 As Integer = 0
        Do
            strGjz = Mid(CStr(arrXxC(j1)), 1, 4)
            strGjz = DcJmJmZf(strGjz, 2, YSMM)
            Dim arrCh() As Char = strGjz.ToCharArray()
            For y As Integer = 0 To 3
                WordInfor(J0, 0) = CStr(arrCh(y))   '字
                WordInfor(J0, 1) = CStr(J0)    '序号存放
                ' The character at the crossing position gets the fifth colour. The other
                ' characters get their word's colour, where J0 \ 4 is 0 for cells 0–3, 1 for cells
                ' 4–7, and so on.
                If y = numfy - 1 Then
                    WordInfor(J0, 2) = arrKK(4)     '颜色
                Else
                    WordInfor(J0, 2) = arrKK(J0 \ 4)
                End If
                ' Column 4 holds the rest of the Szcy entry after the first four characters,
                ' followed by the converted word.
                WordInfor(J0, 4) = Mid(CStr(arrXxC(j1)), 5) & strGjz   '联词
                J0 += 1

            Next

            ' After the fourth word J0 reaches 16, so this ends the loop with all 16 cells filled.
            If J0 >= 15 Then Exit Do
            MeNet.ProgressBar1.Value = 25 + (j1 + 1) * 5
            j1 += 1
        Loop While j1 <= 3


        '随机接龙文字
        Dim collJljg As New Collection
        Dim arrSj(15, 3) As String '第一列为1、2字，第三列为颜色
        Dim numJj As Integer = 0
        Dim numSj As Integer
        '
        Do
            '挑选接龙
            '不重复取值即可，重复则不计、继续遍历
            numSj = Int(Rnd() * 16)
            If collJljg.Contains(numSj.ToString) Then
                Continue Do
            Else
                collJljg.Add(numSj, numSj.ToString)
            End If
            arrSj(numJj, 0) = WordInfor(numSj, 0) '一字
            arrSj(numJj, 1) = WordInfor(numSj, 1)
            arrSj(numJj, 2) = WordInfor(numSj, 2)
            arrSj(numJj, 3) = WordInfor(numSj, 4)
            MeNet.ProgressBar1.Value = 45 + (numJj + 1) * 2
            numJj += 1
        Loop While numJj <= 15
        MeNet.ProgressBar1.Value = 80

        '将随机接龙文字赋予原位置
        Dim j2 As Integer = 0
        ' Only columns 0 to 2 are written back, so column 4 of each row keeps its unshuffled word
        ' text.
        Do
            WordInfor(j2, 0) = arrSj(j2, 0) '字
            WordInfor(j2, 1) = arrSj(j2, 1) '序号存放
            WordInfor(j2, 2) = arrSj(j2, 2) '颜色
            j2 += 1
        Loop While j2 <= 15

        collJljg.Clear()
        arrXxC.Clear()
        MeNet.ProgressBar1.Value = 90
        '结束符
        WordInfor(16, 0) = CStr(0)
        WordInfor(16, 1) = CStr(0)
        WordInfor(16, 2) = CStr(0)
        WordInfor(16, 3) = CStr(0)
        arrKK = Nothing
        arrColor = Nothing
        arrSj = Nothing
    End Sub

    '--------生成月&星和星&星接龙-20091218---------
    Public Function GetXwxsC() As Boolean
        Dim ColBcf As Collection
        Dim cysj As String
        Dim numSL As Integer
        Dim flag As Boolean


        '用于环形接龙
        Dim strK As String = "hzck"
        Dim strPath As String = DirPath & "data\hzck.mdb"
        Dim strDh As String = "，"
        Dim strSql As String
        ' Loads into Szcy only four-character entries with FL2 and FL3 equal to 'C' and no
        ' full-width comma, so every entry fits the four-character slicing used by the chain
        ' routines.
        strSql = "select CM from " & strK & " where ( instr(CM,'" & strDh & "' ) = 0 and len(CM)=4 and FL2='C' and FL3='C'  )"

        flag = GetArrData(Szcy, strPath, strK, strSql)
        MeNet.ProgressBar1.Value = 40

        '获取符合条件的字组
        ColBcf = New Collection
        flag = GetBcfCysz(ColBcf, True)
        If flag = False Then Return False
        MeNet.ProgressBar1.Value = 55

        '获取首个词
        cysj = CyjlHx2()

        '对获取所得的字排序，每字加权重值，反排序后再取前15个字
        numSL = 0
        Dim j As Integer = 0
        Dim RndW(14) As Short
        Dim Cysz(14) As String
        '
        Randomize()
        CyjlStr = ""
        ' Every fourth character is skipped: it repeats the next word's first character, and the
        ' twentieth equals the very first. That leaves 15 distinct cells, matching the 15-slot
        ' arrays. Each cell stores its character followed by its position 0 to 14.
        For x As Integer = 1 To cysj.Length
            If x Mod 4 <> 0 Then
                Cysz(numSL) = Mid(cysj, x, 1) & CStr(numSL)
                CyjlStr &= Mid(cysj, x, 1)
                ' Each cell gets a random weight from 1 to 1001. Array.Sort with two arrays orders
                ' Cysz by these weights, which shuffles the cells.
                RndW(numSL) = CInt(Rnd() * 1000) + 1
                numSL += 1
            End If
        Next

        MeNet.ProgressBar1.Value = 70
        Array.Sort(RndW, Cysz)
        For x As Integer = 0 To 14
            ' Each jlMj row gets the character, its position in the ring as text, and a "0" in the
            ' third column.
            FormGame.jlMj(x, 0) = Mid(Cysz(x), 1, 1)
            FormGame.jlMj(x, 1) = Mid(Cysz(x), 2)
            FormGame.jlMj(x, 2) = CStr(0)
        Next

        RndW = Nothing
        Cysz = Nothing
        MeNet.ProgressBar1.Value = 80

        Return True
    End Function

    '-----获取备存收藏本字集合----20080930-------
    Friend Function GetBcfCysz(ByRef collBcf As Collection, ByVal checkSl As Boolean) As Boolean
        ' Fewer than 100 words (or none) is treated as failure, so callers stop before building
        ' chains.
        If Szcy Is Nothing OrElse Szcy.Length < 100 Then
            Return False
        End If

        ' Sorting in place groups words by first character. Every IndexOf-then-scan loop in this
        ' module depends on that grouping and on SzcySz being rebuilt to match.
        Array.Sort(Szcy)

        Dim collCy As New Collection
        ' Bcfsz is replaced, not cleared, so a reference held from an earlier call keeps the old
        ' set.
        Bcfsz = New Collection

        Dim Length As Integer = UBound(Szcy) + 1
        ReDim SzcySz(Length - 1)
        '
        For x As Integer = 0 To UBound(Szcy)
            Dim strQz As String = Mid(Szcy(x), 1, 1)
            Dim strSz As String = Mid(Szcy(x), 4, 1)
            ' SzcySz(x) is the first character of Szcy(x). The two arrays stay index-aligned only
            ' while Szcy is not re-sorted or replaced.
            SzcySz(x) = strQz
            If Not Bcfsz.Contains(strQz) Then
                Bcfsz.Add(strQz, strQz)
                collBcf.Add(strQz, strQz)
            End If

            If Not collCy.Contains(strSz) Then
                collCy.Add(strSz, strSz)
            End If

        Next

        Dim Si As Object
        '获取只含音码的字的备存字集
        For Each Si In Bcfsz
            If Not collCy.Contains(CStr(Si)) Then
                Bcfsz.Remove(Si)
            End If
        Next

        If checkSl Then '加载备存字集，做其他用途
            ' With checkSl True the caller's collection is swapped for Bcfsz itself, so the two
            ' names then refer to the same set. With False it keeps all distinct start characters.
            collBcf = Bcfsz
        End If
        collCy.Clear()

        Return True

    End Function

    '从索引查询词义
    Friend Sub SearchChAn(ByVal strKey As String)
        Dim strPath As String
        Dim strTbn As String = "hzck"   '默认为完整库
        Dim strSdate As String = Nothing
        '改变搜索的库
        If MeNet.RadYk.Checked Then
            strTbn = "hzck"
        ElseIf MeNet.RadXk.Checked Then
            strTbn = "cxjg"
        End If
        strPath = DirPath & "data\hzck.mdb"

        '按搜索方式搜索
        If CxFs = "音码" Then
            ' A key that reads as a positive number is looked up by ID. Otherwise up to four
            ' characters, lowercased, are matched as a YM prefix.
            Dim key As Integer = CInt(Val(strKey))
            If key > 0 Then
                strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where (ID = " & CStr(key) & ")"
            Else
                If Len(strKey) > 4 Then
                    strKey = Mid(strKey, 1, 4)
                End If
                strKey = LCase(strKey)  '转成小写
                strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where (YM like '" & SqlStr(strKey) & "%')"
            End If
        ElseIf CxFs = "记录号" Then
            strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where (ID = " &
                       Val(strKey).ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"

        ElseIf CxFs = "词目" Then
            '处理条件词 
            Dim strCxcm As String = MeNet.TreeView1.SelectedNode.Text
            ' Text on the selected tree node maps to a position code. Unmatched text leaves numWz
            ' at 0, which is handled as a last-character search.
            Dim numWz As Single
            Dim arrCm(,) As String = {{"任意个字", "1234"}, {"第一个字", "1"}, {"第二个字", "2"}, {"第三个字", "3"},
                                    {"第四个字", "4"}, {"最后一字", "0"}, {"包含某字", "-1"}, {"第一二字", "12"},
                                    {"第一三字", "13"}, {"第一四字", "14"}, {"第二三字", "23"}, {"第二四字", "24"}, {"第三四字", "34"}}
            For x As Integer = 0 To 12
                If strCxcm = arrCm(x, 0) Then
                    numWz = CSng(Val(arrCm(x, 1)))
                    Exit For
                End If
            Next
            '
            If numWz <= 4 Then
                If numWz < 0 Then   '包括
                    strKey = Mid(strKey, 1, 2)
                Else
                    strKey = Mid(strKey, 1, 1)
                End If
            ElseIf numWz < 100 Then
                strKey = Mid(strKey, 1, 2)
            End If
            strKey = DcJmJmZf(strKey, 1, YSMM)
            '
            '20031128********************
            Select Case numWz
                ' Prefix search: compares the first key-length characters of CM with the key.
                Case 1234   '任意字，一般搜索
                    strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where ( mid(CM,1," & strKey.Length &
                               ")= '" & SqlStr(strKey) & "')"

                Case 1, 2, 3, 4
                    strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where ( mid(CM," & CStr(numWz) &
                               ",1)= '" & SqlStr(strKey) & "')"

                Case 0
                    strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where ( right(CM,1)= '" & SqlStr(strKey) &
                               "')"

                Case -1
                    strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where (instr(CM,'" & SqlStr(strKey) &
                               "') > 0)"

                ' The first digit is the start position, so code 23 compares mid(CM,2,2) with the
                ' two key characters.
                Case 12, 23, 34 '连续起始两字
                    Dim numSt As Integer = CInt(Val(Mid(CStr(numWz), 1, 1)))
                    strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where ( mid(CM," & CStr(numSt) & ",2)= '" &
                               SqlStr(strKey) & "')"

                ' The first key character must be at position 1 and the second at position 3. The
                ' cases below work the same way with positions 1 and 4, and 2 and 4.
                Case 13
                    strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where ( mid(CM,1,1)= '" & SqlStr(Mid(strKey, 1, 1)) &
                               "' " & " and mid(CM,3,1)= '" & SqlStr(Mid(strKey, 2, 1)) & "')"

                Case 14 '隔二字
                    strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where ( mid(CM,1,1)= '" & SqlStr(Mid(strKey, 1, 1)) &
                               "' " & " and mid(CM,4,1)= '" & SqlStr(Mid(strKey, 2, 1)) & "')"

                Case 24 '隔二字
                    strSdate = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTbn & " where ( mid(CM,2,1)= '" & SqlStr(Mid(strKey, 1, 1)) &
                               "' " & " and mid(CM,4,1)= '" & SqlStr(Mid(strKey, 2, 1)) & "')"
            End Select

        ElseIf CxFs = "词义" Then

            '修改搜索的库
            strTbn = "hfck"
            strPath = DirPath & "data\hfck.mdb"
            ' This query returns only IDs from hfck. GetSeekData treats the table name hfck as a
            ' cue to look those IDs up in hzck.
            strSdate = "select ID from " & strTbn & " where (instr(CY, '" & SqlStr(strKey) & "' )>0)"

        ElseIf CxFs = "成语接龙" Then  '自创成语库 '
            '播放音乐
            Dim filePath As String = DirPath & ("tempimg\cymf.mid")
            ' Background music is optional: a missing file is skipped, and errors from the player
            ' are ignored.
            If File.Exists(filePath) Then
                Try
                    MeNet.MyPlay.URL = filePath
                Catch ex As Exception
                End Try
            End If

            MeGame.rnuBjzm.Enabled = False

            ' The second character of the input text picks the chain mode: "x" runs CyjlXx and "h"
            ' runs CyjlHx. Any other value runs neither.
            Dim strJlsj As String = LCase(Mid(Trim(MeNet.mnuText.Text), 2, 1))

            MeNet.Cursor = New Cursor(DhGb)
            MeGame.Cursor = New Cursor(DhGb)
            MeNet.ProgressBar1.Visible = True
            MeNet.ProgressBar1.Value = 2
            MeNet.ProgressBar1.Value = 10

            If strJlsj = "x" Then '自创的词汇库
                CyjlXx(strKey)

            ElseIf strJlsj = "h" Then
                CyjlHx(strKey)

            End If

            MeNet.LabSeek.Enabled = True
            MeNet.ProgressBar1.Value = 0
            ' Chain results go to the text box, so this mode leaves before the shared grid search.
            Exit Sub

        ElseIf CxFs = "英语" Then  '英语
            Dim strYyke As String = strKey.ToLower    '全部小写
            ' treePath holds the selected tree path parts. Part 1 chooses the database, part 2 the
            ' table or search kind, and parts 3 and 4 the course level.
            Dim strSXkj As String = FormNet.treePath(1) '识记库接口
            '如：英语，词缀，汉语，名词

            If strSXkj = "词缀" Then
                strPath = DirPath & "data\yycz.mdb"
                Dim strCctk As String = FormNet.treePath(2) '词条库接口
                If strCctk = "前缀" Then
                    strTbn = "yyqz"
                ElseIf strCctk = "后缀" Then
                    strTbn = "yyhz"
                ElseIf strCctk = "词根" Then
                    strTbn = "yycg"
                End If

                strSdate = "select CM,CY from " & strTbn & " where (CM like '" & SqlStr(strYyke) & "%')"
            ElseIf strSXkj = "词汇" Then
                strPath = DirPath & "data\zhck.mdb"
                strTbn = "zhck" '默认为完整库

                ' A search on meaning matches the converted key anywhere in CY instead of matching
                ' a word prefix.
                If FormNet.treePath(2) = "词意" Then
                    '处理词意搜索,存中文汉字库
                    '此处为解决部分英语词汇查找不到的问题
                    strKey = DcJmJmZf(strKey, 1, YSMM)
                    strSdate = "select CM,YB,CY,FJ,FJY from " & strTbn & " where (instr(CY,'" & SqlStr(strKey) & "') > 0)"
                Else
                    Dim strJcsj As String = Nothing
                    ' Each course level maps to one letter, which must appear in the JC codes of a
                    ' row. For "职称英语" the "5" set first is replaced whenever part 4 matches one of
                    ' the three classes.
                    Dim strJcxj As String = FormNet.treePath(3) '级层序接口
                    If strJcxj = "小学英语" Then
                        Dim jcxj As String = FormNet.treePath(4)  '进层序接口
                        If jcxj = "小学一年级" Then
                            strJcsj = "A"
                        ElseIf jcxj = "小学二年级" Then
                            strJcsj = "B"
                        ElseIf jcxj = "小学三年级" Then
                            strJcsj = "C"
                        ElseIf jcxj = "小学四年级" Then
                            strJcsj = "D"
                        ElseIf jcxj = "小学五年级" Then
                            strJcsj = "E"
                        ElseIf jcxj = "小学六年级" Then
                            strJcsj = "F"
                        End If
                    ElseIf strJcxj = "初中英语" Then
                        strJcsj = "G"
                    ElseIf strJcxj = "高中英语" Then
                        strJcsj = "H"
                    ElseIf strJcxj = "高考英语" Then
                        strJcsj = "I"
                    ElseIf strJcxj = "新概念英语" Then
                        Dim jcxj As String = FormNet.treePath(4)  '进层序接口
                        If jcxj = "新概念英语第一册" Then
                            strJcsj = "J"
                        ElseIf jcxj = "新概念英语第二册" Then
                            strJcsj = "K"
                        ElseIf jcxj = "新概念英语第三册" Then
                            strJcsj = "L"
                        ElseIf jcxj = "新概念英语第四册" Then
                            strJcsj = "M"
                        End If
                    ElseIf strJcxj = "自考英语" Then
                        strJcsj = "N"
                    ElseIf strJcxj = "大学英语四级" Then
                        strJcsj = "O"
                    ElseIf strJcxj = "大学英语六级" Then
                        strJcsj = "P"
                    ElseIf strJcxj = "GRE英语" Then
                        strJcsj = "Q"
                    ElseIf strJcxj = "MBA英语" Then
                        strJcsj = "R"
                    ElseIf strJcxj = "托福英语" Then
                        strJcsj = "S"
                    ElseIf strJcxj = "雅思英语" Then
                        strJcsj = "T"
                    ElseIf strJcxj = "研究生考试英语" Then
                        strJcsj = "U"
                    ElseIf strJcxj = "职称英语" Then
                        strJcsj = "5"
                        Dim jcxj As String = FormNet.treePath(4)  '进层序接口
                        If jcxj = "职称英语A类" Then
                            strJcsj = "V"
                        ElseIf jcxj = "职称英语B类" Then
                            strJcsj = "W"
                        ElseIf jcxj = "职称英语C类" Then
                            strJcsj = "X"
                        End If
                    ElseIf strJcxj = "大学英语词组" Then
                        strJcsj = "D"
                    ElseIf strJcxj = "全部" Then

                    End If
                    ' Choosing "全部" drops the JC filter and matches the word prefix alone.
                    If FormNet.treePath(3) = "全部" Then
                        strSdate = "select CM,YB,CY,FJ,FJY from " & strTbn & " where (CM like '" & SqlStr(strYyke) & "%')"
                    Else
                        strSdate = "select CM,YB,CY,FJ,FJY from " & strTbn & " where (CM like '" & SqlStr(strYyke) & "%' and instr(JC,'" & strJcsj & "') > 0)"
                    End If
                End If
            ElseIf strSXkj = "句子" AndAlso FormNet.treePath(2) = "英语短句" Then
                strPath = DirPath & "data\yyjz.mdb"
                strTbn = "yydj" '默认为完整库
                strSdate = "select * from " & strTbn & " where (YY like '" & SqlStr(strYyke) & "%')"
            End If
        End If

        MeNet.ProgressBar1.Value = 20
        ' All modes except the chain game reach this shared search, which fills WordInfor and the
        ' grid.
        GetSeekData(strPath, strTbn, strSdate)
        MeNet.LabSeek.Enabled = True
    End Sub

    ''' <summary>
    ''' Chooses the join source from the radio buttons: the fast option joins on CM in the named
    ''' dictionary table, the other joins on QT in hyck1. The routine stops at the join result and
    ''' fills nothing else.
    ''' </summary>
    Friend Sub hkjhSeekChToList(ByVal strSql As String, ByVal strDictBook As String)
        Dim treeCm As String = Nothing    '每本词典解释起点
        Dim flagKey As Boolean
        Dim n As Short

        Dim strValue() As String     '用于解释解拼

        If MeNet.RadYk.Checked Then '用快车道
            treeCm = "CM"
            flagKey = DataJoin(strSql, strDictBook & ".mdb", strDictBook, "13800000000" & strDictBook, 0, treeCm)
        Else
            treeCm = "QT"
            flagKey = DataJoin(strSql, strDictBook & ".mdb", "hyck1", "13800000000hyck0", 0, treeCm)
        End If

        If flagKey = False Then
            Exit Sub
        End If
        n = 0
        strValue = Nothing
    End Sub

    '------将文字写入DataGridView控件-----20090310----
    'tabname，用于确定显示什么（要求表字段一致或其它）
    Friend Sub WriteChToGrid(ByVal shStart As Short, ByVal shEnd As Short, ByVal tabname As String)

        '卸载webBrowser2 
        If FormNet.myWeb0 IsNot Nothing Then
            FormNet.myWeb0.Visible = False
        End If

        Dim cmz As String
        '
        Dim indexRw As Integer = MeNet.DataGridView1.RowCount - 1

        ' Lets pending UI messages run so the hidden browser and the grid repaint before filling.
        Application.DoEvents()

        Dim shff As Short
        Dim numL As Integer

        Select Case CxFs
            Case "音乐词展"
                ' Treats WordInfor as two columns and shows column 1. Its length of 34 gives 16 as
                ' the last row.
                numL = CInt(WordInfor.Length / 2 - 1) '总
                For x As Short = shStart To shEnd - 1
                    shff += 1
                    If x > indexRw OrElse (shStart + x) > numL Then Exit For
                    MeNet.DataGridView1.Rows(x).Cells(0).Value = WordInfor(shStart + x, 1)
                Next

            Case "英语"
                If tabname = "cyyy" Then
                    '小一号字
                    MeNet.DataGridView1.Font = New System.Drawing.Font("宋体", 9.0!)
                Else
                    MeNet.DataGridView1.Font = New System.Drawing.Font("Times New Roman", 9.5!)
                End If

                ' English results show column 0. UBound of the first dimension gives the last data
                ' row.
                numL = UBound(WordInfor)
                '将数组值写入表中
                For x As Short = shStart To shEnd - 1
                    shff += 1
                    If x > indexRw OrElse (shStart + x) > numL Then Exit For
                    MeNet.DataGridView1.Rows(x).Cells(0).Value = WordInfor(shStart + x, 0)
                Next

            Case Else
                MeNet.DataGridView1.Font = New System.Drawing.Font("宋体", 9.0!)
                If CxFs = "收藏本" Then
                    ' Saved-line data is read as one value per row, so the element count gives the
                    ' last row. The other searches use 11 columns, so 40 rows × 11 = 440 elements
                    ' gives 39.
                    numL = WordInfor.Length - 1 '收藏本为1列多字串
                Else
                    numL = CInt(WordInfor.Length / 11 - 1)
                End If
                '将数组值写入表中
                For x As Short = shStart To shEnd - 1
                    shff += 1
                    If x > indexRw OrElse (shStart + x) > numL Then Exit For
                    If CxFs = "收藏本" Then
                        cmz = WordInfor(shStart + x, 0)
                    Else
                        ' Stored CM text is converted with DcJmJmZf mode 2 before display. Saved
                        ' lines are shown as stored.
                        cmz = DcJmJmZf(WordInfor(shStart + x, 2), 2, YSMM)
                    End If

                    MeNet.DataGridView1.Rows(x).Cells(0).Value = cmz
                Next
        End Select

        Dim numTrHt As Integer
        numTrHt = (shff + 1) * MeNet.DataGridView1.RowTemplate.Height
        MeNet.DataGridView1.CurrentCell = Nothing

        If CxFs <> "音乐词展" AndAlso CxFs <> "英语" Then
            ' The click hint is shown only for local dictionary use or when there is no network
            ' connection.
            If DmtmsYN <> "DMT" OrElse NetLinkYN = False Then  '本地词典及无网的情况
                If MeNet.RichTextBox1.Visible = True Then
                    MeNet.RichTextBox1.Text = "点击表格中的词句可查看解释。"
                End If
            End If
        End If

        MeNet.LabelJy.Enabled = False
        MeNet.LabelFy.Enabled = False
        If CxFs = "英语" Then
            MeNet.LabelGxjg.Enabled = False
            MeNet.mnuCqbj.Enabled = False   '英语的手工配置媒体读表格的当前行
        End If

        MeNet.DataGridView1.Enabled = True
        MeNet.ProgressBar1.Value = 0
    End Sub

    '------------获取回应反对话------
    Public Function GetHyzj() As String
        Dim Ret As Boolean
        Dim strPath As String
        Dim strSql As String
        Dim strQsz As String
        Dim strTabName As String

        ' Unlike GetSjHyzj, this lookup uses a fixed key instead of YSMM both for the search text
        ' and for converting the reply.
        strQsz = DcJmJmZf(Word.cm, "1", "12345678")
        strSql = "select * from hyzj where (instr(ZJ,'" & SqlStr(strQsz) & "' ) > 0 )"
        strPath = DirPath & "data\hyzj.mdb"
        strTabName = "hyzj"
        Ret = DataSeek(strPath, strTabName, strSql)
        '
        If Ret Then
            Dim rowCount As Short
            Dim numRnd As Short
            Dim strHyzj As String
            rowCount = MdbTable.Rows.Count
            '
            Randomize()
            ' Picks a random row among those whose ZJ contains the converted word. A failed query
            ' returns Nothing.
            numRnd = CInt(Int(Rnd() * (rowCount)))
            MdbRow = MdbTable.Rows(numRnd)
            strHyzj = MdbRow(0)
            strHyzj = DcJmJmZf(strHyzj, "2", "12345678")
            MdbTable.Dispose()
            MdbRow.Delete()
            Return strHyzj
        End If
        Return Nothing
    End Function

    '-----------获取随机反对话-----
    Public Function GetSjHyzj() As String
        Dim Ret As Boolean
        Dim strPath As String
        Dim strSql As String
        Dim strTabName As String

        ' Takes any row of hyzj, with no filter, and converts its first column with YSMM.
        strSql = "select * from hyzj "
        strPath = DirPath & "data\hyzj.mdb"
        strTabName = "hyzj"
        Ret = DataSeek(strPath, strTabName, strSql)
        '
        If Ret Then
            Dim rowCount As Short
            Dim numRnd As Short
            Dim strHyzj As String
            rowCount = MdbTable.Rows.Count
            '
            Randomize()
            numRnd = CShort(Int(Rnd() * (rowCount)))
            MdbRow = MdbTable.Rows(numRnd)
            strHyzj = MdbRow(0)
            strHyzj = DcJmJmZf(strHyzj, "2", YSMM)
            MdbTable.Dispose()
            MdbRow.Delete()
            Return strHyzj
        End If
        Return Nothing
    End Function

    '----------共用词汇分解--20080414---------
    Public Function CyFc(ByVal cy As String, ByRef fcjg() As String) As Boolean
        '数据验证
        If cy = "" OrElse cy = Nothing Then
            Return False
        End If

        ' Full-width brackets are made half-width first, so one search handles both kinds.
        cy = Replace(cy, "（", "(")
        cy = Replace(cy, "）", ")")
        '
        Dim msx As Integer = InStr(cy, "(")
        Dim msy As Integer = InStr(cy, ")")

        Dim strY As String
        Dim strZ As String
        If msy > msx And msx > 0 Then
            strZ = Mid(cy, msx, msy - msx + 1)
            cy = Replace(cy, strZ, "")  '去除()间的内容
        End If

        msx = InStr(cy, "(")
        msy = InStr(cy, ")")
        '
        If msy > msx And msx > 0 Then
            strY = Mid(cy, msx, msy - msx + 1)
            cy = Replace(cy, strY, "")
        End If

        Dim intHang As Integer
        Dim intLie As Integer
        '
        Dim arr1() As String = New String() {"adv.", "pron.", "n.", "v.", "vt.", "vi.", "a.", "adj.", "ad.", "/", "interj.", "int.", "&", "的"}
        Dim arrsp() As String

        ' Strips part-of-speech markers and joiners before splitting, the markers that hold a
        ' shorter one ("adv." holds "v.", "pron." holds "n.") first. For example, "n.书，本子；(口)册"
        ' becomes "书", "本子" and "册".
        For intHang = 0 To UBound(arr1)
            cy = Replace(cy, arr1(intHang), "")
        Next

        '分解动词、形容词、副词、感叹词、名词、代词
        arrsp = cy.Split(New Char() {"，"c, "；"c})   '逗号'分号

        ReDim fcjg(UBound(arrsp))

        '
        For intLie = 0 To UBound(arrsp)
            fcjg(intLie) = arrsp(intLie)
        Next


        Return True
    End Function

    Friend Sub QwchCl(ByVal GjcLb As String)

        MeNet.ProgressBar1.Visible = True
        MeNet.ProgressBar1.Value = 1

        '改变搜索的库
        Dim strK As String = "hzck"
        If MeNet.RadYk.Checked Then
            strK = "hzck"
        ElseIf MeNet.RadXk.Checked Then
            strK = "cxjg"
        End If
        '
        Dim strPath As String = DirPath & "data\hzck.mdb"
        Dim shL As Short
        Dim Ret As Boolean
        Dim strSql As String
        Dim strGj As String
        Dim arrGj() As String

        ' The character list is converted with DcJmJmZf mode 1 so that it matches stored CM text.
        strGj = DcJmJmZf(GjcLb, 1, YSMM)
        MeNet.ProgressBar1.Value = 10

        shL = CShort(strGj.Length - 1)
        strSql = Nothing
        Dim arrAdd As New ArrayList
        ' Characters are queried up to four at a time with OR. The manual x += 3 plus the loop
        ' step moves to the next group, so ten characters give queries for 0–3, 4–7 and 8–9.
        For x As Integer = 0 To shL
            If x + 3 <= shL Then
                strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strK & " where (instr(CM,'" &
                         strGj(x) & "') > 0 or instr(CM,'" & strGj(x + 1) & "') > 0 " & " or instr(CM,'" & strGj(x + 2) & "') > 0 " &
                         " or instr(CM,'" & strGj(x + 3) & "') > 0  )"
                x += 3

            ElseIf x + 2 <= shL Then
                strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strK & " where (instr(CM,'" &
                         strGj(x) & "') > 0 or instr(CM,'" & strGj(x + 1) & "') > 0 " & " or instr(CM,'" & strGj(x + 2) & "') > 0 " &
                         " )"
                x += 2

            ElseIf x + 1 <= shL Then
                strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strK & " where (instr(CM,'" &
                         strGj(x) & "') > 0 or instr(CM,'" & strGj(x + 1) & "') > 0   " & ")"
                x += 1
            Else
                strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strK & " where (instr(CM,'" &
                         strGj(x) & "') > 0)"
            End If

            Ret = DataSeek(strPath, strK, strSql)
            If Ret Then
                Dim shS As Short
                shS = CShort(MdbTable.Rows.Count)
                If shS > 0 Then
                    For I As Integer = 0 To shS - 1
                        MdbRow = MdbTable.Rows(I)
                        ' Each row is flattened into one comma-joined string of its eleven
                        ' columns. A word that matches characters from two groups is added once
                        ' per query.
                        arrAdd.Add(MdbRow(0) & "," & MdbRow(1) & "," & MdbRow(2) & "," & MdbRow(3) & "," & MdbRow(4) & "," _
                                & MdbRow(5) & "," & MdbRow(6) & "," & MdbRow(7) & "," & MdbRow(8) & "," & MdbRow(9) & "," & MdbRow(10))
                    Next
                    MdbTable.Dispose()
                    MdbRow.Delete()
                End If
            End If

            If MeNet.ProgressBar1.Value < 80 Then
                MeNet.ProgressBar1.Value += 3
            End If
        Next

        MeNet.ProgressBar1.Value = 80
        '创建有一定数量的表格
        Dim shL2 As Short = CShort(arrAdd.Count)
        ' The grid is sized exactly to the number of rows collected, with no 30-row minimum as in
        ' GetSeekData.
        ReDim WordInfor(shL2 - 1, 10)       '新建该数组长度
        Dim numX As Integer = shL2
        DrawSpaceGrid(numX - 1, False)
        MeNet.ProgressBar1.Value = 90

        '赋予WordInfor数组值
        Dim strArr As String
        For x As Integer = 0 To shL2 - 1
            strArr = CStr(arrAdd(x))
            arrGj = strArr.Split(","c)
            WordInfor(x, 0) = arrGj(0)
            WordInfor(x, 1) = arrGj(1)
            WordInfor(x, 2) = arrGj(2)
            WordInfor(x, 3) = arrGj(3)
            WordInfor(x, 4) = arrGj(4)
            WordInfor(x, 5) = arrGj(5)
            WordInfor(x, 6) = arrGj(6)
            WordInfor(x, 7) = arrGj(7)
            WordInfor(x, 8) = arrGj(8)
            WordInfor(x, 9) = arrGj(9)
            WordInfor(x, 10) = arrGj(10)
        Next

        MeNet.ProgressBar1.Value = 95
        '将数据写入表格
        WriteChToGrid(0, CShort(numX), "hzck")
        MeNet.ProgressBar1.Value = 100
        MeNet.mnuText.Text = "查到记录数：" & shL2
        ' With 60 rows or fewer, the second library choice is disabled unless it is the current
        ' one. Larger results enable both choices. GetSeekData uses the same rule.
        If shL2 <= 60 Then
            If MeNet.RadXk.Checked = False Then
                MeNet.RadXk.Enabled = False
            End If
        Else
            MeNet.RadYk.Enabled = True
            MeNet.RadXk.Enabled = True
        End If

        MeNet.ProgressBar1.Value = 0
    End Sub

    '-----------获取火星文对话反馈数据--20080924--
    Friend Sub GetHyck(ByVal cxWay As String, ByVal cxKey As String)
        ' Busy cursor and progress bar setup; any error here is ignored so the search still runs.
        Try
            MeNet.Cursor = New Cursor(DhGb)
            MeNet.ProgressBar1.Visible = True
            MeNet.ProgressBar1.Value = 10
        Catch ex As Exception

        End Try

        Dim strPath As String = Nothing
        Dim strSql As String = Nothing
        Dim strTabName As String = Nothing
        Dim Rettj As String = CxFs
        Dim strdh As String = "，"
        Dim strFind As String

        '改变搜索的库
        If MeNet.RadYk.Checked Then
            strTabName = "hzck"
        ElseIf MeNet.RadXk.Checked Then
            strTabName = "cxjg"
        End If

        strPath = DirPath & "data\hzck.mdb"

        Select Case Rettj
            Case "音码"
                cxKey = LCase(Trim(cxKey))
                strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName & " where (YM like '" & SqlStr(cxKey) & "%')"

            Case "记录号"   '直接得出记录号所在行的值
                strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName & " where (ID = " &
                         Val(cxKey).ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"

            Case "字数"    '字数
                Dim nlen As Short = CShort(Val(cxKey))
                ' Below 11 the length must match exactly. From 11 up it means that length or more.
                ' Entries containing the full-width comma are excluded.
                If nlen < 11 Then
                    strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName & " where (len(CM)= " & nlen &
                             " and instr(CM,'" & strdh & "' ) = 0 )"
                Else
                    strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName & " where (len(CM) >= " & nlen &
                             " and instr(CM,'" & strdh & "' ) = 0 )"
                End If

            Case "句子"
                ' Sentence length is the key plus one, so a key of 7 matches CM of length 8, and
                ' from 18 up it means at least that length. Only entries containing the full-width
                ' comma count.
                Dim nlen As Short = CShort(Val(cxKey) + 1)
                If nlen < 18 Then
                    strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY  from " & strTabName & " where (len(CM)= " & nlen &
                             " and instr(CM,'" & strdh & "' ) > 0 )"
                Else
                    strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY  from " & strTabName & " where (len(CM)>= " & nlen &
                             " and instr(CM,'" & strdh & "' ) > 0 )"
                End If

            Case "叠字"
                ' Each letter pattern becomes equal-character tests on fixed positions. For
                ' example, "ABCC" needs characters 3 and 4 equal and 1 and 2 different.
                Select Case cxKey
                    Case "AA"
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName &
                                 " where ( len(CM)= 2  and mid(CM,1,1)= mid(CM,2 ,1) )"

                    Case "ABB"
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName &
                                 " where ( len(CM)= 3  and mid(CM,2,1)= mid(CM,3 ,1) )"

                    Case "AAB"
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName &
                                 " where ( len(CM)= 3  and mid(CM,1,1)= mid(CM,2 ,1) )"

                    Case "AABC"
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName &
                                 " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,2 ,1) and mid(CM,3,1)<> mid(CM,4 ,1) )"

                    Case "ABAC"
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName &
                                 " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,3 ,1) )"

                    Case "ABCA"
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName &
                                 " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,4 ,1) )"

                    Case "ABBC"
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName &
                                 " where ( len(CM)= 4  and mid(CM,2,1)= mid(CM,3 ,1) )"

                    Case "ABCB"
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName &
                                 " where ( len(CM)= 4  and mid(CM,2,1)= mid(CM,4 ,1) )"

                    Case "ABCC"
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName &
                                 " where ( len(CM)= 4  and mid(CM,3,1)= mid(CM,4 ,1)  and mid(CM,1,1)<> mid(CM,2 ,1) )"

                    Case "AABB"
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName &
                                 " where ( len(CM)= 4  and mid(CM,1,1)= mid(CM,2 ,1)  and mid(CM,3,1) = mid(CM,4 ,1) )"
                End Select

            Case "结构"   '按拆字结构搜索
                strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName & " where (JG like '" & SqlStr(Mid(cxKey, 1, 2)) & "%')"

            Case "词性"   '用于按词性搜索
                ' The node path with backslashes and the mode name removed is the category text.
                ' Its length decides whether the first 1, 4 or 6 characters of CX are compared.
                strFind = MeNet.TreeView1.SelectedNode.FullPath
                strFind = Replace(strFind, "\", "")
                strFind = Replace(strFind, CxFs, "")

                Select Case strFind.Length
                    Case 2, 3
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName & " where (mid(CX,1,1) = '" &
                                 Mid(strFind, 1, 1) & "')"

                    Case 4
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName & " where (mid(CX,1,4)=  '" &
                                 Mid(strFind, 1, 4) & "')"

                    Case 5, 6
                        strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & strTabName & " where (mid(CX,1,6)= '" &
                                 Mid(strFind, 1, 6) & "')"
                End Select

            Case "分类"
                '初步设想
                MeNet.mnuText.Text = "还在建设中，敬请期待！"
                MeNet.ProgressBar1.Value = 0
                MeNet.Cursor = Cursors.Arrow

            Case "趣味"
                Dim trmhs As String = Nothing
                '
                Select Case cxWay
                    Case "动物类"
                        Select Case cxKey
                            Case "走兽类"
                                ' Each category is a fixed string of characters. QwchCl finds
                                ' entries containing any of them, then the method leaves without
                                ' running the SQL path.
                                trmhs = "马麝熊骆豹豺狗狐狼鼠兔猴兽骡驴牛猪羊鹿象猫耗狮犬虎蝙"
                            Case "飞禽类"
                                trmhs = "鹰鹭莺鹬鸥鹦鹃鸦鹊燕麻鸟鹞鸡鸭凫鹅雁鸽乌鹤凤"
                            Case "昆虫类"
                                trmhs = "蜂蚊蝇虫蚤蚕蝉螂蚁蛾蜻蝎"
                            Case "爬游类"
                                trmhs = "鲸鱼鳅虾蟹龙蛇蜗蚌鳄龟蛙豚"
                        End Select
                    Case "植物类"
                        Select Case cxKey
                            Case "树木"
                                trmhs = "树木板橘枳樱林荆桑槐椿萱材竹菩李松柳"
                            Case "花草"
                                trmhs = "花草兰芙桂麦艾蕾苗蕙藕苞蕊萍菊菜"
                            Case "根叶果"
                                trmhs = "叶根枝芒瓜蒂果杏种茎枣梨桃梅"
                        End Select
                    Case "数字类"
                        Select Case cxKey
                            Case "零无半少空倍多"
                                trmhs = "零无半少空倍多"
                            Case "一单只孤独"
                                trmhs = "一单只孤独"
                            Case "二两三四五"
                                trmhs = "二两三四五"
                            Case "六七八九十"
                                trmhs = "六七八九十"
                            Case "百千万亿多"
                                trmhs = "百千万亿多"
                        End Select
                    Case "人体类"
                        Select Case cxKey
                            Case "头部"
                                trmhs = "毛发额面项颈咽唇脸头喉牙舌嘴口首脑眉眼目耳鼻"
                            Case "四肢"
                                trmhs = "肩臂手掌指腕肢腿脚膝足踵趾股"
                            Case "躯体"
                                trmhs = "肤皮胸心血肉体肝胆肺肠肚胃脐腹背腰骨肌"
                        End Select
                End Select

                QwchCl(trmhs)
                Exit Sub
        End Select

        ' A Nothing string compares equal to an empty string here, so an empty query is also
        ' skipped.
        If strSql <> Nothing Then
            MeNet.ProgressBar1.Value = 20
            GetSeekData(strPath, strTabName, strSql)
        End If
    End Sub

    '-------------获取有效数据和写入表格--通用代码--20090214---
    Friend Sub GetSeekData(ByVal strData As String, ByVal tableName As String, ByVal strSql As String)
        Dim numHs As Integer
        ' DataSeek fills MdbTable. Every branch below reads rows from it and then disposes it.
        Dim Ret As Boolean = DataSeek(strData, tableName, strSql)
        MeNet.ProgressBar1.Value = 30

        If Ret Then
            Dim shR As Short = CShort(MdbTable.Rows.Count)
            MeNet.mnuText.Text = "查到记录数：" & shR

            If shR > 5 Then
                MeNet.mnuSave.Enabled = True
            Else
                MeNet.mnuSave.Enabled = False
            End If
            ' 可以改为文本列表方式提高效率，514字80 行左右/ProgressBar1.Value = 80
            If MeNet.RadXk.Checked = False Then
                If shR <= 60 Then
                    If MeNet.RadXk.Checked = False Then
                        MeNet.RadXk.Enabled = False
                    End If
                Else
                    If CxFs <> "娱乐" AndAlso CxFs <> "英语" Then
                        MeNet.RadYk.Enabled = True
                        MeNet.RadXk.Enabled = True
                    End If
                End If
            End If

            Dim shL As Integer = shR
            ' The grid gets at least 30 rows even for fewer results, and WriteChToGrid is given
            ' that same count.
            If shL < 30 Then
                shL = 30
            End If
            '创建有一定数量的表格
            DrawSpaceGrid(shL - 1, False)    '20080103
            MeNet.ProgressBar1.Value = 40

            If CxFs = "英语" Then
                If tableName = "zhck" Then
                    ' English word rows have five columns. Database nulls in the optional columns
                    ' 1, 3 and 4 become Nothing.
                    ReDim WordInfor(shR - 1, 4) '新建该数组长度
                    '赋予WordInfor数组值
                    For x As Integer = 0 To shR - 1
                        MdbRow = MdbTable.Rows(x)
                        WordInfor(x, 0) = MdbRow(0)
                        If Not IsDBNull(MdbRow(1)) Then
                            WordInfor(x, 1) = MdbRow(1)
                        Else
                            WordInfor(x, 1) = Nothing
                        End If
                        WordInfor(x, 2) = MdbRow(2)
                        If Not IsDBNull(MdbRow(3)) Then
                            WordInfor(x, 3) = MdbRow(3)
                        Else
                            WordInfor(x, 3) = Nothing
                        End If
                        If Not IsDBNull(MdbRow(4)) Then
                            WordInfor(x, 4) = MdbRow(4)
                        Else
                            WordInfor(x, 4) = Nothing
                        End If
                    Next

                ElseIf tableName = "cyyy" Then
                    ReDim WordInfor(shR - 1, 1) '新建该数组长度
                    For x As Integer = 0 To shR - 1
                        MdbRow = MdbTable.Rows(x)
                        ' The two selected columns are swapped for this table, so column 0 holds
                        ' the second one.
                        WordInfor(x, 0) = MdbRow(1)
                        WordInfor(x, 1) = MdbRow(0)
                    Next

                Else
                    ReDim WordInfor(shR - 1, 1) '新建该数组长度
                    For x As Integer = 0 To shR - 1
                        MdbRow = MdbTable.Rows(x)
                        WordInfor(x, 0) = MdbRow(0)
                        WordInfor(x, 1) = MdbRow(1)
                    Next
                End If
                MdbTable.Dispose()
                MdbRow.Delete()
                MeNet.ProgressBar1.Value = 60

            Else
                Dim strhzy As String
                ReDim WordInfor(shR - 1, 10) '新建该数组长度

                If tableName = "hzck" OrElse tableName = "cxjg" Then

                    For x As Integer = 0 To shR - 1
                        MdbRow = MdbTable.Rows(x)
                        WordInfor(x, 0) = MdbRow(0)
                        WordInfor(x, 1) = MdbRow(1)
                        strhzy = CStr(MdbRow(2))
                        WordInfor(x, 2) = strhzy
                        WordInfor(x, 3) = MdbRow(3).ToString.ToString()
                        WordInfor(x, 4) = MdbRow(4).ToString.ToString()
                        WordInfor(x, 5) = MdbRow(5).ToString.ToString()
                        WordInfor(x, 6) = MdbRow(6).ToString.ToString()
                        WordInfor(x, 7) = MdbRow(7).ToString.ToString()
                        WordInfor(x, 8) = MdbRow(8).ToString.ToString()
                        WordInfor(x, 9) = MdbRow(9).ToString.ToString()
                        WordInfor(x, 10) = MdbRow(10).ToString.ToString()
                    Next
                    MdbTable.Dispose()
                    MdbRow.Delete()
                    MeNet.ProgressBar1.Value = 60

                ElseIf tableName = "hfck" Then
                    '排序
                    Dim arrGjXh(shR - 1) As Integer
                    '
                    For x As Integer = 0 To shR - 1
                        Application.DoEvents()
                        MdbRow = MdbTable.Rows(x)
                        arrGjXh(x) = CInt(MdbRow(0))
                    Next
                    MdbTable.Dispose()
                    MdbRow.Delete()
                    Array.Sort(arrGjXh)
                    MeNet.ProgressBar1.Value = 50

                    tableName = "hzck"
                    strData = DirPath & "data\" & tableName & ".mdb"
                    strSql = "select ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY from " & tableName & " Order By ID ASC"
                    Ret = DataSeek(strData, tableName, strSql)
                    If Ret = True Then
                        Dim rowCount As Integer = MdbTable.Rows.Count
                        '
                        Dim numID As Integer
                        Dim numCx As Integer
                        For I As Integer = arrGjXh(0) - 1 To rowCount - 1
                            MdbRow = MdbTable.Rows(I)
                            numID = CInt(MdbRow(0))
                            ' This is a linear search through the sorted ID list for each row.
                            ' Only columns 0 to 4 are filled for these results.
                            numCx = Array.IndexOf(arrGjXh, numID)
                            If numCx >= 0 Then
                                WordInfor(numHs, 0) = CStr(numID)
                                WordInfor(numHs, 1) = MdbRow(1)
                                WordInfor(numHs, 2) = MdbRow(2)
                                WordInfor(numHs, 3) = MdbRow(3).ToString
                                WordInfor(numHs, 4) = MdbRow(4).ToString
                                numHs += 1
                            End If
                            If numHs > shR Then
                                Exit For
                            End If
                        Next
                        MdbTable.Dispose()
                        MdbRow.Delete()
                        arrGjXh = Nothing
                        MeNet.ProgressBar1.Value = 70
                    End If
                End If
            End If

            ' Rows from this table are written with their table name; every other table is written
            ' with Nothing.
            If tableName = "cyyy" Then
                '写入表格，分行显示
                WriteChToGrid(0, CShort(shL), "cyyy")
            Else
                WriteChToGrid(0, CShort(shL), Nothing)
            End If

            PictureTextImg = Nothing
            MeNet.ProgressBar1.Value = 90
        Else
            MeNet.mnuText.Text = "库中可能无此数据！"
        End If

        ' The search label is re-enabled here only for the 音码, 词义, 词目 and 记录号 modes.
        If CxFs <> "音码" AndAlso CxFs <> "词义" AndAlso CxFs <> "词目" AndAlso CxFs <> "记录号" Then
        Else
            MeNet.LabSeek.Enabled = True
        End If

        MeNet.ProgressBar1.Value = 100
        MeNet.DataGridView1.Enabled = True
        MeNet.Cursor = Cursors.Arrow
        MeNet.ProgressBar1.Value = 0
    End Sub

    '-------SQL字符串中的单引号转义-------
    Private Function SqlStr(ByVal strZf As String) As String
        ' Doubles each single quote so the value stays inside the '...' literal, turning "it's"
        ' into "it''s".
        Return Replace(strZf, "'", "''")
    End Function

End Module
