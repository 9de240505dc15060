Imports telvivik

''' <summary>Media for a word (ImgBrows, 手工配置媒体): the picture search page and taking a picture, through the browser stand-in.</summary>
Public Class MediaTests
    Public Sub New()
        Start()
    End Sub

    <Fact>
    Public Sub HandConfigurationTakesAPictureFromTheSearchPage()
        PickNode("音码\A")
        ClickRow(0)
        WhileModal(Sub() MeNet.mnuCqbj.PerformClick(), Sub(f) f.Close())   'the notice about the pictures' use
        Assert.True(Pump(Function() MeImg.Visible AndAlso MeImg.WebBrowser1.ReadyState = WebBrowserReadyState.Complete, 10))
        Assert.True(MeNet.mnuCqbj.Checked)
        Assert.Equal(MeImg.Height, MeNet.Top)
        Dim link As LinkLabel = MeImg.WebBrowser1.Controls.OfType(Of LinkLabel).First(Function(l) l.Text.Contains("安居乐业"))
        Dim before As Bitmap = BackImg
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        Assert.True(Pump(Function() BackImg IsNot before, 10))
        Assert.Equal(MeGame.DisplayRectangle.Width, BackImg.Width)
        Assert.True(File.Exists(BackImgBdPath))
        MeImg.Close()
        Assert.False(MeNet.mnuCqbj.Checked)
        Assert.Equal(0, MeNet.Top)
    End Sub
End Class
