'娱乐的四个游戏：站点的样本词库(stubs/site/data/hzck.sql)照站点的做法加密成data\hzck.db，从娱乐的子节点开局
Imports Mono.Data.Sqlite
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The constructor loads the site's sample SQL into SQLite and encrypts every CM with DcJmJmZf
''' under YSMM, keeping the plain words for checks. EncryptDatabase then turns the result into the
''' data\hzck.db the games read. Dispose puts back YSMM and ShowMode and deletes the folder.
''' </summary>
Public Class GameTests
    Implements IDisposable
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "telvivik-game-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Both are read before the constructor changes them, so Dispose can restore them.
    ''' </summary>
    Private ReadOnly oldYsmm As String = Sub_Main.YSMM, oldMode As String = ShowMode
    Private ReadOnly words As New List(Of String) '样本的词目(明文)

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(dir, "data"))
        Sub_Main.YSMM = "abcd1234"
        DirPath = dir & "\"
        SjkLsWjj = dir & "\"
        ShowMode = "多媒体"
        FormNet.xcW = 500 : FormNet.xcH = 384
        ' The path climbs four folders above Bin to reach the same hzck.sql that Site.BuildData
        ' turns into the site's database.
        Dim sql As String = File.ReadAllText(Path.Combine(Bin, "..", "..", "..", "..", "stubs", "site", "data", "hzck.sql"))
        ' Dzlb becomes each distinct CJK character of the SQL text, in first-seen order, the same
        ' range Site.BuildData uses for its alphabet.
        Dzlb = sql.Where(Function(c) c >= "一"c AndAlso c <= "龥"c).Distinct().Select(Function(c) c.ToString()).ToArray()
        Using cn As New SqliteConnection("Data Source=" & Path.Combine(dir, "data", "hzck.mdb"))
            cn.Open()
            Call New SqliteCommand(sql, cn).ExecuteNonQuery()
            Using rd = New SqliteCommand("select CM from hzck", cn).ExecuteReader()
                While rd.Read() : words.Add(rd.GetString(0)) : End While
            End Using
            For Each cm In words
                ' Rows are matched on their plain CM. If a word appears twice, the first pass
                ' encrypts every copy and the second pass matches no row.
                Dim cmd As New SqliteCommand("update hzck set CM = @code where CM = @cm", cn)
                cmd.Parameters.AddWithValue("@code", DcJmJmZf(cm, DcDm.加密, YSMM))
                cmd.Parameters.AddWithValue("@cm", cm)
                cmd.ExecuteNonQuery()
            Next
        End Using
        EncryptDatabase(dir, "hzck")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sub_Main.YSMM = oldYsmm
        ShowMode = oldMode
        Directory.Delete(dir, True)
        FreshMainWindow()
    End Sub

    '在面板上点一下：移过去(定手形)、按下、松开，都交给FormNet自己的事件过程
    Private Sub Click(ByVal x As Integer, ByVal y As Integer)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        For Each handler In {"PanelUp_MouseMove", "PanelUp_MouseDown", "PanelUp_MouseUp"}
            GetType(FormNet).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MeNet, {MeNet.PanelUp, e})
        Next
    End Sub

    Private Function IsIdiom(ByVal s As String) As Boolean
        Return s.Length = 4 AndAlso words.Contains(s)
    End Function

    <Fact>
    Public Sub ChengyuJielongChainsARingFromTheTypedCharacter()
        SelectPath("娱乐", "成语接龙")
        MeNet.mnuTxtBox.Text = "一h"
        MeNet.mnuSeek.PerformClick()
        ' Six idioms are expected. Each one's fourth character is the next one's first, and (i +
        ' 1) Mod 6 wraps the last back: for i = 5 it checks chain(5)(3) against chain(0)(0), which
        ' is 一.
        Dim chain() As String = CyjlStr.Split(","c) 'DrawCyjl已去掉末尾的逗号
        Assert.Equal(6, chain.Length) '深度5：五步，再加一条接回“一”
        Assert.True(chain.All(AddressOf IsIdiom))
        Assert.Equal("一"c, chain(0)(0))
        For i As Integer = 0 To 5
            Assert.Equal(chain(i)(3), chain((i + 1) Mod 6)(0))
        Next
        Assert.NotNull(ForeImg)
        MeNet.mnuTxtBox.Text = "春x"
        MeNet.mnuSeek.PerformClick()
        ' The two failures give different messages: 春x gives 搜索失败, and 龘h, a character with no
        ' idiom, asks for another character or more depth.
        Assert.Equal("搜索失败，请另选字！", MeNet.mnuTxtBox.Text)
        MeNet.mnuTxtBox.Text = "龘h" '没有以它开头的成语
        MeNet.mnuSeek.PerformClick()
        Assert.Equal("请另选字或增大接龙深度！", MeNet.mnuTxtBox.Text)
    End Sub

    <Fact>
    Public Sub MingjuPeiduiPairsHalvesAndJudgesTheClickedTile()
        SelectPath("娱乐", "名句配对")
        GetGroupMj("10字句")
        For i As Integer = 0 To 9
            ' Each pair, joined by a full-width comma, must be a sample entry of 11 characters:
            ' two five-character halves and the comma.
            Assert.Contains(FormNet.jlMj(i, 0) & "，" & FormNet.jlMj(i, 1), words)
            Assert.Equal(11, (FormNet.jlMj(i, 0) & "，" & FormNet.jlMj(i, 1)).Length)
        Next
        ' The ten second halves must start with ten different characters, so the first character
        ' of a falling half points to only one tile.
        Assert.Equal(10, Enumerable.Range(0, 10).Select(Function(i) FormNet.jlMj(i, 1)(0)).Distinct().Count())
        ' Sorting by column 2 puts the tile for round n at tiles(n). The next check proves column
        ' 2 holds 0 to 9 once each.
        Dim tiles = Enumerable.Range(0, 10).OrderBy(Function(i) FormNet.ylWz(i, 2)).ToArray() '第n轮的正确块
        Assert.Equal(Enumerable.Range(0, 10), tiles.Select(Function(i) CInt(FormNet.ylWz(i, 2))))
        ' Round 0 starts with the locks set and no foreground, so the two clicks below show which
        ' branch ran.
        MjpdNo = 0 : ForeLockYN = True : TextLockYN = True : ForeImg = Nothing
        ' In round 0, tiles(1) is the wrong tile; x is offset 20 into its left edge and y = 170
        ' falls on the tile row.
        Click(FormNet.ylWz(tiles(1), 0) + 20, 170)
        Assert.Equal(-100, FormNet.ylWz(tiles(1), 1)) '错块移出面板
        Assert.Null(ForeImg)
        Click(FormNet.ylWz(tiles(0), 0) + 20, 170)
        Assert.NotNull(ForeImg) '对了：整句落下
        Assert.False(TextLockYN)
        ' Both the gif and the encrypted db are removed before a database with only three
        ' ten-character lines is written.
        File.Delete(Path.Combine(dir, "hzck.gif")) : File.Delete(Path.Combine(dir, "data", "hzck.db")) '只有三个10字句的词库
        MakeDatabase(dir, "hzck", "create table hzck (CM text, ID integer, CX text); insert into hzck values " &
            String.Join(",", {"春眠不觉晓，处处闻啼鸟", "白日依山尽，黄河入海流", "床前明月光，疑是地上霜"}.Select(Function(s, i) "('" & DcJmJmZf(s, DcDm.加密, YSMM) & "', " & i & ", '句')")))
        ' GetGroupMj runs on a task so that if it keeps looking for ten lines that do not exist,
        ' the test fails after 20 seconds instead of hanging.
        Assert.True(Task.Run(Sub() GetGroupMj("10字句")).Wait(20000)) '凑不满十句也要结束
    End Sub

    <Fact>
    Public Sub WuciMofangBoardHoldsItsHiddenIdiomAndIsSolvedInOrder()
        SelectPath("娱乐", "五词魔方")
        ' Thirty deals are checked because the board is random; each deal must show 16 different
        ' characters.
        For deal As Integer = 1 To 30 '16块各不相同，才能只按字判胜
            GetCymf()
            Assert.Equal(16, Enumerable.Range(0, 16).Select(Function(i) WordInfor(i, 0)).Distinct().Count())
        Next
        Assert.True(IsIdiom(Word.cm))
        '按原位(列1)摆回：每行一个成语，第fy0字自上而下是隐藏的成语
        Dim board = Enumerable.Range(0, 16).Select(Function(i) {WordInfor(i, 0), WordInfor(i, 1), WordInfor(i, 2)}).OrderBy(Function(t) CInt(t(1))).ToArray()
        Dim rows = Enumerable.Range(0, 4).Select(Function(r) String.Concat(board.Skip(r * 4).Take(4).Select(Function(t) t(0)))).ToArray()
        Assert.True(rows.All(AddressOf IsIdiom))
        ' fy0 is 1-based. If fy0 were 2, the second character of each row, read top to bottom,
        ' would spell Word.cm.
        Assert.Equal(Word.cm, String.Concat(rows.Select(Function(r) r(CInt(fy0) - 1))))
        PartLockYN = True
        ' Clicking (300, 300) triggers the win check without hitting a cell; the board is still
        ' scrambled, so the lock stays set.
        Click(300, 300)
        Assert.True(PartLockYN) '打乱的还没解开
        Dim before = Enumerable.Range(0, 16).Select(Function(i) WordInfor(i, 0)).ToArray()
        FormNet.mfR = 35 '窗体载入时定的格宽
        WordInfor(4, 3) = "h" '选中第4格(第1行第0列)，再点不同行也不同列的第1格：不换
        ' With mfR = 35, the point is x = 125 + 17 + 35 = 177 and y = 55 + 17 = 72, the centre of
        ' cell 1 (row 0, column 1). It shares neither row nor column with the marked cell 4, so
        ' nothing is swapped.
        Click(125 + FormNet.mfR \ 2 + FormNet.mfR, 55 + FormNet.mfR \ 2)
        Assert.Equal(before, Enumerable.Range(0, 16).Select(Function(i) WordInfor(i, 0)))
        WordInfor(4, 3) = ""
        ' Writing the solved board back makes the next win check succeed.
        For i As Integer = 0 To 15
            WordInfor(i, 0) = board(i)(0) : WordInfor(i, 1) = board(i)(1) : WordInfor(i, 2) = board(i)(2)
        Next
        Click(300, 300)
        Assert.False(PartLockYN) '解开：落花、乐队和音乐
    End Sub

    <Fact>
    Public Sub XianweiXiangsuiRingIsJudgedClickByClick()
        SelectPath("娱乐", "衔尾相随")
        For deal As Integer = 1 To 30 '环中五个成语各不相同，查看才列得出五个
            Dim ring = Task.Run(Function() GetXwxsC("衔尾相随")) '找不到环时它会一直重试
            Assert.True(ring.Wait(20000) AndAlso ring.Result)
            ' CyjlStr holds three characters per idiom; each idiom's fourth character is the next
            ' one's first. Five distinct triples mean five distinct idioms.
            Assert.Equal(5, Enumerable.Range(0, 5).Select(Function(k) CyjlStr.Substring(k * 3, 3)).Distinct().Count())
        Next
        Assert.Equal(15, CyjlStr.Length)
        For k As Integer = 0 To 4 '五个成语，每个的末字是下一个的首字，最后一个接回第一个
            ' For k = 4, (12 + 3) Mod 15 = 0, so the last triple is completed by the ring's first
            ' character.
            Assert.True(IsIdiom(CyjlStr.Substring(k * 3, 3) & CyjlStr((k * 3 + 3) Mod 15)))
        Next
        ' jlMj(i, 0) is a tile's character and jlMj(i, 1) its place in the ring, so sorting by
        ' place must spell CyjlStr.
        Assert.Equal(CyjlStr, String.Concat(Enumerable.Range(0, 15).OrderBy(Function(i) CInt(FormNet.jlMj(i, 1))).Select(Function(i) FormNet.jlMj(i, 0))))
        For i As Integer = 0 To 14 'ShowDmt画环时给每块的位置
            FormNet.ylWz(i, 0) = i * 50 : FormNet.ylWz(i, 1) = 100
        Next
        For Each c In CyjlStr
            ' Only tiles whose column 2 is still 0 are taken, so a character that occurs twice is
            ' clicked on two different tiles.
            Dim row = Enumerable.Range(0, 15).First(Function(i) FormNet.jlMj(i, 0) = c AndAlso CDbl(FormNet.jlMj(i, 2)) = 0)
            Click(row * 50 + 20, 120)
        Next
        ' clickJs is 888 after a win, 20000 after a loss, and 0 after the restart click at (20,
        ' 15).
        Assert.Equal(888, FormNet.clickJs) '依环点完：胜
        Click(20, 15) '重来
        Assert.Equal(0, FormNet.clickJs)
        Dim first As Integer = Enumerable.Range(0, 15).First(Function(i) FormNet.jlMj(i, 0) = CyjlStr(0))
        ' The wrong tile's character differs from the ring's first character and never follows it
        ' anywhere in the ring, so clicking it after the first tile breaks the chain.
        Dim wrong As Integer = Enumerable.Range(0, 15).First(Function(i) FormNet.jlMj(i, 0) <> CyjlStr(0) AndAlso Not CyjlStr.Contains(CyjlStr(0) & FormNet.jlMj(i, 0)))
        Click(first * 50 + 20, 120)
        Click(wrong * 50 + 20, 120)
        Assert.Equal(20000, FormNet.clickJs) '断环：负
    End Sub
End Class
