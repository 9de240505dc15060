' Implements the lookup buttons of the word form: searching, rebuilding the results table, synonym
' and antonym lookups, and a web dictionary search. Each handler reads the key typed in mnuText
' and the mode in CxFs, and writes its status message back into mnuText. Results go into the
' shared Word fields, and those writes are wrapped between setting TextLockYN to True and back to
' False. The rebuild decrypts hzck.db into hzck.mdb with JmjmFile, rewrites table cxjg from the
' WordInfor array, encrypts it back into hzck.db and then removes the plain copy. The synonym and
' antonym lookups query hzck.mdb through DataSeek and read the rows it leaves in MdbTable. Option
' Strict Off is needed for the late-bound calls on the Internet Explorer object and on sender.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Text
Imports ICSharpCode.SharpZipLib
Imports System.Web
Imports System.Runtime.InteropServices

Partial Public Class FormNet
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Checks the key against the node and mode, then either settles the guessing game in place or
	''' disables the button and hands the key to SearchChAn.
	''' </summary>
	Private Sub LabSeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabSeek.Click

        Dim blnZd As Boolean
		
        ' At a root node only the 音码, 记录号 and 词义 modes may search; the empty branches let the last
        ' two through, and any other mode beeps and asks for a child node.
        If Not MeNet.TreeView1.SelectedNode Is Nothing AndAlso MeNet.TreeView1.SelectedNode.Level = 0 Then
            '根节点时只能搜词义、音码和记录号
            If CxFs <> "音码" Then
                If CxFs = "记录号" Then
                ElseIf CxFs = "词义" Then
                Else
                    Beep()
                    mnuText.Text = "先要选择树状视图中的子结点！"
                    Exit Sub
                End If
            End If
        End If

		strKey = Trim(mnuText.Text)
        If TreeView1.SelectedNode Is Nothing Then
            If CxFs <> "音码" Then
                mnuText.Text = "请先选择节点！"
                Exit Sub
            End If
        End If
        ' The status messages these handlers write end in a full-width '！', so a leftover message
        ' is never searched as a key; text with 记录数 and an empty box are refused the same way.
        If InStr(strKey, "记录数") > 0 Or InStr(strKey, "！") > 0 Or InStr(strKey, "!") > 0 Or strKey.Length = 0 Then
            mnuText.Text = "此处请输入自己的内容！"
            Exit Sub
        End If
		Dim rows_count As Short
		Dim i As Integer
		Dim MyPlayer As System.Media.SoundPlayer		
		Dim n As Integer
		Dim tmpStr As String
		Dim tmpArray() As String
		Dim zyStr As String
		Dim tmpZf As String
        Dim ErrInfo As Exception
		Dim xh As Integer
		
		' Idiom chain: the key is a start character plus an optional h or x. For '天' the second
		' character is empty, so the box becomes '天x'; for '天h' the box is left alone. Either way
		' only '天' is kept, and it must equal a value in the first grid column.
		If CxFs = "成语接龙" Then
			If Len(strKey) = 0 Or Len(strKey) > 2 Then
				mnuText.Text = "请先确定起始字！"
				Exit Sub
			End If
			If LCase(Mid(strKey, 2, 1)) <> "h" And LCase(Mid(strKey, 2, 1)) <> "x" Then
				mnuText.Text = Mid(strKey, 1, 1) & "x"
			End If
			strKey = Mid(strKey, 1, 1)
			rows_count = DataGridView1.RowCount()
			For i = 0 To (rows_count - 1)
				If strKey = DataGridView1.Rows(i).Cells(0).Value Then
					blnZd = True
					Exit For
				End If
			Next 
			If blnZd = False Then
				mnuText.Text = "请输入表格中有的文字！"
				Exit Sub
			End If
			
			LabSeek.Enabled = False
			' Only the idiom-chain key goes through DcJmJmZf, in mode 1, before falling through to
			' SearchChAn at the end.
			strKey = DcJmJmZf(strKey, 1, YSMM)
		ElseIf CxFs = "词句竞猜" Then
			' CurrentCell is Nothing when no cell is selected, and reading RowIndex then throws;
			' the catch turns that into an error message.
			Try
				n = DataGridView1.CurrentCell.RowIndex
			Catch ErrInfo
				MeNet.mnuText.Text = "出错！"
				Exit Sub
			End Try
			' Column 2 of the selected word's WordInfor row holds its pinyin, the same value later
			' stored in Word.py.
			tmpStr = WordInfor(n, 2)
			If tmpStr = "" Or tmpStr = vbNullString Then
				MeNet.mnuText.Text = "出错！"
				Exit Sub
			End If
			tmpStr = Replace(tmpStr, ",", "")
			tmpStr = Replace(tmpStr, "，", "")
			tmpArray = tmpStr.Split(CChar(" "))
			zyStr = vbNullString
			tmpZf = Nothing
			
			' Builds the expected answer from the first letter of each syllable, folding toned a,
			' e and o to plain letters and stopping at four letters. For example 'ān fèn shǒu jǐ'
			' gives 'afsj'.
			For xh = 0 To tmpArray.Length - 1
				tmpStr = Trim(tmpArray(xh))
				If tmpStr <> "" Then
					If tmpStr = vbNullString Then
					Else
						tmpZf = Mid(tmpStr, 1, 1)
						If InStr("āáǎà", tmpZf) > 0 Then
							tmpZf = "a"
						End If
						If InStr("ēéěè", tmpZf) > 0 Then
							tmpZf = "e"
						End If
						If InStr("ōǒóò", tmpZf) > 0 Then
							tmpZf = "o"
						End If
						zyStr = zyStr & tmpZf
						If zyStr.Length >= 4 Then
							Exit For
						End If
					End If
				End If
			Next 
			MyPlayer = New System.Media.SoundPlayer 			
			' The guess is compared case-insensitively. '=' or '＝', or typing the word itself from
			' column 1, also counts as solved. Any other guess clears the box and sets ZjLockYN to
			' False.
			If strKey.ToLower() <> zyStr.ToLower() Then
				If strKey = "=" Then
				ElseIf strKey = "＝" Then
                ElseIf strKey = WordInfor(n, 1) Then
                Else
                    ZjLockYN = False                 
				    mnuText.Text = ""
				    Exit Sub
				End If
			End If
			
			' The word, its pinyin and its drawn size in 宋体 12 are stored under TextLockYN.
			' ZjLockYN then becomes True, the opposite of the wrong-guess path.
			TextLockYN = True
			Word.cm = WordInfor(n, 1)
			Word.py = WordInfor(n, 2)
            Word.size = GetWordSize(Word.cm, New Font("宋体", 12))		
			TextLockYN = False
			ZjLockYN = True
			
			Exit Sub
		End If
		
		' Every other mode searches with the trimmed key as typed.
		LabSeek.Enabled = False
		MeNet.ProgressBar1.Value = 10
		SearchChAn(strKey)
	End Sub
	
	''' <summary>
	''' In English mode it lists similar words from SeekXsdc. Otherwise it refills cxjg in the
	''' decrypted word base from WordInfor and encrypts the result back into hzck.db.
	''' </summary>
	Private Sub LabelGxjg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelGxjg.Click
        MeNet.Cursor = New Cursor(DhGb)
        MeNet.ProgressBar1.Value = 10
        If CxFs = "英语" Then
            Dim CntXsdc() As String
            Dim yStr As String
            Dim ygStr As String
            yStr = DataGridView1.CurrentCell.Value
            SeekXsdc(yStr, CntXsdc)
            If CntXsdc Is Nothing Then
                mnuText.Text = "没找到相似词！"
            Else
                Dim Count As Integer
                ' ygStr is built only when UBound is at least 1, that is for two or more entries,
                ' so a single entry leaves CyjlStr unchanged.
                Count = UBound(CntXsdc)
                ygStr = vbNullString
                If Count >= 1 Then
                    Dim k As Integer
                    For k = 0 To Count
                        ygStr = ygStr & CntXsdc(k) & ControlChars.CrLf
                    Next
                End If
                ProgressBar1.Value = 100
                If ygStr <> Nothing Then
                    TextLockYN = True
                    CyjlStr = ygStr
                    TextLockYN = False
                End If
            End If
            ProgressBar1.Value = 0
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        Dim cmd As OleDbCommand
        Dim rows_count As Integer
        Dim i As Integer
        Dim cm As String
        Dim cx As String
        Dim jg As String
        Dim fl1 As String
        Dim fl2 As String
        Dim fl3 As String
        Dim zf As String
        Dim jb As Integer
        Dim my As String
        Dim strConnect As String
        Dim ExeYN As Boolean
        Dim zStr As String
        Dim sqlinsert As String
        Dim insterval As String
        Dim DelMdb As String
        Dim SourceMdb As String
        Dim DestMdb As String
        Dim isDataset As New DataSet
        cmd = Nothing
        DestMdb = DirPath & "data\hzck.db"
        ' After JmjmFile with 'out', the plain copy is expected at hzckme.db. It is renamed to
        ' hzck.mdb once any older hzck.mdb is gone. A failure at any step deletes the partial
        ' files, resets cursor and progress, and stops with a message.
        If File.Exists(DestMdb) = True Then
            '解密
            ExeYN = JmjmFile(DestMdb, YSMM, "out")
            SourceMdb = DirPath & "data\hzckme.db"
            MeNet.ProgressBar1.Value = 20
            If ExeYN = False Then
                MeNet.mnuText.Text = "更新结果库失败！"
                If File.Exists(SourceMdb) Then
                    File.Delete(SourceMdb)
                End If
                Me.Cursor = Cursors.Arrow : MeNet.ProgressBar1.Value = 0
                Exit Sub
            Else
                DestMdb = DirPath & "data\hzck.mdb"
                Try
                    If File.Exists(DestMdb) Then
                        File.Delete(DestMdb)
                    End If
                    If File.Exists(SourceMdb) Then
                        Rename(SourceMdb, DestMdb)
                    End If
                Catch ErrInfo As Exception
                    MeNet.mnuText.Text = "词库文件损坏！"
                    Try
                        If File.Exists(SourceMdb) Then
                            File.Delete(SourceMdb)
                        End If
                        If File.Exists(DestMdb) Then
                            File.Delete(DestMdb)
                        End If
                    Catch ErrInfo2 As Exception
                    End Try
                    Me.Cursor = Cursors.Arrow : MeNet.ProgressBar1.Value = 0
                    Exit Sub
                End Try
            End If
        Else
            MeNet.mnuText.Text = "词库文件损坏！"
            Me.Cursor = Cursors.Arrow : MeNet.ProgressBar1.Value = 0
            Exit Sub
        End If
        MeNet.ProgressBar1.Value = 20

        strConnect = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password = YOUR_DB_PASSWORD;Data Source = " & DestMdb

        Dim conn As New OleDbConnection(strConnect)

        '先把表清空
        zStr = "delete from cxjg "
        ' Emptying cxjg first makes the inserts below replace its contents rather than add to
        ' them. A failure here is ignored, and the inserts still run.
        Try
            conn.Open()
            Dim da As New OleDbDataAdapter(zStr, conn)
            cmd = New OleDbCommand(zStr, conn)
            cmd.ExecuteNonQuery()
            conn.Close()
        Catch ErrInfo As Exception
            conn.Close()
        End Try
        MeNet.ProgressBar1.Value = 30

        ' WordInfor holds 11 columns per word, so Length / 11 is the word count; for example 660
        ' cells give 60 words.
        rows_count = CInt(WordInfor.Length / 11)
        conn.Open()
        ExeYN = True
        For i = 0 To rows_count - 1
            Dim ID As Integer
            ID = CInt(WordInfor(i, 0))
            cm = WordInfor(i, 1)
            cx = WordInfor(i, 2)
            jg = WordInfor(i, 3)
            fl1 = WordInfor(i, 4)
            fl2 = WordInfor(i, 5)
            fl3 = WordInfor(i, 6)
            zf = WordInfor(i, 7)
            my = WordInfor(i, 8)
            ' A word with an empty level in column 9 is stored with JB 3.
            If WordInfor(i, 9) = "" Then
                jb = 3
            Else
                jb = CInt(WordInfor(i, 9))
            End If
            Dim CM_jj As String = WordInfor(i, 10)
            ' OleDb binds the ? markers by position, so WordInfor columns 0 to 10 fill ID, YM, CM,
            ' CX, JG, FL1, FL2, FL3, ZF, JB, MY in that order, whatever the local variable names
            ' say. Column 8 lands in ZF and column 9 in JB, the same columns the synonym and
            ' antonym handlers read as ZF and level. If(pv, "") stores Nothing as an empty string.
            sqlinsert = "insert into cxjg (ID,YM,CM,CX,JG,FL1,FL2,FL3,ZF,JB,MY)"
            insterval = "values (?,?,?,?,?,?,?,?,?,?,?)"
            zStr = sqlinsert & insterval

            Try
                cmd = New OleDbCommand(zStr, conn)
                For Each pv As Object In New Object() {ID, cm, cx, jg, fl1, fl2, fl3, zf, my, jb, CM_jj}
                    cmd.Parameters.AddWithValue("?", If(pv, ""))
                Next
                cmd.ExecuteNonQuery()
            Catch ErrInfo As Exception
                conn.Close()
                ExeYN = False
                MeNet.mnuText.Text = "更新失败！"
                Exit For
            End Try
        Next
        conn.Close()
        MeNet.ProgressBar1.Value = 60

        If ExeYN = True Then
            If File.Exists(DestMdb) = True Then
                '加密
                Try
                    ' JmjmFile with 'in' is followed by a look for its output at hzckmi.mdb, so
                    ' any stale copy is removed first.
                    SourceMdb = DirPath & "data\hzckmi.mdb"
                    If File.Exists(SourceMdb) Then
                        File.Delete(SourceMdb)
                    End If
                    ExeYN = JmjmFile(DestMdb, YSMM, "in")
                    If ExeYN = True Then
                        Dim DelKaz As String
                        DelKaz = DirPath & "data\hzck-bak.db"
                        DelMdb = DirPath & "data\hzck.db"
                        ' Only the first success renames hzck.db to hzck-bak.db; later runs keep
                        ' that backup and just delete hzck.db before hzckmi.mdb takes its name.
                        If File.Exists(DelKaz) = False Then
                            Rename(DelMdb, DelKaz)
                        End If
                        File.Delete(DelMdb)
                        DestMdb = DirPath & "data\hzckmi.mdb"
                        Rename(DestMdb, DelMdb)
                        File.Delete(DestMdb)
                        Me.mnuText.Text = "更新成功！"
                    Else
                        Me.mnuText.Text = "更新失败！"
                    End If
                Catch ErrInfo As Exception
                    Me.mnuText.Text = "更新失败！"
                End Try
            End If
        Else
            mnuText.Text = "更新失败！"
        End If
        ' The decrypted hzck.mdb is deleted whether or not the update succeeded, but kept when
        ' hzck.db could not be put back, since it is then the only plain copy of the words.
        DestMdb = DirPath & "data\hzck.mdb"
        If File.Exists(DestMdb) AndAlso File.Exists(DirPath & "data\hzck.db") Then
            File.Delete(DestMdb)
        End If

        MeNet.ProgressBar1.Value = 100
        Me.Cursor = Cursors.Arrow

        Try
            isDataset.Dispose()
            isDataset.Dispose()
            cmd.Dispose()
            conn.Dispose()
        Catch ErrInfo As Exception
        End Try

        Dim sPath As String
        sPath = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\"
        DestMdb = sPath & "hzck.gif"
        If File.Exists(DestMdb) Then
            File.Delete(DestMdb)
        End If
        MeNet.ProgressBar1.Value = 0
    End Sub

	''' <summary>
	''' Acts only when the radio becomes checked, so the uncheck it performs itself returns at the
	''' first test. With 60 or fewer words it refuses. With 61 or more and FormGame.ylYN False, it
	''' runs the rebuild and enables LabelGxjg for later runs.
	''' </summary>
	Private Sub RadXk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadXk.CheckedChanged
		Dim ziShu As Integer
		If RadXk.Checked = False Then
			Exit Sub
		End If
		ziShu = CInt(WordInfor.Length / 11)
        If ziShu <= 60 Then
            mnuText.Text = "词目数少无需到新库中搜索！"
            RadXk.Checked = False
            LabelGxjg.Enabled = False
        ElseIf FormGame.ylYN = True Then
            RadXk.Enabled = False
		ElseIf RadXk.Checked = True Then
			LabelGxjg_Click(sender, e)
			LabelGxjg.Enabled = True
		End If
	End Sub
	
    ''' <summary>
    ''' Works only in DMT mode. An English word gets one random matching jycb row. Any other word
    ''' gets every hzck word sharing its ZF within its JB group, appended to Word.cy.
    ''' </summary>
    Private Sub LabelJy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelJy.Click
        If DmtmsYN <> "DMT" Then
            mnuText.Text = "文本模式下不能使用！"
            Exit Sub
        End If

        Dim record_count As Integer
        Dim exeYN As Boolean
        Dim jyStr As String = Nothing
        Dim cmd As String = Nothing
        Dim sco As Integer
        Dim tmpJwj() As String
        Dim cij As String
        Dim zf As String
        Dim jb As Integer
        Dim yStr As String
        Dim tableName As String
        Dim DestMdb As String
        Dim tmpStr As String

        If CxFs = "英语" Then
            yStr = DataGridView1.CurrentCell.Value
            If Len(yStr) < 1 Then
                mnuText.Text = "请选择表格中的单词！"
                Exit Sub
            End If
            ' Quotes are doubled so the word fits inside the SQL literal. The leading space in the
            ' pattern matches the word only where a space precedes it inside JY.
            yStr = Replace(yStr, "'", "''")
            cmd = "select * from jycb where (instr(JY,' " & yStr & "') > 0)"
            exeYN = DataSeek(DirPath & "data\yyjf.mdb", "fycb", cmd)
            If exeYN = True Then
                record_count = MdbTable.Rows.Count
                Dim z As Integer
                Randomize()
                ' Int(Rnd() * record_count) gives a row from 0 to record_count - 1; for example,
                ' with 4 rows, Rnd 0.9 picks row 3.
                z = CInt(Int(Rnd() * record_count))
                MdbRow = MdbTable.Rows(z)
                tmpStr = MdbRow(0)
                cij = MdbRow(1)
                MdbTable.Dispose()
                MdbRow.Delete()

                ' Column 1 is a '+'-separated list, and a trailing '+' is cut so no empty item
                ' follows. For example 'a+b+c+' becomes the line 'a', then '1. b' and '2. c'.
                If Microsoft.VisualBasic.Right(cij, 1) = "+" Then
                    cij = Mid(cij, 1, cij.Length - 1)
                End If

                tmpJwj = cij.Split(CChar("+"))
                jyStr = tmpJwj(0) & ControlChars.CrLf
                For sco = 1 To UBound(tmpJwj)
                    jyStr = jyStr & sco.ToString & ". " & tmpJwj(sco) & ControlChars.CrLf
                Next
                TextLockYN = True
                Word.cy = Word.cy & ControlChars.CrLf & "【近义】" & tmpStr & ControlChars.CrLf & jyStr
                TextLockYN = False
            Else
                mnuText.Text = "没找到近义词！"
            End If
            Exit Sub
        End If
        Dim cmdt As String
        Dim x, y As Integer
        Dim xh As Integer
        ' The WordInfor row read is the grid row plus the grid column; for example row 2, column 1
        ' reads WordInfor(3, …).
        x = DataGridView1.CurrentCell.RowIndex
        y = DataGridView1.CurrentCell.ColumnIndex
        zf = WordInfor(x + y, 8)
        jb = WordInfor(x + y, 9)
        If zf = vbNullString Then
            mnuText.Text = "没有查到数据！"
            Exit Sub
        End If
        zf = Replace(zf, "'", "''")
        ' JB levels are grouped: 3 matches only itself, while 1 with 2 and 4 with 5 form pairs
        ' listed in ascending JB.
        Select Case jb
            Case 3
                cmd = "select CM from hzck " & "where (ZF= '" & zf & "' and JB= 3)"
            Case 1, 2
                cmd = "select CM from hzck " & _
                 "where (ZF= '" & zf & "' " & "and (JB=1 or JB= 2)) Order By JB ASC"
            Case 4, 5
                cmd = "select CM from hzck " & "where (ZF= '" & zf & "' and (JB=4 or JB= 5)) Order By JB ASC"
        End Select
        tableName = "hzck"
        DestMdb = DirPath & "data\hzck.mdb"

        exeYN = DataSeek(DestMdb, tableName, cmd)
        If exeYN = True Then
            record_count = MdbTable.Rows.Count
            For xh = 0 To record_count - 1
                MdbRow = MdbTable.Rows(xh)
                cmdt = MdbRow(0)
                ' Each stored CM goes through DcJmJmZf in mode 2 before display. The results are
                ' joined with '、', and the Mid after the loop drops the final separator.
                cmdt = DcJmJmZf(cmdt, 2, YSMM)
                jyStr = jyStr & cmdt & "、"
            Next
            jyStr = Mid(jyStr, 1, jyStr.Length - 1)
            TextLockYN = True
            Word.cy = Word.cy & ControlChars.CrLf & "【近义词】：" & ControlChars.CrLf & jyStr
            Word.cyheight = CInt(MeGame.DisplayRectangle.Height / 2)
            TextLockYN = False
        Else
            mnuText.Text = "没有查到数据！"
        End If
    End Sub
	
    ''' <summary>
    ''' Works only in DMT mode. An English word lists every fycb row whose FY contains it followed
    ''' by a space. Any other word lists hzck words with the same ZF at the mirrored JB level.
    ''' </summary>
    Private Sub LabelFy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelFy.Click
        If DmtmsYN <> "DMT" Then
            mnuText.Text = "文本模式下不能使用！"
            Exit Sub
        End If
        Dim record_count As Integer
        Dim exeYN As Boolean
        Dim jyStr As String = Nothing
        Dim cmd As String
        Dim xh As Integer
        Dim yStr As String
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim zf As String
        Dim tableName As String
        Dim DestMDB As String
        Dim str As String
        If CxFs = "英语" Then
            yStr = DataGridView1.CurrentCell.Value
            If Len(yStr) < 1 Then
                mnuText.Text = "请选择表格中的单词！"
                Exit Sub
            End If
            yStr = Replace(yStr, "'", "''")
            cmd = "select FY from fycb where (instr(FY,'" & yStr & " ') > 0)"
            exeYN = DataSeek(DirPath & "data\yyjf.mdb", "fycb", cmd)
            If exeYN = True Then
                record_count = MdbTable.Rows.Count
                For x = 0 To record_count - 1
                    MdbRow = MdbTable.Rows(x)
                    ' Entries are numbered from 1 on a single line, each followed by four blanks,
                    ' for example '1. x    2. y    '.
                    jyStr = jyStr & (x + 1).ToString & ". " & MdbRow(0) & Space(4)
                Next
                MdbTable.Dispose()
                MdbRow.Delete()
                TextLockYN = True
                Word.cy = Word.cy & ControlChars.CrLf & "【反义】" & jyStr
                TextLockYN = False
            Else
                mnuText.Text = "没找到反义词！"
            End If
        Else
            Dim cmdt As String
            y = DataGridView1.CurrentCell.RowIndex
            x = DataGridView1.CurrentCell.ColumnIndex
            ' Here y is the grid row and x the column, the reverse of LabelJy_Click. The index is
            ' still row*2+column.
            zf = WordInfor(y + x, 8)
            z = WordInfor(y + x, 9)
            If zf <> vbNullString Then
                zf = Replace(zf, "'", "''")
                ' Levels mirror around 3: 1 pairs with 5, 2 with 4, and 3 with itself. For
                ' example, a level-2 word shows the level-4 words that share its ZF.
                Select Case z
                    Case 1
                        cmd = "select CM from hzck where (ZF= '" & zf & "' and JB= 5)"
                    Case 2
                        cmd = "select CM from hzck where (ZF= '" & zf & "' and JB= 4)"
                    Case 3
                        cmd = "select CM from hzck where (ZF= '" & zf & "' and JB= 3)"
                    Case 4
                        cmd = "select CM from hzck where (ZF= '" & zf & "' and JB= 2)"
                    Case 5
                        cmd = "select CM from hzck where (ZF= '" & zf & "' and JB= 1)"
                End Select
                tableName = "hzck"
                DestMDB = DirPath & "data\hzck.mdb"
                exeYN = DataSeek(DestMDB, tableName, cmd)
                If exeYN = True Then
                    record_count = MdbTable.Rows.Count
                    For xh = 0 To record_count - 1
                        MdbRow = MdbTable.Rows(xh)
                        str = MdbRow(0)
                        str = DcJmJmZf(str, CInt(2), YSMM)
                        jyStr = jyStr & str & "、"
                    Next
                    MdbTable.Dispose()
                    MdbRow.Delete()
                    jyStr = Mid(jyStr, 1, jyStr.Length - 1)
                    TextLockYN = True
                    Word.cy = Word.cy & ControlChars.CrLf & "【反义词】：" & ControlChars.CrLf & jyStr
                    Word.cyheight = CInt(MeGame.DisplayRectangle.Height / 2)
                    TextLockYN = False
                Else
                    mnuText.Text = "没有查到数据！"
                End If
            Else
                mnuText.Text = "没有查到数据！"
            End If
        End If
    End Sub
	
    ''' <summary>
    ''' Needs a current word, RegYN and NetLinkYN. It then opens a Baidu dictionary search for the
    ''' word in a new Internet Explorer window.
    ''' </summary>
    Private Sub LabelWj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelWj.Click
        If Word.cm = vbNullString Or Word.cm = "" Then
            Exit Sub
        End If
        If RegYN = False Then
            mnuText.Text = "未注册时用IE人工搜索！"
            Exit Sub
        End If
        If NetLinkYN = False Then
            mnuText.Text = "当前网络有问题！"
            Exit Sub
        End If
        Dim yStr As String
        If CxFs = "英语" Then
            yStr = DataGridView1.CurrentCell.Value
        Else
            ' A Chinese word is URL-encoded as GB2312 bytes, and the whole encoded string, escapes
            ' included, is upper-cased; an English grid word is passed as it stands.
            yStr = HttpUtility.UrlEncode(Word.cm, System.Text.Encoding.GetEncoding("GB2312")).ToUpper
        End If
        '搜索网资源
        Dim ie As Object
        Dim url As String
        ' The browser is late-bound through COM, so any failure to create or drive it is dropped
        ' without a message.
        Try
            url = "http://dict.baidu.com/s?wd=" & yStr & "&tn=dict"
            ie = CreateObject("INTERNETEXPLORER.APPLICATION")
            ie.Navigate(url)
            ie.Visible = True
        Catch ErrInfo As Exception
        End Try
	End Sub
	
    ''' <summary>
    ''' The calls on sender are late-bound, so it must expose Top and Left or the call fails at run
    ''' time. Each press sets Top to 1 and moves the control one pixel right.
    ''' </summary>
    Private Sub LabelJy_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        sender.top = 1
        sender.left = sender.left + 1
    End Sub

    ''' <summary>
    ''' Turns the sender's background white, again through a late-bound call.
    ''' </summary>
    Private Sub LabelJy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.BackColor = Color.White
    End Sub

End Class
