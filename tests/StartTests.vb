'启动的检查：Sub main 与 FormMain 的启动画面各在失败时提示并结束，版本文件的各行各取其值
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class StartTests
    Implements IDisposable
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "telvivik-start-" & Guid.NewGuid().ToString("N"))
    Private program As Process

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(folder, "image"))
        Directory.CreateDirectory(Path.Combine(folder, "data"))
        File.Copy(Path.Combine(bin, "image", "gb0.ani"), Path.Combine(folder, "image", "gb0.ani"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If program IsNot Nothing AndAlso Not program.HasExited Then program.Kill()
        Directory.Delete(folder, True)
    End Sub

    '在安装目录中启动程序，网络经 http_proxy 到本机端口
    Private Sub StartProgram(ByVal proxyPort As Integer)
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(bin, "telvivik.exe") & """") With {.WorkingDirectory = folder, .UseShellExecute = False}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        start.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & proxyPort
        program = Process.Start(start)
    End Sub

    '等程序弹出标题为 title 的消息框
    Private Sub WaitForMessage(ByVal title As String)
        Dim seen As String = "until for w in $(xdotool search --onlyvisible --name .); do xdotool getwindowname $w; done | grep -qx " & title & "; do sleep 0.5; done"
        Using search = Process.Start(New ProcessStartInfo("timeout", "60 sh -c '" & seen & "'") With {.UseShellExecute = False})
            search.WaitForExit()
            Assert.Equal(0, search.ExitCode)
        End Using
    End Sub

    '按回车关掉消息框后，程序应自行结束
    Private Sub AnswerAndSeeItEnd()
        Process.Start("xdotool", "key --clearmodifiers Return").WaitForExit()
        Assert.True(program.WaitForExit(30000))
    End Sub

    <Fact>
    Public Sub WithoutConfigXmlItSaysSoAndEnds()
        StartProgram(9)
        WaitForMessage("友情提示")
        AnswerAndSeeItEnd()
    End Sub

    <Fact>
    Public Sub WithoutTheSiteItSaysTheNetworkIsDownAndEnds()
        Dim config As String = File.ReadAllText(Path.Combine(bin, "data", "config.xml"))
        File.WriteAllText(Path.Combine(folder, "data", "config.xml"), config)
        Dim closed As New TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        Dim port As Integer = CType(closed.LocalEndpoint, IPEndPoint).Port
        closed.Stop()
        StartProgram(port)
        WaitForMessage("提示")
        AnswerAndSeeItEnd()
        Assert.Equal(config, File.ReadAllText(Path.Combine(folder, "data", "config.xml")))
    End Sub

    <Fact>
    Public Sub TheVersionFileListsMachineCodesAndTheDataVersion()
        File.Copy(Path.Combine(bin, "data", "config.xml"), Path.Combine(folder, "data", "config.xml"))
        Dim site As New TcpListener(IPAddress.Loopback, 0)
        site.Start()
        Dim versionFile As String = "版本号：5.5" & vbCrLf & "核心代码：Ab1Cd2Ef其他" & vbCrLf & "数据库版本：3" & vbCrLf &
            "注册用户：123," & GetMachineId() & vbCrLf & "搜图网站：sogou.com" & vbCrLf
        Dim server As New Thread(
            Sub()
                Try
                    Do
                        Using client = site.AcceptTcpClient(), stream = client.GetStream()
                            Dim request As String = New StreamReader(stream).ReadLine()
                            Dim body As Byte() = If(request.Contains("bbh55178new.txt"), Text.Encoding.GetEncoding("gb2312").GetBytes(versionFile), New Byte() {})
                            Dim head As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                            stream.Write(head, 0, head.Length)
                            stream.Write(body, 0, body.Length)
                        End Using
                    Loop
                Catch ex As SocketException
                End Try
            End Sub) With {.IsBackground = True}
        server.Start()
        StartProgram(CType(site.LocalEndpoint, IPEndPoint).Port)
        '数据库版本 3 高于本地的 1：问是否更新。之前已把名单中的本机机器码写回 用户注册
        WaitForMessage("提示")
        site.Stop()
        Assert.Equal(GetMachineId(), ReadXml(Path.Combine(folder, "data", "config.xml"), "用户注册", "title"))
    End Sub
End Class
