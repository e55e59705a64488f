'词库：加密的data\hzck.db经DataSeek解密，用Jet的SQL查询(stubs/OleDb.vb把它交给SQLite)
Imports Mono.Data.Sqlite

Public Class DataTests
    Implements IDisposable
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "telvivik-data-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly oldYsmm As String = Sub_Main.YSMM

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(dir, "data"))
        Sub_Main.YSMM = "abcd1234"
        DirPath = dir & "\"
        SjkLsWjj = dir & "\"
        Dzlb = New String() {}
        Const cols As String = " (ID integer, PY text, CM text, YM text, CX text, JG text, FL1 text, FL2 text, ZF text, JB integer, FL3 text);"
        Using cn As New SqliteConnection("Data Source=" & Path.Combine(dir, "data", "hzck.mdb"))
            cn.Open()
            Dim cmd As New SqliteCommand("create table hzck" & cols & "create table cxjg" & cols &
                "insert into hzck (ID, PY, CM, YM) values (1, 'g', '高高兴兴', 'gaogaoxingxing'), (2, 'y', '一心一意', 'yixinyiyi'), (3, 'h', '哈哈哈哈哈', 'hahahahaha'), (4, 'm', '明明白白', 'mingmingbaibai'), (5, 't', '天天向上', 'tiantianxiangshang');" &
                "insert into cxjg (ID) values (99)", cn)
            cmd.ExecuteNonQuery()
        End Using
        '程序的sjkYcl：X.mdb加密成X.db
        Assert.True(JmjmFile(DirPath & "data\hzck.mdb", Sub_Main.YSMM, "in"))
        File.Move(Path.Combine(dir, "data", "hzckmi.mdb"), Path.Combine(dir, "data", "hzck.db"))
        File.Delete(Path.Combine(dir, "data", "hzck.mdb"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sub_Main.YSMM = oldYsmm
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub DieziAabbDecryptsTheDatabaseAndUsesJetLenAndMid()
        CxFs = "叠字"
        GetHyck("叠字", "AABB", "原库", "叠字\AABB")
        Assert.Equal({"高高兴兴", "明明白白"}, MeNet.TreeView2.Nodes.Cast(Of Windows.Forms.TreeNode)().Select(Function(n) n.Text))
        Assert.True(File.Exists(Path.Combine(dir, "hzck.gif")))
    End Sub

    <Fact>
    Public Sub LastCharacterSearchUsesJetRight()
        CxFs = "词目"
        SearchChAn("白", "原库", "最后一字", "白")
        Assert.Equal({"明明白白"}, MeNet.TreeView2.Nodes.Cast(Of Windows.Forms.TreeNode)().Select(Function(n) n.Text))
    End Sub

    <Fact>
    Public Sub UpdateCurrentLibraryWritesTheResultsIntoCxjg()
        CxFs = "叠字"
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
