'网页（WebBrowser 替身）：启动时经站点取的词句数据，页面链接的点击
Imports System.Windows.Forms

Public Class WebBrowserTests
    Implements IClassFixture(Of SiteFixture)

    Public Sub New(ByVal site As SiteFixture)
    End Sub

    '启动：启动画面FormMain显示后(Shown)查网、读版本文件、下载补充文件和词句数据，再显示主窗体
    <Fact>
    Public Sub TheSplashReadsTheSiteThenShowsTheCategoriesAndLoadsThePhraseData()
        ' The splash reads its files from DirPath, so this fresh folder with the real config
        ' stands in for the install folder.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "telvivik-start-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "data"))
        Directory.CreateDirectory(Path.Combine(folder, "image"))
        Directory.CreateDirectory(Path.Combine(folder, "tempImg"))
        Dim config As String = Path.Combine(folder, "data", "config.xml")
        File.Copy(Path.Combine(Bin, "data", "config.xml"), config)
        ModifyXml(config, "数据库标签", "title", "2") '与站点的数据库版本相同：不问更新
        Dim oldYsmm As String = Sub_Main.YSMM
        ' Setting CjyyArray to Nothing lets the wait below see the phrase data being loaded.
        DirPath = folder & "\" : CjyyArray = Nothing
        Using splash As New FormMain
            splash.Show()
            ' The wait ends when the main window is visible and the phrases are loaded, or after
            ' 10 s.
            WaitFor(Function() Sub_Main.MeNet.Visible AndAlso Sub_Main.CjyyArray IsNot Nothing)
            Assert.False(splash.Visible)
        End Using
        Assert.Equal("Kd7Wq2Zm", Sub_Main.YSMM) '版本文件第二行的前8个字符
        ' 17 top-level categories are expected in the tree once the main window is shown.
        Assert.Equal(17, Sub_Main.MeNet.TreeView1.Nodes.Count)
        Assert.Contains(Sub_Main.CjyyArray, Function(l) l.StartsWith("一心一意|"))
        ' Both supplementary databases must have been downloaded into data\.
        Assert.True(File.Exists(Path.Combine(folder, "data", "ckdz.db")) AndAlso File.Exists(Path.Combine(folder, "data", "fyzb.db")))
        ' The globals changed by start-up are restored, and the used main window is replaced
        ' before the folder is deleted.
        Sub_Main.YSMM = oldYsmm : CjyyArray = Nothing : NetLinkYN = False
        FreshMainWindow()
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ClickOnASongLinkPlaysTheSongThroughFormNetsNavigated()
        ' A fixed folder under temp is used for the page and its images.
        Sub_Main.DirPath = Path.Combine(Path.GetTempPath(), "telvivik-web") & "\"
        Directory.CreateDirectory(Sub_Main.DirPath & "tempImg")
        ' A single song, so the page below gets exactly one link, which Single checks.
        Sub_Main.SzcySz = {"春江花月夜.mp3"}
        FormNet.blnStart = True
        GetImgWebPage()
        Dim wb = Sub_Main.MeNet.WebBrowser1
        WaitFor(Function() wb.Controls.OfType(Of LinkLabel).Any())
        Dim link As LinkLabel = wb.Controls.OfType(Of LinkLabel).Single()
        Assert.Equal("春江花月夜.mp3", link.Text)
        ' OnLinkClicked is protected, so the click is raised by reflection with the link's first
        ' Link.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        ' Playback is started from the Navigated handler on the UI thread, so the URL is set only
        ' after messages are pumped.
        WaitFor(Function() Sub_Main.MeNet.APlayer.URL <> "")
        Assert.Equal("http://www.media-site.example/allmusic/春江花月夜.mp3", Sub_Main.MeNet.APlayer.URL)
    End Sub
End Class
