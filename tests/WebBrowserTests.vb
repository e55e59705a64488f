'网页（WebBrowser 替身）：启动时的词句数据，页面链接的点击
Imports System.Windows.Forms

Public Class WebBrowserTests
    '网页在界面线程随后载入：处理消息直到条件成立
    Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim endTime As Date = Now.AddSeconds(10)
        While Not done() AndAlso Now < endTime
            Application.DoEvents()
        End While
    End Sub

    <Fact>
    Public Sub PhraseDataReachesCjyyArrayThroughFormMainsHandler()
        Dim txt As String = Path.Combine(Path.GetTempPath(), "汉语对联.txt")
        File.WriteAllText(txt, "春风|秋月" & vbCrLf & "山高|水长")
        Using fm As New FormMain, net As New FormNet
        '替身的类型名在测试里与框架的同名（有歧义），借窗体的字段取一个
        Dim wb = net.WebBrowser1
        wb.Name = "myweb"
        fm.Controls.Add(wb)
        AddHandler wb.DocumentCompleted, [Delegate].CreateDelegate(GetType(WebBrowserDocumentCompletedEventHandler), fm, "myWebbrows_DocumentCompleted")
        wb.Navigate(txt)
        WaitFor(Function() Sub_Main.CjyyArray IsNot Nothing)
        Assert.Equal({"春风|秋月", "山高|水长"}, Sub_Main.CjyyArray)
        Assert.False(fm.Controls.Contains(wb))
        End Using
    End Sub

    <Fact>
    Public Sub ClickOnASongLinkPlaysTheSongThroughFormNetsNavigated()
        Sub_Main.DirPath = Path.Combine(Path.GetTempPath(), "telvivik-web") & "\"
        Directory.CreateDirectory(Sub_Main.DirPath & "tempImg")
        Sub_Main.SzcySz = {"春江花月夜.mp3"}
        FormNet.blnStart = True
        GetImgWebPage()
        Dim wb = Sub_Main.MeNet.WebBrowser1
        WaitFor(Function() wb.Controls.OfType(Of LinkLabel).Any())
        Dim link As LinkLabel = wb.Controls.OfType(Of LinkLabel).Single()
        Assert.Equal("春江花月夜.mp3", link.Text)
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        WaitFor(Function() Sub_Main.MeNet.APlayer.URL <> "")
        Assert.Equal("http://www.media-site.example/allmusic/春江花月夜.mp3", Sub_Main.MeNet.APlayer.URL)
    End Sub
End Class
