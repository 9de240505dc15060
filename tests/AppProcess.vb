Imports System.Threading

''' <summary>
''' The program run as a user runs it (its launcher in its own run folder), on a display of its own (an Xvfb started here,
''' so the windows of the program running inside the tests are not in the way), seen and driven through xdotool.
''' </summary>
Public Class AppProcess
    Implements IDisposable
    Public ReadOnly Folder As String
    Public ReadOnly Proc As Process
    Public ReadOnly Display As String
    Private ReadOnly xvfb As Process
    Private ReadOnly before As HashSet(Of String)

    Public Sub New(Optional ByVal folder As String = Nothing, Optional ByVal sameDisplayAs As AppProcess = Nothing)
        Me.Folder = If(folder, NewRunFolder())
        If sameDisplayAs Is Nothing Then
            Display = ":" & (200 + New Random().Next(500))
            xvfb = Process.Start(New ProcessStartInfo("Xvfb", Display & " -screen 0 1280x1024x24") With {.UseShellExecute = False})
            Thread.Sleep(1500)
        Else
            Display = sameDisplayAs.Display
        End If
        before = New HashSet(Of String)(Windows())
        Dim launcher As String = Path.Combine(Me.Folder, "telvivik")
        If Not File.Exists(launcher) Then File.Copy("/usr/bin/mono-sgen", launcher)
        Dim psi As New ProcessStartInfo(launcher, "telvivik.exe") With {.WorkingDirectory = Me.Folder, .UseShellExecute = False}
        psi.EnvironmentVariables("DISPLAY") = Display
        Proc = Process.Start(psi)
    End Sub

    ''' <summary>The id of the first window opened since this start whose title holds the text, or Nothing when none shows in time.</summary>
    Public Function WaitWindow(ByVal title As String, ByVal seconds As Integer) As String
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            For Each id As String In Windows()
                If Not before.Contains(id) AndAlso Xdotool("getwindowname " & id).Contains(title) Then Return id
            Next
            Thread.Sleep(300)
        Loop While DateTime.Now < until
        Return Nothing
    End Function

    ''' <summary>Presses Return in the message box: its first button (是 / OK).</summary>
    Public Sub Answer(ByVal box As String)
        Xdotool("windowfocus --sync " & box)
        Xdotool("key Return")
    End Sub

    ''' <summary>Answers the next message boxes titled 友情提示, one after the other, with their first button.</summary>
    Public Sub AnswerNotices(ByVal count As Integer)
        For n As Integer = 1 To count
            Dim box As String = WaitWindow("友情提示", 60)
            Assert.NotNull(box)
            Answer(box)
            Thread.Sleep(1500)
        Next
    End Sub

    Private Function Windows() As String()
        Return Xdotool("search --onlyvisible --name .").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public Function Xdotool(ByVal args As String) As String
        Dim psi As New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        psi.EnvironmentVariables("DISPLAY") = Display
        Dim p As Process = Process.Start(psi)
        Dim o As String = p.StandardOutput.ReadToEnd
        p.WaitForExit()
        Return o
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit()
        If xvfb IsNot Nothing Then xvfb.Kill() : xvfb.WaitForExit()
    End Sub
End Class
