'词库：加密的data\hzck.db经DataSeek解密，用Jet的SQL查询(stubs/OleDb.vb把它交给SQLite)

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each Fact gets a new instance, so every test gets its own temporary folder and a key set by the
''' constructor, and Dispose undoes them. The tests share module globals (DirPath, YSMM, MeNet), so
''' the assembly attribute above keeps them from running in parallel.
''' </summary>
Public Class DataTests
    Implements IDisposable
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "telvivik-data-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' This is read before the constructor overwrites YSMM, so Dispose can restore the previous
    ''' key.
    ''' </summary>
    Private ReadOnly oldYsmm As String = Sub_Main.YSMM

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(dir, "data"))
        Sub_Main.YSMM = "abcd1234"
        ' Both globals end in a backslash because the program appends names such as data\hzck.mdb
        ' straight onto them.
        DirPath = dir & "\"
        SjkLsWjj = dir & "\"
        Dzlb = New String() {}
        Const cols As String = " (ID integer, PY text, CM text, YM text, CX text, JG text, FL1 text, FL2 text, ZF text, JB integer, FL3 text);"
        ' The hzck IDs jump (1, 2, 3, 32, 40, 70) so record-number paging has gaps to cross. cxjg
        ' gets the same eleven columns plus a row with ID 99, and the update test still expects
        ' exactly one row afterwards.
        MakeDatabase(dir, "hzck", "create table hzck" & cols & "create table cxjg" & cols &
            "insert into hzck (ID, PY, CM, YM) values (1, 'g', '高高兴兴', 'gaogaoxingxing'), (2, 'y', '一心一意', 'yixinyiyi'), (3, 'h', '哈哈哈哈哈', 'hahahahaha'), (32, 'x', '心想事成', 'xinxiangshicheng'), (40, 'm', '明明白白', 'mingmingbaibai'), (70, 't', '天天向上', 'tiantianxiangshang');" &
            "insert into cxjg (ID) values (99)")
        MakeDatabase(dir, "zhck", "create table zhck (CM text, YB text, CY text, JC text);" &
            "insert into zhck values ('apple', 'ˈæpl', '苹果', 'XC'), ('apply', 'əˈplaɪ', '申请', 'G'), ('ape', 'eɪp', '猿', 'X')")
    End Sub

    ''' <summary>
    ''' Texts of the top-level nodes of TreeView2, in display order.
    ''' </summary>
    Private Function Listed() As IEnumerable(Of String)
        Return MeNet.TreeView2.Nodes.Cast(Of Windows.Forms.TreeNode)().Select(Function(n) n.Text)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Sub_Main.YSMM = oldYsmm
        Directory.Delete(dir, True)
        FreshMainWindow()
    End Sub

    <Fact>
    Public Sub BrowsingDieziAabbListsItsEntriesFromTheEncryptedDatabase()
        SelectPath("叠字", "AABB")
        ' Of the six entries, only 高高兴兴 and 明明白白 have the AABB shape; 天天向上 is AABC, 一心一意 is ABAC
        ' and 哈哈哈哈哈 has five characters.
        Assert.Equal({"高高兴兴", "明明白白"}, Listed())
        Assert.Equal("查到的记录数：2", MeNet.mnuTxtBox.Text)
        Assert.True(File.Exists(Path.Combine(dir, "hzck.gif")))
    End Sub

    <Fact>
    Public Sub KeywordSearchInCimuAndEnglishModes()
        SelectPath("词目", "最后一字")
        MeNet.mnuTxtBox.Text = "白"
        MeNet.mnuSeek.PerformClick()
        Assert.Equal({"明明白白"}, Listed())
        JCFW = "小学英语"
        SelectPath("英语", "词汇")
        MeNet.mnuTxtBox.Text = "ap"
        MeNet.mnuSeek.PerformClick()
        ' apply also starts with ap but must be absent. Of the three rows, it alone has no X in
        ' JC, and the 小学英语 range is set just before.
        Assert.Equal({"apple", "ape"}, Listed())
    End Sub

    <Fact>
    Public Sub AnEmptyOrUnmatchedKeyGivesItsMessage()
        SelectPath("词目", "第一个字")
        MeNet.mnuTxtBox.Text = " "
        MeNet.mnuSeek.PerformClick()
        ' A key of only a space counts as empty. The message replaces the key in the same text
        ' box, as the failure message below does.
        Assert.Equal("请在文本框中输入自己的内容！", MeNet.mnuTxtBox.Text)
        MeNet.mnuTxtBox.Text = "龙"
        MeNet.mnuSeek.PerformClick()
        Assert.Equal("查询失败！", MeNet.mnuTxtBox.Text)
    End Sub

    <Fact>
    Public Sub RecordNumberPagesFollowEachOther()
        CxFs = "记录号"
        recodNum = 70
        ' Each tuple pairs the paging button with the entries it must list. With recodNum 70, 第一页
        ' gives IDs 1, 2, 3 and 32, each 下一页 moves on to ID 40 and then ID 70, and 上一页 goes back
        ' to ID 40.
        For Each page In {({"第一页"}, {"高高兴兴", "一心一意", "哈哈哈哈哈", "心想事成"}), ({"下一页"}, {"明明白白"}), ({"下一页"}, {"天天向上"}), ({"上一页"}, {"明明白白"})}
            GetHyck("记录号", page.Item1(0), "原库", "记录号\" & page.Item1(0))
            Assert.Equal(page.Item2, Listed())
        Next
    End Sub

    <Fact>
    Public Sub UpdateCurrentLibraryWritesTheResultsIntoCxjg()
        CxFs = "叠字"
        ' The single row has eleven values to match the eleven cxjg columns. JB is left empty
        ' here, yet the stored row must hold 3.
        WordInfor = New String(,) {{"7", "gao", "高高兴兴", "", "", "", "", "", "", "", ""}}
        MeNet.mnuGxjg.Enabled = True
        MeNet.mnuGxjg.PerformClick()
        Assert.Equal("更新成功！", MeNet.mnuTxtBox.Text)
        Assert.True(ModSub.DataSeek(DirPath & "data\hzck.mdb", "cxjg", "select * from cxjg"))
        Assert.Equal(1, MdbTable.Rows.Count)
        Assert.Equal("高高兴兴", MdbRow("CM"))
        Assert.Equal(3, CInt(MdbRow("JB")))
    End Sub
End Class
