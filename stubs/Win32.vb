' Stand-in for the Windows DLL functions the program calls (user32, gdi32, kernel32, wininet), which do not exist here.
' Each does the plain thing that lets the caller go on.
Imports System.Drawing

Public Module Win32
    Public Const SPI_SETDESKWALLPAPER As Integer = 20
    Public Const SPIF_UPDATEINIFILE As Integer = &H1
    Public Const SPIF_SENDWININICHANGE As Integer = &H2

    ''' <summary>user32: no animated cursors here; the handle of the standard wait cursor.</summary>
    Public Function LoadCursorFromFile(ByVal lpFileName As String) As IntPtr
        Return System.Windows.Forms.Cursors.WaitCursor.Handle
    End Function

    ''' <summary>wininet: a real HTTP request to the URL (through the proxy setting); True when any answer comes back.</summary>
    Public Function InternetCheckConnection(ByVal lpszUrl As String, ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Boolean
        Try
            Dim req As System.Net.HttpWebRequest = System.Net.WebRequest.Create(lpszUrl)
            req.Timeout = 5000
            req.GetResponse().Close()
            Return True
        Catch ex As System.Net.WebException
            If ex.Response IsNot Nothing Then ex.Response.Close() : Return True
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>user32: the Windows desktop is not here. As on Windows, SPI_SETDESKWALLPAPER with SPIF_UPDATEINIFILE keeps the new
    ''' wallpaper's path in the user's Wallpaper value (HKCU\Control Panel\Desktop, in Mono's registry). Answers success.</summary>
    Public Function SystemParametersInfo(ByVal uAction As Integer, ByVal uParam As Integer, ByVal lpvParam As String, ByVal fuWinIni As Integer) As Integer
        If uAction = SPI_SETDESKWALLPAPER AndAlso (fuWinIni And SPIF_UPDATEINIFILE) <> 0 Then
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "Wallpaper", lpvParam)
        End If
        Return 1
    End Function

    ''' <summary>user32 UpdateLayeredWindow: no layered windows here; the caller has already set the form's BackgroundImage.</summary>
    Public Sub DrawBP(ByVal frm As System.Windows.Forms.Form, ByVal bmp As Bitmap, ByVal alpha As Byte)
    End Sub

    ''' <summary>kernel32: trims the managed heap only.</summary>
    Public Sub SetProcessWorkingSetSize()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
End Module

Public Class API
    Private Shared screen As Graphics

    ''' <summary>user32 GetDC(0): there is no desktop to draw on; a device context over an off-screen bitmap of the screen's size.</summary>
    Public Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
        If screen Is Nothing Then
            Dim b As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds
            screen = Graphics.FromImage(New Bitmap(Math.Max(1, b.Width), Math.Max(1, b.Height)))
            ' The caller never releases the DC, so this Graphics stays busy: it is kept for the whole run.
            GC.SuppressFinalize(screen)
        End If
        Return screen.GetHdc()
    End Function
End Class
