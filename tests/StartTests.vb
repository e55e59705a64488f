'启动的检查：Sub main 与 FormMain 的启动画面各在失败时提示并结束，版本文件的各行各取其值
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class StartTests
    Implements IDisposable
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "telvivik-start-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The process is kept so Dispose can kill it if an assertion fails before it exits.
    ''' </summary>
    Private program As Process

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(folder, "image"))
        Directory.CreateDirectory(Path.Combine(folder, "data"))
        ' Only the animation file is copied; the first test relies on data\ having no config.xml.
        File.Copy(Path.Combine(bin, "image", "gb0.ani"), Path.Combine(folder, "image", "gb0.ani"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If program IsNot Nothing AndAlso Not program.HasExited Then program.Kill()
        Directory.Delete(folder, True)
    End Sub

    '在安装目录中启动程序，网络经 http_proxy 到本机端口
    Private Sub StartProgram(ByVal proxyPort As Integer)
        ' The program runs from the temp folder, so it finds image\ and data\ relative to its
        ' working directory.
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(bin, "telvivik.exe") & """") With {.WorkingDirectory = folder, .UseShellExecute = False}
        ' MONO_IOMAP=all makes Mono map the program's Windows-style paths (backslashes, case) onto
        ' the file system.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Every HTTP request the program makes goes to this local port.
        start.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & proxyPort
        program = Process.Start(start)
    End Sub

    '标题为 title 的窗口：等它出现，返回其窗口号
    Private Shared Function WindowNamed(ByVal title As String) As String
        ' Each pass prints the id of the first visible window whose name equals title; grep .
        ' fails on empty output, so until sleeps half a second and tries again.
        Dim find As String = "until for w in $(xdotool search --onlyvisible --name .); do [ ""$(xdotool getwindowname $w)"" = " & title & " ] && echo $w && exit; done | grep .; do sleep 0.5; done"
        ' timeout ends the search after 60 s with a nonzero exit code, which fails the assertion
        ' below.
        Using search = Process.Start(New ProcessStartInfo("timeout", "60 sh -c '" & find & "'") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim id As String = search.StandardOutput.ReadToEnd().Trim()
            search.WaitForExit()
            Assert.Equal(0, search.ExitCode)
            Return id
        End Using
    End Function

    '窗口的画面(消息框没有标题栏，只有图标、文字和按钮)
    Private Shared Function Shot(ByVal id As String) As Drawing.Bitmap
        Threading.Thread.Sleep(500) '等它画完
        Using geometry = Process.Start(New ProcessStartInfo("xdotool", "getwindowgeometry --shell " & id) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' --shell prints KEY=VALUE lines such as X, Y, WIDTH and HEIGHT, which are parsed into
            ' a dictionary of integers.
            Dim v = geometry.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Split("="c)).ToDictionary(Function(p) p(0), Function(p) CInt(p(1)))
            Dim image As New Drawing.Bitmap(v("WIDTH"), v("HEIGHT"))
            ' The image is copied from the screen, so the window must be visible and uncovered.
            Drawing.Graphics.FromImage(image).CopyFromScreen(v("X"), v("Y"), 0, 0, image.Size)
            Return image
        End Using
    End Function

    '等程序弹出标题为 title 的消息框，其画面在按钮之上要与测试自己弹出的同样的消息框(message, style)相同：认出是哪一项检查
    Private Sub WaitForMessage(ByVal title As String, ByVal message As String, ByVal style As MsgBoxStyle)
        Dim programs As String = WindowNamed(title)
        ' The program's box is captured first, before the reference box can appear over it.
        Dim seen As Drawing.Bitmap = Shot(programs)
        ' MsgBox blocks, so the reference box runs on a background thread; its own title lets
        ' WindowNamed find it separately.
        Dim reference As New Thread(Sub() MsgBox(message, style, "参照")) With {.IsBackground = True}
        reference.Start()
        Dim ours As String = WindowNamed("参照")
        Dim expected As Drawing.Bitmap = Shot(ours)
        ' Return closes the reference box. Refocusing the program's box next makes the next Return
        ' from AnswerAndSeeItEnd go to it.
        Process.Start("xdotool", "windowfocus --sync " & ours & " key Return").WaitForExit()
        Process.Start("xdotool", "windowfocus --sync " & programs).WaitForExit()
        ' The sizes are compared first so GetPixel never reads outside either bitmap. The bottom
        ' 45 rows, the buttons, are skipped.
        Assert.Equal(expected.Size, seen.Size)
        Assert.True(Enumerable.Range(0, seen.Width).All(Function(x) Enumerable.Range(0, seen.Height - 45).All(Function(y) seen.GetPixel(x, y) = expected.GetPixel(x, y))))
    End Sub

    '按回车关掉消息框后，程序应自行结束
    Private Sub AnswerAndSeeItEnd()
        Process.Start("xdotool", "key --clearmodifiers Return").WaitForExit()
        ' The program must exit on its own within 30 s of the box closing.
        Assert.True(program.WaitForExit(30000))
    End Sub

    <Fact>
    Public Sub WithoutConfigXmlItSaysSoAndEnds()
        ' With no config.xml, this check fails before anything else happens.
        StartProgram(9)
        WaitForMessage("友情提示", "配置文件【config.xml】损坏，请重新安装！", MsgBoxStyle.Information)
        AnswerAndSeeItEnd()
    End Sub

    <Fact>
    Public Sub WithoutTheSiteItSaysTheNetworkIsDownAndEnds()
        Dim config As String = File.ReadAllText(Path.Combine(bin, "data", "config.xml"))
        File.WriteAllText(Path.Combine(folder, "data", "config.xml"), config)
        ' Binding port 0 gets a free port from the OS, and stopping at once leaves it closed, so
        ' every connection is refused.
        Dim closed As New TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        Dim port As Integer = CType(closed.LocalEndpoint, IPEndPoint).Port
        closed.Stop()
        StartProgram(port)
        WaitForMessage("提示", "网络可能不通，请检查网络！", MsgBoxStyle.Question)
        AnswerAndSeeItEnd()
        ' The failed network check must leave config.xml byte for byte as it was.
        Assert.Equal(config, File.ReadAllText(Path.Combine(folder, "data", "config.xml")))
    End Sub

    '本机端口上的站点：版本文件(数据库版本 3)，别的文件都空；数据包 kysb.rar 只发出所报长度的一部分就断开
    Private Function StartSite() As TcpListener
        Dim site As New TcpListener(IPAddress.Loopback, 0)
        site.Start()
        ' Database version 3 triggers the update question. The 注册用户 line includes this machine's
        ' id, so the program finds itself in the list.
        Dim versionFile As String = "版本号：5.5" & vbCrLf & "核心代码：Ab1Cd2Ef其他" & vbCrLf & "数据库版本：3" & vbCrLf &
            "注册用户：123," & GetMachineId() & vbCrLf & "搜图网站：sogou.com" & vbCrLf
        Dim server As New Thread(
            Sub()
                Try
                    Do
                        ' One request is served per connection. Connection: close tells the client
                        ' not to reuse it.
                        Using client = site.AcceptTcpClient(), stream = client.GetStream()
                            Dim request As String = New StreamReader(stream).ReadLine()
                            ' Only the version file gets content, encoded as gb2312; every other
                            ' request gets an empty 200.
                            Dim body As Byte() = If(request.Contains("bbh55178new.txt"), Text.Encoding.GetEncoding("gb2312").GetBytes(versionFile), New Byte() {})
                            Dim length As Integer = body.Length
                            ' For kysb.rar, the response announces 1000 bytes but sends only 10
                            ' zero bytes before closing, so the download ends short.
                            If request.Contains("kysb.rar") Then body = New Byte(9) {} : length = 1000
                            Dim head As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: " & length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                            stream.Write(head, 0, head.Length)
                            stream.Write(body, 0, body.Length)
                        End Using
                    Loop
                Catch ex As SocketException
                End Try
            End Sub) With {.IsBackground = True}
        server.Start()
        ' The program starts only once the listener is accepting.
        StartProgram(CType(site.LocalEndpoint, IPEndPoint).Port)
        Return site
    End Function

    <Fact>
    Public Sub TheVersionFileListsMachineCodesAndTheDataVersion()
        File.Copy(Path.Combine(bin, "data", "config.xml"), Path.Combine(folder, "data", "config.xml"))
        Dim site As TcpListener = StartSite()
        '数据库版本 3 高于本地的 1：问是否更新。之前已把名单中的本机机器码写回 用户注册
        WaitForMessage("提示", "数据库有新数据，是否马上更新？" & vbCrLf & "若此次不升级或升级失败，你还可以选择手工升级！", vbYesNo Or vbDefaultButton1)
        site.Stop()
        ' The id from the 注册用户 line is already in config.xml when the question appears.
        Assert.Equal(GetMachineId(), ReadXml(Path.Combine(folder, "data", "config.xml"), "用户注册", "title"))
    End Sub

    <Fact>
    Public Sub AnInterruptedDataDownloadFailsAndLeavesNoPartOfThePackage()
        File.Copy(Path.Combine(bin, "data", "config.xml"), Path.Combine(folder, "data", "config.xml"))
        Dim site As TcpListener = StartSite()
        WaitForMessage("提示", "数据库有新数据，是否马上更新？" & vbCrLf & "若此次不升级或升级失败，你还可以选择手工升级！", vbYesNo Or vbDefaultButton1)
        ' Return picks the default button, 是, which starts the package download.
        Process.Start("xdotool", "key --clearmodifiers Return").WaitForExit() '是：下载数据包
        WaitForMessage("友情提示", "下载文件【" & folder & "\data\kysb.rar】失败！", MsgBoxStyle.Information)
        site.Stop()
        Assert.False(File.Exists(Path.Combine(folder, "data", "kysb.rar"))) '留下半截，下次启动就不再下载
    End Sub
End Class
