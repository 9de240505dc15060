Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 打开时：放在屏幕顶部，主窗口和多媒体窗口下移；重读图片索引；拦截弹出窗口；打开当前词目的图片搜索页
    ''' </summary>
    Private Sub ImgBrows_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Left = 0
        Top = 0
        ' With this form at the top-left, MeNet and MeGame are moved so their top edges sit at
        ' this form's bottom edge, just below it.
        MeNet.Top = Height
        MeGame.Top = Height
        MeNet.mnuCqbj.Checked = True
        ReadImgToArray()
        AddHandler WebBrowser1.NewWindow, Sub(s As Object, ev As System.ComponentModel.CancelEventArgs) NewWindow2(Nothing, ev.Cancel)
        ' With no search URL set, no page is loaded.
        If curSeekUrl <> Nothing Then WebBrowser1.Navigate(curSeekUrl)
    End Sub
End Class
