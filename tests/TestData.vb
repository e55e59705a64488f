'各测试共用：测试程序所在的目录，照程序的sjkYcl把X.mdb加密成data\X.db，在分类树中选中一条路径
Imports Mono.Data.Sqlite
Imports System.Windows.Forms

Friend Module TestData
    ''' <summary>
    ''' The program's files (exe, data\config.xml, image\) are copied to this folder next to the
    ''' tests.
    ''' </summary>
    Friend ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory

    Friend Sub MakeDatabase(ByVal dir As String, ByVal name As String, ByVal sql As String)
        ' The SQLite file X.mdb is created unencrypted if it does not exist. The command below may
        ' contain several statements separated by semicolons.
        Using cn As New SqliteConnection("Data Source=" & Path.Combine(dir, "data", name & ".mdb"))
            cn.Open()
            Call New SqliteCommand(sql, cn).ExecuteNonQuery()
        End Using
        EncryptDatabase(dir, name)
    End Sub

    Friend Sub EncryptDatabase(ByVal dir As String, ByVal name As String)
        ' With "in", JmjmFile writes the encrypted copy as Xmi.mdb beside the source and returns
        ' whether it succeeded.
        Assert.True(JmjmFile(dir & "\data\" & name & ".mdb", Sub_Main.YSMM, "in"))
        ' The encrypted copy is renamed to X.db, the name the program opens, and the plaintext
        ' file is removed.
        File.Move(Path.Combine(dir, "data", name & "mi.mdb"), Path.Combine(dir, "data", name & ".db"))
        File.Delete(Path.Combine(dir, "data", name & ".mdb"))
    End Sub

    '测试用过的主窗体(有了窗口句柄)换成新的：Mono在退出时终结没有释放的窗体会出错。
    '先停动画线程(它画完这一帧就退出)，等搜图线程取完背景图，免得它们改下一个测试的画面
    Friend Sub FreshMainWindow()
        ' The main window is replaced only after SeekImgRun turns false or 10 s have passed,
        ' polling every 300 ms.
        FormNet.dmtRun = False
        Dim endTime As Date = Now.AddSeconds(10)
        Do
            Threading.Thread.Sleep(300)
        Loop While SeekImgRun AndAlso Now < endTime
        MeNet.Dispose()
        MeNet = New FormNet
    End Sub

    '网页、窗体事件在界面线程随后发生：处理消息直到条件成立(至多 seconds 秒)
    Friend Sub WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 10)
        Dim endTime As Date = Now.AddSeconds(seconds)
        While Not done() AndAlso Now < endTime
            ' DoEvents runs the queued UI messages, so done() can see their effects. After the
            ' deadline, the caller's assertion reports the failure.
            Application.DoEvents()
        End While
    End Sub

    '显示主窗体，等它的Shown(读配置、定显示模式)做完：之后设的模式不再被它改掉
    Friend Sub ShowMainWindow()
        ' Resetting to Nothing lets the wait detect the value that Shown assigns.
        ShowMode = Nothing
        MeNet.Show()
        WaitFor(Function() ShowMode IsNot Nothing)
    End Sub

    '像用户那样逐级点选，如 叠字、AABB
    Friend Sub SelectPath(ByVal ParamArray texts() As String)
        Assert.NotEqual(IntPtr.Zero, MeNet.TreeView1.Handle) '有窗口句柄才有选中事件
        ' The top node is rebuilt each time so that selecting it always raises the event, which
        ' fills in its children. First throws if a child text is missing.
        MeNet.TreeView1.Nodes.Clear()
        Dim node = MeNet.TreeView1.Nodes.Add(texts(0))
        MeNet.TreeView1.SelectedNode = node
        For Each nodeText In texts.Skip(1)
            node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = nodeText)
            MeNet.TreeView1.SelectedNode = node
        Next
    End Sub
End Module
