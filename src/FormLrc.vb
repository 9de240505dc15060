' Shows one line of text in a form centred at the bottom of the primary screen's working area,
' drawn into a bitmap with a soft shadow, a dark outline and a gradient fill. A timer drives it in
' one of two modes chosen by CxFs. In one it polls FormGame.LrcGch every 60 ms and redraws when
' the text changes. In the other it fetches new text through GetCzText every tenth 2-second tick
' and alternates between the green and the red-yellow rendering. The shared flag czYN gates
' drawing, and once a click clears it the form restores MeGame and MeNet and closes.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Public Class FormLrc
    Dim X As Integer, Y As Integer
    Dim BP As Bitmap
    Dim FT As New Font("幼圆", 40, FontStyle.Regular, GraphicsUnit.Pixel)
    Friend Sub ShowLrc(ByVal MusicText As String, ByVal s As Double)
        If czYN = False Then Exit Sub
        ' The previous bitmap is kept until the new one is assigned to BackgroundImage, so the
        ' form never holds a disposed image; it is disposed only after the swap.
        Dim oldBP As Bitmap = BP
        BP = New Bitmap(Width, Height)
        Using g As Graphics = Graphics.FromImage(BP)
            g.SmoothingMode = SmoothingMode.HighQuality
            g.CompositingMode = CompositingMode.SourceOver
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            ' GetStringImage also reads X and Y, so they must be set here before the overlay is
            ' built.
            X = 20
            Y = 20
            ''绘制黑色阴影
            For i As Integer = 1 To 5
                ' Five shadow passes are shifted 1 to 5 pixels down and right and fade as they
                ' spread: alpha runs from 72 to 80 at i = 1 and reaches 0 at i = 5. The gradient
                ' spans one pixel, so it repeats on every row.
                Using Brush As New LinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.FromArgb(90 - 18 * i, 0, 0, 0), Color.FromArgb(100 - i * 20, 0, 0, 0))
                    g.DrawString(MusicText, FT, Brush, X + i, Y + i)
                End Using
            Next
            ' Draws the text at the eight neighbouring offsets at distance i to form a dark
            ' outline, with alpha 60, then 30, then 0.
            For i As Integer = 1 To 3
                Using Brush As LinearGradientBrush = New LinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.FromArgb(90 - 30 * i, 0, 0, 0), Color.FromArgb(90 - 30 * i, 0, 0, 0))
                    g.DrawString(MusicText, FT, Brush, X - i, Y)
                    g.DrawString(MusicText, FT, Brush, X - i, Y - i)
                    g.DrawString(MusicText, FT, Brush, X, Y - i)
                    g.DrawString(MusicText, FT, Brush, X + i, Y - i)
                    g.DrawString(MusicText, FT, Brush, X + i, Y)
                    g.DrawString(MusicText, FT, Brush, X + i, Y + i)
                    g.DrawString(MusicText, FT, Brush, X, Y + i)
                    g.DrawString(MusicText, FT, Brush, X - i, Y + i)
                End Using
            Next
            Using Brush As New LinearGradientBrush(New Point(X, Y), New Point(X, Y + FT.Height), Color.YellowGreen, Color.DarkGreen)
                g.DrawString(MusicText, FT, Brush, X, Y)
            End Using
            ' Copies only the left Width * s pixels of the red-yellow rendering over the green
            ' one, so s is the revealed fraction. With a 600-pixel form and s = 0.5, the left 300
            ' pixels change colour; s = 0 copies nothing.
            g.DrawImage(GetStringImage(MusicText), New Rectangle(0, 0, CInt(Me.Width * s), Me.Height), New Rectangle(0, 0, CInt(Me.Width * s), Me.Height), GraphicsUnit.Pixel)
        End Using
        BackgroundImage = BP
        If oldBP IsNot Nothing Then oldBP.Dispose()
        DrawBP(Me, BP, 255)
    End Sub

    Dim SecondStringBP As Bitmap
    Private Function GetStringImage(ByVal s As String) As Bitmap
        ' The returned bitmap stays owned by this field and is replaced on the next call, so
        ' callers must not dispose or keep it.
        If SecondStringBP Is Nothing = False Then SecondStringBP.Dispose()
        SecondStringBP = New Bitmap(Width, Height)
        Using g As Graphics = Graphics.FromImage(SecondStringBP)
            g.SmoothingMode = SmoothingMode.HighQuality
            g.CompositingMode = CompositingMode.SourceOver
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

            Using Brush As New LinearGradientBrush(New Point(X, Y), New Point(X, Y + FT.Height), Color.LightYellow, Color.Red)
                g.DrawString(s, FT, Brush, X, Y)
            End Using
        End Using
        Return SecondStringBP
    End Function

    Dim X1, Y1 As Integer
    Dim yn As Boolean
    Dim timerJs As Integer
    Private Sub FormLrc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CxFs = "音乐词展" Then
            Timer1.Interval = 60
        ElseIf CxFs = "词展" Then
            Timer1.Interval = 2000
        End If
        ' -1 makes the first tick in the 词展 mode load text at once instead of waiting ten ticks.
        timerJs = -1
        czYN = True
        Timer1.Enabled = True
    End Sub

    Private Sub FormLrc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        '#########鼠标点击
        If showText <> Nothing Then
            If CxFs = "词展" Then
                Timer1.Enabled = False
                If DmtmsYN = "DMT" Then
                    If MeGame.Visible = False Then MeGame.Show()
                End If
                If MeNet.WindowState = FormWindowState.Minimized Then
                    MeNet.WindowState = FormWindowState.Normal
                End If
                czYN = False
                Me.Close()
            End If

        End If
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cParms As CreateParams = MyBase.CreateParams
            ' ORs bit 0x80000 into the extended window style; these flags are read when the window
            ' handle is created.
            cParms.ExStyle = cParms.ExStyle Or 524288
            Return cParms
        End Get
    End Property
    Dim ww As Integer = Screen.PrimaryScreen.WorkingArea.Width, hh As Integer = Screen.PrimaryScreen.WorkingArea.Height
    Dim formatCz As New StringFormat
    Private Sub FormLrc_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If showText <> Nothing Then
            If CxFs = "词展" Then
                Dim r As Rectangle
                Dim s As SizeF = GetWordSize(showText, FT)
                ' Rebuilds the text's on-screen rectangle with the same centring the timer uses
                ' and tests the pointer in screen coordinates; the cursor is not reset here.
                r = New Rectangle((ww - Me.Width) / 2, hh - s.Height - 15, s.Width, s.Height)
                If r.Contains(e.X + Me.Left, e.Y + Me.Top) Then Me.Cursor = Cursors.Hand
            End If
        End If
    End Sub
    Dim showText As String = Nothing
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Once a click has cleared czYN, the next tick restores the other windows and closes this
        ' one.
        If czYN = False Then
            If DmtmsYN = "DMT" Then
                If MeGame.Visible = False Then MeGame.Show()
            End If
            If MeNet.WindowState = FormWindowState.Minimized Then
                MeNet.WindowState = FormWindowState.Normal
            End If
            Timer1.Enabled = False
            Me.Close()

        End If

        If CxFs = "音乐词展" Then
            ' Redraws only when the shared lyric text changes; yn is toggled only in the 词展 mode,
            ' so here it keeps its last value.
            If FormGame.LrcGch <> showText Then
                showText = FormGame.LrcGch
                Dim s As SizeF = GetWordSize(showText, FT)
                Width = s.Width + 50
                Left = (ww - Me.Width) / 2
                Top = hh - s.Height - 15
                If yn = True Then
                    ShowLrc(showText, 0)
                Else
                    ShowLrc(showText, 1)
                End If
            End If
        ElseIf CxFs = "词展" Then
            ' Refreshes on the first tick and then every ten ticks, which at 2000 ms is every 20
            ' seconds.
            If timerJs >= 10 Or timerJs = -1 Then
                yn = Not yn
                timerJs = 0
                GetCzText(showText)
                ' The size is measured before the text is split into lines below.
                Dim s As SizeF = GetWordSize(showText, FT)
                If AutoYycz = "zw" Then
                    If Cznr = "jz" Then
                        Dim nra As String() = showText.Split(New Char() {"；"c})
                        showText = Nothing
                        For i As Integer = 0 To nra.Length - 1
                            ' Puts a line break after every full-width semicolon except the last
                            ' part, keeping the semicolons.
                            If i < nra.Length - 1 Then showText += nra(i) & "；" & vbCrLf Else showText += nra(i)
                        Next
                    End If
                End If
                Width = s.Width + 50
                Left = (ww - Me.Width) / 2
                Top = hh - s.Height - 15
                ' yn flips at each refresh, so successive texts alternate between plain green (s =
                ' 0) and full red-yellow (s = 1).
                If yn = False Then
                    ShowLrc(showText, 1)
                Else
                    ShowLrc(showText, 0)
                End If
            End If
            timerJs += 1
        End If
    End Sub
End Class
