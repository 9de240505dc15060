' Builds the PartImgSz array of moving images, sizing it from the width w0 and giving each entry a
' start position, velocity and bitmap. GetLeafArr downloads nine leaf images over HTTP.
' GetFlowerArr chooses one of three sources: flowers drawn locally, ten randomly chosen bud images
' downloaded, or ten petal images downloaded. w0 and h0 must be set before either call. Both
' methods end by setting PartLockYN to False and PartImgDown to True.
Imports System.Web
Public Class DownPartImg
    ''' <summary>
    ''' Width and height of the area; w0 sets the array size and horizontal start range, while h0
    ''' only sets the start row of drawn flowers.
    ''' </summary>
    Public w0 As Single
    Public h0 As Single
    ''' <summary>
    ''' Picks the GetFlowerArr branch by its value Mod 3; 0 means no choice yet, so the next call
    ''' draws a random value.
    ''' </summary>
    Public flowerWay As Integer
    Friend Sub GetLeafArr()
        ' Cleared first so the flag stays False while the array is rebuilt.
        PartImgDown = False
        Dim NetLeafImg() As System.Drawing.Bitmap
        Dim LeafImg() As String = {"http://images.example/source/imagezy/QJZSM_枫叶.gif", "http://images.example/source/imagezy/QJZSM_秋叶-01.gif", "http://images.example/source/imagezy/QJZSM_秋叶.gif", _
"http://images.example/source/imagezy/QJZSM_红叶-红叶题诗.gif", "http://images.example/source/imagezy/QJZSM_红叶.gif", "http://images.example/source/imagezy/QJZSM_绿叶-02.gif", _
"http://images.example/source/imagezy/QJZSM_绿叶-03.gif", "http://images.example/source/imagezy/QJZSM_绿叶-叶脉.gif", "http://images.example/source/imagezy/QJZSM_绿叶.gif"}
        ReDim NetLeafImg(8)
        Dim tmpA As String
        Dim tmpWQ As System.Net.WebRequest = Nothing
        Dim tmpRes As System.Net.WebResponse = Nothing
        For i As Integer = 0 To 8
            tmpA = LeafImg(i)
            ' Each image has its own Try, so a failed or timed-out request (3000 ms) leaves only
            ' that slot Nothing and the loop moves on.
            Try
                tmpWQ = System.Net.WebRequest.Create(tmpA)
                tmpWQ.Timeout = 3000
                tmpRes = tmpWQ.GetResponse
                NetLeafImg(i) = New System.Drawing.Bitmap(tmpRes.GetResponseStream())
                tmpRes.Close()
            Catch ex As Exception
                If tmpRes IsNot Nothing Then tmpRes.Close()
            End Try
        Next i
        If tmpWQ IsNot Nothing Then tmpWQ.Abort()
        If tmpRes IsNot Nothing Then tmpRes.Close()
        ' ubgif is 9, so Int(Rnd() * ubgif) below gives an index from 0 to 8.
        Dim ubgif As Integer = LeafImg.Length
        '-------------------------------
        Dim bs As Short
        ' Single to Short conversion rounds; for w0 = 800, bs = 20 and the array holds 21 entries
        ' (0 to 20).
        bs = w0 / 40

        ReDim PartImgSz(bs)
        Randomize()
        For i As Integer = 0 To UBound(PartImgSz)
            ' Start x spans -100 to w0 - 200, for example -100 to 600 when w0 = 800.
            PartImgSz(i).x = -100 + (Rnd() * (w0 - 100))
            PartImgSz(i).y = -100
            PartImgSz(i).vx = 3
            ' vy ranges from 2 up to 12, while vx is fixed at 3.
            PartImgSz(i).vy = (Rnd() * 10) + 2
            PartImgSz(i).img = NetLeafImg(Int(Rnd() * ubgif))
        Next
        LeafImg = Nothing
        NetLeafImg = Nothing
        PartLockYN = False
        PartImgDown = True
    End Sub
    Friend Sub GetFlowerArr()
        Dim flower1 As New Bitmap(2, 2)
        Dim flower2 As New Bitmap(2, 2)
        Dim flower3 As New Bitmap(2, 2)
        Dim flower4 As New Bitmap(2, 2)
        Dim flower5 As New Bitmap(2, 2)
        Dim flower6 As New Bitmap(2, 2)
        Dim flower7 As New Bitmap(2, 2)
        Randomize()
        If flowerWay = 0 Then
            ' CShort rounds, so 0 to 30 can result; a result of 0 leaves the field unchosen and
            ' the next call draws again.
            flowerWay = CShort(Rnd() * 30)
        End If
        ' Forcing 3 selects the Mod 3 = 0 branch, the only one that makes no web request.
        If NetLinkYN = False Then
            flowerWay = 3
        End If
        If CxFs = "五词魔方" Then
            flowerWay = 3
        End If
        ' Branch 0 uses five DrawFlower bitmaps, each with its own color set, plus two Flower
        ' bitmaps.
        If flowerWay Mod 3 = 0 Then
            Dim bs As Short
            bs = w0 / 20
            ReDim PartImgSz(bs)
            Dim ColArr0() As System.Drawing.Color = {Color.Red, Color.FromArgb(100, 255, 0, 0), Color.Yellow}
            Dim ColArr1() As System.Drawing.Color = {Color.OrangeRed, Color.FromArgb(100, 255, 100, 0), Color.Orange}
            Dim ColArr2() As System.Drawing.Color = {Color.DarkViolet, Color.FromArgb(100, 150, 80, 150), Color.Violet}
            Dim ColArr3() As System.Drawing.Color = {Color.LimeGreen, Color.FromArgb(100, 25, 230, 200), Color.Green}
            Dim ColArr4() As System.Drawing.Color = {Color.Yellow, Color.FromArgb(100, 255, 255, 200), Color.BlueViolet}
            flower1 = DrawFlower(50, ColArr0)
            flower2 = DrawFlower(60, ColArr1)
            flower3 = DrawFlower(70, ColArr2)
            flower4 = DrawFlower(40, ColArr3)
            flower5 = DrawFlower(80, ColArr4)
            flower6 = Flower(70)
            flower7 = Flower(40)
            ' flower6 and flower7 each appear twice, so they are picked more often.
            Dim GifImgA() As System.Drawing.Bitmap = {flower1, flower2, flower3, flower4, flower5, flower6, flower7, flower6, flower7}
            For i As Integer = 0 To bs
                PartImgSz(i).x = Rnd() * w0
                ' These entries start at y = h0 + 20, whereas the other branches start at -100.
                PartImgSz(i).y = h0 + 20
                ' Math.Sign(Rnd() - 0.3) is -1 for about 30% of draws and +1 otherwise, so most
                ' horizontal speeds are positive.
                PartImgSz(i).vx = Rnd() * Math.Sign(Rnd() - 0.3)
                PartImgSz(i).vy = Rnd() * 2 + 0.5
                ' dltR and dltL hold bounds up to 50 to the right and left of the start x.
                PartImgSz(i).dltR = PartImgSz(i).x + (Rnd() * 50)
                PartImgSz(i).dltL = PartImgSz(i).x - (Rnd() * 50)
                ' The Single index is rounded to 0..8, so the first and last entries get half the
                ' chance of the others.
                PartImgSz(i).img = GifImgA(Rnd() * 8)
            Next i
            GifImgA = Nothing
            ColArr0 = Nothing
            ColArr1 = Nothing
            ColArr2 = Nothing
            ColArr3 = Nothing
            ColArr4 = Nothing
        ElseIf flowerWay Mod 3 = 1 Then
            Dim ahttpQ As String

            Dim FlowerImgA(39) As String
            For i As Integer = 0 To 39
                ' Right("0" & n, 2) pads the number to two digits, giving names numbered 01 to 40.
                ahttpQ = "http://images.example/source/imagezy/QJZHC_玫瑰-花蕾-" & Right("0" & (i + 1).ToString(), 2) & ".gif"
                FlowerImgA(i) = ahttpQ

            Next

            Dim com1 As Collection = New Microsoft.VisualBasic.Collection()
            Dim intCount As Integer = 0
            Dim ints As Integer
            ' Draws indices 0..39 until 10 distinct names are stored; the index text is the key,
            ' so Contains rejects repeats.
            Do While True
                ints = Int(Rnd() * 40)
                If Not com1.Contains(ints.ToString) Then
                    com1.Add(FlowerImgA(ints), ints.ToString)
                    intCount += 1
                End If
                If intCount >= 10 Then Exit Do
            Loop
            FlowerImgA = Nothing
            Dim netFlowerImgA() As System.Drawing.Bitmap
            ReDim netFlowerImgA(9)
            Dim tmpRes As System.Net.WebResponse = Nothing
            ' One Try covers all ten requests, so any single failure discards the whole set.
            Try
                Dim tmpWQ As System.Net.WebRequest = Nothing
                For i As Integer = 0 To 9
                    ' Collection positions start at 1, hence i + 1.
                    ahttpQ = com1.Item(i + 1)
                    tmpWQ = System.Net.WebRequest.Create(ahttpQ)
                    tmpWQ.Timeout = 3000
                    tmpRes = tmpWQ.GetResponse
                    netFlowerImgA(i) = New System.Drawing.Bitmap(tmpRes.GetResponseStream())
                    tmpRes.Close()
                Next i
                tmpWQ.Abort()
                tmpRes.Close()
            Catch ex As Exception
                If tmpRes IsNot Nothing Then tmpRes.Close()
                ' Two slots mark failure: the Length > 2 test below then skips the rebuild, and
                ' PartImgSz keeps its previous contents.
                ReDim netFlowerImgA(1)
            End Try
            com1.Clear()
            If netFlowerImgA.Length > 2 Then


                Dim bs As Short
                bs = w0 / 20
                ReDim PartImgSz(bs)
                For i As Integer = 0 To UBound(PartImgSz)
                    PartImgSz(i).x = -100 + (Rnd() * (w0 - 100))
                    PartImgSz(i).y = -100
                    PartImgSz(i).vx = 3
                    PartImgSz(i).vy = (Rnd() * 10) + 2
                    PartImgSz(i).img = netFlowerImgA(Int(Rnd() * 10))

                Next
            End If
            netFlowerImgA = Nothing
        Else
            Dim hhq As String
            Dim webFlowerImgA() As System.Drawing.Bitmap
            ReDim webFlowerImgA(9)
            Dim bs As Short
            Dim tmpRes As System.Net.WebResponse = Nothing
            Try
                Dim tmpWQ As System.Net.WebRequest = Nothing

                For i As Integer = 0 To 9
                    hhq = "http://images.example/source/imagezy/QJZHC_花瓣-" & Right("0" & (i + 1).ToString(), 2) & ".gif"
                    tmpWQ = System.Net.WebRequest.Create(hhq)
                    tmpWQ.Timeout = 3000
                    tmpRes = tmpWQ.GetResponse
                    webFlowerImgA(i) = New System.Drawing.Bitmap(tmpRes.GetResponseStream())
                    tmpRes.Close()
                    ' Black pixels become transparent in each petal image after it is decoded.
                    webFlowerImgA(i).MakeTransparent(Color.Black)
                Next i
                tmpWQ.Abort()
                tmpRes.Close()
            Catch ex As Exception
                If tmpRes IsNot Nothing Then tmpRes.Close()
                ' This uses the same failure marker, but here an upper bound of 1 fails the > 2
                ' test and PartImgSz is reset to two default entries.
                ReDim webFlowerImgA(1)
            End Try
            ' After a full download the upper bound is 9, so the index below runs from 0 to 9.
            Dim webFlowerArrUb As Integer = webFlowerImgA.Length - 1
            If webFlowerArrUb > 2 Then
                bs = w0 / 20
                ReDim PartImgSz(bs)
                For i As Integer = 0 To UBound(PartImgSz)
                    PartImgSz(i).x = Rnd() * w0
                    PartImgSz(i).y = -100
                    PartImgSz(i).vx = 2
                    PartImgSz(i).vy = (Rnd() * 8) + 2
                    ' Int(Rnd() * 10) yields 0 to 9.
                    PartImgSz(i).img = webFlowerImgA(Int(Rnd() * (webFlowerArrUb + 1)))
                Next
                webFlowerImgA = Nothing
            Else
                ReDim PartImgSz(1)
            End If
        End If
        flower1 = Nothing
        flower2 = Nothing
        flower3 = Nothing
        flower4 = Nothing
        flower5 = Nothing
        flower6 = Nothing
        flower7 = Nothing
        ' Releases the local bitmaps and forces a collection before the flags are set.
        GC.Collect()
        ' Set last, after every branch has handled PartImgSz.
        PartLockYN = False
        PartImgDown = True
    End Sub
End Class
