'多媒体：搜图、歌词、场景的保存与恢复、动画画面、清词丽句专辑；要网站的测试经 stubs/site 的站点(本机端口)取
Imports System.Drawing
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms

'测试类共用一个站点进程，程序的网络请求都经它(代理)
Public Class SiteFixture
    Implements IDisposable
    ''' <summary>
    ''' xUnit creates one SiteFixture per test class, so every MediaTests test shares this site
    ''' process and its port.
    ''' </summary>
    Private ReadOnly site As Process
    Private ReadOnly oldProxy As IWebProxy = WebRequest.DefaultWebProxy

    Public Sub New()
        ' Binding to port 0 makes the system pick a free port. The listener is stopped at once so
        ' the site can bind that number.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Dim folder As String = Path.GetFullPath(Path.Combine(Bin, "..", "..", "..", "..", "stubs", "site"))
        ' The working folder is stubs/site, where Site.vb looks for its relative www/ and data/
        ' folders. The port is passed as the site's first argument.
        site = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(folder, "bin", "Debug", "net48", "site.exe") & """ " & port) With {
            .WorkingDirectory = folder, .UseShellExecute = False, .RedirectStandardOutput = True})
        ' Site.Main prints listening only after BuildData and listener.Start. If the site exits
        ' first, ReadLine returns Nothing and the call throws, so the fixture fails.
        Do
        Loop Until site.StandardOutput.ReadLine().Contains("listening")
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
        ServicePointManager.DefaultConnectionLimit = 50 '同程序的配置(App.config)：各网站共用代理的连接点
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The site already deleted its temporary build folder in BuildData, so only the process
        ' has to go.
        site.Kill()
        WebRequest.DefaultWebProxy = oldProxy
    End Sub
End Class

''' <summary>
''' Each test gets its own folder with tempImg and image subfolders. A 200×150 canvas is set, and
''' the image size assertions below depend on it.
''' </summary>
Public Class MediaTests
    Implements IClassFixture(Of SiteFixture), IDisposable
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "telvivik-media-" & Guid.NewGuid().ToString("N"))

    Public Sub New(ByVal site As SiteFixture)
        Directory.CreateDirectory(Path.Combine(dir, "tempImg"))
        Directory.CreateDirectory(Path.Combine(dir, "image"))
        DirPath = dir & "\"
        FormNet.xcW = 200 : FormNet.xcH = 150
        imgLock = New Object
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' These globals are cleared so that a scene, song or network flag from one test cannot
        ' leak into the next.
        CjyyArray = Nothing : ShowMode = Nothing : NetLinkYN = False : MeNet.APlayer.URL = Nothing
        Directory.Delete(dir, True)
        FreshMainWindow()
    End Sub

    <Fact>
    Public Sub SeekSltImgTakesTheBackgroundFromTheSitesImageSearch()
        ' With stwz set to sogou.com, the search goes to pic.sogou.com/pics, which Site.SeekImages
        ' answers with every site .jpg.
        CxFs = "叠字" : stwz = "sogou.com"
        Word.cm = "高高兴兴"
        SeekSltImg()
        Const found As String = "http://www.picshare.example/allimg/6000011高高兴兴_兴高采烈_眉开眼笑_两只老虎_得意洋洋_大显身手_手忙脚乱_闻鸡起舞_一马当先_意气风发.jpg"
        ' The site puts file names holding more distinct query characters first and breaks ties by
        ' name, so this file comes first. f.Substring(4) drops www/, leaving host/path.
        Assert.Equal(found, FormNet.seekImgArr(0)) '最相关的在前
        Assert.Contains(BackImgWebPath, FormNet.seekImgArr) '背景随机取自搜到的图
        Assert.Equal(New Size(200, 150), BackImg.Size)
        Assert.False(SeekImgRun)
    End Sub

    <Fact>
    Public Sub LyricLinesFollowThePlayingTime()
        NetLinkYN = True
        ReaderGc("两只老虎")
        '同一行的两个时间各成一句，按时间排序
        Assert.Equal({0.5F, 3, 7, 11, 16, 20}, LrcHx)
        Assert.Equal("跑得快，跑得快，", LrcGc(2))
        Assert.Equal({"真奇怪！真奇怪！", "真奇怪！真奇怪！"}, LrcGc.Skip(4))
        ' 8.2 lies between 7 (index 2) and 11, so index 2 is returned. When the third argument is
        ' already 2, that line counts as shown and -1 comes back. 21 is past 20, giving index 5.
        Assert.Equal(2, FindTimePoint(8.2, LrcHx, 1))
        Assert.Equal(-1, FindTimePoint(8.2, LrcHx, 2)) '已显示的一句不再返回
        Assert.Equal(5, FindTimePoint(21, LrcHx, 2))
    End Sub

    <Fact>
    Public Sub ASavedSceneComesBackFromImageTif()
        Dim back As String = Path.Combine(dir, "back.jpg"), fore As String = Path.Combine(dir, "fore.png")
        ' The red-to-yellow gradient makes the background's corner red. The ellipse leaves the
        ' corners of the foreground bitmap transparent, which the alpha check below relies on.
        Using g As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, 60, 60), Color.Red, Color.Yellow, 45.0F), b As New Bitmap(60, 60), f As New Bitmap(60, 60)
            Graphics.FromImage(b).FillRectangle(g, 0, 0, 60, 60) : b.Save(back)
            Graphics.FromImage(f).FillEllipse(g, 0, 0, 60, 60) : f.Save(fore, Imaging.ImageFormat.Png)
        End Using
        BackImgWebPath = back : BackImg = New Bitmap(back) : BackDhzs = 1 : BackMoveWay = BackMoveWayLb.自左向右
        ForeImgWebPath = fore : ForeImg = New Bitmap(fore) : ForeDhzs = 1 : ForeMoveWay = BackMoveWayLb.缓入 : ForeLockYN = False
        fx = 12 : fy = 34 : fw = 56 : fh = 78 : PartName = PartWay.snow
        Word.cm = "高高兴兴"
        ' The music URL has a query string and Chinese characters and must come back unchanged
        ' from the saved scene.
        saveDmtInfor(Word.cm, "http://www.media-site.example/allmusic/春晓.mp3?from=词展&loop=1")
        Assert.Equal("保存成功!", MeNet.mnuTxtBox.Text)

        ' Everything the scene holds is cleared or changed first, so the values read back can only
        ' come from image\高高兴兴.tif.
        BackImg = Nothing : ForeImg = Nothing : fx = 0 : fy = 0 : fw = 0 : fh = 0 : PartName = PartWay.粒子
        GetTpForXml(DirPath & "image\高高兴兴.tif")
        Assert.Equal({12.0F, 34, 56, 78}, {fx, fy, fw, fh})
        Assert.Equal(BackMoveWayLb.自左向右, BackMoveWay)
        Assert.Equal(BackMoveWayLb.缓入, ForeMoveWay)
        Assert.Equal(PartWay.snow, PartName)
        Assert.False(PartLockYN Or BackLockYN Or ForeLockYN)
        ' The saved background comes back scaled to the 200×150 canvas; its red corner shows it is
        ' the saved image.
        Assert.Equal(New Size(200, 150), BackImg.Size) '背景是存下的图，不是缺省图
        Assert.True(BackImg.GetPixel(0, 0).R > 200 AndAlso BackImg.GetPixel(0, 0).B < 100)
        Assert.Equal(0, ForeImg.GetPixel(0, 0).A) '前景是存下的透明PNG
        Assert.Equal("http://www.media-site.example/allmusic/春晓.mp3?from=词展&loop=1", MeNet.APlayer.URL)
        ' A single-frame GIF foreground must also survive a save and reload, unlocked and at its
        ' 60×60 size.
        Dim foreGif As String = Path.Combine(dir, "fore.gif") '单帧的GIF前景也存下
        ForeImg.Save(foreGif, Imaging.ImageFormat.Gif)
        ForeImgWebPath = foreGif : ForeDhzs = 1
        saveDmtInfor(Word.cm, Nothing)
        ForeImg = Nothing
        GetTpForXml(DirPath & "image\高高兴兴.tif")
        Assert.False(ForeLockYN)
        Assert.Equal(New Size(60, 60), ForeImg.Size)
    End Sub

    <Fact>
    Public Sub ShowDmtDrawsTheBackgroundWithTheChosenParticles()
        '窗体载入要 data\ckdz.db 和 data\config.xml
        Directory.CreateDirectory(Path.Combine(dir, "data"))
        File.WriteAllText(Path.Combine(dir, "data", "ckdz.db"), "一")
        File.Copy(Path.Combine(Bin, "data", "config.xml"), Path.Combine(dir, "data", "config.xml"))
        ShowMainWindow()
        CxFs = "叠字" : Word.cy = Nothing
        DmtMode()
        MeNet.WebBrowser1.Visible = False
        BackImg = New Bitmap(FormNet.xcW, FormNet.xcH)
        Graphics.FromImage(BackImg).Clear(Color.Navy)
        BackMoveWay = BackMoveWayLb.原地不动 : ForeImg = Nothing
        ' The pause lets the animation draw before CopyFromScreen grabs the real screen, so the
        ' panel must be visible and uncovered.
        MeNet.CoBoxCj.SelectedIndex = 1 '飞雪
        Threading.Thread.Sleep(1500)
        Dim shot As New Bitmap(150, 150)
        Graphics.FromImage(shot).CopyFromScreen(MeNet.PanelUp.PointToScreen(Point.Empty), Point.Empty, shot.Size)
        MeNet.Hide()
        Dim colours = From x In Enumerable.Range(0, 150) From y In Enumerable.Range(0, 150) Select shot.GetPixel(x, y)
        ' More than half the 22500 pixels (11250) must stay exactly navy, and at least one bright
        ' bluish pixel must be a snowflake.
        Assert.True(colours.Count(Function(c) c.ToArgb() = Color.Navy.ToArgb()) > 150 * 150 / 2)
        Assert.Contains(colours, Function(c) c.B > 200 AndAlso c.R > 150) '雪花
        ' WordInfor becomes a 1×3 array. The word has seven +-separated parts, more than the five
        ' colours, so the colours repeat.
        CxFs = "英语" : WordInfor = New String(0, 2) {} '七段的英语词：各段轮用五种颜色画
        Word.py = Nothing : Word.zj = Nothing : Word.cy = "反对国教主义" : Word.cm = "anti+dis+establish+ment+ari+an+ism" : TextLockYN = False
        Threading.Thread.Sleep(500)
        Call (New DownPartImg With {.w0 = 800, .h0 = 300, .flowerWay = 3}).GetFlowerArr() '画出的落花：片片都画得出
        Assert.All(PartImgSz, Sub(p) Assert.True(p.img.Width > 0))
    End Sub

    <Fact>
    Public Sub PictureAndMusicShowsStartFromTheirEntertainmentNodes()
        Directory.CreateDirectory(Path.Combine(dir, "data"))
        File.WriteAllText(Path.Combine(dir, "data", "ckdz.db"), "一")
        File.Copy(Path.Combine(Bin, "data", "config.xml"), Path.Combine(dir, "data", "config.xml"))
        ' The hzck row and the hfck row share ID 1, and the test expects Word.cy to be the hfck
        ' text 非常高兴。.
        SjkLsWjj = dir & "\" : Dzlb = {"高", "兴"} : Sub_Main.YSMM = "abcd1234" '数据密钥：8个字符
        MakeDatabase(dir, "hzck", "create table hzck (CM text, ID integer); insert into hzck values ('" & DcJmJmZf("高高兴兴", DcDm.加密, YSMM) & "', 1)")
        MakeDatabase(dir, "hfck", "create table hfck (ID integer, CY text); insert into hfck values (1, '非常高兴。')")
        Cznr = "中文词语" : stwz = "sogou.com" : Word = Nothing : BackImgWebPath = Nothing
        ShowMainWindow()
        ShowMode = "多媒体"
        DmtMode()
        '图片词展：动画线程每120帧取下一个词及其图
        SelectPath("娱乐", "图片词展")
        ' The wait ends when the word, a background URL and a finished search are all in place, or
        ' after the limit of 15.
        WaitFor(Function() Word.cm = "高高兴兴" AndAlso BackImgWebPath IsNot Nothing AndAlso Not SeekImgRun, 15)
        Assert.Equal("非常高兴。", Word.cy)
        Assert.Contains(BackImgWebPath, FormNet.seekImgArr)
        '音乐词展：选歌单列出歌曲，选歌就播放
        SelectPath("娱乐", "音乐词展", "儿歌")
        Assert.Equal({"两只老虎", "咏鹅"}, MeNet.TreeView2.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        MeNet.TreeView2.SelectedNode = MeNet.TreeView2.Nodes(0)
        Assert.Equal("http://www.media-site.example/allmusic/两只老虎.mp3", MeNet.APlayer.URL)
        Assert.Equal("两只老虎", Word.cm)
        MeNet.Hide()
    End Sub

    <Fact>
    Public Sub AQingciLijuEntryPlaysItsScene()
        Dzlb = {"春", "晓", "眠", "不", "觉", "一", "心", "意"}
        ' Each entry is title(scene)|encrypted text. The scene reads
        ' background-particles-midi-foreground,place,move, with a second foreground after /. 一心一意
        ' has no scene and is not listed.
        CjyyArray = {"一心一意|" & DcJmJmZf("一心一意：专心。", DcDm.加密, YSMM),
                     "春晓(chun.jpg-落花-chunxiao.mid-flower1.gif,上中,下移/flower2.gif,下中,左移)|" & DcJmJmZf("春晓/春眠不觉晓", DcDm.加密, YSMM),
                     "咏鹅(chun.jpg-落花-chunxiao.mid-bird1.gif,下中)|" & DcJmJmZf("咏鹅/鹅鹅鹅", DcDm.加密, YSMM)}
        ShowMode = "多媒体"
        FormNet.dmtRun = True '不另起动画线程
        ' Reading Handle creates each TreeView's window handle if it does not exist yet, before
        ' the tests select nodes.
        Assert.NotEqual(IntPtr.Zero, MeNet.TreeView1.Handle)
        Assert.NotEqual(IntPtr.Zero, MeNet.TreeView2.Handle)
        MeNet.TreeView1.Nodes.Clear()
        MeNet.TreeView1.SelectedNode = MeNet.TreeView1.Nodes.Add("清词丽句")
        Assert.Equal({"春晓", "咏鹅"}, MeNet.TreeView2.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        MeNet.TreeView2.SelectedNode = MeNet.TreeView2.Nodes(0)
        ' The decrypted text 春晓/春眠不觉晓 is shown one part per line, each line ending with vbCrLf.
        Assert.Equal("春晓" & vbCrLf & "春眠不觉晓" & vbCrLf, Word.cy)
        Assert.Equal(PartWay.flower, PartName)
        Assert.False(PartLockYN) '落花在动
        ' chunxiao.mid resolves under the music site's allmusic/midi/, and flower1.gif, the first
        ' foreground, under the image site's allimg/.
        Assert.Equal("http://www.musicsite.example/allmusic/midi/chunxiao.mid", MeNet.APlayer.URL)
        Assert.Equal("http://www.imagesite.example/allimg/flower1.gif", ForeImgWebPath)
        Assert.Equal(New Size(60, 60), ForeImg.Size) '前景图从站点取来
        Assert.Equal(BackMoveWayLb.自上向下, ForeMoveWay) '在上中，下移
        ' 上中 places the foreground at the top (fy = 1). 下中 below puts its bottom on the canvas
        ' edge, fy = xcH - fh.
        Assert.Equal(1.0F, fy)
        MeNet.TreeView2.SelectedNode = MeNet.TreeView2.Nodes(1) '只写了位置：在下中不动
        Assert.Equal(BackMoveWayLb.原地不动, ForeMoveWay)
        Assert.Equal(FormNet.xcH - fh, fy)
    End Sub
End Class
