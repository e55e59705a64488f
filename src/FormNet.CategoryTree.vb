' Event handlers of the FormNet window drive the category tree (TreeView1), the embedded browser
' and several menu commands, all through shared fields such as CxFs, treePath, WordInfor and the
' lock flags. Selecting a tree node sets the query mode CxFs from the root text and adds child
' nodes from fixed or database-loaded lists. It also resets game state for the entertainment
' modes, swaps the mnuTCBox choices, and then either runs a query or redraws the info panel.
' Browser navigation looks at the focused element to play an audio link, load a picture into the
' foreground or background slot, or hand off to other handlers. The result-update command turns
' the stored word database into a working copy, replaces its cxjg rows with WordInfor, converts it
' back and swaps the files; picking "新库" in mnuTCBox runs that command.
Imports System.Web
Imports System.Threading
Imports telvivik.Sub_Main
Imports System.Runtime.InteropServices
Imports System.Web.HttpUtility
Imports telvivik.ModSub
Imports System.IO
Imports System.Net
Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    '当前Web中编程要点！
    '1,所有的内容显示都依随TextLockYN变量

    Private Sub TreeView1_BeforeSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeSelect
        ' Collapsing the node that is about to lose selection keeps only the path to the new
        ' choice expanded; the empty Catch covers the first selection, when SelectedNode is still
        ' Nothing and the member access throws.
        Try
            TreeView1.SelectedNode.Collapse()
        Catch ex As Exception
        End Try
    End Sub

    '分类树：选中节点时定查询方式，有下级选项的加入子节点，分类的末级节点直接查询，搜索方式开放文本框
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' treePath holds the node texts from root to selection, split on the default "\" path
        ' separator, and jb is the depth; e.g. selecting "人物" under "名词" under "词性" gives jb = 2
        ' and treePath = {"词性", "名词", "人物"}.
        treePath = TreeView1.SelectedNode.FullPath.Split("\")
        Dim jb As Integer = TreeView1.SelectedNode.Level
        Dim lb() As String = Nothing
        ' The previous mode is kept so the result tree TreeView2 is cleared below only when the
        ' mode really changes.
        Dim oldCxFs As String = CxFs
        CxFs = treePath(0)
        ' Each case fills lb with the child texts for the selected depth; leaving lb as Nothing
        ' marks the node as a leaf, which later triggers a direct query for the query modes.
        Select Case treePath(0)
            Case "记录号"
                If jb = 0 Then lb = {"第一页", "上一页", "下一页", "最后页"}
            Case "词目"
                If jb = 0 Then lb = {"任意个字", "第一个字", "第二个字", "第三个字", "第四个字", "最后一字", "包含某字", "第一二字", "第一三字", "第一四字", "第二三字", "第二四字", "第三四字"}
            Case "字数"
                If jb = 0 Then lb = {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11以上"}
            Case "句子"
                If jb = 0 Then lb = {"4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15以上"}
            Case "叠字"
                If jb = 0 Then lb = {"AA", "ABB", "AAB", "ABA", "ABC", "AABC", "ABAC", "ABCA", "ABBC", "ABCB", "ABCC", "AABB"}
            Case "结构"
                If jb = 0 Then lb = {"主谓", "并列", "偏正", "动宾", "补充", "其它"}
            Case "词性"
                If jb = 0 Then
                    lb = {"名词", "动词", "形容", "其它", "句子"}
                ElseIf jb = 1 Then
                    Select Case treePath(1)
                        Case "名词" : lb = {"人物", "动物", "植物", "器物", "景物", "时间", "空间", "人性", "人生", "人文", "情感", "事物", "社会"}
                        Case "动词" : lb = {"动作", "行为", "存在", "变化", "心理", "意愿", "趋向", "判断", "使令"}
                        Case "形容" : lb = {"形状", "性质", "状态", "量值"}
                        Case "其它" : lb = {"数词", "量词", "代词", "叹词", "连词"}
                        Case "句子" : lb = {"风光", "意志", "事业", "哲理", "情感", "战争", "时光", "生活", "爱心", "励志"}
                    End Select
                ElseIf jb = 2 Then
                    ' Third-level lists are keyed by joining the two parent texts, so "名词" + "人物"
                    ' selects "名词人物"; a pair with no case here leaves lb Nothing and the node acts
                    ' as a leaf.
                    Select Case treePath(1) & treePath(2)
                        Case "名词人物" : lb = {"达人", "凡人", "小人", "坏人", "仇敌", "亲友", "鬼神", "官职", "器官", "形貌"}
                        Case "名词动物" : lb = {"飞禽", "走兽", "爬虫", "器官"}
                        Case "名词植物" : lb = {"花叶", "草木", "器官"}
                        Case "名词器物" : lb = {"建筑", "家居", "器具", "钱财", "服饰", "饮食", "军品", "杂货"}
                        Case "名词景物" : lb = {"星辰", "天地", "山水", "景观", "气象", "物质"}
                        Case "名词时间" : lb = {"时量", "时期", "时刻", "次序"}
                        Case "名词空间" : lb = {"地区", "地点", "处所", "方位", "线路", "界域"}
                        Case "名词人性" : lb = {"性格", "能力", "品德", "意志", "思想", "声望"}
                        Case "名词人生" : lb = {"言论", "计策", "职业", "生活", "交际", "成败", "规则", "行为"}
                        Case "名词人文" : lb = {"文本", "作品", "文法", "音乐", "戏曲", "书画", "科教", "体育", "真理"}
                        Case "名词情感" : lb = {"友情", "恋情", "关情", "欢情", "悲情", "情欲", "情态"}
                        Case "名词事物" : lb = {"情势", "组成", "信息", "事件", "发展", "因果", "变化", "声色"}
                        Case "名词社会" : lb = {"机构", "政务", "法制", "经贸", "军事", "世态", "生产", "医务"}
                        Case "动词动作" : lb = {"四肢", "五官", "躯体", "内脏", "大脑"}
                        Case "形容形状" : lb = {"人物", "动物", "植物", "物体", "事物", "意识"}
                        Case "形容性质" : lb = {"好的", "坏的"}
                        Case "形容状态" : lb = {"表现", "本质", "性状", "差别"}
                        Case "句子风光" : lb = {"山水", "日月", "气象", "花草"}
                    End Select
                End If
            Case "趣味"
                If jb = 0 Then
                    lb = {"动物类", "植物类", "数字类", "人体类"}
                ElseIf jb = 1 Then
                    Select Case treePath(1)
                        Case "动物类" : lb = {"走兽类", "飞禽类", "昆虫类", "爬游类"}
                        Case "植物类" : lb = {"树木", "花草", "根叶果"}
                        Case "数字类" : lb = {"零无半少空倍多", "一单只孤独", "二两三四五", "六七八九十", "百千万亿多"}
                        Case "人体类" : lb = {"头部", "四肢", "躯体"}
                    End Select
                End If
            Case "娱乐"
                If jb = 0 Then
                    lb = {"图片词展", "名句配对", "成语接龙", "五词魔方", "衔尾相随", "音乐词展"}
                Else
                    '四个游戏的状态在选定时分配：成语(五词魔方为CM加ID)、记录、位置、魔方格，由游戏自己的按钮开局
                    If treePath(1) = "成语接龙" OrElse treePath(1) = "五词魔方" Then
                        ' For the two idiom games, entries of exactly four characters without "，"
                        ' are loaded into Szcy from hzck.mdb, with "五词魔方" taking all columns and
                        ' "成语接龙" only CM; GetBcfCysz then receives a new empty Collection.
                        GetArrData(Szcy, DirPath & "data\hzck.mdb", "hzck", "select " & If(treePath(1) = "五词魔方", "*", "CM") & " from hzck where ( instr(CM,'，' ) = 0 and len(CM)=4 )", treePath(1))
                        GetBcfCysz(New Collection, False)
                    End If
                    If treePath(1) = "音乐词展" Then TextLockYN = True '选歌前没有要画的词(Word.zj)
                    ' From here CxFs is the second-level name, so the game itself, not "娱乐",
                    ' decides the mnuTCBox choices and the display branch below.
                    CxFs = treePath(1)
                    ' The three playlist groups appear only at depth 1; at depth 2 the chosen
                    ' playlist is read further down.
                    If CxFs = "音乐词展" AndAlso jb = 1 Then lb = {"儿歌", "中文金曲", "外文金曲"}
                    If CxFs <> "图片词展" AndAlso CxFs <> "音乐词展" Then
                        ' ReDim without Preserve gives fresh, empty game arrays, and the counters
                        ' and lock flags are reset; PartLockYN ends up True for every game here
                        ' except "五词魔方".
                        ReDim jlMj(14, 2) : ReDim ylWz(14, 3) : ReDim WordInfor(16, 4) : ForeImg0 = My.Resources.鸟欢快 : ForeImg = Nothing
                        MjpdNo = 9 : clickJs = 0 : ForeLockYN = False : TextLockYN = False : PartLockYN = (CxFs <> "五词魔方") : WebBrowser1.Visible = False
                    End If
                End If
            Case "英语"
                ' The English affix tables are loaded on first use as parallel CM/CY arrays for
                ' prefixes, suffixes and roots; later selections reuse them as long as yyqzcm is
                ' set.
                If yyqzcm Is Nothing Then
                    Dim strYycz As String = DirPath & "data\yycz.mdb"
                    GetArrData(yyqzcm, strYycz, "yyqz", "select CM from yyqz", "") : GetArrData(yyqzcy, strYycz, "yyqz", "select CY from yyqz", "")
                    GetArrData(yyhzcm, strYycz, "yyhz", "select CM from yyhz", "") : GetArrData(yyhzcy, strYycz, "yyhz", "select CY from yyhz", "")
                    GetArrData(yycgcm, strYycz, "yycg", "select CM from yycg", "") : GetArrData(yycgcy, strYycz, "yycg", "select CY from yycg", "")
                End If
                If jb = 0 Then
                    lb = {"词缀", "词汇"}
                ElseIf jb = 1 AndAlso treePath(1) = "词缀" Then
                    lb = {"前缀", "后缀", "词根"}
                ElseIf jb = 2 Then
                    ' At depth 2 the child list is the loaded CM column itself, so each affix
                    ' becomes a depth-3 node.
                    Select Case treePath(2)
                        Case "前缀" : lb = yyqzcm
                        Case "后缀" : lb = yyhzcm
                        Case "词根" : lb = yycgcm
                    End Select
                End If
        End Select
        ' Only a non-empty child list is handed to fill_treeleaf, and the node is expanded so the
        ' new children show at once.
        If lb IsNot Nothing Then
            fill_treeleaf(lb, 1)
            TreeView1.SelectedNode.Expand()
        End If

        '名句配对的句子类型、成语接龙的深度由mnuTCBox选择，其余方式由它选择原库或新库
        Dim tcItems() As String = {"原库", "新库"}
        ' The default choices pick the original or new library; "名句配对" swaps in sentence lengths
        ' and "成语接龙" chain depths, with "5" as the starting depth.
        If CxFs = "名句配对" Then tcItems = {"8字句", "10字句", "14字句", "任意句"}
        If CxFs = "成语接龙" Then tcItems = {"3", "4", "5", "6", "7", "8", "9", "10"}
        ' Comparing just the first item tells which of the three choice sets is loaded, so the box
        ' is rebuilt and its text reset only on a switch between sets; the box must already hold
        ' at least one item.
        If mnuTCBox.Items(0) <> tcItems(0) Then
            mnuTCBox.Items.Clear()
            mnuTCBox.Items.AddRange(tcItems)
            mnuTCBox.Text = If(CxFs = "名句配对", "句子类型", If(CxFs = "成语接龙", "5", "原库"))
            ' The box is enabled here only for the two modes where it chooses a parameter.
            mnuTCBox.Enabled = (CxFs = "名句配对" OrElse CxFs = "成语接龙")
        End If

        '换了查询方式，右边旧方式的结果按新方式读不了(如清词丽句的场景条目)：先清掉
        If CxFs <> oldCxFs Then TreeView2.SelectedNode = Nothing : TreeView2.Nodes.Clear()
        Select Case CxFs
            Case "记录号", "字数", "句子", "叠字", "结构", "趣味", "分类", "词性"
                '分类的末级节点(词性每级)直接查询
                If lb Is Nothing OrElse CxFs = "词性" Then
                    ' The query gets the parent text (or the root at depth 0, via Math.Max), the
                    ' node text, the current mnuTCBox choice and the full path; e.g. "字数" → "3" at
                    ' jb = 1 calls GetHyck("字数", "3", ...). "词性" queries at every depth, the other
                    ' modes only at leaves.
                    GetHyck(treePath(Math.Max(jb - 1, 0)), TreeView1.SelectedNode.Text, mnuTCBox.Text, TreeView1.SelectedNode.FullPath)
                End If
                ' Selecting the "记录号" root, which has the page children, only redraws the info
                ' panel with empty text.
                If CxFs = "记录号" AndAlso jb = 0 Then DrawInfor("", True, Nothing)
            Case "音码", "词义", "清词丽句", "成语接龙"
                DrawInfor("", True, Nothing)
                '清词丽句：词句数据中带场景“(背景图-粒子-音序-前景图)”的条目，列名、场景、所配词句
                If CxFs = "清词丽句" AndAlso ShowMode = "多媒体" AndAlso CjyyArray IsNot Nothing Then
                    ' Entries of CjyyArray that contain ")|" carry a scene. Each one is split into
                    ' the name before "(", the scene from "(" through ")", and the text after
                    ' ")|". For example, "月夜(a-b-c-d)|句" has "(" at position 3 and ")|" at 11,
                    ' giving "月夜", a 9-character "(a-b-c-d)" and "句".
                    Dim qj() As String = Array.FindAll(CjyyArray, Function(s) InStr(s, ")|") > 0)
                    ' With no matching entries, the first bound is -1, which in VB.NET makes an
                    ' empty table rather than an error.
                    ReDim WordInfor(qj.Length - 1, 2)
                    For i As Integer = 0 To qj.Length - 1
                        WordInfor(i, 0) = Split(qj(i), "(")(0) : WordInfor(i, 2) = Mid(qj(i), InStr(qj(i), ")|") + 2)
                        WordInfor(i, 1) = Mid(qj(i), InStr(qj(i), "("), InStr(qj(i), ")|") - InStr(qj(i), "(") + 1)
                    Next
                    WriteChToTree(WordInfor)
                End If
            Case "图片词展" '词与图轮换：ShowDmt每120帧取下一个词及其图
                ' The browser is hidden and text drawing unlocked so the rotating word and picture
                ' show on the drawing surface.
                If ShowMode = "多媒体" Then WebBrowser1.Visible = False : timerJs = 120 : TextLockYN = False
            Case "音乐词展" '歌单：歌曲地址、歌名
                If jb = 2 AndAlso ShowMode = "多媒体" Then
                    ' The playlist page named after the depth-2 node is read with the "gb"
                    ' encoding, line feeds are dropped and it is split on carriage returns, one
                    ' song path per line. Each WordInfor row then holds the full media address and
                    ' the file name without extension as the title; e.g. "kids/a.mp3" gives the
                    ' title "a".
                    Dim gd() As String = Split(Replace(ReadWebCode("http://www.musicsite.example/telvivik/musicdata/" & treePath(2) & ".htm", "gb"), vbLf, ""), vbCr)
                    ReDim WordInfor(gd.Length - 1, 1)
                    For i As Integer = 0 To gd.Length - 1
                        WordInfor(i, 0) = "http://www.media-site.example/allmusic/" & gd(i) : WordInfor(i, 1) = IO.Path.GetFileNameWithoutExtension(gd(i))
                    Next
                    WriteChToTree(WordInfor)
                End If
            Case "词目"
                ' In word mode the root has no query of its own; only its sub-nodes redraw the
                ' panel.
                If jb > 0 Then DrawInfor("", True, Nothing)
            Case "英语"
                '选中词缀时把它放入文本框
                If jb = 3 Then DrawInfor(TreeView1.SelectedNode.Text, True, Nothing)
                ' And binds tighter than OrElse, so this reads (jb = 1 And "词汇") OrElse jb = 2.
                If jb = 1 AndAlso treePath(1) = "词汇" OrElse jb = 2 Then DrawInfor("", True, Nothing)
        End Select
    End Sub

    Private Sub WebBrowser1_Navigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated

        ' Nothing is handled while blnStart is False.
        If Not blnStart Then Exit Sub

        ' Every navigation yields a new document, so web_click must be attached to it again.
        WebBrowser1.Document.AttachEventHandler("onclick", New EventHandler(AddressOf web_click))

        Dim tName As String = WebBrowser1.Document.ActiveElement.TagName

        ' The action depends on the tag of the element that had focus when navigation happened: a
        ' link, the page body or an input.
        If tName = "A" Then
            Dim tURL As String = WebBrowser1.Document.ActiveElement.GetAttribute("href")
            Dim tUrlTail As String = UCase(Microsoft.VisualBasic.Right(tURL, 4))
            ' Only links whose last four characters name an audio type are played; the path after
            ' the last "#" is appended to the media base, using the midi subfolder for ".MID".
            ' Without a "#" nothing plays.
            If tUrlTail = ".WMA" OrElse tUrlTail = ".MP3" OrElse tUrlTail = ".WAV" OrElse tUrlTail = ".MID" Then
                Dim intNum As Integer = InStrRev(tURL, "#")
                If intNum > 0 Then
                    If tUrlTail = ".MID" Then
                        tUrlTail = Mid(tURL, intNum + 1)
                        tURL = "http://www.media-site.example/allmusic/midi/" & tUrlTail
                    Else
                        tUrlTail = Mid(tURL, intNum + 1)
                        tURL = "http://www.media-site.example/allmusic/" & tUrlTail
                    End If
                    ' Setting URL only when it differs keeps a track that is already loaded from
                    ' restarting.
                    If MeNet.APlayer.URL <> tURL Then
                        Cursor = New Cursor(DhGb)
                        MeNet.APlayer.URL = tURL
                        MeNet.APlayer.Ctlcontrols.play()
                        MeNet.APlayer.Visible = True
                        MeNet.Label2.Visible = False
                    End If
                End If
            ElseIf InStr(Microsoft.VisualBasic.Right(tURL, 6), "#图片") > 0 Then '图片到位时，按下列传过来的色，再看大小再锁定才修改
                ' The link ends in "#图片" plus a three-digit index into SzcySz; e.g. a tail
                ' "#图片012" gives Right(3) = "012", converted to 12, so SzcySz(12) is the picture
                ' address.
                Dim tPnt As Integer = Microsoft.VisualBasic.Right(tURL, 3)
                tURL = SzcySz(tPnt)
                ' oldTp remembers the last loaded address, so clicking the same picture again
                ' downloads nothing.
                If oldTp <> tURL Then
                    oldTp = tURL
                    Cursor = New Cursor(DhGb)

                    Dim requestPic As HttpWebRequest
                    ' The picture is fetched synchronously with a 5-second timeout; any network or
                    ' decoding failure is swallowed by the Catch, and only the cursor is restored.
                    requestPic = HttpWebRequest.Create(tURL)
                    requestPic.Timeout = 5000
                    Try
                        Dim pic As HttpWebResponse
                        pic = requestPic.GetResponse()
                        requestPic.KeepAlive = False
                        System.Net.ServicePointManager.DefaultConnectionLimit = 50
                        Dim wqqr As System.IO.Stream
                        wqqr = pic.GetResponseStream()
                        Dim picBmp As Bitmap = New Bitmap(wqqr)
                        wqqr.Close()
                        wqqr = Nothing
                        requestPic.Abort()
                        pic.Close()

                        '这句不可加快！所以在你停止过后在才用。
                        If LrcGch = "qj" Then
                            ' LrcGch chooses the slot, "qj" for the foreground and "bj" for the
                            ' background; with any other value the picture is downloaded and
                            ' thrown away. ForeLockYN stays True while ForeImg and its geometry
                            ' change.
                            ForeLockYN = True
                            ForeImgWebPath = tURL
                            ' Cloned so the stored image outlives the Dispose of picBmp
                            ' below.
                            ForeImg = picBmp.Clone
                            Dim frameDimension = New System.Drawing.Imaging.FrameDimension(ForeImg.FrameDimensionsList(0))
                            ' The frame count of the first frame dimension is 1 for a still image
                            ' and more for an animated one.
                            ForeDhzs = ForeImg.GetFrameCount(frameDimension)

                            fw = ForeImg.Width
                            fh = ForeImg.Height
                            ' With x00 = 0, xcW = 800 and fw = 200, fx = 300; fy puts the image's
                            ' bottom edge 10 pixels above the bottom of the xcH-high area.
                            fx = x00 + (xcW - fw) / 2 '这仅是一片一片背景的居中设置
                            fy = y00 + xcH - fh - 10 '这仅是一片一片背景的底部设置
                            ForeLockYN = False
                            CoBoxQjtwz.Enabled = True
                            CoBoxQjtdx.Enabled = True
                            CoBoxQjtmove.Enabled = True
                        ElseIf LrcGch = "bj" Then
                            BackLockYN = True
                            BackImgWebPath = tURL
                            BackImg = picBmp.Clone
                            Dim frameDimension = New System.Drawing.Imaging.FrameDimension(BackImg.FrameDimensionsList(0))
                            BackDhzs = BackImg.GetFrameCount(frameDimension)
                            If BackDhzs = 1 Then '即便是张图，背景也是动态的，入存前就处理，这样ondraw时快一点
                                ' New Bitmap with a size draws only the current frame, so just
                                ' single-frame backgrounds are scaled to xcW by xcH here; animated
                                ' ones keep their size and frames.
                                BackImg = New Bitmap(BackImg, xcW, xcH)
                            End If
                            BackLockYN = False

                        End If
                        picBmp.Dispose()
                        picBmp = Nothing
                        requestPic.Abort()
                        pic.Close()

                    Catch ex As Exception
                    End Try

                    Cursor = Cursors.Arrow

                End If

            End If
        ElseIf tName = "BODY" Then
            ' A click on the page body runs wyht through the szwyht delegate on the form's thread.
            Invoke(New szwyht(AddressOf wyht))
        ElseIf tName = "INPUT" Then
            Dim tInput As String = WebBrowser1.Document.ActiveElement.Name
            ' The "B212" input button sends the browser back to the main page and hides it.
            If tInput = "B212" Then
                WebBrowser1.Navigate("http://www.media-site.example/telvivik/main.htm")
                WebBrowser1.Visible = False

            End If
        End If
    End Sub

    ''' <summary>
    ''' Batch job: reads words from a fixed text file, fetches each word's web dictionary page, and
    ''' pulls out the phonetic, the mp3 address and the definitions grouped by part of speech. It
    ''' writes "word | [phonetic] | definitions" lines to a UTF-8 output file.
    ''' </summary>
    Private Sub 从百度词典上取东西ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 从百度词典上取东西ToolStripMenuItem.Click
        Dim dsd() As String
        ReadFileToArray2("d:\old.txt", dsd)

        Dim url1, url2, mySt, hy, hyy, otext, sp1, sp2 As String
        Dim al1 As New ArrayList, al2 As New ArrayList, Sr, Sr1 As String

        Dim wqqr As New System.IO.StreamWriter("d:\new.txt", False, System.Text.Encoding.UTF8)
        CxFs = "英语"
        For shu As Integer = 0 To dsd.Length - 1
            hy = Trim(dsd(shu))
            hyy = " "
            Try
                ' String comparison with Nothing matches "", so the first blank line ends the
                ' whole batch, not just that word.
                If hy = Nothing Then Exit For

                url1 = "http://www.iciba.com/" & hy

                mySt = ReadWebCode(url1, "utf")
                Dim d As Integer
                ' The phonetic is the text after the first -US"> up to the next "</", wrapped in
                ' brackets; if the marker is missing, hyy stays a single space.
                d = InStr(mySt, "-US"">")

                If d > 0 Then
                    otext = Mid(mySt, d + 5)
                    d = InStr(otext, "</")
                    hyy = "[" & Mid(otext, 1, d - 1) & "]"
                End If

                ' The mp3 address runs from after "asplay('" through ".mp3" (d + 3 keeps the
                ' extension); each file is downloaded by ImgDownload on its own thread, named
                ' after the word, and the loop does not wait for it.
                d = InStr(mySt, "asplay('")
                If d > 0 Then
                    otext = Mid(mySt, d + 8)
                    d = InStr(otext, ".mp3")
                    url2 = Mid(otext, 1, d + 3)

                    Dim cldio As New ImgDownload
                    cldio.ImgUrl = url2
                    cldio.ImgName = "F:\telvivik-.Net5.0\wordmp3\" & hy & ".mp3"

                    Dim witdd As New Thread(AddressOf cldio.DownImg)
                    witdd.Start()

                End If

                al1.Clear()
                al2.Clear()

                ' The definitions block lies between the group_pos div (a 23-character marker) and
                ' the next "</div>". Spaces and tabs are removed and each "<p>" becomes a "|"
                ' separator, so each part holds one part of speech.
                d = InStr(mySt, "<div class=""group_pos"">")
                If d > 0 Then
                    otext = Mid(mySt, d + 23)
                    d = InStr(otext, "</div>")
                    If d > 0 Then
                        otext = Mid(otext, 1, d - 1)
                        otext = otext.Replace(" ", "")
                        otext = otext.Replace(vbTab, "")
                        otext = otext.Replace("<p>", "|")
                        Dim p() As String = otext.Split("|")
                        For i As Integer = 0 To p.Length - 1
                            Sr = p(i)
                            Sr = Sr.Replace(vbLf, "")
                            Sr = Sr.Replace(vbCr, "")
                            ' With spaces removed, the label tag reads "<strongclass="; the label
                            ' runs from character 19 up to "</". The meanings follow the
                            ' 12-character label_list"> marker, are split on "<label>", and are
                            ' cut at "</" and joined into sp2.
                            If Mid(Sr, 1, 13) = "<strongclass=" Then
                                sp1 = Mid(Sr, 19)
                                sp1 = Mid(sp1, 1, InStr(sp1, "</") - 1)
                                al1.Add(sp1)

                                Sr = Mid(Sr, InStr(Sr, "label_list"">") + 12)
                                Sr = Sr.Replace("<label>", "|")
                                Dim bm() As String = Sr.Split("|")
                                sp2 = Nothing
                                For j As Integer = 0 To bm.Length - 1
                                    Sr = bm(j)

                                    If Sr <> "" Then
                                        If InStr(Sr, "</") > 0 Then
                                            Sr = Mid(Sr, 1, InStr(Sr, "</") - 1)
                                        End If
                                        sp2 &= Sr
                                    End If
                                Next
                                al2.Add(sp2)

                            End If

                        Next
                    End If
                End If

                ' A line is written only when at least one part of speech was found and the label
                ' and meaning lists match in count; words without definitions are skipped.
                If al1.Count > 0 AndAlso al1.Count = al2.Count Then
                    Sr1 = Nothing
                    For i As Integer = 0 To al1.Count - 1
                        Sr1 &= al1.Item(i) & " " & al2.Item(i) & "  "
                    Next
                    wqqr.WriteLine(dsd(shu) & " | " & hyy & " | " & Sr1)
                End If

                ' The window title shows the index of the last finished word as progress; a
                ' failing word shows "err" and the loop goes on.
                Me.Text = shu

            Catch ex As Exception
                MsgBox("err")
            End Try
        Next
        wqqr.Close()
        Me.Text = "ok!"
    End Sub

    ''' <summary>
    ''' Outside 英语 mode, FormPj opens only while pjMs is False; it is placed at the screen's left
    ''' edge, 428 pixels above this form's top.
    ''' </summary>
    Private Sub FLPJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPj.Click
        If CxFs <> "英语" Then
            If Not pjMs Then
                pjMs = True
                Dim a As New FormPj
                a.Show()
                a.Left = 0
                a.Top = Top - 428
            End If
        End If
    End Sub

    Private Sub 从网页上自动取拼音ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 从网页上自动取拼音ToolStripMenuItem.Click
        ' The handler only loads a fixed local sound file into APlayer and plays it.
        APlayer.URL = "F:\wma总集\声效\打架的声音.swf"
        APlayer.Ctlcontrols.play()

    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        Dim zfc As String = Trim(mnuTxtBox.Text)
        If zfc <> Nothing Then
            ' The box then shows the input, the literal label, and DcJmJmZf's result for DcDm.加密
            ' with YSMM.
            zfc &= "加密结果：" & DcJmJmZf(zfc, DcDm.加密, YSMM)
            mnuTxtBox.Text = zfc

        End If

    End Sub


    Private Sub mnuTCBox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnuTCBox.MouseUp

    End Sub

    Private Sub mnuGxjg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGxjg.Click

        Cursor = New Cursor(DhGb) '使鼠标静止不能动
        If CxFs = "英语" Then
            Dim dsd() As String
            ' In 英语 mode the command instead lists words similar to the selected TreeView2 entry.
            ' Only when SeekXsdc returns at least two entries (UBound >= 1) are they joined into
            ' CyjlStr under TextLockYN. A single match changes nothing, and no match shows the
            ' not-found message.
            SeekXsdc(TreeView2.SelectedNode.Text, dsd)
            If Not dsd Is Nothing Then
                Dim i As Integer = UBound(dsd)
                Dim us As String = Nothing
                If i >= 1 Then
                    For f As Integer = 0 To i
                        us &= dsd(f) & vbCrLf
                    Next
                End If
                If us <> Nothing Then
                    TextLockYN = True
                    CyjlStr = us
                    TextLockYN = False
                End If
            Else

                DrawInfor("没找到相似词！", False, "嘎")

            End If

            Cursor = Cursors.Arrow
            Exit Sub

        End If

        Dim ds As New DataSet
        Dim cd As System.Data.OleDb.OleDbCommand = Nothing
        Dim Cn As System.Data.OleDb.OleDbConnection

        Dim tName, pName As String
        Dim SQL1, sql As String
        Dim strBmz As String
        Dim ilk As Boolean

        Dim dAdp As System.Data.OleDb.OleDbDataAdapter
        ' JmjmFile(..., "out") on hzck.db must succeed and is expected to leave hzckme.db, which
        ' replaces hzck.mdb as the working copy; on failure any partial hzckme.db is removed and
        ' the command stops.
        Dim strLmz As String = DirPath & "data\hzck.db"
        If File.Exists(strLmz) Then
            ilk = JmjmFile(strLmz, YSMM, "out")

            strBmz = DirPath & "data\hzckme.db"
            If ilk = False Then
                DrawInfor("更新结果库失败！", False, "失败")
                If File.Exists(strBmz) Then
                    File.Delete(strBmz)
                End If
                Cursor = Cursors.Arrow
                Exit Sub
            End If
            tName = DirPath & "data\hzck.mdb"
            Try
                If File.Exists(tName) Then File.Delete(tName)
                If File.Exists(strBmz) Then Rename(strBmz, tName)
            Catch ex As Exception
                DrawInfor("词库文件损坏！", False, "失败")
                Try
                    If File.Exists(strBmz) Then File.Delete(strBmz)
                    If File.Exists(tName) Then File.Delete(tName)
                Catch

                End Try
                Cursor = Cursors.Arrow
                Exit Sub
            End Try

        Else
            DrawInfor("词库文件损坏！", False, "失败")
            Cursor = Cursors.Arrow
            Exit Sub
        End If

        pName = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password = <DB_PASSWORD>;Data Source = " & tName

        Cn = New OleDb.OleDbConnection(pName)

        ' All existing cxjg rows are deleted first; a failure here is ignored and the inserts
        ' still run.
        SQL1 = "delete from cxjg "
        Try
            Cn.Open()
            dAdp = New OleDb.OleDbDataAdapter(SQL1, Cn)

            cd = New OleDb.OleDbCommand(SQL1, Cn)
            cd.ExecuteNonQuery()

            Cn.Close()
        Catch ex As Exception
            Cn.Close()
        End Try

        ' WordInfor is read as an 11-column table, so 110 elements give 10 rows. Each row is
        ' inserted with positional "?" parameters in column order, and an empty column 9 is stored
        ' as 3.
        Dim gs As Integer = WordInfor.Length / 11
        Cn.Open()
        Dim tTols As Boolean = True
        Dim id, ishow As Integer, bm, zm, ky, qt1, qt2, rj, gxrq As String
        Dim sDk, sVal, sshow, template As String
        For i As Integer = 0 To gs - 1
            id = WordInfor(i, 0)
            bm = WordInfor(i, 1)
            zm = WordInfor(i, 2)
            ky = WordInfor(i, 3)
            qt1 = WordInfor(i, 4)

            qt2 = WordInfor(i, 5)
            rj = WordInfor(i, 6)
            gxrq = WordInfor(i, 7)
            template = WordInfor(i, 8)
            If WordInfor(i, 9) = "" Then ishow = 3 Else ishow = WordInfor(i, 9)
            sshow = WordInfor(i, 10)

            sDk = "insert into cxjg  "
            sVal = "values (?,?,?,?,?,?,?,?,?,?,?)"
            sql = sDk & sVal
            Try
                cd = New OleDb.OleDbCommand(sql, Cn)
                cd.Parameters.AddWithValue("?", CStr(id))
                cd.Parameters.AddWithValue("?", bm & "")
                cd.Parameters.AddWithValue("?", zm & "")
                cd.Parameters.AddWithValue("?", ky & "")
                cd.Parameters.AddWithValue("?", qt1 & "")
                cd.Parameters.AddWithValue("?", qt2 & "")
                cd.Parameters.AddWithValue("?", rj & "")
                cd.Parameters.AddWithValue("?", gxrq & "")
                cd.Parameters.AddWithValue("?", template & "")
                cd.Parameters.AddWithValue("?", CStr(ishow))
                cd.Parameters.AddWithValue("?", sshow & "")
                cd.ExecuteNonQuery()
            Catch ex As Exception
                ' The first failed insert closes the connection, reports failure and stops; the
                ' working copy is then not converted back.
                Cn.Close()
                tTols = False
                DrawInfor("更新失败！", False, "失败")
                Exit For
            End Try
        Next

        Cn.Close()

        ' JmjmFile(..., "in") is expected to produce hzckmi.mdb. hzck.db is renamed to hzck-bak.db
        ' only if no backup exists yet, so the first backup survives later updates; otherwise the
        ' old file is deleted. hzckmi.mdb then becomes the new hzck.db.
        If tTols = True Then

            If File.Exists(tName) Then
                Try

                    strBmz = DirPath & "data\hzckmi.mdb"
                    If File.Exists(strBmz) Then File.Delete(strBmz)

                    ilk = JmjmFile(tName, YSMM, "in")

                    If ilk Then
                        strBmz = DirPath & "data\hzck-bak.db"
                        strLmz = DirPath & "data\hzck.db"
                        If Not File.Exists(strBmz) Then Rename(strLmz, strBmz)
                        File.Delete(strLmz)

                        tName = DirPath & "data\hzckmi.mdb" '临时的
                        Rename(tName, strLmz)
                        File.Delete(tName) '把这个临时的文件删除
                        DrawInfor("更新成功！", False, "通")
                    Else
                        DrawInfor("更新失败！", False, "失败")
                    End If

                Catch ex As Exception

                End Try
            End If
        Else
            DrawInfor("更新失败！", False, "失败")
        End If

        ' On every path that reaches here, the working hzck.mdb is removed, leaving only the
        ' converted hzck.db.
        tName = DirPath & "data\hzck.mdb"
        If File.Exists(tName) Then
            File.Delete(tName)
        End If

        Cursor = Cursors.Arrow
        Try
            ds.Dispose()
            ds.Dispose()
            cd.Dispose()
            Cn.Dispose()
        Catch ex As Exception

        End Try
        ' A file named hzck.gif in the Internet cache folder is also removed.
        tName = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\"
        tName &= "hzck.gif"
        If File.Exists(tName) Then
            File.Delete(tName)
        End If

    End Sub

    Private Sub mnuWljs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWljs.Click


        ' The lookup needs a current word, registration (RegYN) and a working network (NetLinkYN).
        ' In 英语 mode the selected TreeView2 text is sent as is; otherwise Word.cm is UTF-8
        ' URL-encoded and upper-cased, so "a b" becomes "A+B". The page opens in the default
        ' browser, and failures are ignored.
        If Word.cm = Nothing Or Word.cm = "" Then Exit Sub
        If Not RegYN Then
            DrawInfor("未注册时用IE人工搜索！", False, "嘎")
            Exit Sub
        End If

        If Not NetLinkYN Then
            DrawInfor("当前网络有问题！", False, "失败")
            Exit Sub
        End If
        Dim GjHy As String
        If CxFs = "英语" Then
            GjHy = TreeView2.SelectedNode.Text
        Else
            GjHy = HttpUtility.UrlEncode(Word.cm, System.Text.Encoding.UTF8).ToUpper()
        End If

        Try
            System.Diagnostics.Process.Start("http://dict.baidu.com/s?wd=" & GjHy)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub mnuTCBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTCBox.SelectedIndexChanged

        ' Only "新库" acts. With 60 or fewer result rows (WordInfor.Length / 11) the choice falls
        ' back to "原库". Otherwise the update command runs when ylYN is False, and the choice falls
        ' back when it is True.
        If Not blnStart Then Exit Sub

        Select Case sender.text
            Case "原库"
            Case "新库"
                Dim gs As Integer = WordInfor.Length / 11
                If gs <= 60 Then
                    DrawInfor("词目数少无需到新库中搜索！", False, "嘎")
                    sender.text = "原库"
                    Exit Sub
                End If

                If Not ylYN Then
                    mnuGxjg_Click(sender, e)
                    mnuTCBox.Text = "新库"
                Else
                    sender.text = "原库"
                End If

                ' Outside 娱乐 and 英语, the update menu item on MeNet and the choice box are enabled
                ' again.
                If CxFs <> "娱乐" AndAlso CxFs <> "英语" Then
                    MeNet.mnuGxjg.Enabled = True
                    mnuTCBox.Enabled = True
                End If

        End Select

    End Sub

End Class
