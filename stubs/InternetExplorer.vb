' Stand-in for Internet Explorer as a COM program (CreateObject("InternetExplorer.Application"), a host program):
' Navigate and Visible, with a window that holds the browser control on the page.
<System.Runtime.InteropServices.ProgId("InternetExplorer.Application")>
Public Class InternetExplorerApplication
    Private ReadOnly window As New System.Windows.Forms.Form With {.Text = "Internet Explorer", .Size = New System.Drawing.Size(800, 600)}
    Private ReadOnly browser As New System.Windows.Forms.WebBrowser With {.Dock = System.Windows.Forms.DockStyle.Fill}

    Public Sub New()
        window.Controls.Add(browser)
    End Sub

    Public Sub Navigate(ByVal url As String)
        browser.Navigate(url)
        window.Text = url
    End Sub

    Public Property Visible() As Boolean
        Get
            Return window.Visible
        End Get
        Set(ByVal value As Boolean)
            window.Visible = value
        End Set
    End Property
End Class
