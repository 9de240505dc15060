Partial Public Class FormGame

    ''' <summary>
    ''' 游戏中的鼠标单击：按 ShowDmt 所画的位置判断点中的按钮或方块
    ''' </summary>
    Private Sub GameClick(ByVal p As Point)
        Select Case CxFs
            Case "词句考场"
                ZjcsClick(p)
            Case "五词魔方"
                ' Both buttons sit at x 5: y 90 restarts and y 125 shows a hint.
                If Hit(p, 5, 90) Then
                    StartCymf()
                ElseIf Hit(p, 5, 125) Then
                    ' The hint joins column 4 of rows 0, 4, 8 and 12, the first tile of each grid
                    ' row.
                    Word.cm = "提示：" & WordInfor(0, 4) & "、" & WordInfor(4, 4) & "、" & WordInfor(8, 4) & "、" & WordInfor(12, 4)
                ElseIf PartLockYN Then
                    For pc As Integer = 0 To 15
                        ' Tiles form a 4×4 grid from (110,140) with a 52-pixel step, so tile 6
                        ' (column 2, row 1) is at (214,192).
                        If New Rectangle(110 + (pc Mod 4) * 52, 140 + (pc \ 4) * 52, mfR, mfR).Contains(p) Then CymfSelect(pc) : Exit For
                    Next
                End If
            Case "名句配对"
                Dim pc As Integer = TileAt(p, 10)
                If Hit(p, 5, 10) Then
                    NextMj()
                ElseIf Hit(p, 5, 45) Then
                    StartMjpd()
                ElseIf ForeLockYN AndAlso pc >= 0 Then
                    ' The tile must belong to sentence MjpdNo and still hold 100 or more in ylWz
                    ' column 3. Setting that to 0 retires the tile, because NextMj skips tiles
                    ' below 100.
                    If ylWz(pc, 2) = MjpdNo AndAlso ylWz(pc, 3) >= 100 Then
                        ylWz(pc, 3) = 0
                        Word.cy = jlMj(MjpdNo, 0) & "，" & jlMj(MjpdNo, 1)
                        NextMj()
                    Else
                        clickJs += 1
                    End If
                End If
            Case "衔尾相随"
                Dim pc As Integer = TileAt(p, 15)
                If Hit(p, 5, 10) Then
                    StartXwxs()
                ElseIf Hit(p, 5, 45) Then
                    MjpdNo = 1
                    ' 888 marks a solved chain and 20000 a failed one. This button turns any
                    ' unfinished game into a failed one and shows the whole ring.
                    If clickJs <> 888 Then clickJs = 20000
                    TextLockYN = True : Word.cm = CyjlStr : Word.cy = "" : Word.py = "" : TextLockYN = False
                ElseIf clickJs <> 888 AndAlso clickJs <> 20000 AndAlso pc >= 0 Then
                    Dim done As Integer = 0
                    For k As Integer = 0 To 14
                        If jlMj(k, 2) >= 1 Then done += 1
                    Next
                    ' A tile that is already placed ignores further clicks.
                    If jlMj(pc, 2) >= 1 Then Exit Select
                    ' jlMj(k, 2) keeps the order of the clicks. The characters clicked so far and this one must run along
                    ' the ring (CyjlStr read round) from the first character of one of its five words.
                    Dim chain As String = ""
                    For n As Integer = 1 To done
                        For k As Integer = 0 To 14
                            If jlMj(k, 2) = n Then chain &= jlMj(k, 0)
                        Next
                    Next
                    chain &= jlMj(pc, 0)
                    ' Doubling CyjlStr lets a chain wrap around. Word w starts at character w*3,
                    ' so for w = 4 a long chain runs past the end of the first copy into the
                    ' second.
                    If Enumerable.Range(0, 5).Any(Function(w) (CyjlStr & CyjlStr).Substring(w * 3, chain.Length) = chain) Then
                        ' The tile stores its click order, done + 1. The fifteenth correct click
                        ' (done = 14) solves the game.
                        jlMj(pc, 2) = CStr(done + 1)
                        If done = 14 Then clickJs = 888
                    Else
                        ' One wrong character fails the whole game.
                        clickJs = 20000
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' 词句考场：点甲乙丙丁作答，点“下一题”换题
    ''' </summary>
    Private Sub ZjcsClick(ByVal p As Point)
        Dim showW As Integer = DisplayRectangle.Width, showH As Integer = DisplayRectangle.Height
        If New Rectangle(showW - 130, showH - 45, 120, 40).Contains(p) Then
            ' Questions wrap from the last row of jlMj back to 0. zjcsSelect returns to 0 so the
            ' new question can be answered.
            MjpdNo = If(MjpdNo < UBound(jlMj), MjpdNo + 1, 0)
            zjcsSelect = 0
            startTime = Now
        ElseIf zjcsSelect = 0 Then
            For k As Integer = 0 To 3
                ' Each answer column is 40 by 200 pixels from y 215. With a width of 540, k*400\4
                ' places them at x 70, 170, 270 and 370.
                If New Rectangle(70 + k * (showW - 140) \ 4, 215, 40, 200).Contains(p) Then
                    ' jlMj columns 1–4 hold the four choices and column 5 the answer. A right pick
                    ' adds 2 to yxjf; a wrong one sets zjcsSelect to -1.
                    If jlMj(MjpdNo, k + 1) = jlMj(MjpdNo, 5) Then
                        zjcsSelect = 1
                        yxjf += 2
                    Else
                        zjcsSelect = -1
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Shared Function Hit(ByVal p As Point, ByVal x As Integer, ByVal y As Integer) As Boolean
        ' Every button is tested against the size of the start image.
        Return New Rectangle(x, y, My.Resources.start.Width, My.Resources.start.Height).Contains(p)
    End Function

    ''' <summary>
    ''' 点中的字块（名句配对、衔尾相随按 ylWz 所画的位置）；没点中返回 -1
    ''' </summary>
    Private Shared Function TileAt(ByVal p As Point, ByVal count As Integer) As Integer
        For pc As Integer = 0 To count - 1
            ' Tiles are tested in index order, so where tiles overlap the lower index wins.
            If New Rectangle(ylWz(pc, 0), ylWz(pc, 1), My.Resources.Word.Width, My.Resources.Word.Height).Contains(p) Then Return pc
        Next
        Return -1
    End Function

    ''' <summary>
    ''' 五词魔方：先点一块选中，再点另一块两块交换
    ''' </summary>
    Private Sub CymfSelect(ByVal pc As Integer)
        Dim sel As Integer = -1
        For i As Integer = 0 To 15
            ' "h" in column 3 marks the selected tile; if more than one is marked, the last one
            ' found counts.
            If WordInfor(i, 3) = "h" Then sel = i
        Next
        ' With no selection, the clicked tile is marked. Clicking the marked tile again unmarks
        ' it, and any other tile swaps columns 0–2 with it and adds one move to cymfBqs.
        If sel < 0 Then
            WordInfor(pc, 3) = "h"
        ElseIf sel = pc Then
            WordInfor(pc, 3) = Nothing
        Else
            For c As Integer = 0 To 2
                Dim t As String = WordInfor(sel, c) : WordInfor(sel, c) = WordInfor(pc, c) : WordInfor(pc, c) = t
            Next
            WordInfor(sel, 3) = Nothing
            cymfBqs += 1
        End If
    End Sub

    ''' <summary>
    ''' 开始一局五词魔方
    ''' </summary>
    Friend Shared Sub StartCymf()
        PartLockYN = True
        GetCymf()
        cymfBqs = 0
        startTime = Now
        MeGame.cjRecod = False
        MeGame.Text = "五词魔方"
        Word.cm = "交换方块，使每行（或每列）成为一个成语，各成语同一位置上的字又合成一个成语。"
        ylYN = True
        ZjLockYN = False
    End Sub

    ''' <summary>
    ''' 开始一组名句配对
    ''' </summary>
    Friend Shared Sub StartMjpd()
        ' 十句只用前十行；数组与衔尾相随的一样大，因为画图线程可能还在画上一局的十五块
        ReDim jlMj(14, 2), ylWz(14, 3)
        GetGroupMj()
        GetCjpdFireArr(460, 260)
        PartName = PartWay.fire
        MjpdNo = 0
        clickJs = 0
        MeGame.cjRecod = False
        Word.cy = "点击与中间上句相配的下句首字。"
        startTime = Now
        ' ForeLockYN keeps tiles clickable until NextMj finds no open sentence.
        ForeLockYN = True
        ylYN = True
        TextLockYN = False
    End Sub

    ''' <summary>
    ''' 名句配对的下一句；十句都配好了本组结束
    ''' </summary>
    Private Sub NextMj()
        For k As Integer = 1 To 10
            ' The search starts after MjpdNo and wraps modulo 10, ending at MjpdNo itself: from 7
            ' it tries 8, 9, 0 … 7.
            Dim n As Integer = (MjpdNo + k) Mod 10
            For pc As Integer = 0 To 9
                If ylWz(pc, 2) = n AndAlso ylWz(pc, 3) >= 100 Then MjpdNo = n : Exit Sub
            Next
        Next
        ' With no open sentence left, tile clicks stop.
        ForeLockYN = False
    End Sub

    ''' <summary>
    ''' 开始一局衔尾相随
    ''' </summary>
    Friend Shared Sub StartXwxs()
        ReDim jlMj(14, 2), ylWz(14, 3)
        GetXwxsC()
        ' GetGirl runs on a background thread, which does not keep the process alive at exit.
        Dim th As New Threading.Thread(AddressOf GetGirl)
        th.IsBackground = True
        th.Start()
        MjpdNo = 0
        ' 0 means the game is in play, since it is neither 888 nor 20000.
        clickJs = 0
        MeGame.cjRecod = False
        startTime = Now
        ylYN = True
    End Sub
End Class
