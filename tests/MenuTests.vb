'菜单的各项：词条详情(复制、朗读)、附加(反义词、近义词、网络解释、相似词、同根词)、词条编辑、关于、注册、系统配置、窗口
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

Public Class MenuTests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets its own temp folder, named with a fresh GUID, so no two runs share data
    ''' files. Dispose deletes it recursively.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "telvivik-menu-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' These globals are captured before the constructor overwrites them, so that Dispose can put
    ''' back the key, the phrase array and the network flag.
    ''' </summary>
    Private ReadOnly oldYsmm As String = Sub_Main.YSMM, oldCjyy As String() = CjyyArray, oldNet As Boolean = NetLinkYN

    Public Sub New()
        ' Results left in TreeView2 by an earlier test would otherwise shift the indexes that
        ' SearchAndSelect picks from.
        MeNet.TreeView2.Nodes.Clear()
        Directory.CreateDirectory(Path.Combine(dir, "data"))
        Directory.CreateDirectory(Path.Combine(dir, "tempImg"))
        File.Copy(Path.Combine(Bin, "data", "config.xml"), Path.Combine(dir, "data", "config.xml"))
        ' The key must be set before any MakeDatabase call, because EncryptDatabase encrypts with
        ' Sub_Main.YSMM. The program then reads the .db files with the same key.
        Sub_Main.YSMM = "abcd1234"
        ' The trailing backslash is needed because paths elsewhere are built as DirPath &
        ' "data\...".
        DirPath = dir & "\"
        SjkLsWjj = dir & "\"
        Dzlb = New String() {}
        CjyyArray = New String() {}
        ShowMode = "纯文本"
        Jqm = "T1"
        Word = Nothing
        ' One column list serves both hzck and cxjg. cxjg is created but gets no rows.
        Const cols As String = " (ID integer, PY text, CM text, YM text, CX text, JG text, FL1 text, FL2 text, ZF text, JB integer, FL3 text);"
        ' All four entries contain 心, so a 包含某字 search for 心 matches each of them. Index 2 is
        ' 专心致志, the only one with a meaning record.
        MakeDatabase(dir, "hzck", "create table hzck" & cols & "create table cxjg" & cols &
            "insert into hzck values (1, 'y', '一心一意', 'yxyy', '形容', '并列', '素质', '常用', '专心', 1, '成语'), (2, 's', '三心二意', 'sxey', '形容', '并列', '素质', '常用', '专心', 5, '成语')," &
            "(3, 'z', '专心致志', 'zxzz', '形容状态表现', '并列动名', '素质意志', '常用－阳性', '专心', 2, '成语'), (4, 'x', '心不在焉', 'xbzy', '形容', '主谓', '素质', '常用', '专心', 4, '成语')")
        ' Only ID 3 (专心致志) has a meaning record, so selecting any other entry shows one without a
        ' record.
        MakeDatabase(dir, "hfck", "create table hfck (ID integer, PY text, CY text); insert into hfck values (3, 'zhuān xīn zhì zhì', '把心思全放在上面。')")
        ' care has the similar spellings cure and dare, and careless is built from care + less.
        ' The G rows serve the root tests, with export twice. The JC letter is what the textbook
        ' filter checks: under 小学英语, a search for c finds only care.
        MakeDatabase(dir, "zhck", "create table zhck (CM text, YB text, CY text, JC text);" &
            "insert into zhck values ('care', '[ke@]', '关心', 'X'), ('cure', '[kjU@]', '治愈', 'C'), ('dare', '[de@]', '敢', 'C'), ('careless', '[ke@l@s]', '粗心的', 'C'), ('less', '[les]', '较少的', 'C')," &
            "('export', '', '出口', 'G'), ('export', '', '输出', 'G'), ('portable', '', '便于携带的', 'G'), ('passport', '', '护照', 'G'), ('pass', '', '通过', 'G')")
    End Sub

    '像用户那样：左边选查询方式，输入关键字搜索，再在结果中选第 index 条
    Private Sub SearchAndSelect(ByVal way As String, ByVal key As String, ByVal index As Integer)
        ' Reading Handle creates the control's window, so setting SelectedNode at the end raises
        ' the selection event that loads Word and Label1.
        Assert.NotEqual(IntPtr.Zero, MeNet.TreeView2.Handle)
        ' A way such as "词目\包含某字" becomes the tree path {"词目", "包含某字"}.
        SelectPath(way.Split("\"c))
        MeNet.mnuTxtBox.Text = key
        ' PerformClick runs the search handler synchronously, so TreeView2 is already filled on
        ' the next line. An out-of-range index there throws.
        MeNet.mnuSeek.PerformClick()
        MeNet.TreeView2.SelectedNode = MeNet.TreeView2.Nodes(index)
    End Sub

    Private Shared Sub Raise(ByVal target As Object, ByVal method As String)
        ' Invokes a protected On* handler by reflection to fire an event that has no Perform
        ' method. The method must take a single EventArgs; if the name is not found, GetMethod
        ' returns Nothing and the call throws.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The order matters: clear the results, restore the globals, delete the folder, then swap
        ' in a new main window for the next test.
        MeNet.TreeView2.Nodes.Clear()
        Sub_Main.YSMM = oldYsmm : CjyyArray = oldCjyy : NetLinkYN = oldNet
        ShowMode = Nothing
        FormNet.blnStart = False
        Directory.Delete(dir, True)
        FreshMainWindow()
    End Sub

    <Fact>
    Public Sub AntonymAndSynonymLinesJoinTheSelectedChineseEntry()
        ' Selecting only the top category leaves no entry selected.
        SelectPath("词目")
        ' DoesNotContain(True, …) passes only when every one of the five items is disabled.
        Assert.DoesNotContain(True, {MeNet.mnuFyc, MeNet.mnuJyc, MeNet.mnuPj, MeNet.mnuHyyy, MeNet.mnuWljs}.Select(Function(m) m.Enabled)) '选中结果前不可用
        SearchAndSelect("词目\包含某字", "心", 2)
        Assert.Equal("专心致志", Word.cm)
        ' Each click appends its section to Label1 in click order, so 反义词 comes before 近义词.
        MeNet.mnuFyc.PerformClick()
        MeNet.mnuJyc.PerformClick()
        Assert.Contains("把心思全放在上面。", MeNet.Label1.Text)
        ' Going by the rows above, the synonyms include the selected entry itself, and 三心二意
        ' appears in neither list.
        Assert.EndsWith(vbCrLf & "【反义词】：" & vbCrLf & "心不在焉" & vbCrLf & "【近义词】：" & vbCrLf & "一心一意、专心致志", MeNet.Label1.Text)
        MeNet.mnuWljs.PerformClick()
        ' While unregistered, 网络解释 writes a notice into the search box instead of searching.
        Assert.Equal("未注册时用IE人工搜索！", MeNet.mnuTxtBox.Text)
    End Sub

    <Fact>
    Public Sub ResultsStayWithTheirCategoryAndGoWhenAnotherIsChosen()
        SearchAndSelect("词目\包含某字", "心", 2)
        ' Moving to a sibling under the same category keeps all four results.
        SelectPath("词目", "第一个字")
        Assert.Equal(4, MeNet.TreeView2.Nodes.Count)
        SelectPath("字数") '别的方式读不了这些结果
        Assert.Empty(MeNet.TreeView2.Nodes)
    End Sub

    <Fact>
    Public Sub ASelectedEntryShowsPinyinMeaningAndExamplesToCopyAndHear()
        ' Each item has the form entry|example, and the part before | must equal the selected
        ' entry.
        CjyyArray = {"专心致志|专心致志：他学习专心致志。"}
        SearchAndSelect("词目\包含某字", "心", 2)
        Assert.Contains("zhuān xīn zhì zhì", MeNet.Label1.Text)
        Assert.Contains("把心思全放在上面。", MeNet.Label1.Text)
        Assert.Contains("专心致志：他学习专心致志。", MeNet.Label1.Text) '用例来自词句数据
        MeNet.复制解释.PerformClick()
        Assert.Equal(MeNet.Label1.Text, Clipboard.GetText())
        ' The console is redirected only around the click and restored before asserting, so any
        ' test output outside the click stays on the real console.
        Dim heard As New StringWriter, out As TextWriter = Console.Out
        Console.SetOut(heard) '语音替身把所读的写到控制台
        Raise(MeNet.Label2, "OnClick")
        Console.SetOut(out)
        Assert.Contains("SpVoice.Speak: 专心致志", heard.ToString())
        ShowMode = "多媒体" '解释库中没有它的记录：画面只写词目
        ' Node 0 is not 专心致志, so it has no hfck record, and Word.cy then holds only the entry
        ' text.
        MeNet.TreeView2.SelectedNode = MeNet.TreeView2.Nodes(0)
        Assert.Contains(MeNet.TreeView2.Nodes(0).Text, Word.cy)
    End Sub

    <Fact>
    Public Sub AboutSaysTheCopyIsNotRegistered()
        File.WriteAllText(Path.Combine(dir, "data", "ckdz.db"), "一") '主窗体载入要它
        ShowMainWindow()
        Dim about As Bitmap = Nothing
        ' The timer must be started before the click, because the modal dialog blocks PerformClick
        ' until it closes. Tick keeps firing inside the dialog's message loop.
        Dim look As New Timer With {.Interval = 100} '关于是模式窗体：显示后取其画面再关掉
        AddHandler look.Tick,
            Sub()
                ' The about box is a FormMain recognised by its title. Ticks that come before it
                ' appears simply return.
                Dim shown As FormMain = Application.OpenForms.OfType(Of FormMain)().FirstOrDefault(Function(f) f.Text = "关于清词丽句")
                If shown Is Nothing Then Return
                look.Stop()
                about = New Bitmap(shown.Width, shown.Height)
                shown.DrawToBitmap(about, New Rectangle(Point.Empty, shown.Size))
                ' Closing ends the modal loop, so by the line after PerformClick the bitmap is
                ' already set.
                shown.Close()
            End Sub
        look.Start()
        MeNet.mnuAbout.PerformClick()
        MeNet.Hide()
        ' Only this rectangle, where the registration line is drawn, is compared.
        Dim line As New Rectangle(75, 30, 130, 30)
        ' Both texts are drawn on the background colour taken from the rectangle's corner, with
        ' the same font and origin. The pixels must match for 暂未注册！ and differ for 已注册！, which
        ' shows the comparison can tell the two apart.
        For Each regLine In {"暂未注册！", "已注册！"}
            Dim expected As New Bitmap(about.Width, about.Height)
            Using g As Graphics = Graphics.FromImage(expected)
                g.Clear(about.GetPixel(line.Left, line.Top))
                g.DrawString(regLine, New Font("宋体", 14), Brushes.Red, 80, 35)
            End Using
            Dim same As Boolean = Enumerable.Range(line.Left, line.Width).All(Function(x) Enumerable.Range(line.Top, line.Height).All(Function(y) expected.GetPixel(x, y) = about.GetPixel(x, y)))
            Assert.Equal(regLine = "暂未注册！", same)
        Next
    End Sub

    <Fact>
    Public Sub SimilarAndSameRootWordsOfAnEnglishWordShowAsAPage()
        ' JCFW is set before the search so the textbook filter applies to it.
        JCFW = "小学英语"
        SearchAndSelect("英语\词汇", "care", 0)
        MeNet.mnuXsc.PerformClick()
        ' Both the similar-word and the same-root commands write their page to data\temp.htm, and
        ' each overwrites the last.
        Dim page As String = File.ReadAllText(Path.Combine(dir, "data", "temp.htm"))
        Assert.Contains("cure  治愈", page)
        Assert.Contains("dare  敢", page)
        MeNet.mnuTgc.PerformClick()
        ' careless contains care and is listed with its other part, less, looked up in zhck.
        Assert.Contains("careless : 粗心的【组合部分：less:较少的】", File.ReadAllText(Path.Combine(dir, "data", "temp.htm")))
    End Sub

    <Fact>
    Public Sub SameRootWordsOfARootShowEachWordsOwnParts()
        ' The file is yycz, holding prefix (yyqz), suffix (yyhz) and root (yycg) tables, encrypted
        ' like the others.
        MakeDatabase(dir, "yycz", "create table yyqz (CM text, CY text); create table yyhz (CM text, CY text); create table yycg (CM text, CY text);" &
            "insert into yyqz values ('ex', '出'); insert into yyhz values ('able', '能……的'); insert into yycg values ('port', '拿，运')")
        FormNet.yyqzcm = Nothing '选英语时读入这里的词缀表
        ' The path goes down four levels, ending at the root port, which is also the search key.
        SearchAndSelect("英语\词缀\词根\port", "port", 0)
        MeNet.mnuTgc.PerformClick() 'export在词库里有两条
        Dim page As String = File.ReadAllText(Path.Combine(dir, "data", "temp.htm"))
        ' Each word lists only the parts it actually has, e.g. export = ex + port shows just -ex:出
        ' beside the root.
        Assert.Contains("export:出口" & vbCrLf & "-ex:出</font>", page)
        Assert.Contains("portable:便于携带的" & vbCrLf & "-able:能……的</font>", page) '前面没有部分，不借上一词的
        Assert.Contains("passport:护照" & vbCrLf & "-pass:通过</font>", page) '后面没有部分，也不借
    End Sub

    <Fact>
    Public Sub EntryEditingOpensOnTheSelectedEntrySavesOneRecordLineAndOpensAgain()
        SearchAndSelect("词目\包含某字", "心", 2)
        MeNet.mnuPj.PerformClick()
        Dim pj As FormPj = Application.OpenForms.OfType(Of FormPj)().Single()
        ' Pinyin, entry, part of speech and structure are taken from the selected hzck and hfck
        ' rows.
        Assert.Equal({"zhuān xīn zhì zhì", "专心致志", "词性:形容状态表现", "结构:并列动名"}, {pj.Label10.Text, pj.Label1.Text, pj.Label3.Text, pj.Label4.Text})
        ' Clicking the 频度 label makes it the attribute being edited and fills TreeView1 with its
        ' options.
        Raise(pj.Label6, "OnClick")
        pj.TreeView1.SelectedNode = pj.TreeView1.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "少用－中性")
        Raise(pj.Label3, "OnClick") '换一个属性：清空选项树不改已选的频度
        Assert.Equal("频度:少用－中性", pj.Label6.Text)
        pj.Button1.PerformClick()
        ' The file name comes from Jqm ("T1", set in the constructor). Single fails if more than
        ' one line was written, and fields are joined with '+'.
        Dim record = File.ReadAllLines(Path.Combine(dir, "data", "yhpj-T1.txt")).Single().Split("+"c)
        Assert.Equal({"zhuān xīn zhì zhì", "专心致志"}, record.Take(2))
        Assert.Contains("把心思全放在上面。", record(2))
        ' Every field except frequency is kept from the row (JB 2 as text), and frequency becomes
        ' the chosen 少用－中性.
        Assert.Equal({"形容状态表现", "并列动名", "素质意志", "少用－中性", "专心", "2", "成语"}, record.Skip(3))
        pj.Close()
        MeNet.mnuPj.PerformClick()
        Dim again As FormPj = Application.OpenForms.OfType(Of FormPj)().Single()
        ' Reopening builds a new form rather than showing the closed one.
        Assert.NotSame(pj, again)
        again.Close()
    End Sub

    <Fact>
    Public Sub TheTypedCodeIsStoredAndAWrongCodeStaysUnregisteredAtTheNextStart()
        Dim config As String = DirPath & "data\config.xml"
        ' The mode is set to 多媒体 before the simulated start, to check that start does not apply it
        ' while unregistered.
        ModifyXml(config, "显示模式", "title", "多媒体")
        ' A FormMain titled 注册 acts as the registration dialog, and Using disposes it without
        ' showing it.
        Using reg As New FormMain With {.Text = "注册"}
            reg.TextBox1.Text = "ABC123"
            Raise(reg.Button1, "OnClick")
        End Using
        Assert.Equal("ABC123", ReadXml(config, "用户注册", "title"))
        NetLinkYN = True
        ' Shown is raised directly, so the start-up code runs without the form being displayed.
        Raise(MeNet, "OnShown")
        Assert.False(RegYN)
        Assert.True(MeNet.mnuReg.Enabled)
        ' The selector still shows the stored 多媒体 while the active mode is 纯文本.
        Assert.Equal("多媒体", MeNet.设置显示模式.Text)
        Assert.Equal("纯文本", ShowMode) '未注册不以多媒体启动
    End Sub

    <Fact>
    Public Sub ChoosingADisplayModeOrTextbookAppliesItAtOnceAndWritesIt()
        FormNet.blnStart = True
        For Each mode In {"多媒体", "纯文本", "最简式"}
            MeNet.设置显示模式.SelectedItem = mode
            Application.DoEvents()
            '按作者的像素排：关闭钮在窗内、不在播放器下面，纯文本的解释不出窗
            Dim closeAt As New Point(MeNet.MenuStrip1.Left + MeNet.mnuClose.Bounds.X + MeNet.mnuClose.Width \ 2, MeNet.MenuStrip1.Top + MeNet.mnuClose.Bounds.Y)
            Assert.True(closeAt.X < MeNet.Width AndAlso Not (MeNet.APlayer.Visible AndAlso MeNet.APlayer.Bounds.Contains(closeAt)), mode)
            If mode = "纯文本" Then Assert.InRange(MeNet.Label1.Right, 0, MeNet.Width)
        Next
        ' 290 is the width left by the last mode chosen, 最简式.
        Assert.Equal(290, MeNet.Width)
        Assert.Equal("最简式", ReadXml(DirPath & "data\config.xml", "显示模式", "title"))
        Assert.Equal("False", ReadXml(DirPath & "data\config.xml", "音乐飘移", "title")) '别的选项不变
        ' A different range is set first, so the selector's change is what switches the search to
        ' 小学英语.
        JCFW = "初中英语"
        MeNet.设置教材范围.SelectedItem = "小学英语" '选了教材当即按它查
        SearchAndSelect("英语\词汇", "c", 0)
        Assert.Equal({"care"}, MeNet.TreeView2.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub TheMinimiseItemMinimisesTheWindow()
        Using window As New FormNet '未显示过的窗体：没有窗口管理器时X不记最小化
            ' No message loop or shown window is needed; WindowState changes directly.
            window.mnuZxh.PerformClick()
            Assert.Equal(FormWindowState.Minimized, window.WindowState)
        End Using
    End Sub
End Class
