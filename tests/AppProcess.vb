Imports System.Threading

''' <summary>The program run as a user runs it (its launcher in its own run folder), seen and driven through xdotool.</summary>
Public Class AppProcess
    Implements IDisposable
    Public ReadOnly Folder As String
    Public ReadOnly Proc As Process
    Private ReadOnly before As New HashSet(Of String)(Windows())

    Public Sub New(Optional ByVal folder As String = Nothing)
        Me.Folder = If(folder, NewRunFolder())
        Dim launcher As String = Path.Combine(Me.Folder, "telvivik")
        If Not File.Exists(launcher) Then File.Copy("/usr/bin/mono-sgen", launcher)
        Dim psi As New ProcessStartInfo(launcher, "telvivik.exe") With {.WorkingDirectory = Me.Folder, .UseShellExecute = False}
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

    Private Shared Function Windows() As String()
        Return Xdotool("search --onlyvisible --name .").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public Shared Function Xdotool(ByVal args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
        Dim o As String = p.StandardOutput.ReadToEnd
        p.WaitForExit()
        Return o
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit()
    End Sub
End Class
